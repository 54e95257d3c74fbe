''' <summary>
''' ブラウザモード: ニコニコのページを中に出すウィンドウ。
''' </summary>
Public Class webb
    Inherits System.Windows.Forms.Form

    Friend WithEvents WebBrowser1 As New WebBrowser With {.Dock = DockStyle.Fill}

    Public Sub New()
        Text = "ブラウザモード"
        ClientSize = New Size(800, 600)
        Controls.Add(WebBrowser1)
    End Sub

    Private Sub webb_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' LIVEID is read on each Load, so the page shows the broadcast current when the window
        ' opens and is not re-navigated if it changes later.
        WebBrowser1.Navigate("http://live.nicovideo.jp/watch/" & LIVEID)
    End Sub
End Class
