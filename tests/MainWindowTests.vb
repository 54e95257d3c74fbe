Imports WindowsApplication1

''' <summary>Main window parts: post box, first-comment colour, keep-alive period, 更新, notice link.</summary>
<Collection("Form1")>
Public Class MainWindowTests
    Inherits Form1Test

    <Fact>
    Public Sub PostBoxTurnsRedPast60CharactersAndOffersPermOnlyToTheOwner()
        Dim f = App.Main
        SetGlobal("nusi", False)
        ' 61 characters is one over the 60 allowed, so the text turns red; emptying the box must
        ' bring black back.
        Ui(Sub() f.TextBox7.Text = New String("あ"c, 61))
        Assert.Equal(Drawing.Color.Red, Ui(Function() f.TextBox7.ForeColor))
        Ui(Sub() f.TextBox7.Text = "")
        Assert.Equal(Drawing.Color.Black, Ui(Function() f.TextBox7.ForeColor))
        ' This lambda sets nusi, opens the post-box menu and reports whether the always-perm item
        ' is visible, closing the menu before returning.
        Dim permOffered = Function(owner As Boolean)
                              SetGlobal("nusi", owner)
                              Return Ui(Function()
                                            f.ContextMenuStrip7.Show(f.TextBox7, Drawing.Point.Empty)
                                            Dim shown = f.常にpermToolStripMenuItem.Visible
                                            f.ContextMenuStrip7.Close()
                                            Return shown
                                        End Function)
                          End Function
        Assert.False(permOffered(False))
        Assert.True(permOffered(True))
        SetGlobal("nusi", False)
    End Sub

    <Fact>
    Public Sub FirstCommentOfAUserColoursItsNoCellOnly()
        Dim f = App.Main
        ' firstcomentcolor is set to red before CheckBox63 is checked, so the first comment of
        ' user 581 is painted with it.
        GetType(Form1).GetField("firstcomentcolor", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(f, Drawing.Color.Red.ToArgb())
        Ui(Sub() f.CheckBox63.Checked = True)
        Chat("581", "初コメ")
        Chat("581", "二回目")
        Ui(Sub() f.CheckBox63.Checked = False)
        Dim rows = RowsOf("581")
        ' Only the no cell of the first row is red; the second comment of the same user is not
        ' coloured.
        Assert.Equal(Drawing.Color.Red.ToArgb(), Ui(Function() rows(0).Cells(0).Style.BackColor.ToArgb()))
        Assert.NotEqual(Drawing.Color.Red.ToArgb(), Ui(Function() rows(1).Cells(0).Style.BackColor.ToArgb()))
    End Sub

    <Fact>
    Public Sub KeepAliveAsOwnerWaitsTheKeepAlivePeriod()
        Dim f = App.Main
        Connect("lv2251")
        ' The log is cleared after connecting, so only a keepalive sent by the timer below could
        ' show in it.
        Stub("/log?clear=1")
        Ui(Sub()
               ' CheckBox25 is unchecked and checked again, so its handler runs and starts Timer2.
               f.CheckBox25.Checked = False
               f.CheckBox25.Checked = True
           End Sub)
        Assert.True(Ui(Function() f.Timer2.Enabled))
        ' After 1.5 seconds, well below the period, no keepalive may have been sent.
        Threading.Thread.Sleep(1500)
        Ui(Sub() f.CheckBox25.Checked = False)
        Assert.DoesNotContain("OPERATOR lv2251 keepalive", Stub("/log"))
    End Sub

    <Fact>
    Public Sub RefreshReadsTheCookiesOfTheBrowserNowChosen()
        Dim f = App.Main
        Dim store = IO.Path.Combine(App.ProgramFolder(), "refresh-cookies.txt")
        IO.File.WriteAllText(store, "chosen_now=1" & vbLf)
        Dim g = GetType(Form1).Assembly.GetType("WindowsApplication1.Module1")
        ' chosen_before is put in the cookie container first; 更新 must replace the whole container,
        ' not add to it.
        CType(g.GetField("cookies").GetValue(Nothing), Net.CookieContainer).Add(New Net.Cookie("chosen_before", "1", "/", ".nicovideo.jp"))
        ' potablecookiepath points at the file written above, which the portable-browser choice
        ' reads.
        SetGlobal("potablecookiepath", store)
        Dim was = Ui(Function() f.ComboBox1.Text)
        Ui(Sub() f.ComboBox1.Text = "ChromePortable")
        Click(f.Button58)
        Ui(Sub() f.ComboBox1.Text = was)
        SetGlobal("potablecookiepath", "")
        ' The cookies are looked up for the site address; chosen_now must be there and
        ' chosen_before gone.
        Dim now = CType(g.GetField("cookies").GetValue(Nothing), Net.CookieContainer).GetCookies(New Uri("http://www.nicovideo.jp/"))
        Assert.Equal("1", now("chosen_now")?.Value)
        Assert.Null(now("chosen_before"))
    End Sub

    <Fact>
    Public Sub NoticeLinkOpensItsAddressInTheBrowser()
        Dim f = App.Main
        CallForm("cookieget")
        ' browser.log is expected in the folder of bropath, and it is deleted so only the click
        ' below can write it.
        Dim log = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Form1).Assembly.GetType("WindowsApplication1.Module1").GetField("bropath").GetValue(Nothing)), "browser.log")
        IO.File.Delete(log)
        ' The notice is read at start when the program has no arguments (the runner gives some).
        CallForm("infomessage")
        ' infomessage stores the notice address in the link's Tag, and the click must open that
        ' address.
        Assert.Equal("http://www.nicovideo.jp/", Ui(Function() CStr(f.LinkLabel1.Tag)))
        ' OnLinkClicked is raised by reflection, which is the path a mouse click on the link
        ' takes.
        Ui(Sub() GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f.LinkLabel1, {New LinkLabelLinkClickedEventArgs(f.LinkLabel1.Links(0))}))
        Assert.True(WaitFor(Function() IO.File.Exists(log) AndAlso IO.File.ReadAllText(log).Contains("http://www.nicovideo.jp/")))
    End Sub
End Class
