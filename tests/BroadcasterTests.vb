Imports WindowsApplication1

<Collection("Form1")>
Public Class BroadcasterTests
    ''' <summary>
    ''' Every request from this client goes through the local proxy, so host names like nway.stub
    ''' reach the stub site; UTF-8 is set so the Japanese text in the log compares correctly.
    ''' </summary>
    Private ReadOnly web As New Net.WebClient() With {.Proxy = New Net.WebProxy("http://127.0.0.1:8280"), .Encoding = Text.Encoding.UTF8}

    ''' <summary>Acts as the owner of stand-in broadcast lv1 (token as getpublishstatus gives it) and clears the stand-in's log.</summary>
    Private Sub Owner()
        ' Module1 is reached by reflection, and its public shared fields are written before any
        ' request so the form treats itself as the owner of lv1.
        Dim m = GetType(Form1).Assembly.GetType("WindowsApplication1.Module1")
        m.GetField("LIVEID").SetValue(Nothing, "lv1")
        m.GetField("token").SetValue(Nothing, "tok1")
        m.GetField("nusi").SetValue(Nothing, True)
        ' The log is cleared last, so a later Sent check sees only posts made after this point.
        web.DownloadString("http://nway.stub/log?clear=1")
    End Sub

    ''' <summary>
    ''' Returns whether the stub log holds a body equal to the URL-encoded text.
    ''' </summary>
    Private Function Sent(text As String) As Boolean
        ' Both sides are lowercased, so percent-escapes match whether their hex digits are upper
        ' or lower case; WebUtility.UrlEncode also turns spaces into "+", so "/vote start 好き? はい
        ' いいえ" is looked for in that form.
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
        ' anstart_Click builds the vote command from que, ans1 and ans2 joined by single spaces,
        ' which the following assert expects word for word.
        CallForm("anstart_Click", Nothing, Nothing)
        Assert.True(Sent("/vote start 好き? はい いいえ"))
    End Sub

    ''' <summary>Connects as the owner of stand-in broadcast lv (odd), runs the job and disconnects.</summary>
    Private Sub Connected(lv As String, job As Action)
        Dim f = App.Main
        ' ticket is emptied first, so the wait below can tell a fresh thread reply from a value
        ' left over by an earlier connection.
        GetType(Form1).GetField("ticket", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(f, "")
        Ui(Sub()
               f.TextBox1.Text = lv
               f.Button1.PerformClick()
           End Sub)
        Try
            ' A non-empty ticket is the sign the connection is up; without this wait the job could
            ' run before the form can post.
            Assert.True(WaitFor(Function() Field("ticket") <> ""), "no thread reply")
            ' Clearing the log after connecting keeps any posts made while connecting out of the
            ' job's checks.
            web.DownloadString("http://nway.stub/log?clear=1")
            job()
        Finally
            ' The Finally disconnects only when the button reads 切断, so a failed connect does not
            ' click it again and reconnect.
            If Ui(Function() f.Button1.Text) = "切断" Then Ui(Sub() f.Button1.PerformClick())
        End Try
    End Sub

    <Fact>
    Public Sub ResetButtonIsRelayedAsOperatorComment()
        Dim f = App.Main
        Connected("lv41", Sub()
                              CallForm("Button41_Click", Nothing, Nothing)
                              Assert.True(Sent("/reset"))
                              ' The reset is also expected as a grid row whose column 1 is
                              ' "/reset", which shows the program echoes its own operator comment.
                              Assert.True(WaitFor(Function() Ui(Function() f.DataGridView1.Rows.Cast(Of DataGridViewRow)().Any(Function(r) CStr(r.Cells(1).Value) = "/reset"))))
                          End Sub)
    End Sub

    <Fact>
    Public Sub PollResultIsShownWhenShowresultArrives()
        Dim f = App.Main
        Connected("lv45", Sub()
                              Ui(Sub()
                                     f.que.Text = "好き?"
                                     f.ans1.Text = "はい"
                                     f.ans2.Text = "いいえ"
                                 End Sub)
                              CallForm("anstart_Click", Nothing, Nothing)
                              ' ankestart must be true before the result arrives, or the
                              ' showresult line would not be handled as the end of this poll.
                              Assert.True(WaitFor(Function() CBool(Field("ankestart"))))
                              ' The result is sent as user 1000 with premium=3, and the test
                              ' expects the form titled アンケート結果 to open.
                              web.DownloadString("http://nway.stub/post?lv=45&user=1000&premium=3&text=" & Uri.EscapeDataString("/vote showresult per  615 385 0 0 0"))
                              Assert.True(WaitFor(Function() Ui(Function() Application.OpenForms.Cast(Of Form).Any(Function(p) p.Text = "アンケート結果"))))
                          End Sub)
    End Sub

    <Fact>
    Public Sub ExtensionButtonMovesEndTimePostsSuccessAndPlaysSound()
        Dim f = App.Main
        Dim m = GetType(Form1).Assembly.GetType("WindowsApplication1.Module1").GetField("end_time")
        Connected("lv43", Sub()
                              ' end_time is read before the click, so the extension can be checked
                              ' as an exact 30-minute step from this value.
                              Dim before As Date = m.GetValue(Nothing)
                              Ui(Sub()
                                     f.TextBox2.Text = "延長しました"
                                     f.CheckBox64.Checked = True
                                 End Sub)
                              CallForm("Button5_Click", Nothing, Nothing)
                              ' CheckBox64 is unchecked right after the click, so the sound
                              ' setting does not carry into later tests; the assert on Playing
                              ' below still sees the sound started by the click.
                              Ui(Sub() f.CheckBox64.Checked = False)
                              ' For example, an end_time of 20:00 must read 20:30 after one click.
                              Assert.Equal(before.AddMinutes(30), CDate(m.GetValue(Nothing)))
                              Assert.True(Sent("延長しました"))
                              Assert.True(Ui(Function() f.AxWindowsMediaPlayer3.Ctlcontrols.Playing))
                          End Sub)
    End Sub

    ''' <summary>User u comments on the stand-in broadcast lvN.</summary>
    Private Sub Say(n As Integer, u As String, text As String)
        ' The text is escaped with Uri.EscapeDataString, so spaces and Japanese survive the query
        ' string; n is the number without the "lv" prefix.
        web.DownloadString("http://nway.stub/post?lv=" & n & "&user=" & u & "&text=" & Uri.EscapeDataString(text))
    End Sub

    <Fact>
    Public Sub ReturnRulesReplyOnAPartOrOnlyOnTheWholeComment()
        Dim f = App.Main
        Ui(Sub()
               Dim rules As New Form6
               ' Form6's controls are non-public, so this lambda fetches each one by name through
               ' reflection.
               Dim c = Function(n As String) CType(GetType(Form6).GetProperty(n, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(rules), Control)
               rules.Show()
               ' Two rules are added: テスト set to match part of a comment, and ばいばい set to match
               ' only the whole comment.
               For Each r In {({"テスト", "テスト中です", "部分一致"}), ({"ばいばい", "またね", "完全一致"})}
                   c("TextBox1").Text = r(0) : c("TextBox2").Text = r(1) : c("ComboBox1").Text = r(2)
                   CType(c("Button1"), Button).PerformClick()
               Next
               rules.Close()
               ' CheckBox8 turns the reply rules on for the connection made below, and it is
               ' unchecked again after the job.
               f.CheckBox8.Checked = True
           End Sub)
        Connected("lv47", Sub()
                              ' Of the three comments, テストです contains テスト, ばいばいです is more than the
                              ' whole word, and ばいばい matches it exactly, so two replies and two
                              ' operator posts are expected.
                              Say(47, "2001", "テストです")
                              Say(47, "2001", "ばいばいです")
                              Say(47, "2001", "ばいばい")
                              Assert.True(Sent("テスト中です"))
                              Assert.True(Sent("またね"))
                              ' Counting "OPERATOR lv47 no" makes sure ばいばいです got no reply.
                              Assert.Equal(2, System.Text.RegularExpressions.Regex.Matches(web.DownloadString("http://nway.stub/log"), "OPERATOR lv47 no").Count)
                          End Sub)
        Ui(Sub() f.CheckBox8.Checked = False)
    End Sub

    <Fact>
    Public Sub UneiCommandRelayedOnlyForUsersGrantedFromTheGridMenu()
        Dim f = App.Main
        Ui(Sub()
               f.CheckBox4.Checked = True
               f.CheckBox18.Checked = True
               f.TextBox9.Text = "/unei"
           End Sub)
        Connected("lv49", Sub()
                              ' The first comment gives user 3001 a grid row, which must exist
                              ' before the menu item can grant the right to that row's user.
                              Say(49, "3001", "やあ@太郎")
                              Assert.True(WaitFor(Function() Ui(Function() f.DataGridView1.Rows.Cast(Of DataGridViewRow)().Any(Function(r) CStr(r.Cells(6).Value) = "3001"))))
                              ' Column 6 holds the user id; making that row's cell current is what
                              ' 付与ToolStripMenuItem1_Click acts on.
                              Ui(Sub() f.DataGridView1.CurrentCell = f.DataGridView1.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(6).Value) = "3001").Cells(1))
                              CallForm("付与ToolStripMenuItem1_Click", Nothing, Nothing)
                              ' 3002 was never granted, so its /unei must not be relayed, and the
                              ' count below allows exactly one operator post.
                              Say(49, "3002", "/unei だめ")
                              Say(49, "3001", "/unei よろしく")
                              Assert.True(Sent("よろしく"))
                              Assert.Equal(1, System.Text.RegularExpressions.Regex.Matches(web.DownloadString("http://nway.stub/log"), "OPERATOR lv49 no").Count)
                          End Sub)
        Ui(Sub() f.CheckBox18.Checked = False)
    End Sub

    <Fact>
    Public Sub MarketSystemCommentIsRepostedByPostmemnber()
        Dim f = App.Main
        Ui(Sub() f.CheckBox24.Checked = True)
        Connected("lv51", Sub()
                              ' The /info line comes from user 900 with premium=3, which is how
                              ' the test presents a system comment; only the quoted text is
                              ' expected in the repost.
                              web.DownloadString("http://nway.stub/post?lv=51&user=900&premium=3&text=" & Uri.EscapeDataString("/info 1 ""Aさんが商品を貸し出しました"""))
                              Assert.True(Sent("Aさんが商品を貸し出しました"))
                          End Sub)
        Ui(Sub() f.CheckBox24.Checked = False)
    End Sub

    <Fact>
    Public Sub AnkaShowsAndAnnouncesTheSetNumbersComment()
        Dim f = App.Main
        Connected("lv53", Sub()
                              Ui(Sub()
                                     ' TextBox4 holds the number awaited; Button7 starts the wait
                                     ' and must read セット again once the comment has been found.
                                     f.TextBox4.Text = "2"
                                     f.CheckBox5.Checked = True
                                 End Sub)
                              CallForm("Button7_Click", Nothing, Nothing)
                              Say(53, "4001", "はずれ")
                              Say(53, "4001", "当たり")
                              ' The test expects 当たり, the second comment posted, to carry number
                              ' 2, and はずれ not to be announced.
                              Assert.True(Sent("2は「当たり」です"))
                              Assert.Equal("当たり", Ui(Function() f.Label13.Text))
                              Assert.Equal("セット", Ui(Function() f.Button7.Text))
                          End Sub)
        Ui(Sub() f.CheckBox5.Checked = False)
    End Sub

    <Fact>
    Public Sub KeepAliveRunsOnTheBoxPeriod()
        Dim f = App.Main
        Owner()
        Dim running = Ui(Function()
                             ' nusi is set again inside the same call that ticks CheckBox25, so
                             ' the check sees owner mode.
                             GetType(Form1).Assembly.GetType("WindowsApplication1.Module1").GetField("nusi").SetValue(Nothing, True)
                             ' CheckBox25 is unchecked first so that checking it is a real change
                             ' and its handler reads the new period.
                             f.CheckBox25.Checked = False
                             f.NumericUpDown4.Value = 150
                             f.CheckBox25.Checked = True
                             Dim r = f.Timer2.Enabled
                             ' Timer2's state is taken before CheckBox25 is cleared, so the timer
                             ' does not keep running after the test.
                             f.CheckBox25.Checked = False
                             Return r
                         End Function)
        Assert.True(running)
        ' The period of 150 in NumericUpDown4 is kept as 150 × 1000 = 150000 in keepalivetime.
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
        ' The tcp field gets an unconnected TcpClient, so lesttimercount finds a non-Nothing
        ' socket without a real connection.
        GetType(Form1).GetField("tcp", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(f, New Net.Sockets.TcpClient())
        ' The two calls differ by one in their first argument, and only one of them may match the
        ' 2分前 setting, as the count below requires.
        CallForm("lesttimercount", 121, 600)
        CallForm("lesttimercount", 120, 600)
        Ui(Sub() f.lestcomentcheck.Checked = False)
        Assert.True(Sent("あと2分"))
        ' Exactly one operator post for lv1 proves the comment was not sent on both calls.
        Assert.Equal(1, System.Text.RegularExpressions.Regex.Matches(web.DownloadString("http://nway.stub/log"), "OPERATOR lv1").Count)
    End Sub
End Class
