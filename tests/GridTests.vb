Imports System.Reflection
Imports WindowsApplication1

''' <summary>Comments fed to Form1.OnReceiveChat as the comment server sends them, and the program's default forms.</summary>
Public Module Chats
    Public Function ModuleField(name As String) As FieldInfo
        ' Static fields are looked up as both public and non-public, so any shared field of
        ' Module1 can be read or set.
        Return GetType(Form1).Assembly.GetType("WindowsApplication1.Module1").GetField(name, BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic)
    End Function

    ''' <summary>Connects to the stand-in's broadcast lv (a viewer's by default) unless connected to it, has a user post a chat there and waits for its row; returns its number.</summary>
    Public Function Chat(user As String, text As String, Optional lv As String = "lv2600") As Integer
        Dim f = App.Main
        ' The connection is kept when the button reads 切断 and LIVEID already equals lv, so several
        ' chats in one test share one connection.
        If Ui(Function() f.Button1.Text) <> "切断" OrElse ModuleField("LIVEID").GetValue(Nothing) <> lv Then Connect(lv)
        Dim before = RowsOf(user).Count
        ' lv.Substring(2) drops the "lv" prefix, because the stub site takes only the number.
        Stub("/post?lv=" & lv.Substring(2) & "&user=" & user & "&text=" & Uri.EscapeDataString(text))
        ' The wait gives up after its second argument, 5, even if no row came; the return below
        ' then reads whatever row is last.
        WaitFor(Function() RowsOf(user).Count > before, 5)
        ' The number is taken from column 0 of the grid's last row.
        Return CInt(Ui(Function() f.DataGridView1.Rows(f.DataGridView1.RowCount - 1).Cells(0).Value))
    End Function

    ''' <summary>Grid rows of a user id (column 6).</summary>
    Public Function RowsOf(id As String) As List(Of DataGridViewRow)
        Return Ui(Function() App.Main.DataGridView1.Rows.Cast(Of DataGridViewRow).Where(Function(r) CStr(r.Cells(6).Value) = id).ToList())
    End Function

    ''' <summary>Makes a user's last row current (as a right-click does), clicks a menu item, types into Form2 and presses OK.</summary>
    Public Sub MenuWithInput(id As String, item As ToolStripItem, text As String)
        Dim f = App.Main
        Dim row = RowsOf(id).Last()
        ' Column 0 of the user's last row is made current, because the menu handlers act on the
        ' current row.
        Ui(Sub() f.DataGridView1.CurrentCell = row.Cells(0))
        ' BeginInvoke is used because the handler shows Form2 modally and returns only after the
        ' dialog is closed.
        Dim clicked = f.BeginInvoke(Sub() item.PerformClick())
        Dim dlg = MyForm("Form2")
        Assert.True(WaitFor(Function() Ui(Function() dlg.Visible)))
        Ui(Sub()
               dlg.Controls.OfType(Of TextBox).First().Text = text
               dlg.AcceptButton.PerformClick()
           End Sub)
        ' The handler must finish once OK is pressed, which shows the input was accepted.
        Assert.True(WaitFor(Function() clicked.IsCompleted), "the menu item's handler did not return")
    End Sub
End Module

<Collection("Form1")>
Public Class GridTests
    Inherits Form1Test

    <Fact>
    Public Sub NameShowsOnEveryRowOfTheIdAndComesBackFromTestDb()
        Dim f = App.Main
        Chat("501", "こんにちは")
        Chat("501", "二回目")
        MenuWithInput("501", f.名前をつけるToolStripMenuItem, "太郎")
        ' The name must appear in column 2 of every earlier row of user 501, not just the row that
        ' was clicked.
        Assert.True(WaitFor(Function() RowsOf("501").All(Function(r) Ui(Function() CStr(r.Cells(2).Value)) = "太郎")))
        Chat("501", "名前は残る")
        ' The row of the later comment must also show the name, which the program has to read back
        ' for that user.
        Assert.Equal("太郎", Ui(Function() CStr(RowsOf("501").Last().Cells(2).Value)))
    End Sub

    <Fact>
    Public Sub DoubleClickColoursEveryRowOfTheIdAndTheColourIsStored()
        Dim f = App.Main
        Chat("502", "一")
        Chat("502", "二")
        Dim row = RowsOf("502").Last()
        Ui(Sub()
               f.DataGridView1.ClearSelection()
               row.Selected = True
           End Sub)
        ' A left double-click on column 1 of the selected row sets a colour, whose RGB text is
        ' kept in column 10.
        CallForm("DataGridView1_CellMouseDoubleClick", f.DataGridView1, New DataGridViewCellMouseEventArgs(1, row.Index, 0, 0, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)))
        Dim rgb = Ui(Function() CStr(row.Cells(10).Value))
        Assert.True(WaitFor(Function() RowsOf("502").All(Function(r) Ui(Function() CStr(r.Cells(10).Value)) = rgb)))
        Chat("502", "三")
        Dim last = RowsOf("502").Last()
        ' The new row of the later comment must get the same stored colour.
        Assert.Equal(rgb, Ui(Function() CStr(last.Cells(10).Value)))
        ' The first two rows must also show the same back colour as the clicked row, not just the
        ' same stored value.
        Assert.All(RowsOf("502").Take(2), Sub(r) Assert.Equal(Ui(Function() row.DefaultCellStyle.BackColor), Ui(Function() r.DefaultCellStyle.BackColor)))
    End Sub

    <Fact>
    Public Sub Memo1IsShownAndStoredForTheId()
        Dim f = App.Main
        Chat("503", "めも")
        MenuWithInput("503", f.MEMO1ToolStripMenuItem1, "常連")
        ' The memo is shown in column 12 and can be read back by memoselect for id 503.
        Assert.Equal("常連", Ui(Function() CStr(RowsOf("503").Last().Cells(12).Value)))
        Assert.Equal("常連", CType(CallForm("memoselect", "503"), String())(0))
    End Sub

    <Fact>
    Public Sub LocalNgUserNextCommentIsNotShown()
        Chat("504", "まだ見える")
        ' The user is added to the local NG list only after the first comment, so that comment
        ' stays visible.
        CallForm("localnginsert", "504")
        Chat("504", "もう見えない")
        Assert.Equal({"まだ見える"}, RowsOf("504").Select(Function(r) Ui(Function() CStr(r.Cells(1).Value))).ToArray())
    End Sub

    ''' <summary>A name set with "@" is kept for the user's next comments, and forwarding (localhost:20890) sends it as the chat's kotehan attribute, quotes and brackets included.</summary>
    <Fact>
    Public Sub AtNameGoesWithForwardedComments()
        ' The listener must be running before forwarding is turned on, or the program's send would
        ' be refused.
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 20890)
        listener.Start()
        Try
            Ui(Sub() App.Main.CheckBox4.Checked = True)
            ' The name has <, " and a quote inside it, so a send without escaping would not parse
            ' as XML.
            Chat("505", "@a<b""c")
            ' Forwarding is turned on only after the naming comment, so the one connection
            ' accepted is for the next comment.
            Ui(Sub() App.Main.CheckBox84.Checked = True)
            Dim accepted = listener.AcceptTcpClientAsync()
            Chat("505", "forwarded")
            Assert.True(accepted.Wait(5000))
            ' ReadToEnd returns once the program closes its side of the connection.
            Dim sent = New IO.StreamReader(accepted.Result.GetStream()).ReadToEnd()
            Assert.Equal("a<b""c", XElement.Parse(sent).Attribute("kotehan").Value)
        Finally
            Ui(Sub() App.Main.CheckBox84.Checked = False)
            listener.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub ClickingAnLvShowsItsPopupAndClickingThePopupConnects()
        Dim f = App.Main
        Ui(Sub() f.CheckBox9.Checked = True)
        Chat("505", "lv2468 見て")
        ' Disconnecting before the click means the connect seen below can only come from clicking
        ' the popup.
        Disconnect()
        Dim row = RowsOf("505").Last()
        Ui(Sub()
               f.DataGridView1.ClearSelection()
               row.Selected = True
           End Sub)
        CallForm("DataGridView1_CellClick", f.DataGridView1, New DataGridViewCellEventArgs(1, row.Index))
        Dim popup As Form = Nothing
        Assert.True(WaitFor(Function()
                                popup = Ui(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(p) p.Text = "生放送情報"))
                                Return popup IsNot Nothing
                            End Function))
        Click(popup)
        Ui(Sub() f.CheckBox9.Checked = False)
        ' The popup click must set LIVEID and TextBox1 to the lv number found in the comment.
        Assert.Equal("lv2468", ModuleField("LIVEID").GetValue(Nothing))
        Assert.Equal("lv2468", Ui(Function() f.TextBox1.Text))
    End Sub
End Class
