Imports System.Reflection
Imports WindowsApplication1

<Collection("Form1")>
Public Class LogTests
    Inherits Form1Test

    ''' <summary>Watches broadcast lv with the log box checked while the given comments arrive.</summary>
    Private Sub LogBroadcast(lv As String, ParamArray comments() As String)
        Dim f = App.Main
        ' The log box is checked before the first comment, so every comment of this broadcast is
        ' stored.
        Ui(Sub() f.logsavecheck.Checked = True)
        For Each c In comments
            ' Comments come from user 601 on the broadcast given, which Chat connects to when
            ' needed.
            Chat("601", c, lv)
        Next
        Ui(Sub() f.logsavecheck.Checked = False)
        ' Disconnecting after the box is unchecked ends the broadcast's log table.
        Disconnect()
    End Sub

    ''' <summary>Opens 過去ログ, double-clicks the broadcast's table in its list and returns the loaded rows.</summary>
    Private Function OpenLog(o As Form, lv As String) As DataTable
        Click(App.Main.Button17)
        Dim list As DataGridView = Ctl(o, "DataGridView1")
        Ui(Sub()
               ' Table names in the list start with the lv and an underscore, so lv13 does not
               ' match lv1358.
               Dim row = list.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value).StartsWith(lv & "_"))
               list.ClearSelection()
               row.Selected = True
               list.CurrentCell = row.Cells(0)
               ' The double-click handler is called directly by reflection because it is not
               ' public.
               o.GetType().GetMethod("DataGridView1_DoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(o, {list, EventArgs.Empty})
           End Sub)
        Dim worker As ComponentModel.BackgroundWorker = Ctl(o, "BackgroundWorker1")
        ' Loading runs on BackgroundWorker1; the rows are ready only when it has stopped and
        ' DataGridView2 has a data source.
        Assert.True(WaitFor(Function() Ui(Function() Not worker.IsBusy AndAlso Ctl(o, "DataGridView2").DataSource IsNot Nothing)))
        Return Ctl(o, "tbl2")
    End Function

    <Fact>
    Public Sub LoggedCommentsAreListedBackAsTheyCame()
        LogBroadcast("lv1358", "it's mine", "二つ目")
        Dim o = MyForm("oldlogform")
        Dim log = OpenLog(o, "lv1358")
        ' The rows must come back in the order sent, and the apostrophe in "it's mine" must
        ' survive storage.
        Assert.Equal({"it's mine", "二つ目"}, log.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Message"))).ToArray())
        Assert.Equal("601", CStr(log.Rows(0)("ID")))
        Ui(Sub() o.Close())
    End Sub

    <Fact>
    Public Sub XmlExportOfALogReadsBackWithTheSameRows()
        LogBroadcast("lv1360", "一", "二", "三")
        Dim o = MyForm("oldlogform")
        Dim log = OpenLog(o, "lv1360")
        ' Button2 writes the loaded table as XML under Commentlogxml.
        Ui(Sub() CType(Ctl(o, "Button2"), Button).PerformClick())
        Dim ds As New DataSet()
        ' Read as 過去ログ's XML入力 (Button4) reads the file XML出力 wrote.
        Using sr As New IO.StreamReader("Commentlogxml\" & CStr(o.GetType().GetMethod("FilenameEscape", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(o, {log.TableName})) & ".xml", Text.Encoding.UTF8)
            ds.ReadXml(sr)
        End Using
        ' The Message column read back from the file must equal the loaded rows, order included.
        Assert.Equal(log.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Message"))).ToArray(), ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Message"))).ToArray())
        Ui(Sub() o.Close())
    End Sub
End Class
