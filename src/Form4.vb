Imports System.Data.SQLite

''' <summary>
''' NG管理: NwayローカルNG(test.dbのlocalnguser)の一覧と削除。
''' </summary>
Public Class Form4
    Inherits System.Windows.Forms.Form

    Friend WithEvents ListBox1 As New ListBox With {.Dock = DockStyle.Fill}
    Friend WithEvents Button1 As New Button With {.Text = "削除", .Dock = DockStyle.Bottom}
    ''' <summary>
    ''' Each handler opens this shared connection and closes it again, so it is closed between
    ''' events; the database file sits next to the executable.
    ''' </summary>
    Dim sql As New SQLiteConnection("Data Source=" & My.Application.Info.DirectoryPath & "\test.db")

    Public Sub New()
        Text = "NG管理"
        Controls.Add(ListBox1)
        Controls.Add(Button1)
    End Sub

    Private Sub Form4_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ListBox1.Items.Clear()
        sql.Open()
        Using cmd As SQLiteCommand = sql.CreateCommand
            ' Ids are listed as text in ascending id order.
            cmd.CommandText = "SELECT id FROM localnguser ORDER BY id"
            Using reader = cmd.ExecuteReader()
                While reader.Read
                    ListBox1.Items.Add(reader.GetValue(0).ToString)
                End While
            End Using
        End Using
        sql.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        If ListBox1.SelectedItem Is Nothing Then Exit Sub
        sql.Open()
        Using cmd As SQLiteCommand = sql.CreateCommand
            cmd.CommandText = "DELETE FROM localnguser WHERE id=@id"
            ' The id is bound as a parameter and compared as the listed text; the row is deleted
            ' before the item leaves the list, so a delete that throws leaves the list unchanged.
            cmd.Parameters.AddWithValue("@id", ListBox1.SelectedItem.ToString)
            cmd.ExecuteNonQuery()
        End Using
        sql.Close()
        ListBox1.Items.Remove(ListBox1.SelectedItem)
    End Sub

    Private Sub Form4_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' Closing puts Form1 back on top when its CheckBox7 is ticked; otherwise Form1's TopMost
        ' is left as it is.
        If Form1.CheckBox7.Checked Then
            Form1.TopMost = True
        End If
    End Sub
End Class
