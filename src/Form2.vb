''' <summary>
''' 一行入力ダイアログ。呼び出し側はShowDialogのあとTextBox1.Textを読む(キャンセルは"")。
''' </summary>
Public Class Form2
    Inherits System.Windows.Forms.Form

    Friend WithEvents TextBox1 As New TextBox With {.Dock = DockStyle.Top}
    Friend WithEvents Button1 As New Button With {.Text = "OK", .Dock = DockStyle.Right}
    Friend WithEvents Button2 As New Button With {.Text = "キャンセル", .Dock = DockStyle.Right}

    Public Sub New()
        ClientSize = New Size(300, 52)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        ' TextBox1 is added last, so it docks first and takes the top strip; the two buttons then
        ' share the right edge below it.
        Controls.Add(Button1)
        Controls.Add(Button2)
        Controls.Add(TextBox1)
        AcceptButton = Button1
        CancelButton = Button2
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        ' OK leaves the typed text in place.
        Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        ' Callers read TextBox1.Text after ShowDialog, so an empty box is what tells them the
        ' dialog was cancelled.
        TextBox1.Text = ""
        Close()
    End Sub
End Class
