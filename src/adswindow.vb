Public Class adswindow

    Private Sub adswindow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        WebBrowser1.ScriptErrorsSuppressed = True
        WebBrowser1.Navigate("http://uad.nicovideo.jp/ads/live?vid=" & LIVEID)
        Me.TopMost = My.Forms.Form1.TopMost
        Me.Location = My.Forms.Form1.Location
        Me.Text = "広告"
        Me.Icon = My.Forms.Form1.Icon
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted

    End Sub

        Private Sub WebBrowser1_NewWindow(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles WebBrowser1.NewWindow
            ' The status text is taken as the link target.
            Dim x As String = DirectCast(sender, System.Windows.Forms.WebBrowser).StatusText
            Dim target As Uri = Nothing
            If Uri.TryCreate(x, UriKind.Absolute, target) AndAlso (target.Scheme = Uri.UriSchemeHttp OrElse target.Scheme = Uri.UriSchemeHttps) Then
                ' Quotes become %22 so the URL stays one quoted argument.
                Shell(bropath + " """ + target.AbsoluteUri.Replace("""", "%22") + """")
            End If
            ' Cancelled on every path, so no built-in window opens, even for rejected links.
            e.Cancel = True
    End Sub

End Class
