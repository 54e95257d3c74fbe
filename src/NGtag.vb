Imports System.Data.SQLite

''' <summary>
''' 禁止タグ設定: test.dbのNGtag(禁止するタグ、完全一致/部分一致)の追加と削除。
''' </summary>
Public Class NGtag
    Inherits System.Windows.Forms.Form

    Friend WithEvents ListBox1 As New ListBox With {.Dock = DockStyle.Fill}
    Friend WithEvents TextBox1 As New TextBox With {.Width = 140}
    Friend WithEvents ComboBox1 As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 80}
    Friend WithEvents Button1 As New Button With {.Text = "追加"}
    Friend WithEvents Button2 As New Button With {.Text = "削除"}
    ''' <summary>
    ''' Shared by Load and run, each opening and closing it, so it is closed between handlers.
    ''' </summary>
    Dim sql As New SQLiteConnection("Data Source=" & My.Application.Info.DirectoryPath & "\test.db")

    Public Sub New()
        Text = "禁止タグ設定"
        ComboBox1.Items.AddRange(New Object() {"完全一致", "部分一致"})
        ' Starting on the first match mode keeps the stored flag from being empty.
        ComboBox1.SelectedIndex = 0
        Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 32}
        bar.Controls.AddRange(New Control() {TextBox1, ComboBox1, Button1, Button2})
        Controls.Add(ListBox1)
        Controls.Add(bar)
    End Sub

    Private Sub NGtag_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Cleared first because Add and Delete call this again to reload; only the words are
        ' listed, not their match mode.
        ListBox1.Items.Clear()
        sql.Open()
        Using cmd As SQLiteCommand = sql.CreateCommand
            cmd.CommandText = "SELECT ngword FROM NGtag"
            Using reader = cmd.ExecuteReader()
                While reader.Read
                    ListBox1.Items.Add(reader.GetValue(0).ToString)
                End While
            End Using
        End Using
        sql.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        ' An empty word is ignored.
        If TextBox1.Text = "" Then Exit Sub
        ' The flag is the combo's text; whether an existing word is replaced depends on the
        ' table's unique key.
        run("INSERT OR REPLACE INTO NGtag (ngword,flag) VALUES (@ngword,@flag)", TextBox1.Text, ComboBox1.Text)
        NGtag_Load(Nothing, Nothing)
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        If ListBox1.SelectedItem Is Nothing Then Exit Sub
        ' Deletes every row with the listed word, whatever its mode; the flag argument is unused
        ' here and passed empty.
        run("DELETE FROM NGtag WHERE ngword=@ngword", ListBox1.SelectedItem.ToString, "")
        ' Reloading shows the table as it stands after the delete.
        NGtag_Load(Nothing, Nothing)
    End Sub

    Private Sub run(ByVal text As String, ByVal ngword As String, ByVal flag As String)
        sql.Open()
        Using cmd As SQLiteCommand = sql.CreateCommand
            cmd.CommandText = text
            cmd.Parameters.AddWithValue("@ngword", ngword)
            cmd.Parameters.AddWithValue("@flag", flag)
            cmd.ExecuteNonQuery()
        End Using
        sql.Close()
    End Sub
End Class
