Imports System.Reflection
Imports WindowsApplication1

<Collection("Form1")>
Public Class SeatLayoutTests
    Inherits Form1Test

    ''' <summary>Room B's window as broadcaster of lv33: keep-alive comments go to the arena, its layout is kept in configB.sav.</summary>
    <Fact>
    Public Sub SeatWindowKeepsAliveAndKeepsItsLayout()
        Dim f = App.Main
        Dim m = GetType(Form1).Assembly.GetType("WindowsApplication1.Module1")
        SetGlobal("LIVEID", "lv33")
        SetGlobal("token", "tok33")
        SetGlobal("MessageServerAddress", "msg104.live.nicovideo.jp")
        SetGlobal("MessageServerPort", 2805 + 33 + 6)
        SetGlobal("ThreadId", "1000000336")
        m.GetMethod("getstadingadd").Invoke(Nothing, {"立ち見F列", "msg104.live.nicovideo.jp", 2805 + 33 + 6, "", "co1"})
        GetType(Form1).GetField("provider_type", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(f, "community")
        CallForm("tamihantei", 229)
        SetGlobal("nusi", True)
        SetGlobal("keepalivec", True)
        SetGlobal("keepalivetime", 300)
        Click(f.Button55)
        Dim b = MyForm("NwayStandingB")
        Assert.True(WaitFor(Function() Stub("/log").Contains("/api/broadcast/lv33 body=is184=1&mail=&body=%2fkeepalive")))
        SetGlobal("nusi", False)
        SetGlobal("keepalivec", False)
        Dim grid As DataGridView = Ctl(b, "DataGridView1")
        Ui(Sub()
               grid.Columns(1).Width = 321
               b.Close()
           End Sub)
        Click(f.Button55)
        b = MyForm("NwayStandingB")
        Assert.Equal(321, Ui(Function() CType(Ctl(b, "DataGridView1"), DataGridView).Columns(1).Width))
        Ui(Sub() b.Close())
        IO.File.Delete(ProgramFolder() & "\configB.sav")
        CallForm("disconnectsyori")
    End Sub
End Class
