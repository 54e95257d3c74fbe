Public Class syousai

    Private Sub syousai_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = Form1.Icon

        Try
            ' Failures, such as a missing file, are ignored so the form still opens.
            System.IO.File.Delete(My.Application.Info.DirectoryPath & "\syousai.html")
        Catch

        End Try


    End Sub

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        WebBrowser1.Document.Encoding = "shift_jis"
        WebBrowser1.Document.Encoding = "shift_jis"
    End Sub

    Private Sub WebBrowser1_NewWindow(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles WebBrowser1.NewWindow
        Dim myNewwebbr As String = CType(sender, System.Windows.Forms.WebBrowser).StatusText
        Dim [aS] As String

        ' Quotes become %22 so the link stays one quoted argument to the browser.
        [aS] = Module1.bropath & " """ & Replace(myNewwebbr, """", "%22") & """"

        Shell([aS])

        ' Cancelling stops the embedded browser from opening its own window.
        e.Cancel = True


    End Sub
End Class
