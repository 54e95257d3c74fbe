Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Xml

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '---------受信中に読む設定(各コントロールから)--------------
    Dim ngcount2 As Integer
    Dim ngm As String
    Dim ngshre As Integer
    Dim oidasi As Boolean
    Dim hatucomeflag As Boolean
    Dim hatucom As New List(Of String)
    Dim hatucomestring As String
    Dim sotcpflag As Boolean
    Dim sendurl As Boolean
    Dim atnamerewrite As Boolean
    Dim nameget As Boolean
    Dim forvoicemsg As String
    Private ReadOnly forvoicelock As New Object
    Dim nggadd As Boolean
    Dim ungcheck As Boolean
    Dim bspkengecolor As String
    Dim memo1visible As Boolean
    Dim memo2visible As Boolean
    '---------VOICEROID--------------
    Dim voiceroid_vrxpath As String = ""
    Dim voiceroid_vrxini_pass As String = ""
    Dim aivoiceroid_path As String = ""
    Dim yoshidavoiceroid_path As String = ""
    Dim tamiyasuvoiceroid_path As String = ""
    Dim voiceroid_name As String = ""
    Dim voiceroid_auto As Boolean
    Dim hWndCountWindowHandle As Integer
    Dim st As Integer
    Dim EnumFindhWnd As IntPtr
    '---------残り時間通知・延長・枠--------------
    Dim lestcomflag As Boolean
    Dim lestcomenttime As String
    Dim lestcoment As String
    Dim lestsoundflag As Boolean
    Dim lestsoundtime As String
    Dim soundfile As String
    Dim lestcomflag2 As Boolean
    Dim lestcomenttime2 As String
    Dim lestcoment2 As String
    Dim lestsoundflag2 As Boolean
    Dim lestsoundtime2 As String
    Dim soundfile2 As String
    Dim encyo As Boolean
    Dim encyosc As String
    Dim encyomiss As String
    Dim tagcheck As Boolean
    Dim sixsecondwait As Boolean
    Dim sankamess As String
    Dim jikoku As Boolean
    Dim safemood As Boolean
    Dim colevel As String
    Dim lasttags As List(Of String)
    '---------デリゲート--------------
    Dim _timet As New timet(AddressOf __timet)
    Dim bcc As New bo(AddressOf ddd)
    Dim _forlabel4 As New forlabel4(AddressOf __forlabel4)
    Dim _nusiforlabel4 As New nusiforlabel4(AddressOf __nusiforlabel4)
    Dim _previewclose As New previewclose(AddressOf __previewclose)
    Dim _nusistop As New nusistop(AddressOf __nusistop)
    Dim ps2 As New ps(AddressOf soundplay)
    Dim ps4 As New ps3(AddressOf soundplay2)
    Dim scroll2 As New scroll1(AddressOf scroll3)

    ''' <summary>
    ''' 接続/切断。TextBox1の放送番号(lv/co/ch)につなぎ、受信スレッドと時計を始める。
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Button1.Text = "切断" Then
            Try
                tcp.Close()
            Catch
            End Try
            Timer1.Enabled = False
            disconnectsyori()
            Exit Sub
        End If
        Dim lv As Match = Regex.Match(TextBox1.Text, "\b(?<lv>lv[0-9]+)\b")
        If Not lv.Success Then
            Dim co As Match = Regex.Match(TextBox1.Text, "\b(?<co>co[0-9]+)\b")
            Dim ch As Match = Regex.Match(TextBox1.Text, "\b(?<ch>ch[0-9]+)\b")
            If co.Success Then
                lv = Regex.Match(CotoLIVEID(co.Groups(1).Value), "\b(?<lv>lv[0-9]+)\b")
            ElseIf ch.Success Then
                lv = Regex.Match(ChtoLIVEID(ch.Groups(1).Value), "\b(?<lv>lv[0-9]+)\b")
            End If
            If Not lv.Success Then
                MsgBox("放送番号に誤りがあります")
                Exit Sub
            End If
        End If
        LIVEID = lv.Groups(1).Value
        TextBox1.Text = LIVEID
        If cookies.Count = 0 Then
            cookieget()
        End If
        tbl.Clear()
        hatucom.Clear()
        ngcount2 = 0
        keepalivetime = CInt(NumericUpDown4.Value * 1000)
        getkakocome = NumericUpDown1.Value
        livestatus = ""
        livepic(LIVEID, cookies)
        If livestatus <> "ok" Then Exit Sub
        If CheckBox76.Checked Then Button51_Click(Nothing, Nothing)
        getapi(LIVEID, cookies)
        samneget(LIVEID)
        If CheckBox101.Checked = True And nusi = True And Process.GetProcessesByName("VHMultiWriterExt2").Length > 0 Then
            Dim nle1 As New NLE
            nle1.nlestartstop()
            nlestart = True
        End If
        nowtime = Now
        thread = New Thread(AddressOf start)
        thread.IsBackground = True
        thread.Start()
        Timer1.Interval = 1000
        Timer1.Enabled = True
        Button1.Text = "切断"
    End Sub

    ''' <summary>
    ''' コメント欄のメニュー: メニューを開いた行のコメントと発言者で、出す項目を決める。
    ''' </summary>
    Private Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        If DataGridView1.SelectedRows.Count = 0 Then Exit Sub
        Dim row As DataGridViewRow = DataGridView1.SelectedRows(DataGridView1.SelectedRows.Count - 1)
        Dim message As String = CStr(row.Cells(1).Value)
        dougahanbetu(message)
        動画を再生するToolStripMenuItem.Visible = sm <> ""
        とりあえずマイリストToolStripMenuItem.Visible = sm <> ""
        URLを開くToolStripMenuItem.Visible = message.Contains("http://") Or message.Contains("https://")
        運営コマンドToolStripMenuItem.Visible = nusi
        NGユーザーと追加ToolStripMenuItem.Visible = nusi
        NwayローカルNGに追加.Visible = CStr(row.Cells(6).Value) <> ""
    End Sub

    ''' <summary>
    ''' 更新: 今選んでいるブラウザのクッキーを読み直す。
    ''' </summary>
    Private Sub Button58_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button58.Click
        cookies = New CookieContainer
        cookieget()
    End Sub

    ''' <summary>
    ''' 下のお知らせリンク: Tagのアドレスを選んだブラウザで開く。
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        If cookies.Count = 0 Then
            cookieget()
        End If
        Shell(bropath & " " & CStr(LinkLabel1.Tag), AppWinStyle.NormalFocus)
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        GroupBox1.Visible = True
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        GroupBox1.Visible = False
    End Sub

    ''' <summary>
    ''' 左右入れ替え: 設定パネルの二つのページ(Panel4/Panel5)を入れ替える。
    ''' </summary>
    Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click, Button22.Click
        Dim l As Point = Panel4.Location
        Panel4.Location = Panel5.Location
        Panel5.Location = l
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        If cookies.Count = 0 Then
            cookieget()
        End If
        Shell(bropath & " " & "http://live.nicovideo.jp/watch/" & LIVEID, AppWinStyle.NormalFocus)
    End Sub

    Private Sub マイページから放送中一覧ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles マイページから放送中一覧ToolStripMenuItem.Click
        mypageform.Show()
        mypageform.Activate()
    End Sub

    ''' <summary>
    ''' 延長後に実行するプログラム(TextBox29)を起動する。
    ''' </summary>
    Private Sub Button67_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button67.Click
        If TextBox29.Text <> "" Then
            Process.Start(TextBox29.Text)
        End If
    End Sub

    ''' <summary>
    ''' ComboBox1のブラウザをbropathにし、そのブラウザのニコニコのクッキーをcookiesに読む。
    ''' </summary>
    Public Sub cookieget()
        Dim browser As New WebBrowserPath
        Select Case ComboBox1.Text
            Case "Firefox3", "Firefox4以降", "Firefox4", "FirefoxPotable", "SeaMonkey"
                bropath = browser.FirefoxPATH
            Case "Pale Moon"
                bropath = browser.palemoon
            Case "Chrome", "SRWare Iron", "ChromePortable", "Vivaldi", "ComodoDragon", "CoolNovo"
                bropath = browser.ChromePATH
            Case "Chrome Plus"
                bropath = browser.ChromePluspath
            Case "Opera(x64)"
                bropath = browser.OperaPATH64
            Case "Opera14以前", "Opera15以降", "OperaNext15", "Opera10"
                bropath = browser.OperaPATH32
            Case "Lunascape6(Geckoのみ)", "Lunascape6(Webkit)", "Lunascape6(Trident)", "Sleipnir3(Webkit)", "Sleipnir4(Webkit)", "Sleipnir4(Blink)"
                bropath = browser.LunaPATH
            Case "Safari4", "Safari5"
                bropath = browser.SafariPATH
            Case Else
                bropath = browser.Iepath
        End Select
        ' The portable browsers' cookie file: potablecookiepath, else the .sav Form10 wrote, else Form10 opens to choose it.
        If ComboBox1.Text = "FirefoxPotable" Or ComboBox1.Text = "ChromePortable" Then
            Dim sav As String = My.Application.Info.DirectoryPath & If(ComboBox1.Text = "FirefoxPotable", "\FirefoxPotablepath.sav", "\ChromePortable.sav")
            If potablecookiepath = "" And File.Exists(sav) Then potablecookiepath = File.ReadAllText(sav, System.Text.Encoding.GetEncoding("shift_jis"))
            If potablecookiepath = "" Then
                Form10.Text = ComboBox1.Text & "のcookieファイルの場所"
                Form10.Show()
                Exit Sub
            End If
        End If
        cookies.Add(CookieGetterSharp.CookieGetter.GetCookies(ComboBox1.Text, New Uri("http://www.nicovideo.jp/"), potablecookiepath))
    End Sub

    Private Sub cookieget2()
        Invoke(New cookiegetsub(AddressOf cookieget))
    End Sub

    ''' <summary>
    ''' IE以外のブラウザのクッキーをIE(WinINet)に渡す。
    ''' </summary>
    Private Sub iecookieset(ByVal cook As String)
        For Each pair As String In cook.Split(";"c)
            Dim kv() As String = pair.Trim.Split(New Char() {"="c}, 2)
            If kv.Length = 2 Then
                InternetSetCookie("http://nicovideo.jp/", kv(0), kv(1))
            End If
        Next
    End Sub

    ''' <summary>
    ''' 無料延長できれば延長し、延長で残り時間が増えたら成功コメントを出す。
    ''' </summary>
    Private Sub extend(ByVal lestsecond As Integer)
        getencho(LIVEID)
        getapi(LIVEID, cookies)
        If DateDiff(DateInterval.Second, nowtime, end_time) > lestsecond Then
            mastercoment(LIVEID, "", encyosc, cookies)
        End If
    End Sub

    ''' <summary>
    ''' getsalelistで無料延長があればusepointで延長する。
    ''' </summary>
    Private Sub getencho(ByVal lv As String)
        Try
            Dim request = CType(WebRequest.Create("http://watch.live.nicovideo.jp/api/getsalelist?v=" & lv), HttpWebRequest)
            request.CookieContainer = cookies
            request.UserAgent = mever & "/co1234567/userid:" & uauser
            Dim Document As New XmlDocument
            Using response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)
                Using reader = New StreamReader(response.GetResponseStream())
                    Document.LoadXml(reader.ReadToEnd())
                End Using
            End Using
            Dim first As XmlNode = Document.GetElementsByTagName("item").Item(0)
            If first.Item("item").InnerText = "freeextend" Then
                enxpand(first.Item("label").InnerText, first.Item("price").InnerText, first.Item("num").InnerText, "freeextend", first.Item("code").InnerText, token)
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' 新しく付いたタグを運営コメントで知らせる。禁止タグ(NGtag)なら消す。
    ''' </summary>
    Private Sub checktag(ByVal lv As String)
        Try
            Dim wc As New WebClient
            wc.Encoding = System.Text.Encoding.UTF8
            wc.Headers.Add("Cookie", cookies.GetCookieHeader(New Uri("http://live.nicovideo.jp/")))
            Dim html As String = wc.DownloadString("http://live.nicovideo.jp/livetags/" & lv)
            Dim tags As New List(Of String)
            For Each m As Match In Regex.Matches(html, "kind=tags"">([^<]*)</a>")
                tags.Add(m.Groups(1).Value)
            Next
            If lasttags IsNot Nothing Then
                For Each tag As String In tags
                    If lasttags.Contains(tag) Then Continue For
                    cmd.CommandText = "SELECT * FROM NGtag " & NGtagwakati(tag)
                    Dim ng As Boolean
                    Using reader = cmd.ExecuteReader()
                        ng = reader.Read()
                    End Using
                    If ng Then
                        wc.DownloadString("http://live.nicovideo.jp/editlivetags/" & lv & "?del=" & Web.HttpUtility.UrlEncode(tag) & "&token=" & tagtoken)
                    Else
                        mastercoment(lv, "", "タグ「" & tag & "」が追加されました", cookies)
                    End If
                Next
            End If
            lasttags = tags
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' 枠待ちの人数。取れないときは"0"。
    ''' </summary>
    Private Function getwaituser() As String
        Try
            Dim wc As New WebClient
            Dim s As String = wc.DownloadString("http://live.nicovideo.jp/api/getwaituser?v=" & LIVEID)
            Return XDocument.Parse(s).Root.Element("count").Value
        Catch
            Return "0"
        End Try
    End Function

    Private Sub BSPcheck(ByVal html As String)
        BSP = html.Contains("bsp_panel")
    End Sub

    ''' <summary>
    ''' 短縮URLの転送先(元のURL)を返す。
    ''' </summary>
    Private Function makemoto(ByVal url As String) As String
        Try
            Dim req = CType(WebRequest.Create(url), HttpWebRequest)
            req.Method = "HEAD"
            Using res = req.GetResponse()
                Return res.ResponseUri.ToString
            End Using
        Catch
            Return url
        End Try
    End Function

    ''' <summary>
    ''' システムコメントがポイント(延長・広告など)の知らせならステータスバーに出す。
    ''' </summary>
    Private Sub pointcheck(ByVal come As Object)
        If CStr(come).Contains("ポイント") Then
            Invoke(Sub() StatusBar1.Text = CStr(come))
        End If
    End Sub

    Private Sub autogetname(ByVal id As String)
        Dim name As String = getuser(id)
        If name <> "" Then
            giveaname(id, name)
            KOTEINSERT(id, name, "")
        End If
    End Sub

    ''' <summary>
    ''' idの全行に色を付ける(givecolorthをスレッドで)。
    ''' </summary>
    Private Sub givecolor(ByVal id As String, ByVal color As Color, ByVal rgb As String)
        givecolorid = id
        givecolorcolor = color
        givergb = rgb
        Dim th As New Thread(AddressOf givecolorth)
        th.Start()
    End Sub

    ''' <summary>
    ''' コメントの中の動画ID(ListBox1の頭文字+数字)をsmに入れる。
    ''' </summary>
    Private Sub dougahanbetu(ByVal value As String)
        sm = ""
        For Each head As String In checkasbool
            Dim m As Match = Regex.Match(value, "\b" & head & "[0-9]+\b")
            If m.Success Then
                sm = m.Value
                Exit Sub
            End If
        Next
    End Sub

    Private Sub joincoapply(ByVal co As Object)
        Invoke(Sub()
                   coadd.Show()
                   coadd.add(CStr(co))
               End Sub)
    End Sub

    ''' <summary>
    ''' 新しい放送プレビューにLIVEIDを読み込んで出す。
    ''' </summary>
    Private Sub preshow()
        preview.LoadLive(LIVEID)
        preview.Show()
        preview.Activate()
    End Sub

    Public Class tcpsendjob
        Public tcpoutobj As tcpout
        Public Sub sendjson(ByVal o As Object)
            tcpoutobj.postdata(CStr(o))
        End Sub
    End Class
End Class
