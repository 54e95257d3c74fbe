Imports System.Net
Imports System.Net.Sockets
Imports WindowsApplication1

<Collection("Form1")>
Public Class AlertLinkTests
    Inherits Form1Test

    ''' <summary>Sets co2 as the alert target with セット and announces lvN of it on the stand-in's alert thread.</summary>
    Private Sub Alert(n As Integer)
        Dim f = App.Main
        Ui(Sub()
               f.ComboBox2.SelectedIndex = 1
               f.TextBox5.Text = "co2"
           End Sub)
        Click(f.Button9)
        Assert.True(WaitFor(Function() Field("alerttcp") IsNot Nothing AndAlso CType(Field("alerttcp"), TcpClient).Connected))
        Call New WebClient().DownloadString("http://nway.stub/alert?lv=" & n)
    End Sub

    <Fact>
    Public Sub NewWindowStartsNwayWithN()
        Dim f = App.Main
        SetGlobal("LIVEID", "lv1")
        Ui(Sub()
               f.TextBox1.Text = "lv1"
               f.CheckBox95.Checked = True
           End Sub)
        Alert(6)
        Dim started As Process = Nothing
        Assert.True(WaitFor(Function()
                                For Each d In IO.Directory.GetDirectories("/proc")
                                    Dim id As Integer
                                    If Not Integer.TryParse(IO.Path.GetFileName(d), id) Then Continue For
                                    Try
                                        If IO.File.ReadAllText(d & "/cmdline").Replace(vbNullChar, " ").Contains("Nway.exe -n lv6") Then started = Process.GetProcessById(id)
                                    Catch ex As Exception
                                    End Try
                                Next
                                Return started IsNot Nothing
                            End Function))
        started.Kill()
        ' It started a new Nway instead of connecting, and cleared the alert (解除).
        Assert.Equal("接続", Ui(Function() f.Button1.Text))
        Assert.Equal("セット", Ui(Function() f.Button9.Text))
        Ui(Sub() f.CheckBox95.Checked = False)
    End Sub

    <Fact>
    Public Sub ConnectOpensBrowserAndPopup()
        Dim f = App.Main
        SetGlobal("nusi", False)
        CallForm("cookieget")
        Dim log = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Form1).Assembly.GetType("WindowsApplication1.Module1").GetField("bropath").GetValue(Nothing)), "browser.log")
        Ui(Sub()
               f.CheckBox20.Checked = True
               f.CheckBox86.Checked = True
           End Sub)
        Alert(8)
        Assert.True(WaitFor(Function() Ui(Function() Application.OpenForms.Cast(Of Form).Any(Function(w) w.Text.Contains("Nwayアラート連携作動")))))
        Assert.True(WaitFor(Function() IO.File.Exists(log) AndAlso IO.File.ReadAllText(log).Contains("http://live.nicovideo.jp/watch/lv8?ref=mini_subscribe")))
        Ui(Sub()
               f.CheckBox20.Checked = False
               f.CheckBox86.Checked = False
           End Sub)
        Disconnect()
        Click(f.Button9)
    End Sub

    <Fact>
    Public Sub ListDoubleClickSetsTheAlertTarget()
        Dim f = App.Main
        Click(f.Button24)
        Dim a = MyForm("alertcomform")
        Ui(Sub()
               Ctl(a, "ComboBox1").Text = "コミュ"
               Ctl(a, "TextBox1").Text = "co5"
           End Sub)
        Click(Ctl(a, "Button1"))
        Dim grid As DataGridView = Ctl(a, "DataGridView1")
        Ui(Sub()
               Dim row = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(1).Value) = "co5")
               grid.ClearSelection()
               row.Selected = True
               grid.GetType().GetMethod("OnCellDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(grid, {New DataGridViewCellEventArgs(1, row.Index)})
           End Sub)
        Assert.Equal("co5", Ui(Function() f.TextBox5.Text))
        Assert.Equal("コミュ", Ui(Function() f.ComboBox2.Text))
        Assert.Equal("co5", GetType(Form1).Assembly.GetType("WindowsApplication1.Module1").GetField("arobject").GetValue(Nothing))
        Assert.False(Ui(Function() a.Visible))
        SetGlobal("arobject", "")
        Ui(Sub() f.TextBox5.Text = "")
        ' The entry goes again (削除).
        Click(f.Button24)
        a = MyForm("alertcomform")
        grid = Ctl(a, "DataGridView1")
        Ui(Sub()
               grid.ClearSelection()
               grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(1).Value) = "co5").Selected = True
               Click(Ctl(a, "削除ToolStripMenuItem"))
               a.Close()
           End Sub)
    End Sub
End Class
