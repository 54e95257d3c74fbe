Imports WindowsApplication1
Imports NwayTests.AlertTests

<Collection("Form1")>
Public Class WindowTests
    <Fact>
    Public Sub TagsListedAddedAndDeleted()
        Dim f = App.Main
        SetGlobal("LIVEID", "lv13")
        SetGlobal("tagtoken", "tag13")
        Ui(Sub() f.TextBox1.Text = "lv13")
        Click(f.Label16)
        Dim t = MyForm("tagview")
        Ui(Sub() Ctl(t, "TextBox1").Text = "テストタグ")
        Click(Ctl(t, "Button1"))
        Assert.Equal("一般(その他)", Ui(Function() CStr(Ctl(t, "Label1").Text)))
        Assert.Equal("テストタグ", Ui(Function() CStr(Ctl(t, "Label2").Text)))
        Click(Ui(Function() t.Controls.Find("TagButton2", False)(0)))
        Assert.Equal("", Ui(Function() CStr(Ctl(t, "Label2").Text)))
        Assert.Contains("TAGS lv13 del テストタグ", New Net.WebClient With {.Encoding = Text.Encoding.UTF8}.DownloadString("http://nway.stub/log"))
        Ui(Sub() t.Close())
    End Sub

    <Fact>
    Public Sub MarketPageIsRewrittenToAmazonLinks()
        Dim f = App.Main
        SetGlobal("LIVEID", "lv13")
        Dim file = IO.Path.Combine(App.ProgramFolder(), "ichiba.html")
        IO.File.Delete(file)
        Click(f.市場表示編集不可ToolStripMenuItem)
        Dim html = IO.File.ReadAllText(file)
        Assert.Contains("http://www.amazon.co.jp/gp/product/B000000001/ref=as_li_ss_tl", html)
        Assert.DoesNotContain("ichiba_edit_button", html)
        Assert.DoesNotContain("bpn_fkd_big", html)
        Ui(Sub() MyForm("ichiba").Close())
    End Sub

    <Fact>
    Public Sub PreviewGetsFlashVarsOfTheCommentsVideo()
        Dim f = App.Main
        Dim tbl As DataTable = Ctl(f, "tbl")
        Ui(Sub()
               tbl.Rows.Add("1", "これ見て sm9")
               f.DataGridView1.CurrentCell = f.DataGridView1.Rows(tbl.Rows.Count - 1).Cells(1)
           End Sub)
        Click(f.ToolStripMenuItem3)
        Dim p = MyForm("preview512")
        Assert.StartsWith("v=sm9&videoId=sm9&thumbTitle=Video sm9", Ui(Function() CStr(Ctl(p, "AxShockwaveFlash1").FlashVars)))
        Ui(Sub() p.Close())
    End Sub

    <Fact>
    Public Sub VlcCommandIsBuiltFromPlayerStatus()
        Dim f = App.Main
        SetGlobal("LIVEID", "lv13")
        SetGlobal("rtmppath", "rtmpdump")
        SetGlobal("vlcpath", "vlc")
        Click(f.Button63)
        Dim v = MyForm("VLCsetting")
        Click(Ctl(v, "Button1"))
        Assert.True(WaitFor(Function() Ui(Function() CStr(Ctl(v, "TextBox3").Text)) <> ""))
        Dim cmd = Ui(Function() CStr(Ctl(v, "TextBox3").Text))
        Assert.StartsWith("rtmpdump -vr ""rtmp://127.0.0.1:1935/live"" -C S:""", cmd)
        Assert.EndsWith(""" -m 10 -o - | vlc -", cmd)
        Ui(Sub() v.Close())
    End Sub

    <Fact>
    Public Sub CommandLineLvIsPutInTheBox()
        Dim f = App.Main
        CallForm("commandline", New Object() {New String() {"Nway.exe", "-n", "lv15"}})
        Assert.Equal("lv15", Ui(Function() f.TextBox1.Text))
        Assert.True(WaitFor(Function() Ui(Function() f.Button1.Text) = "切断"))
        Click(f.Button1)
    End Sub
End Class
