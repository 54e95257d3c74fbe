Imports System.Reflection
Imports WindowsApplication1

''' <summary>Grid menu and 過去ログ jobs, against stand-in broadcasts.</summary>
<Collection("Form1")>
Public Class MenuTests
    Inherits Form1Test

    Private Shared Function RowOf(text As String) As Integer
        ' Returns the index of the first row whose column 1 equals the text, or -1 if there is
        ' none.
        Return Ui(Function() App.Main.DataGridView1.Rows.Cast(Of DataGridViewRow)().Where(Function(r) CStr(r.Cells(1).Value) = text).Select(Function(r) r.Index).DefaultIfEmpty(-1).First())
    End Function

    <Fact>
    Public Sub StrongScoreCommentIsHiddenWith強()
        Connect("lv2240")
        Ui(Sub() App.Main.ComboBox11.Text = "強")
        ' A comment scored -12000 must be hidden at 強, while the unscored comment is shown.
        Stub("/post?lv=2240&user=561&score=-12000&text=score-strong")
        Stub("/post?lv=2240&user=562&text=score-none")
        Assert.True(WaitFor(Function() RowOf("score-none") >= 0))
        Assert.Equal(-1, RowOf("score-strong"))
        ' ComboBox11 is set back to 無 so later tests see every comment.
        Ui(Sub() App.Main.ComboBox11.Text = "無")
    End Sub

    ''' <summary>Right-clicks the row of a text as the user does and opens the grid's menu; returns the items it offers.</summary>
    Private Shared Function MenuOn(text As String) As List(Of ToolStripItem)
        Return Ui(Function()
                      Dim f = App.Main, g = f.DataGridView1
                      ' Raising OnCellMouseDown with the right button makes the row current as a
                      ' real right-click does; the menu's opening code then chooses items from
                      ' that row.
                      GetType(DataGridView).GetMethod("OnCellMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(g, {New DataGridViewCellMouseEventArgs(1, RowOf(text), 0, 0, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))})
                      f.ContextMenuStrip1.Show(g, Drawing.Point.Empty)
                      ' Only visible items are returned, as the menu hides the ones not meant for
                      ' the row.
                      Dim offered = f.ContextMenuStrip1.Items.Cast(Of ToolStripItem)().Where(Function(x) x.Visible).ToList()
                      f.ContextMenuStrip1.Close()
                      Return offered
                  End Function)
    End Function

    <Fact>
    Public Sub GridMenuOffersItemsByRowAndPlaysTheRightClickedVideo()
        Dim f = App.Main
        Connect("lv2241")
        Stub("/post?lv=2241&user=563&text=" & Uri.EscapeDataString("見て sm9"))
        Stub("/post?lv=2241&user=563&text=" & Uri.EscapeDataString("http://example.com/"))
        Assert.True(WaitFor(Function() RowOf("http://example.com/") >= 0))
        Dim video = MenuOn("見て sm9")
        ' A video comment on the owner's broadcast must offer play, mylist, operator commands and
        ' both NG items, but not open URL.
        Assert.All({f.動画を再生するToolStripMenuItem, f.とりあえずマイリストToolStripMenuItem, f.運営コマンドToolStripMenuItem, f.NGユーザーと追加ToolStripMenuItem, f.NwayローカルNGに追加}, Sub(i) Assert.Contains(i, video))
        Assert.DoesNotContain(f.URLを開くToolStripMenuItem, video)
        Dim url = MenuOn("http://example.com/")
        Assert.Contains(f.URLを開くToolStripMenuItem, url)
        Assert.DoesNotContain(f.動画を再生するToolStripMenuItem, url)
        MenuOn("見て sm9")
        ' The メイン item plays the video on the broadcast, so /play sm9 must reach lv2241's thread
        ' 1000022410.
        Click(f.メインToolStripMenuItem)
        Assert.True(WaitFor(Function() Stub("/chats?thread=1000022410").Contains(">/play sm9<")))
        ' lv2246 is a broadcast the program does not own, so operator commands and NG-user items
        ' are hidden while local NG stays.
        Connect("lv2246")
        Stub("/post?lv=2246&user=563&text=viewer-menu")
        Assert.True(WaitFor(Function() RowOf("viewer-menu") >= 0))
        Dim viewer = MenuOn("viewer-menu")
        Assert.DoesNotContain(f.運営コマンドToolStripMenuItem, viewer)
        Assert.DoesNotContain(f.NGユーザーと追加ToolStripMenuItem, viewer)
        Assert.Contains(f.NwayローカルNGに追加, viewer)
    End Sub

    ''' <summary>Watches lv with the log on while two comments arrive, opens 過去ログ and right-clicks and loads its table.</summary>
    Private Function LoggedAndOpened(lv As String) As Form
        Ui(Sub() App.Main.logsavecheck.Checked = True)
        Connect("lv" & lv)
        Stub("/post?lv=" & lv & "&user=564&text=log-one")
        ' %22 is a double quote, so the second comment is log-"two", which tests CSV quoting.
        Stub("/post?lv=" & lv & "&user=564&text=log-%22two%22")
        Assert.True(WaitFor(Function() RowOf("log-""two""") >= 0))
        Disconnect()
        Ui(Sub() App.Main.logsavecheck.Checked = False)
        Click(App.Main.Button17)
        Dim o = MyForm("oldlogform")
        Dim list As DataGridView = Ctl(o, "DataGridView1")
        Ui(Sub()
               Dim i = list.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value).StartsWith("lv" & lv & "_")).Index
               ' The right-click makes the table current before the double-click handler runs, so
               ' the current row names the loaded table.
               GetType(DataGridView).GetMethod("OnCellMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(list, {New DataGridViewCellMouseEventArgs(0, i, 0, 0, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))})
               o.GetType().GetMethod("DataGridView1_DoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(o, {list, EventArgs.Empty})
           End Sub)
        Dim worker As ComponentModel.BackgroundWorker = Ctl(o, "BackgroundWorker1")
        ' The load is done when the worker has stopped and tbl2 holds both comments.
        Assert.True(WaitFor(Function() Ui(Function() Not worker.IsBusy AndAlso CType(Ctl(o, "tbl2"), DataTable).Rows.Count = 2)))
        Return o
    End Function

    <Fact>
    Public Sub CsvOutputWritesOneLinePerComment()
        Dim o = LoggedAndOpened("2242")
        ' The CSV file is named after the table name in the current list row.
        Dim name = Ui(Function() CStr(CType(Ctl(o, "DataGridView1"), DataGridView).CurrentRow.Cells(0).Value))
        Ui(Sub() CType(Ctl(o, "Button3"), Button).PerformClick())
        ' The path is relative, so it is read from the folder the program writes Commentlogcsv
        ' into.
        Dim lines = IO.File.ReadAllLines("Commentlogcsv\" & name & ".csv")
        Assert.Equal(2, lines.Length)
        Assert.Contains("""log-one""", lines(0))
        ' A quote inside a field is doubled.
        Assert.Contains("""log-""""two""""""", lines(1))
        Ui(Sub() o.Close())
    End Sub

    <Fact>
    Public Sub DeleteDropsTheLogTable()
        Dim o = LoggedAndOpened("2244")
        Dim list As DataGridView = Ctl(o, "DataGridView1")
        ' 削除 removes the list row only after DROP TABLE succeeded.
        Ui(Sub() CType(Ctl(o, "削除ToolStripMenuItem"), ToolStripMenuItem).PerformClick())
        ' No list row may still begin with lv2244_, which shows the table was dropped.
        Assert.False(Ui(Function() list.Rows.Cast(Of DataGridViewRow).Any(Function(r) CStr(r.Cells(0).Value).StartsWith("lv2244_"))))
        Ui(Sub() o.Close())
    End Sub
End Class
