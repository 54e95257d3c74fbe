Imports System.Reflection
Imports WindowsApplication1

<Collection("Form1")>
Public Class SeatLayoutTests
    Inherits Form1Test

    ''' <summary>Sets lvN's rooms as the broadcaster's connect does, with a keep-alive every 300 ms.</summary>
    Private Sub Broadcasting(n As Integer)
        Dim m = GetType(Form1).Assembly.GetType("WindowsApplication1.Module1")
        SetGlobal("LIVEID", "lv" & n)
        SetGlobal("token", "tok" & n)
        SetGlobal("MessageServerAddress", "msg104.live.nicovideo.jp")
        SetGlobal("MessageServerPort", 2805 + n + 6)
        SetGlobal("ThreadId", CStr(1000000000L + n * 10L + 6))
        m.GetMethod("getstadingadd").Invoke(Nothing, {"立ち見F列", "msg104.live.nicovideo.jp", 2805 + n + 6, "", "co1"})
        GetType(Form1).GetField("provider_type", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(App.Main, "community")
        CallForm("tamihantei", 229)
        SetGlobal("nusi", True)
        SetGlobal("keepalivec", True)
        SetGlobal("keepalivetime", 300)
    End Sub

    ''' <summary>Room B's window as broadcaster of lv33: keep-alive comments go to the arena, its layout and always-on-top are kept in configB.sav.</summary>
    <Fact>
    Public Sub SeatWindowKeepsAliveAndKeepsItsLayout()
        Dim f = App.Main
        Broadcasting(33)
        Click(f.Button55)
        Dim b = MyForm("NwayStandingB")
        Assert.True(WaitFor(Function() Stub("/log").Contains("/api/broadcast/lv33 body=is184=1&mail=&body=%2fkeepalive")))
        SetGlobal("nusi", False)
        SetGlobal("keepalivec", False)
        Dim grid As DataGridView = Ctl(b, "DataGridView1")
        Ui(Sub()
               grid.Columns(1).Width = 321
               CType(Ctl(b, "常に手前ToolStripMenuItem"), ToolStripItem).PerformClick()
               b.Close()
           End Sub)
        Click(f.Button55)
        b = MyForm("NwayStandingB")
        Assert.Equal(321, Ui(Function() CType(Ctl(b, "DataGridView1"), DataGridView).Columns(1).Width))
        Assert.True(Ui(Function() b.TopMost))
        Ui(Sub() b.Close())
        IO.File.Delete(ProgramFolder() & "\configB.sav")
        CallForm("disconnectsyori")
    End Sub

    ''' <summary>Room A's keep-alive goes on past the connections that one host is given: each reply is closed.</summary>
    <Fact>
    Public Sub SeatKeepAliveClosesEachReply()
        Dim f = App.Main
        Broadcasting(34)
        Click(f.Button54)
        Dim posts = Function() Text.RegularExpressions.Regex.Matches(Stub("/log"), "/api/broadcast/lv34 body=is184=1&mail=&body=%2fkeepalive").Count
        Assert.True(WaitFor(Function() posts() >= 5, 10), posts().ToString())
        SetGlobal("nusi", False)
        SetGlobal("keepalivec", False)
        Ui(Sub() MyForm("NwayStandingA").Close())
        CallForm("disconnectsyori")
    End Sub
End Class
