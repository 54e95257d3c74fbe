''' <summary>
''' Twitterで投稿: 文と放送のハッシュタグをブラウザのツイート画面に渡す。
''' </summary>
Public Class twitterpostform
    Inherits System.Windows.Forms.Form

    Friend WithEvents TextBox1 As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True}
    Friend WithEvents Button1 As New Button With {.Text = "投稿", .Dock = DockStyle.Bottom}

    Public Sub New()
        Text = "Twitterで投稿"
        Controls.Add(TextBox1)
        Controls.Add(Button1)
    End Sub

    Private Sub twitterpostform_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Form1's default instance, twitterhashtag and LIVEID are read once at load, so later
        ' changes to them don't reach a form that is already open.
        TextBox1.Text = Form1.TextBox7.Text & " " & twitterhashtag & " http://live.nicovideo.jp/watch/" & LIVEID
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        ' Only the text is URL-encoded; the whole intent URL is quoted as one argument to bropath,
        ' and Shell returns without waiting for the browser, so the form closes at once.
        Shell(bropath & " ""https://twitter.com/intent/tweet?text=" & Web.HttpUtility.UrlEncode(TextBox1.Text) & """", AppWinStyle.NormalFocus)
        Close()
    End Sub
End Class
