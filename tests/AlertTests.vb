Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports WindowsApplication1

<Collection("Form1")>
Public Class AlertTests
    Inherits Form1Test

    <Fact>
    Public Sub SetFollowsTheTargetsNewBroadcast()
        Dim f = App.Main
        Ui(Sub()
               ' Index 1 of ComboBox2 and the number co2 make up the target that Button9 then
               ' sets.
               f.ComboBox2.SelectedIndex = 1
               f.TextBox5.Text = "co2"
           End Sub)
        Click(f.Button9)
        ' Button9 toggles: its text is 解除 while a target is set and goes back to セット after the
        ' second click.
        Assert.Equal("解除", Ui(Function() f.Button9.Text))
        ' alerttcp is a private field of Form1 read by reflection; WaitFor polls because the
        ' socket is not connected yet when the click returns.
        Assert.True(WaitFor(Function() Field("alerttcp") IsNot Nothing AndAlso CType(Field("alerttcp"), TcpClient).Connected))
        ' The stub announces a new broadcast lv4, and the form is expected to put lv4 into
        ' TextBox1 and connect, so Button1 turns to 切断.
        Call New WebClient().DownloadString("http://nway.stub/alert?lv=4")
        Assert.True(WaitFor(Function() Ui(Function() f.TextBox1.Text) = "lv4"))
        Assert.True(WaitFor(Function() Ui(Function() f.Button1.Text) = "切断"))
        ' Disconnect ends the receiving thread before the target is unset, leaving the window as
        ' the next test expects.
        Disconnect()
        Click(f.Button9)
        Assert.Equal("セット", Ui(Function() f.Button9.Text))
    End Sub

    <Fact>
    Public Sub AlertActsOnlyForTheTargetAndADigitNumber()
        Dim f = App.Main
        ' With 2000 as the target, neither call below may change TextBox1: the first names 3000,
        ' and the second starts with x6, which is not all digits.
        SetGlobal("arobject", "2000")
        Ui(Sub() f.TextBox1.Text = "lv1")
        CallForm("autocone2", "6,co2,3000")
        CallForm("autocone2", "x6,co2,2000")
        Assert.Equal("lv1", Ui(Function() f.TextBox1.Text))
        SetGlobal("arobject", "")
    End Sub

    <Fact>
    Public Sub ListAddsAndDeletesInATLdb()
        Dim f = App.Main
        Click(f.Button24)
        Dim a = MyForm("alertcomform")
        Ui(Sub()
               Ctl(a, "ComboBox1").Text = "コミュ"
               Ctl(a, "TextBox1").Text = "co3"
           End Sub)
        Click(Ctl(a, "Button1"))
        Ui(Sub() a.Close())
        ' Button33 opens the list again, so the grid is reloaded from stored data rather than kept
        ' from the first form.
        Click(f.Button33)
        a = MyForm("alertcomform")
        Dim grid As DataGridView = Ctl(a, "DataGridView1")
        Dim row = Ui(Function() grid.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(r) CStr(r.Cells(1).Value) = "co3"))
        Assert.NotNull(row)
        ' The fourth column (index 3) holds the name the stub gives for co3.
        Assert.Equal("ユーザー3000", Ui(Function() CStr(row.Cells(3).Value)))
        Ui(Sub()
               grid.ClearSelection()
               row.Selected = True
               Click(Ctl(a, "削除ToolStripMenuItem"))
               a.Close()
           End Sub)
        Click(f.Button24)
        a = MyForm("alertcomform")
        grid = Ctl(a, "DataGridView1")
        ' After the delete and a fresh open through Button24, no row for co3 must remain, so the
        ' deletion was stored.
        Assert.False(Ui(Function() grid.Rows.Cast(Of DataGridViewRow).Any(Function(r) CStr(r.Cells(1).Value) = "co3")))
        Ui(Sub() a.Close())
    End Sub

    <Fact>
    Public Sub CommentIsForwardedTo20890()
        Dim f = App.Main
        ' The listener is started before CheckBox84 is ticked, so the form's forwarding connection
        ' finds something on port 20890.
        Dim l As New TcpListener(IPAddress.Loopback, 20890)
        l.Start()
        Ui(Sub() f.CheckBox84.Checked = True)
        Chat("77", "hello20890", "lv2602")
        Assert.True(WaitFor(Function() l.Pending()))
        Dim text As String
        Using c = l.AcceptTcpClient(), r As New IO.StreamReader(c.GetStream())
            ' ReadToEnd returns only once the form closes its end, so text holds the whole
            ' forwarded element.
            text = r.ReadToEnd()
        End Using
        l.Stop()
        Ui(Sub() f.CheckBox84.Checked = False)
        Assert.StartsWith("<chat ", text)
        Assert.EndsWith(">hello20890</chat>", text)
    End Sub

    <Fact>
    Public Sub ChatOn20891IsPostedAsOperatorComment()
        Dim f = App.Main
        ' nusi, LIVEID and token are set so the form can post the received chat as an operator
        ' comment to lv11.
        SetGlobal("nusi", True)
        SetGlobal("LIVEID", "lv11")
        SetGlobal("token", "tok11")
        Ui(Sub() f.CheckBox85.Checked = True)
        ' The box starts the listener on its own thread: connect once it listens.
        Dim c As TcpClient = Nothing
        Assert.True(WaitFor(Function()
                                Try
                                    c = New TcpClient("127.0.0.1", 20891)
                                    Return True
                                Catch ex As SocketException
                                    Return False
                                End Try
                            End Function))
        Using c
            Dim b = Text.Encoding.UTF8.GetBytes("<chat cmd=""red"" name=""bot"">from20891</chat>")
            c.GetStream().Write(b, 0, b.Length)
        End Using
        ' The stub's chats for thread 1000000110 are polled until the text sent on port 20891
        ' appears there.
        Assert.True(WaitFor(Function() Stub("/chats?thread=1000000110").Contains("from20891")))
        ' Unticking the box and clearing nusi restore the state that other tests start from.
        Ui(Sub() f.CheckBox85.Checked = False)
        SetGlobal("nusi", False)
    End Sub
End Class
