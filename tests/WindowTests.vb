Imports WindowsApplication1

''' <summary>
''' Opens Form1's side windows and checks what each one builds: tags, market page, preview, player
''' command, command line, my-page list, portable cookie path, tweet template, encoder start and
''' first-run preview.
''' </summary>
<Collection("Form1")>
Public Class WindowTests
    Inherits Form1Test

    <Fact>
    Public Sub TagsListedAddedAndDeleted()
        Dim f = App.Main
        SetGlobal("LIVEID", "lv13")
        SetGlobal("tagtoken", "tag13")
        Ui(Sub() f.TextBox1.Text = "lv13")
        ' Clicking Label16 opens tagview for the broadcast in TextBox1. Its Button1 adds the typed
        ' tag.
        Click(f.Label16)
        Dim t = MyForm("tagview")
        Ui(Sub() Ctl(t, "TextBox1").Text = "テストタグ")
        Click(Ctl(t, "Button1"))
        ' The added tag shows after 一般(その他), in Label2.
        Assert.Equal("一般(その他)", Ui(Function() CStr(Ctl(t, "Label1").Text)))
        Assert.Equal("テストタグ", Ui(Function() CStr(Ctl(t, "Label2").Text)))
        ' TagButton2 is searched only among tagview's direct controls. Clicking it removes the tag
        ' in Label2, which leaves the label empty and leaves a del entry in the server log.
        Click(Ui(Function() t.Controls.Find("TagButton2", False)(0)))
        Assert.Equal("", Ui(Function() CStr(Ctl(t, "Label2").Text)))
        ' The log is read as UTF-8 so the Japanese tag compares equal.
        Assert.Contains("TAGS lv13 del テストタグ", New Net.WebClient With {.Encoding = Text.Encoding.UTF8}.DownloadString("http://nway.stub/log"))
        Ui(Sub() t.Close())
    End Sub

    <Fact>
    Public Sub MarketPageIsRewrittenToAmazonLinks()
        Dim f = App.Main
        SetGlobal("LIVEID", "lv13")
        Dim file = IO.Path.Combine(App.ProgramFolder(), "ichiba.html")
        ' Deleting ichiba.html first means the read below proves the click wrote a fresh file.
        IO.File.Delete(file)
        Click(f.市場表示編集不可ToolStripMenuItem)
        Dim html = IO.File.ReadAllText(file)
        ' Product entries come out as product links, and the edit button and bpn_fkd_big parts are
        ' left out.
        Assert.Contains("http://www.amazon.co.jp/gp/product/B000000001/ref=as_li_ss_tl", html)
        Assert.DoesNotContain("ichiba_edit_button", html)
        Assert.DoesNotContain("bpn_fkd_big", html)
        Ui(Sub() MyForm("ichiba").Close())
    End Sub

    <Fact>
    Public Sub PreviewGetsFlashVarsOfTheCommentsVideo()
        Dim f = App.Main
        Chat("506", "これ見て sm9")
        ' User 506's last row is made current so the menu item acts on the sm9 in its text.
        Ui(Sub() f.DataGridView1.CurrentCell = RowsOf("506").Last().Cells(1))
        Click(f.ToolStripMenuItem3)
        Dim p = MyForm("preview512")
        Assert.StartsWith("v=sm9&videoId=sm9&thumbTitle=Video sm9", Ui(Function() CStr(Ctl(p, "AxShockwaveFlash1").FlashVars)))
        Ui(Sub() p.Close())
    End Sub

    <Fact>
    Public Sub VlcCommandIsBuiltFromPlayerStatus()
        Dim f = App.Main
        SetGlobal("LIVEID", "lv13")
        ' Both paths are quoted into the command, which the two assertions check from each end.
        SetGlobal("rtmppath", "rtmpdump")
        SetGlobal("vlcpath", "vlc")
        Click(f.Button63)
        Dim v = MyForm("VLCsetting")
        Click(Ctl(v, "Button1"))
        ' TextBox3 fills in after Button1 is clicked, so the test waits until it is not empty.
        Assert.True(WaitFor(Function() Ui(Function() CStr(Ctl(v, "TextBox3").Text)) <> ""))
        Dim cmd = Ui(Function() CStr(Ctl(v, "TextBox3").Text))
        ' The dump writes to standard output with -o -, and the player reads it from standard
        ' input with its trailing -.
        Assert.StartsWith("""rtmpdump"" -vr ""rtmp://127.0.0.1:1935/live"" -C S:""", cmd)
        Assert.EndsWith(""" -m 10 -o - | ""vlc"" -", cmd)
        ' The batch file does not run here: the worker's MsgBox (この放送は再生できません) is closed so that its thread ends.
        Dim box As Form = Nothing
        Assert.True(WaitFor(Function()
                                ' The box is found among the open forms by its type name,
                                ' MessageBoxForm.
                                box = Ui(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.GetType().Name = "MessageBoxForm"))
                                Return box IsNot Nothing
                            End Function))
        ' Closing the box lets the worker's call return, so the thread can end.
        box.Invoke(Sub() box.Close())
        ' Ctl also gives back non-control fields; vlcp is the worker thread.
        Dim worker As Threading.Thread = Ctl(v, "vlcp")
        Assert.True(WaitFor(Function() Not worker.IsAlive))
        Ui(Sub() v.Close())
    End Sub

    <Fact>
    Public Sub CommandLineLvIsPutInTheBox()
        Dim f = App.Main
        ' The argument array is passed as one object. -n lv15 puts lv15 in TextBox1 and starts a
        ' connect, which shows as Button1 reading 切断.
        CallForm("commandline", New Object() {New String() {"Nway.exe", "-n", "lv15"}})
        Assert.Equal("lv15", Ui(Function() f.TextBox1.Text))
        Assert.True(WaitFor(Function() Ui(Function() f.Button1.Text) = "切断"))
    End Sub

    <Fact>
    Public Sub MyPageListsTheRunningBroadcastAndARowConnects()
        Dim f = App.Main
        Call New Net.WebClient().DownloadString("http://live.nicovideo.jp/api/getplayerstatus?v=lv21")
        Click(f.マイページから放送中一覧ToolStripMenuItem)
        Dim g As DataGridView = Ctl(MyForm("mypageform"), "DataGridView1")
        ' The running broadcast appears in the third cell of the list's first row.
        Assert.Equal("lv21", Ui(Function() CStr(g.Rows(0).Cells(2).Value)))
        Ui(Sub()
               g.CurrentCell = g.Rows(0).Cells(0)
               ' The protected OnCellDoubleClick is raised by reflection for row 0, which connects
               ' to that row's broadcast.
               g.GetType().GetMethod("OnCellDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(g, {New DataGridViewCellEventArgs(0, 0)})
           End Sub)
        Assert.Equal("lv21", Ui(Function() f.TextBox1.Text))
        Assert.Equal("切断", Ui(Function() f.Button1.Text))
    End Sub

    <Fact>
    Public Sub PortableCookieFileIsReadFromForm10sSav()
        Dim f = App.Main
        Dim store = IO.Path.Combine(App.ProgramFolder(), "portable-cookies.txt")
        IO.File.WriteAllText(store, "portable_test=1" & vbLf)
        Dim f10 = MyForm("Form10")
        Ui(Sub()
               f10.Text = "ChromePortableのcookieファイルの場所"
               f10.Show()
               Ctl(f10, "TextBox1").Text = store
           End Sub)
        ' Button2 stores the path typed into Form10.
        Click(Ctl(f10, "Button2"))
        ' The global is emptied so cookieget has to take the path from what Form10 stored.
        SetGlobal("potablecookiepath", "")
        Dim was = Ui(Function() f.ComboBox1.Text)
        ' ComboBox1 is switched only for the cookieget call and then set back to its previous
        ' text.
        Ui(Sub() f.ComboBox1.Text = "ChromePortable")
        CallForm("cookieget")
        Ui(Sub() f.ComboBox1.Text = was)
        Dim g = GetType(Form1).Assembly.GetType("WindowsApplication1.Module1")
        Assert.Equal(store, g.GetField("potablecookiepath").GetValue(Nothing))
        ' The file's cookie must end up in the shared cookies container for the site's pages.
        Assert.Equal("1", CType(g.GetField("cookies").GetValue(Nothing), Net.CookieContainer).GetCookies(New Uri("http://www.nicovideo.jp/"))("portable_test").Value)
    End Sub

    <Fact>
    Public Sub TweetAfterExtensionFillsTheTemplate()
        Dim f = App.Main
        SetGlobal("LIVEID", "lv13")
        SetGlobal("title", "延長テスト")
        SetGlobal("twitterhashtag", "#co13")
        CallForm("cookieget")
        ' browser.log lies in the same folder as the program named by bropath, and the opened URL
        ' is looked for there.
        Dim log = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Form1).Assembly.GetType("WindowsApplication1.Module1").GetField("bropath").GetValue(Nothing)), "browser.log")
        Ui(Sub()
               f.TextBox30.Text = "[title] [url]" & vbCrLf & "[hash]"
               ' _extwitter is a delegate field, and it is invoked on the UI thread.
               CType(Field("_extwitter"), [Delegate]).DynamicInvoke()
           End Sub)
        ' [title], [url] and [hash] become 延長テスト, lv13's watch URL and #co13, and the template's
        ' line break is kept.
        Dim intent = "https://twitter.com/intent/tweet?text=延長テスト http://live.nicovideo.jp/watch/lv13" & vbCrLf & "#co13"
        ' The log is URL-decoded before comparing, so an encoded URL still matches.
        Assert.True(WaitFor(Function() IO.File.Exists(log) AndAlso Net.WebUtility.UrlDecode(IO.File.ReadAllText(log)).Contains(intent)))
    End Sub

    <Fact>
    Public Sub NleStartIsPressedOnConnectingAsBroadcaster()
        Dim f = App.Main
        ' The encoder program is started from its build folder, four levels up from the working
        ' folder.
        Dim encoder = Process.Start(New ProcessStartInfo(IO.Path.GetFullPath("../../../../stubs/nle/bin/Debug/net48/VHMultiWriterExt2"), IO.Path.GetFullPath("../../../../stubs/nle/bin/Debug/net48/VHMultiWriterExt2.exe")) With {.UseShellExecute = False})
        Try
            ' Connecting waits until a process with that name is listed.
            Assert.True(WaitFor(Function() Process.GetProcessesByName("VHMultiWriterExt2").Length > 0))
            Ui(Sub() f.CheckBox101.Checked = True)
            Connect("lv23")
            ' nlestart must be true after connecting to lv23 with CheckBox101 checked.
            Assert.True(CBool(Field("nlestart")))
            Disconnect()
        Finally
            Ui(Sub() f.CheckBox101.Checked = False)
            encoder.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub OldPreviewOpensOnAFirstRun()
        Dim f = App.Main
        ' Clearing prelocation makes this look like a first run.
        SetGlobal("prelocation", Nothing)
        SetGlobal("LIVEID", "lv19")
        ' Not logged in: Chrome's cookies for the site hold nicosid but no user_session.
        Dim jar As Net.CookieContainer = Chats.ModuleField("cookies").GetValue(Nothing)
        Dim loggedOut As New Net.CookieContainer()
        ' The logged-out jar holds only nicosid for the site.
        loggedOut.Add(New Uri("http://www.nicovideo.jp"), New Net.Cookie("nicosid", "1"))
        SetGlobal("cookies", loggedOut)
        Ui(Sub()
               f.ComboBox1.Text = "Chrome"
               f.oldpreviewcheck.Checked = True
               f.StatusBar1.Text = "接続中"
           End Sub)
        Click(f.Button11)
        Dim p = MyForm("Form8")
        Assert.True(Ui(Function() p.Visible))
        ' Form8's title ends with the broadcast id.
        Assert.EndsWith("lv19", Ui(Function() p.Text))
        Ui(Sub()
               p.Close()
               f.oldpreviewcheck.Checked = False
               f.ComboBox1.Text = "IE"
           End Sub)
        SetGlobal("cookies", jar)
    End Sub
End Class
