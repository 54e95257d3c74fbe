''' <summary>
''' Message dialog whose only handled action, Button1, closes it.
''' </summary>
Public Class Msgboxform

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
