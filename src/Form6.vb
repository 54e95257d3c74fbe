Imports System.Data.SQLite

''' <summary>
''' コメント返し管理: test.dbのkaesi(反応するコメント、返すコメント、完全一致/部分一致)の追加と削除。
''' </summary>
Public Class Form6
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Three unbound columns hold trigger comment, reply and match mode; rows are refilled from the
    ''' table on every reload.
    ''' </summary>
    Friend WithEvents DataGridView1 As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .ColumnCount = 3}
    Friend WithEvents TextBox1 As New TextBox With {.Width = 120}
    Friend WithEvents TextBox2 As New TextBox With {.Width = 160}
    Friend WithEvents ComboBox1 As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 80}
    Friend WithEvents Button1 As New Button With {.Text = "追加"}
    Friend WithEvents Button2 As New Button With {.Text = "削除"}
    ''' <summary>
    ''' Shared by Load and run, each of which opens it and closes it again, so it is closed between
    ''' handlers.
    ''' </summary>
    Dim sql As New SQLiteConnection("Data Source=" & My.Application.Info.DirectoryPath & "\test.db")

    Public Sub New()
        Text = "コメント返し管理"
        Width = 520
        DataGridView1.Columns(0).HeaderText = "反応するコメント"
        DataGridView1.Columns(1).HeaderText = "返すコメント([no] [kote])"
        DataGridView1.Columns(2).HeaderText = "一致"
        ComboBox1.Items.AddRange(New Object() {"完全一致", "部分一致"})
        ' Selecting the first mode up front means the flag sent on Add is never empty.
        ComboBox1.SelectedIndex = 0
        Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 32}
        bar.Controls.AddRange(New Control() {TextBox1, TextBox2, ComboBox1, Button1, Button2})
        Controls.Add(DataGridView1)
        Controls.Add(bar)
    End Sub

    Private Sub Form6_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Rows are cleared first because this also runs after every add and delete; without it the
        ' table would be listed again below the old rows.
        DataGridView1.Rows.Clear()
        sql.Open()
        Using cmd As SQLiteCommand = sql.CreateCommand
            cmd.CommandText = "SELECT coment, kaesi, flag FROM kaesi"
            Using reader = cmd.ExecuteReader()
                While reader.Read
                    DataGridView1.Rows.Add(reader.GetValue(0).ToString, reader.GetValue(1).ToString, reader.GetValue(2).ToString)
                End While
            End Using
        End Using
        sql.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        ' A rule needs a trigger; an empty reply is still stored.
        If TextBox1.Text = "" Then Exit Sub
        ' The flag is saved as the combo's text; whether an existing trigger is replaced depends
        ' on the table's unique key.
        run("INSERT OR REPLACE INTO kaesi (coment,kaesi,flag) VALUES (@coment,@kaesi,@flag)", TextBox1.Text, TextBox2.Text, ComboBox1.Text)
        Form6_Load(Nothing, Nothing)
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        ' Only @coment matters to this statement; the other two arguments are empty because run
        ' always binds all three.
        run("DELETE FROM kaesi WHERE coment=@coment", DataGridView1.CurrentRow.Cells(0).Value, "", "")
        Form6_Load(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Runs one statement with the three named parameters bound to the given strings, opening and
    ''' closing the connection around it.
    ''' </summary>
    Private Sub run(ByVal text As String, ByVal coment As String, ByVal kaesi As String, ByVal flag As String)
        sql.Open()
        Using cmd As SQLiteCommand = sql.CreateCommand
            cmd.CommandText = text
            cmd.Parameters.AddWithValue("@coment", coment)
            cmd.Parameters.AddWithValue("@kaesi", kaesi)
            cmd.Parameters.AddWithValue("@flag", flag)
            cmd.ExecuteNonQuery()
        End Using
        sql.Close()
    End Sub
End Class
