Imports System.Reflection
Imports WindowsApplication1

<Collection("Form1")>
Public Class LogTests
    ''' <summary>Watches broadcast lv with the log box checked while the given comments arrive.</summary>
    Private Sub LogBroadcast(lv As String, ParamArray comments() As String)
        Dim f = App.Main
        Ui(Sub() f.logsavecheck.Checked = True)
        For Each c In comments
            Chat("601", c, lv)
        Next
        Ui(Sub()
               f.logsavecheck.Checked = False
               f.Button1.PerformClick()
           End Sub)
    End Sub

    Private Function Member(o As Object, name As String) As Object
        Dim p = o.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        If p IsNot Nothing Then Return p.GetValue(o)
        Return o.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(o)
    End Function

    ''' <summary>Opens 過去ログ, double-clicks the broadcast's table in its list and returns the loaded rows.</summary>
    Private Function OpenLog(o As Form, lv As String) As DataTable
        ' Button17 sits on a tab page that is not shown, so its Click is raised as a click on it would.
        Ui(Sub() GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(App.Main.Button17, {EventArgs.Empty}))
        Dim list As DataGridView = Member(o, "DataGridView1")
        Ui(Sub()
               Dim row = list.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value).StartsWith(lv & "_"))
               list.ClearSelection()
               row.Selected = True
               list.CurrentCell = row.Cells(0)
               o.GetType().GetMethod("DataGridView1_DoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(o, {list, EventArgs.Empty})
           End Sub)
        Dim worker As ComponentModel.BackgroundWorker = Member(o, "BackgroundWorker1")
        Assert.True(WaitFor(Function() Ui(Function() Not worker.IsBusy AndAlso Member(o, "DataGridView2").DataSource IsNot Nothing)))
        Return Member(o, "tbl2")
    End Function

    <Fact>
    Public Sub LoggedCommentsAreListedBackAsTheyCame()
        LogBroadcast("lv1358", "it's mine", "二つ目")
        Dim o = DefaultForm("oldlogform")
        Dim log = OpenLog(o, "lv1358")
        Assert.Equal({"it's mine", "二つ目"}, log.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Message"))).ToArray())
        Assert.Equal("601", CStr(log.Rows(0)("ID")))
        Ui(Sub() o.Close())
    End Sub

    <Fact>
    Public Sub XmlExportOfALogReadsBackWithTheSameRows()
        LogBroadcast("lv1360", "一", "二", "三")
        Dim o = DefaultForm("oldlogform")
        Dim log = OpenLog(o, "lv1360")
        Ui(Sub() CType(Member(o, "Button2"), Button).PerformClick())
        Dim ds As New DataSet()
        ' Read as 過去ログ's XML入力 (Button4) reads the file XML出力 wrote.
        Using sr As New IO.StreamReader("Commentlogxml\" & CStr(o.GetType().GetMethod("FilenameEscape", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(o, {log.TableName})) & ".xml", Text.Encoding.UTF8)
            ds.ReadXml(sr)
        End Using
        Assert.Equal(log.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Message"))).ToArray(), ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Message"))).ToArray())
        Ui(Sub() o.Close())
    End Sub
End Class
