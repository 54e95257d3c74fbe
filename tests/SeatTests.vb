Imports System.Reflection
Imports WindowsApplication1

''' <summary>
''' Drives Form1's seat-room windows through reflection. Connect sets a broadcast's globals and room
''' addresses, the buttons open the room windows, Post sends a comment into one room, and Rows reads
''' back what a window lists. Room thread ids are base plus n*10 plus k, where k is the room index
''' these tests use: 0 for the arena, 1 for A, 2 for B, 4 for D, and 6 to 9 for F to I.
''' </summary>
<Collection("Form1")>
Public Class SeatTests
    Inherits Form1Test

    ''' <summary>Sets the rooms of lvN as Form1's connect does (getstadingadd from the seat the site gave: F) and enables the seat buttons as the watch page's level 229 does.</summary>
    Private Sub Connect(n As Integer)
        ' n Mod 50 picks one of fifty server slots. For n = 41 the slot is 41, so the server
        ' number is (47 \ 10) + 1 = 5 and the port is 2805 + 47 = 2852.
        Dim slot = n Mod 50
        Dim m = GetType(Form1).Assembly.GetType("WindowsApplication1.Module1")
        m.GetField("LIVEID").SetValue(Nothing, "lv" & n)
        m.GetField("MessageServerAddress").SetValue(Nothing, "msg10" & ((slot + 6) \ 10 + 1) & ".live.nicovideo.jp")
        m.GetField("MessageServerPort").SetValue(Nothing, 2805 + slot + 6)
        ' The broadcast's own thread is the F seat, at offset 6. So lv41 gets 1000000416, and its
        ' arena at offset 0 gets 1000000410.
        m.GetField("ThreadId").SetValue(Nothing, CStr(1000000000L + n * 10L + 6))
        ' getstadingadd derives each room's server, port and thread from the seat name and the
        ' seat's address. It is handed the address just stored, and the globals above must be set
        ' first, since the arena thread comes from ThreadId.
        m.GetMethod("getstadingadd").Invoke(Nothing, {"立ち見F列", m.GetField("MessageServerAddress").GetValue(Nothing), 2805 + slot + 6, "", "co1"})
        GetType(Form1).GetField("provider_type", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(App.Main, "community")
        CallForm("tamihantei", 229)
    End Sub

    ''' <summary>Waits until the stand-in saw the windows ask for the threads of the rooms of lvN.</summary>
    Private Sub Listening(n As Integer, ParamArray rooms() As Integer)
        ' The trailing space keeps one id from matching a longer id that starts with the same
        ' digits. All keeps the wait going until every listed room has asked for its thread.
        Assert.True(WaitFor(Function() rooms.All(Function(k) Stub("/log").Contains("TCP thread=" & (1000000000L + n * 10L + k) & " "))))
    End Sub

    Private Sub Post(n As Integer, room As Integer, text As String)
        ' The user id is 500 + room, so room 4 posts as user 504. The row-menu test expects that
        ' id back after /delete/.
        Call New Net.WebClient().DownloadString("http://nway.stub/post?lv=" & n & "&room=" & room & "&user=" & (500 + room) & "&text=" & text)
    End Sub

    ''' <summary>
    ''' Reads the grid on the UI thread, finding it by property name whether it is public or not. It
    ''' joins each row as cell0:cell1 with a bar between rows. A closed form gives an empty string,
    ''' so WaitFor keeps polling instead of throwing.
    ''' </summary>
    Private Function Rows(formName As String, grid As String) As String
        Return Ui(Function()
                      Dim f = Application.OpenForms(formName)
                      If f Is Nothing Then Return ""
                      Dim g As DataGridView = f.GetType().GetProperty(grid, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(f)
                      Return String.Join("|", g.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Value & ":" & r.Cells(1).Value))
                  End Function)
    End Function

    <Fact>
    Public Sub RoomsBeforeTheFirstServerWrapToTheLast()
        ' 立ち見F列 on msg101:2807, the third slot: the arena is six slots back, at the end of the list.
        SetGlobal("ThreadId", "1000000456")
        SetGlobal("MessageServerAddress", "msg101.live.nicovideo.jp")
        SetGlobal("MessageServerPort", 2807)
        Chats.ModuleField("ThreadId").DeclaringType.GetMethod("getstadingadd").Invoke(Nothing, {"立ち見F列", "msg101.live.nicovideo.jp", 2807, "", "co1"})
        ' Room D is only two slots back from 2807, at 2807 - 2 = 2805. That keeps it on the first
        ' server, so unlike the arena it does not wrap.
        Assert.Equal("msg105.live.nicovideo.jp:2851", Chats.ModuleField("Arena_Messagesever").GetValue(Nothing) & ":" & Chats.ModuleField("Arena_Messageport").GetValue(Nothing))
        Assert.Equal("msg101.live.nicovideo.jp:2805", Chats.ModuleField("StadingD_Messagesever").GetValue(Nothing) & ":" & Chats.ModuleField("StadingD_Messageport").GetValue(Nothing))
        ' The arena thread is the seat's thread minus 6: 1000000456 - 6 = 1000000450. The thread
        ' does not wrap the way the address does.
        Assert.Equal("1000000450", CStr(Chats.ModuleField("Arena_thread").GetValue(Nothing)))
    End Sub

    <Fact>
    Public Sub SeatWindowsListTheirOwnRoom()
        Dim f = App.Main
        Connect(41)
        ' The windows awaited next are F to I, which are rooms 6 to 9 on the thread ids.
        Ui(Sub()
               f.Button4.PerformClick()
               f.Button72.PerformClick()
               f.Button73.PerformClick()
               f.Button74.PerformClick()
               f.Button75.PerformClick()
           End Sub)
        Listening(41, 6, 7, 8, 9)
        For k = 6 To 9
            Post(41, k, "room" & k)
        Next
        Dim names = {"NwayStandingF", "NwayStandingG", "NwayStandingH", "NwayStandingI"}
        For k = 6 To 9
            Dim name = names(k - 6), text = "room" & k
            ' Each window must show its own room's comment and exactly one row, so a window that
            ' also listed the other rooms fails. The failure message carries the window's rows.
            Assert.True(WaitFor(Function() Rows(name, "DataGridView1").Contains(text)), name & ": " & Rows(name, "DataGridView1"))
            Assert.Equal(1, Rows(name, "DataGridView1").Split("|"c).Length)
        Next
        ' Closing room G's window enables Button73 again. disconnectsyori then closes the
        ' remaining windows and disables the seat buttons, as Button72 shows.
        Ui(Sub() Application.OpenForms("NwayStandingG").Close())
        Assert.True(Ui(Function() f.Button73.Enabled))
        CallForm("disconnectsyori")
        Assert.Null(Ui(Function() Application.OpenForms("NwayStandingF")))
        Assert.False(Ui(Function() f.Button72.Enabled))
    End Sub

    <Fact>
    Public Sub AllSeatsWindowListsEveryRoomWithPrefixes()
        Dim f = App.Main
        Connect(43)
        Ui(Sub()
               f.Button4.PerformClick()
               f.Button71.PerformClick()
           End Sub)
        Listening(43, 1, 2)
        Post(43, 1, "inA")
        Post(43, 2, "inB")
        Dim all = Function() Rows("Nwayallcomment", "Total_DataGridView")
        Assert.True(WaitFor(Function() all().Contains(":inA") AndAlso all().Contains(":inB")), all())
        ' In the all-seats window, the first cell starts with the room letter and then digits, so
        ' room A's comment reads A<digits>:inA.
        Assert.Matches("(^|\|)A\d+:inA", all())
        Assert.Matches("(^|\|)B\d+:inB", all())
        ' Room B's rows are told apart by a green fore colour on the row's default style.
        Assert.True(WaitFor(Function() Ui(Function() CType(Application.OpenForms("Nwayallcomment").Controls.Find("Total_DataGridView", True)(0), DataGridView).Rows.Cast(Of DataGridViewRow).Any(Function(r) r.DefaultCellStyle.ForeColor = Drawing.Color.Green))), "room B rows are coloured")
        CallForm("disconnectsyori")
    End Sub

    ''' <summary>Level 210 reads the arena and rooms A to G: long comments cut inside a character between reads come out whole in room G's window and the all-seats window, whose readers end with the program.</summary>
    <Fact>
    Public Sub LongCommentsCutBetweenReadsStayWhole()
        Dim f = App.Main
        Connect(44)
        ' Connect leaves level 229 in place, so tamihantei is called again to switch to 210 before
        ' the windows open.
        CallForm("tamihantei", 210)
        Ui(Sub()
               f.Button4.PerformClick()
               f.Button73.PerformClick()
               f.Button71.PerformClick()
           End Sub)
        Listening(44, 7)
        ' The prefixes "", "a" and "aa" shift the UTF-8 bytes of the 1400 three-byte characters by
        ' 0, 1 and 2. A cut at a fixed read boundary then falls at a different position inside a
        ' character for each comment.
        Dim texts = {"", "a", "aa"}.Select(Function(p) p & New String("あ"c, 1400)).ToList()
        For Each t In texts
            ' Each comment is percent-encoded so the Japanese text survives the query string.
            Post(44, 7, Uri.EscapeDataString(t))
        Next
        For Each grid In {({"NwayStandingG", "DataGridView1"}), ({"Nwayallcomment", "Total_DataGridView"})}
            ' Exactly three rows must hold these comments. A comment broken into two rows, or
            ' repeated, changes the count.
            Assert.True(WaitFor(Function() Rows(grid(0), grid(1)).Split("|"c).Count(Function(r) r.Contains(":あ") OrElse r.Contains(":a")) = 3), grid(0))
            Assert.All(texts, Sub(t) Assert.Contains(":" & t, Rows(grid(0), grid(1))))
        Next
        Dim receive = Ui(Function() Application.OpenForms("Nwayallcomment").GetType().GetProperty("Receive", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Application.OpenForms("Nwayallcomment")))
        ' Every private Thread field of the window's Receive object is counted as a reader.
        Dim readers = receive.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).Where(Function(x) x.FieldType Is GetType(Threading.Thread)).Select(Function(x) CType(x.GetValue(receive), Threading.Thread))
        ' The eight live readers are one for the arena and one each for rooms A to G.
        Assert.Equal(8, readers.Count(Function(t) t.IsAlive))
        Assert.All(readers.Where(Function(t) t.IsAlive), Sub(t) Assert.True(t.IsBackground))
        CallForm("disconnectsyori")
    End Sub

    ''' <summary>Room D's row menu (the seat rooms D to I share it): items fit the right-clicked row, 名前をつける names every row of the user, /delete/ gives the id back, and once a copy has left no row current the items do nothing.</summary>
    <Fact>
    Public Sub SeatRowMenuFitsTheRowAndNamesTheUser()
        Dim f = App.Main
        Connect(42)
        Ui(Sub()
               f.Button4.PerformClick()
               f.Button15.PerformClick()
           End Sub)
        Listening(42, 4)
        Post(42, 4, "one")
        ' The second comment is a URL, so only its row should offer the URL item.
        Post(42, 4, Uri.EscapeDataString("http://two"))
        Dim d = MyForm("NwayStandingD")
        Dim grid As DataGridView = Ctl(d, "DataGridView1")
        Assert.True(WaitFor(Function() Ui(Function() grid.RowCount) = 2))
        Dim fits = {"IDから名前を取得", "URLを開くToolStripMenuItem", "NGユーザーに追加ToolStripMenuItem"}
        Dim offered = Function(row As Integer) Ui(Function()
                                                      ' The right click is raised through the protected
                                                      ' OnCellMouseDown on column 1 of the given row. That
                                                      ' way the grid's own handlers see the row before the
                                                      ' menu is shown.
                                                      GetType(DataGridView).GetMethod("OnCellMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(grid, {New DataGridViewCellMouseEventArgs(1, row, 0, 0, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))})
                                                      Dim menu As ContextMenuStrip = Ctl(d, "ContextMenuStrip1")
                                                      menu.Show(grid, Drawing.Point.Empty)
                                                      ' Only items that are in fits and are visible once
                                                      ' the menu shows are listed, in menu order. The NG
                                                      ' item is offered for neither row here.
                                                      Dim shown = String.Join(",", menu.Items.Cast(Of ToolStripItem)().Where(Function(x) x.Visible AndAlso fits.Contains(x.Name)).Select(Function(x) x.Name))
                                                      menu.Close()
                                                      Return shown
                                                  End Function)
        Assert.Equal("IDから名前を取得", offered(0))
        Assert.Equal("IDから名前を取得,URLを開くToolStripMenuItem", offered(1))
        For Each name In {"太郎", "/delete/"}
            ' BeginInvoke keeps the test thread free while the click waits on the Form2 dialog.
            ' clicked completes only after the dialog is accepted.
            Dim clicked = d.BeginInvoke(Sub() CType(Ctl(d, "名前をつけるToolStripMenuItem"), ToolStripItem).PerformClick())
            Dim dlg = MyForm("Form2")
            Assert.True(WaitFor(Function() Ui(Function() dlg.Visible)))
            Ui(Sub()
                   dlg.Controls.OfType(Of TextBox).First().Text = name
                   dlg.AcceptButton.PerformClick()
               End Sub)
            Assert.True(WaitFor(Function() clicked.IsCompleted))
            ' After /delete/, the name cell goes back to the user id, which Post made 500 + 4 =
            ' 504.
            Dim expected = If(name = "太郎", name, "504")
            ' Both rows come from user 504, so every row's third cell must change.
            Assert.True(WaitFor(Function() Ui(Function() grid.Rows.Cast(Of DataGridViewRow).All(Function(r) CStr(r.Cells(2).Value) = expected))), name)
        Next
        ' The copy item is clicked twice before the page and URL items. Those last clicks
        ' therefore run with no current row.
        For Each item In {"コメントをコピーToolStripMenuItem", "コメントをコピーToolStripMenuItem", "ユーザーページを開くToolStripMenuItem", "URLを開くToolStripMenuItem"}
            Ui(Sub() CType(Ctl(d, item), ToolStripItem).PerformClick())
        Next
        Assert.Null(Ui(Function() grid.CurrentRow))
        CallForm("disconnectsyori")
    End Sub
End Class
