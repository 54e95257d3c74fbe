Imports System.Reflection
Imports WindowsApplication1

''' <summary>Faults in single jobs, each through the window as the program reaches it.</summary>
<Collection("Form1")>
Public Class FaultTests
    Inherits Form1Test

    <Fact>
    Public Sub UnknownBroadcastLeavesTheWindowReadyToConnect()
        Dim f = App.Main
        ' tcp is emptied so the failed connect runs with no socket at all.
        GetType(Form1).GetField("tcp", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(f, Nothing)
        Ui(Sub()
               f.TextBox1.Text = "lv0"
               f.Button1.PerformClick()
           End Sub)
        ' lv0 is unknown to the stub site, so the connect fails and the window must stay ready
        ' with 接続 and Timer1 stopped.
        Assert.Equal("接続", Ui(Function() f.Button1.Text))
        Assert.False(Ui(Function() f.Timer1.Enabled))
        ' The clock meets no socket while the receiving thread has not made one yet.
        CallForm("Timer1_Tick", f.Timer1, EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub AltZWithoutAlertLinkageDisconnects()
        Dim f = App.Main
        ' Button9 must not read 解除, the alert-linked state, for Alt+Z to mean disconnect.
        Assert.NotEqual("解除", Ui(Function() f.Button9.Text))
        ' arthread is set to Nothing so the key handler has no alert thread to stop.
        GetType(Form1).GetField("arthread", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(f, Nothing)
        Connect("lv2255")
        CallForm("ProcessDialogKey", Keys.Z Or Keys.Alt)
        Assert.Equal("接続", Ui(Function() f.Button1.Text))
    End Sub

    <Fact>
    Public Sub PalettePositionReplacesOnlyThePositionWord()
        Dim f = App.Main
        Dim palette = MyForm("command")
        Ui(Sub() f.TextBox6.Text = "")
        For Each button In {"blue", "small", "ue", "shita"}
            ' Each palette button adds its word to TextBox6; ue and shita are both position words,
            ' so the later one replaces the earlier.
            Click(Ctl(palette, button))
        Next
        Assert.Equal("blue small shita", Ui(Function() f.TextBox6.Text))
        Ui(Sub() f.TextBox6.Text = "")
    End Sub

    <Fact>
    Public Sub QueueCountIsTheNumberTheSiteGives()
        SetGlobal("LIVEID", "lv2253")
        ' The stub site gives 0 waiting users for lv2253, and getwaituser returns the count as a
        ' string.
        Assert.Equal("0", CallForm("getwaituser"))
    End Sub

    <Fact>
    Public Sub SmallPreviewShowsTheVideoTitle()
        Dim f = App.Main
        Chat("591", "小さく見る sm9")
        ' The preview menu item works on the current cell, so the last row of user 591, which
        ' holds sm9, is made current.
        Ui(Sub() f.DataGridView1.CurrentCell = RowsOf("591").Last().Cells(1))
        Click(f.ToolStripMenuItem4)
        Dim p = MyForm("preview320")
        Assert.Equal("Video sm9", Ui(Function() p.Text))
        Ui(Sub() p.Close())
    End Sub

    <Fact>
    Public Sub TwitterTextHasTheHashtagOnce()
        Dim f = App.Main
        SetGlobal("LIVEID", "lv13")
        SetGlobal("twitterhashtag", "#co1")
        Ui(Sub() f.TextBox7.Text = "見に来て")
        Click(f.twitterpost)
        Dim t = MyForm("twitterpostform")
        ' The hashtag appears once between the text and the watch address, even though
        ' twitterhashtag is also set as a global.
        Assert.Equal("見に来て #co1 http://live.nicovideo.jp/watch/lv13", Ui(Function() CStr(Ctl(t, "TextBox1").Text)))
        Ui(Sub()
               t.Close()
               f.TextBox7.Text = ""
           End Sub)
    End Sub

    <Fact>
    Public Sub PastCommentsAreAskedAsOfEightHoursAfterTheEnd()
        Dim f = App.Main
        Connect("lv2254")
        Stub("/log?clear=1")
        Click(f.Button20)
        Dim endTime As Date = Chats.ModuleField("end_time").GetValue(Nothing)
        ' The expected value is end_time in Unix seconds plus 8 × 3600 = 28800 seconds.
        Dim expected = New DateTimeOffset(endTime).ToUnixTimeSeconds() + 8 * 3600
        ' The spaces around when= keep a longer number from matching.
        Assert.True(WaitFor(Function() Stub("/log").Contains(" when=" & expected & " ")))
    End Sub
End Class
