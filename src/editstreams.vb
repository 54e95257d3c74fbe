''' <summary>
''' Hides the form on load with zero opacity and shows it only when the embedded browser finishes
''' loading the editstream page built from LIVEID; finishing a different fixed page closes the form.
''' </summary>
Public Class editstreams

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        If e.Url.ToString = "http://live.nicovideo.jp/my" Then
            Close()
        End If

        If e.Url.ToString = "http://live.nicovideo.jp/editstream/" + LIVEID Then
            Me.Opacity = 1
            Me.Visible = True
        End If

    End Sub

    Private Sub editstream_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Opacity = 0
    End Sub
End Class
