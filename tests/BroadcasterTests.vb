Imports WindowsApplication1

<Collection("Form1")>
Public Class BroadcasterTests
    Private ReadOnly web As New Net.WebClient() With {.Proxy = New Net.WebProxy("http://127.0.0.1:8280"), .Encoding = Text.Encoding.UTF8}

    ''' <summary>Acts as the owner of stand-in broadcast lv1 (token as getpublishstatus gives it) and clears the stand-in's log.</summary>
    Private Sub Owner()
        Dim m = GetType(Form1).Assembly.GetType("WindowsApplication1.Module1")
        m.GetField("LIVEID").SetValue(Nothing, "lv1")
        m.GetField("token").SetValue(Nothing, "tok1")
        m.GetField("nusi").SetValue(Nothing, True)
        web.DownloadString("http://nway.stub/log?clear=1")
    End Sub

    Private Function Sent(text As String) As Boolean
        Return WaitFor(Function() web.DownloadString("http://nway.stub/log").ToLower().Contains(("body=" & Net.WebUtility.UrlEncode(text)).ToLower()))
    End Function

    <Fact>
    Public Sub PollStartPostsVoteCommand()
        Dim f = App.Main
        Owner()
        Ui(Sub()
               f.que.Text = "好き?"
               f.ans1.Text = "はい"
               f.ans2.Text = "いいえ"
           End Sub)
        CallForm("anstart_Click", Nothing, Nothing)
        Assert.True(Sent("/vote start 好き? はい いいえ"))
    End Sub

    <Fact>
    Public Sub KeepAliveRunsOnTheBoxPeriod()
        Dim f = App.Main
        Dim running = Ui(Function()
                             f.NumericUpDown4.Value = 150
                             f.CheckBox25.Checked = True
                             Dim r = f.Timer2.Enabled
                             f.CheckBox25.Checked = False
                             Return r
                         End Function)
        Assert.True(running)
        Assert.Equal(150000, GetType(Form1).Assembly.GetType("WindowsApplication1.Module1").GetField("keepalivetime").GetValue(Nothing))
    End Sub

    <Fact>
    Public Sub RemainingTimeCommentAtItsMinuteOnly()
        Dim f = App.Main
        Owner()
        Ui(Sub()
               f.lestcomentcheck.Checked = True
               f.lestcomentCombo.Text = "2分前"
               f.lestcomenttext.Text = "あと2分"
           End Sub)
        GetType(Form1).GetField("tcp", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(f, New Net.Sockets.TcpClient())
        CallForm("lesttimercount", 121, 600)
        CallForm("lesttimercount", 120, 600)
        Ui(Sub() f.lestcomentcheck.Checked = False)
        Assert.True(Sent("あと2分"))
        Assert.Equal(1, System.Text.RegularExpressions.Regex.Matches(web.DownloadString("http://nway.stub/log"), "OPERATOR lv1").Count)
    End Sub
End Class
