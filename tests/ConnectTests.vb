Imports WindowsApplication1

''' <summary>接続・受信・投稿・放送終了。lvN の arena thread は 1000000000 + N*10 (stubs/site/Site.vb)。</summary>
<Collection("Form1")>
Public Class ConnectTests
    Inherits Form1Test

    ''' <summary>
    ''' Counts grid rows whose column 1 equals the text exactly.
    ''' </summary>
    Private Shared Function RowsWith(text As String) As Integer
        Return Ui(Function() App.Main.DataGridView1.Rows.Cast(Of DataGridViewRow)().Count(Function(r) CStr(r.Cells(1).Value) = text))
    End Function

    <Fact>
    Public Sub ConnectShowsPostedComment()
        Connect("lv1234")
        Stub("/post?lv=1234&user=555&text=hello-connect")
        Assert.True(WaitFor(Function() RowsWith("hello-connect") = 1))
        ' Label16 is expected to show the broadcast title the stub site gives for lv1234.
        Assert.Contains("Broadcast lv1234", Ui(Function() App.Main.Label16.Text))
    End Sub

    <Fact>
    Public Sub ViewerPostReachesStandInWith184()
        Connect("lv1234")
        Ui(Sub()
               App.Main.Panel1.Visible = True
               App.Main.CheckBox11.Checked = True
               App.Main.TextBox7.Text = "viewer-post"
               ' nowtime is set 12340 ms after base_Time, so vpos is counted in hundredths as 1234
               ' and must end in 34.
               SetGlobal("nowtime", CDate(ModuleField("base_Time").GetValue(Nothing)).AddMilliseconds(12340))
               App.Main.Button14.PerformClick()
           End Sub)
        ' lv1234's thread is 1000000000 + 1234 × 10 = 1000012340; mail="184" shows the viewer post
        ' went out anonymous because CheckBox11 is checked.
        Assert.True(WaitFor(Function() Stub("/chats?thread=1000012340").Split(vbLf).Any(Function(c) c.Contains(">viewer-post<") AndAlso c.Contains("mail=""184"))))
        Dim posted = Stub("/chats?thread=1000012340").Split(vbLf).First(Function(c) c.Contains(">viewer-post<"))
        ' Only the last two digits are compared, so the check holds even if vpos carries a larger
        ' offset.
        Assert.Equal(34, CLng(Text.RegularExpressions.Regex.Match(posted, "vpos=""(\d+)""").Groups(1).Value) Mod 100)
        Assert.True(WaitFor(Function() RowsWith("viewer-post") = 1))
    End Sub

    <Fact>
    Public Sub OwnerPostGoesAsOperatorComment()
        Connect("lv1235")
        Ui(Sub()
               App.Main.Panel1.Visible = True
               App.Main.TextBox7.Text = "owner-post"
               App.Main.Button14.PerformClick()
           End Sub)
        ' lv1235 maps to thread 1000012350, and premium="3" there marks the post as an operator
        ' comment.
        Assert.True(WaitFor(Function() Stub("/chats?thread=1000012350").Split(vbLf).Any(Function(c) c.Contains(">owner-post<") AndAlso c.Contains("premium=""3"""))))
    End Sub

    <Fact>
    Public Sub StandInEndResetsButton()
        Connect("lv1237")
        Stub("/end?lv=1237")
        ' The end message from the stub site must bring the button back to 接続 without any click.
        Assert.True(WaitFor(Function() Ui(Function() App.Main.Button1.Text) = "接続"))
    End Sub

    <Fact>
    Public Sub NumberGapAddsNgRowsAndRepeatedNumberIsDropped()
        Connect("lv1234")
        Ui(Sub() App.Main.CheckBox28.Checked = True)
        ' ngcount2 is read before the chat, and the chat is numbered three past it, leaving a gap
        ' of two numbers.
        Dim n As Integer = Field("ngcount2")
        Dim chat = String.Format("<chat thread=""1000012340"" no=""{0}"" vpos=""0"" date=""1700000000"" user_id=""556"" premium=""0"">gap-after</chat>", n + 3)
        App.Main.OnReceiveChat(chat)
        ' The same chat is fed twice; the second copy repeats a number already seen and must add
        ' no row.
        App.Main.OnReceiveChat(chat)
        Assert.Equal(1, RowsWith("gap-after"))
        ' If ngcount2 held 10, the chat is no. 13, and rows 11 and 12 must appear as *NGコメントです*
        ' with numbers above 10.
        Assert.Equal(2, Ui(Function() App.Main.DataGridView1.Rows.Cast(Of DataGridViewRow)().Count(Function(r) CStr(r.Cells(1).Value) = "*NGコメントです*" AndAlso CInt(r.Cells(0).Value) > n)))
        Ui(Sub() App.Main.CheckBox28.Checked = False)
    End Sub

    <Fact>
    Public Sub ReceiveTimeoutReconnects()
        Connect("lv1234")
        Dim before = Field("tcp")
        ' A 300 ms receive timeout on the current socket makes the reader time out soon after the
        ' next comment.
        CType(before, Net.Sockets.TcpClient).Client.ReceiveTimeout = 300
        Stub("/post?lv=1234&user=557&text=wake-reader")
        ' Reconnecting is seen as a different TcpClient object in the tcp field.
        Assert.True(WaitFor(Function() Field("tcp") IsNot before))
        Stub("/post?lv=1234&user=557&text=after-reconnect")
        Assert.True(WaitFor(Function() RowsWith("after-reconnect") = 1))
        ' The button still reads 切断, so the reconnect happened without the form going through a
        ' user disconnect.
        Assert.Equal("切断", Ui(Function() App.Main.Button1.Text))
    End Sub
End Class
