' Startup wiring and live-id lookup for the main form. Form1_Load sets initial control states,
' opens both SQLite connections, builds the DataTable behind DataGridView1 and fills the option
' lists. It then restores config.sav and hands any command-line arguments to commandline.
' commandline either passes an id to another running "Nway" process through window handles kept
' under HKCU\Software\Nway, or gives it to onehikisu, which turns an lv/co/ch token into a live id
' and clicks Button1. The HTTP helpers send the same UserAgent built from mever and uauser, and
' they return "" instead of throwing.
Imports System.Threading
Imports System.Windows.Forms
Imports System.IO
Imports System.IO.Ports
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text
Imports System.Data.SQLite
Imports System.Data
Imports System.Data.Common
Imports System.Web
Imports System.Text.RegularExpressions
Imports System.Media
Imports System.Reflection
Imports Microsoft.Win32
Imports TamioreRemoting.Remote
Imports TamioreRemoting.Remote.Socket
Imports CookieGetterSharp

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Order matters here: every default below is set before configload runs, so any value
    ''' configload assigns later wins. The command-line dispatch comes last, after the grid and
    ''' lists exist.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CheckBox100.Visible = False
        _tabPageManager = New TabPageManager(TabControl1)
        _tabPageManager.ChangeTabPageVisible(0, False)
        Label50.ForeColor = Color.Blue
        Button53.Enabled = False
        Button54.Enabled = False
        Button55.Enabled = False
        Button56.Enabled = False
        Button15.Enabled = False
        Button70.Enabled = False
        Button72.Enabled = False
        Button74.Enabled = False
        Button73.Enabled = False
        Button75.Enabled = False
        ' The empty Then branch means the button keeps its designer visibility only when
        ' fcg_Nway.exe sits next to the executable.
        If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\fcg_Nway.exe") Then
        Else
            Button61.Visible = False
        End If

        If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\Flashコメジェネ設定.lnk") Then
        Else
            Button62.Visible = False
        End If

        TextBox7.ImeMode = Windows.Forms.ImeMode.Hiragana

        Uaccheck()

        ' The client is only constructed here, with a fixed loopback address and port. Nothing in
        ' this method connects it.
        tamiope = New SocketClient("Nway", "127.0.0.1", 10300, 5000, IpVersion.IPv4)

        Me.Text = "Nway Ver3.66β"
        ver = "366"
        mever = Me.Text

        ' GetCommandLineArgs includes the executable path as element 0, so Count = 1 means the
        ' program was started with no arguments. Only then does the version check run.
        Dim cs As String() = Environment.GetCommandLineArgs
        If cs.Count = 1 Then
            versyutoku(ver)
        End If


        Label43.Text = ""
        TextBox1.AllowDrop = True
        ComboBox6.Items.Add("民安ともえ")
        ComboBox6.Items.Add("月読アイ")

        ComboBox6.Text = "民安ともえ"

        Dh = Screen.PrimaryScreen.WorkingArea.Height
        Dw = Screen.PrimaryScreen.WorkingArea.Width

        ' Both commands are created before their connections open. CREAT runs while only sql is
        ' open, before comentsql.Open.
        cmd = sql.CreateCommand()
        comecmd = comentsql.CreateCommand()
        sql.Open()
        CREAT()
        comentsql.Open()

        ' Post-update cleanup: if NwayUpdate.exe is present it is deleted, and
        ' updateconfigbackup.sav replaces config.sav. Every failure is swallowed. A failure
        ' between the Delete and the Move leaves no config.sav, so configload further down is
        ' skipped.
        Try
            If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\NwayUpdate.exe") Then
                System.IO.File.Delete(My.Application.Info.DirectoryPath & "\NwayUpdate.exe")
                Try
                    If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\updateconfigbackup.sav") Then
                        Try
                            System.IO.File.Delete(My.Application.Info.DirectoryPath & "\config.sav")
                            System.IO.File.Move(My.Application.Info.DirectoryPath & "\updateconfigbackup.sav", My.Application.Info.DirectoryPath & "\config.sav")
                        Catch ex As Exception

                        End Try
                    End If
                Catch ex As Exception

                End Try
            End If
        Catch

        End Try

        ' The form stays hidden during load. onehikisu shows it again on the lv path and when the
        ' id is rejected.
        Me.Visible = False

        ' DoubleBuffered is a non-public instance property, so it can only be set through
        ' reflection. It is switched on for the grid and the status bar to cut repaint flicker
        ' while rows stream in.
        Dim dgvType As Type = GetType(DataGridView)
        Dim dgvProp As PropertyInfo = dgvType.GetProperty("DoubleBuffered", BindingFlags.Instance Or BindingFlags.NonPublic)
        dgvProp.SetValue(DataGridView1, True, Nothing)
        Dim sbType As Type = GetType(StatusBar)
        Dim sbProp As PropertyInfo = sbType.GetProperty("DoubleBuffered", BindingFlags.Instance Or BindingFlags.NonPublic)
        sbProp.SetValue(StatusBar1, True, Nothing)

        Dim Colors As String() = {"white", "red", "green", "blue", "cyan", "yellow", "purple", "pink", "orange", "niconicowhite", "nobleviolet"}
        ComboBox3.Items.AddRange(Colors)
        ComboBox3.Text = "white"

        ' The same name list fills five combo boxes. Only ComboBox10 gets a default selection.
        Dim kick As String() = {"月読アイ", "民安ともえ", "月読ショウタ", "吉田くん", "結月ゆかり", "東北ずん子", "琴葉 茜", "琴葉 葵", "月読アイEX", "月読ショウタEX", "民安ともえEX", "吉田くんEX", "結月ゆかりEX", "東北ずん子EX"}

        ComboBox10.Items.AddRange(kick)
        ComboBox12.Items.AddRange(kick)
        ComboBox13.Items.AddRange(kick)
        ComboBox14.Items.AddRange(kick)
        ComboBox15.Items.AddRange(kick)
        ComboBox10.Text = "民安ともえ"


        AxWindowsMediaPlayer1.settings.autoStart = False
        AxWindowsMediaPlayer2.settings.autoStart = False
        AxWindowsMediaPlayer3.settings.autoStart = False


        DataGridView1.RowsDefaultCellStyle.Font = New Font("MS UI Gothic", 11 _
                                                                 )
        DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells

        'DataGridView1 ヘッダーのスタイルを変更
        Dim c As DataGridViewColumn
        ' This loop only reaches columns that exist before tbl is bound. The loop after binding
        ' sets NotSortable on the final column set and overrides this one.
        For Each c In DataGridView1.Columns

            c.SortMode = DataGridViewColumnSortMode.Automatic
        Next
        DataGridView1.ResumeLayout()


        ' The column order below fixes grid indices: 0 No, 1 Message, 2 ID&NAME, 3 TIME, 4
        ' Command, 5 Name, 6 ID, 7 Pre, 8 vpost, 9 preindex, 10 color, 11 ano, 12 Memo1, 13 Memo2,
        ' 14 local, 15 Length, 16 socre. Inserting a column shifts which ones are hidden further
        ' down.
        tbl = New DataTable

        'フィールドの作成
        Dim col As New DataColumn

        'フィールドの型を決定する
        col.DataType = System.Type.GetType("System.Int32")
        'フィールド名を決定する
        col.ColumnName = "No"
        '自動的に値が入るか
        col.AutoIncrement = False
        'フィールドのキャプションを設定する
        col.Caption = "No"
        'フィールドを読み取り専用にする
        col.ReadOnly = True
        '値が重複してもいいか
        col.Unique = True

        'DataTableにフィールドを追加する
        tbl.Columns.Add(col)

        ' Columns added by name alone are typed String. Only No (Int32, unique) and Pre (Boolean)
        ' get explicit types.
        tbl.Columns.Add("Message")
        tbl.Columns.Add("ID&NAME")
        tbl.Columns.Add("TIME")

        tbl.Columns.Add("Command")
        tbl.Columns.Add("Name")
        tbl.Columns.Add("ID")


        ' Unique is False here, so any number of rows may share a Pre value. No, by contrast,
        ' rejects a duplicate with a ConstraintException.
        col = New DataColumn
        '  'フィールドの型を決定する
        col.DataType = System.Type.GetType("System.Boolean")
        '  'フィールド名を決定する
        col.ColumnName = "Pre"
        '  '自動的に値が入るか
        col.AutoIncrement = False
        '  'フィールドのキャプションを設定する
        col.Caption = "Pre"
        '  'フィールドを読み取り専用にする
        col.ReadOnly = True
        '  '値が重複してもいいか
        col.Unique = False
        'DataTableにフィールドを追加する
        tbl.Columns.Add(col)


        tbl.Columns.Add("vpost")
        tbl.Columns.Add("preindex")
        tbl.Columns.Add("color")
        tbl.Columns.Add("ano")
        tbl.Columns.Add("Memo1")
        tbl.Columns.Add("Memo2")
        tbl.Columns.Add("local")
        tbl.Columns.Add("Length")
        tbl.Columns.Add("socre")

        DataGridView1.AutoGenerateColumns = True
        DataGridView1.DataSource = tbl

        ' By the index order above, this hides vpost, preindex, color, ano, local, Length and
        ' socre. No through Pre, Memo1 and Memo2 stay visible.
        DataGridView1.Columns(8).Visible = False
        DataGridView1.Columns(9).Visible = False
        DataGridView1.Columns(10).Visible = False
        DataGridView1.Columns(11).Visible = False
        DataGridView1.Columns(14).Visible = False
        DataGridView1.Columns(15).Visible = False
        DataGridView1.Columns(16).Visible = False

        ' Making every column NotSortable blocks header-click sorting. Rows can then only be
        ' ordered by the programmatic Sort call below.
        For Each c In DataGridView1.Columns

            c.SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        DataGridView1.Columns.Item(0).SortMode = DataGridViewColumnSortMode.NotSortable
        ' A programmatic Sort still works on NotSortable columns. Because No is Int32, ordering is
        ' numeric: row 10 follows row 9, not row 1.
        DataGridView1.Sort(DataGridView1.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        ' active gets two untyped, and therefore String, columns: time and id.
        active.Columns.Add("time")
        active.Columns.Add("id")
        Panel1.Visible = False


        ' The grid is sized from the form's current size, leaving 120 pixels plus the status bar
        ' height for the controls above it.
        DataGridView1.Height = Me.Height - 120 - StatusBar1.Height
        DataGridView1.Width = Me.Width - 5

        DataGridView1.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Single ' Setting cell border style 
        Label16.Text = ""
        Label17.Text = ""
        Label18.Text = "vol=" & TrackBar1.Value
        Label15.Visible = False

        With ComboBox2
            .Items.Add("ユーザー")
            .Items.Add("コミュ")
            .Items.Add("チャンネル")
            .Text = "コミュ"
        End With

        With ComboBox1
            .Items.Add("IE")
            .Items.Add("IE(EPM)[win8]")
            .Items.Add("Firefox3")
            .Items.Add("Firefox4以降")
            .Items.Add("Chrome")
            .Items.Add("Chrome Plus")
            .Items.Add("CoolNovo")
            .Items.Add("Vivaldi")
            .Items.Add("ComodoDragon")
            .Items.Add("Opera14以前")
            .Items.Add("Opera15以降")
            .Items.Add("Opera(x64)")
            .Items.Add("OperaNext15")
            .Items.Add("Lunascape6(Geckoのみ)")
            .Items.Add("Lunascape6(Webkit)")
            .Items.Add("Lunascape6(Trident)")
            .Items.Add("Sleipnir3(Webkit)")
            .Items.Add("Sleipnir4(Webkit)")
            .Items.Add("Sleipnir4(Blink)")
            .Items.Add("SeaMonkey")
            .Items.Add("Safari4")
            .Items.Add("Safari5")
            .Items.Add("その他IE系")
            .Items.Add("Pale Moon")
            .Items.Add("SRWare Iron")
            .Items.Add("FirefoxPotable")
            .Items.Add("ChromePortable")
            .Items.Add("直接ログイン")
            .Text = "IE"
        End With



        ' Each timing list gets 30 entries: index 0 is "30秒前" and index n is n minutes (1 to 29).
        ' The default "5分前" is therefore index 5.
        lestcomentCombo.Items.Add("30秒前")
        lestsoundCombo.Items.Add("30秒前")
        GroupBox1.Visible = False
        Label4.Text = ""

        For i = 1 To 29

            lestcomentCombo.Items.Add(i & "分前")
            lestsoundCombo.Items.Add(i & "分前")
        Next

        lestcomentCombo.Text = "5分前"
        lestsoundCombo.Text = "5分前"

        lestcomentCombo2.Items.Add("30秒前")
        lestsoundCombo2.Items.Add("30秒前")
        For i = 1 To 29

            lestcomentCombo2.Items.Add(i & "分前")
            lestsoundCombo2.Items.Add(i & "分前")
        Next

        lestcomentCombo2.Text = "5分前"
        lestsoundCombo2.Text = "5分前"
        ippan184 = True

        ' Copies the text of every ListBox1 item into checkasbool, in list order.
        For i = 0 To ListBox1.Items.Count - 1
            checkasbool.Add(ListBox1.Items(i).ToString)

        Next
        ' configload runs only when config.sav exists. Otherwise the defaults set above stay in
        ' force.
        If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\config.sav") Then

            configload()
        End If

        ' CheckBox71 may have just been set by configload. When checked, Button9's handler runs at
        ' once, with null arguments.
        If CheckBox71.Checked Then
            Button9_Click(Nothing, Nothing)
        End If

        Timer2.Enabled = False

        Dim cms As String() = Environment.GetCommandLineArgs

        If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\ichiba2.html") Then

        End If
        ' Both branches end in PathRegpost. commandline also calls it in several of its own
        ' branches, so with arguments it can run twice.
        If cms.Count = 1 Then
            infomessage()
            PathRegpost()
        Else
            commandline(cms)
            PathRegpost()

        End If

    End Sub
    ''' <summary>
    ''' Downloads the daily earnings ranking and keeps only item blocks that link to an az item.
    ''' Each such link is rewritten to a product URL built from the same code, opening in a new
    ''' window. The blocks are joined and written to ichiba2.html as UTF-8, overwriting any old
    ''' file. On any exception nothing is written.
    ''' </summary>
    Private Sub getitchiba()

        Try

            Dim url As String = "http://ichiba.nicovideo.jp/ranking/earnings/all/d"

            ' HttpWebRequestの作成
            Dim hwrAll As System.Net.HttpWebRequest = CType(WebRequest.Create(url), System.Net.HttpWebRequest)

            ' 内容をstringで取得
            Dim Source As String
            Using hwrs As System.Net.HttpWebResponse = _
                CType(hwrAll.GetResponse(), System.Net.HttpWebResponse)
                Using sr As New System.IO.StreamReader(hwrs.GetResponseStream())
                    Source = sr.ReadToEnd()
                End Using
            End Using

            Dim tex As String
            Dim items As List(Of String) = New List(Of String)
            Dim Stamp As String = Source

            While Stamp.Contains("<!-- item -->")

                ' Takes everything from the first item marker to the end. InStr gives the position
                ' of the "<" of the closing marker. Mid keeps text up to and including that "<",
                ' and the rest of the marker is appended. Example: if the closing marker starts at
                ' 200, chars 1–200 are kept, then "!-- / item -->". Replace removes every
                ' identical copy of the block, so the loop advances and duplicates are recorded
                ' once.
                Dim itemcode As String = Mid(Stamp, InStr(1, Stamp, "<!-- item -->"), Len(Stamp))
                itemcode = Mid(itemcode, 1, InStr(1, itemcode, "<!-- / item -->")) & "!-- / item -->"
                Stamp = Stamp.Replace(itemcode, "")

                If itemcode.Contains("http://ichiba.nicovideo.jp/item/az") Then
                    Dim liveidd As String = Mid(itemcode, InStr(1, itemcode, "http://ichiba.nicovideo.jp/item/az"), Len(itemcode))

                    liveidd = liveidd.Replace("http://ichiba.nicovideo.jp/item/az", "")
                    ' The item code is the text after the az prefix up to the first double quote,
                    ' i.e. the end of the href value.
                    liveidd = Mid(liveidd, 1, InStr(1, liveidd, Chr(34)) - 1)
                    Dim nico = "http://ichiba.nicovideo.jp/item/az" + liveidd
                    Dim amazon As String = String.Format("http://www.amazon.co.jp/gp/product/{0}/ref=as_li_ss_tl?ie=UTF8&camp=247&creative=7399&creativeASIN={1}&linkCode=as2&tag=placeholder-22", liveidd, liveidd)
                    ' Every occurrence of the original link inside the block is replaced. The
                    ' appended quote closes the href, and TARGET="_blank" is added after it.
                    itemcode = itemcode.Replace(nico, amazon & Chr(34) & " TARGET=" & Chr(34) & "_blank" & Chr(34))


                    items.Add(itemcode)
                End If

            End While

            For Each item In items

                ' tex starts as Nothing, which & treats as "". With no matching items, Write
                ' receives Nothing and the file is left empty.
                tex = tex & item
            Next
            ' ファイルの書き込み
            Dim sw As New StreamWriter(My.Application.Info.DirectoryPath & "\ichiba2.html", False, System.Text.Encoding.GetEncoding("UTF-8")) ' False: 上書きモード
            sw.Write(tex)

            sw.Close()
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' ichiba2.html only needs to exist until the browser has loaded it, so it is deleted as soon
    ''' as loading completes. A failed delete is ignored.
    ''' </summary>
    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs)


        Try
            System.IO.File.Delete(My.Application.Info.DirectoryPath & "\ichiba2.html")

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Opens the link in the external browser at bropath instead of a new WebBrowser window.
    ''' StatusText is used as the URL, with quotes stripped and then wrapped in one pair of quotes.
    ''' Cookies are fetched first when none are loaded yet. Setting Cancel stops the built-in
    ''' window.
    ''' </summary>
    Private Sub WebBrowser1_NewWindow(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim reurl As String = CType(sender, System.Windows.Forms.WebBrowser).StatusText


        If cookies.Count = 0 Then

            cookieget()
        End If

        Shell(bropath & " " & Chr(34) & reurl.Replace(Chr(34), "") & Chr(34), AppWinStyle.MinimizedFocus)
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Only called when there is at least one argument, so cmds(1) exists. The lv/co/ch test is a
    ''' substring match anywhere in the argument, not a prefix check. "-n" and "-e" contain none of
    ''' these and fall through to their own branches.
    ''' </summary>
    Private Sub commandline(cmds As String())

        If (cmds(1).Contains("co") Or cmds(1).Contains("lv") Or cmds(1).Contains("ch")) Then
            PictureBox6.Visible = False

            Label50.Visible = False
            Try
                LinkLabel1.Visible = False
            Catch ex As Exception

            End Try

            LIVEID = cmds(1)
            Dim self As Process = Process.GetCurrentProcess
            Dim id As Integer = self.Id

            Dim processName As String = "Nway"
            Dim procs As Process() = Process.GetProcesses
            Dim targetId As Integer
            ' Finds the first other process named Nway. targetId stays 0 when there is none.
            For i = 0 To procs.Count - 1
                If (processName.Equals(procs(i).ProcessName) AndAlso procs(i).Id <> id) Then
                    targetId = procs(i).Id
                    Exit For
                End If
            Next i
            ' An Integer in an If is True when non-zero, so this branch runs only when another
            ' instance was found.
            If targetId Then
                Dim mainwinid As Integer = CInt(gettextbox1windohandle())
                ' The handles come from the registry as strings. A missing value yields Nothing,
                ' which CInt turns into 0, while "" from a failed read throws
                ' InvalidCastException. After sending, End terminates this instance at once.
                strSendMessage(mainwinid, 12, 0, cmds(1))
                SendMessage(CInt(connectbuttonhandle()), 245, 0, 0)
                End
            Else

                ' With three arguments the id is taken from cmds(2). For example, {exe, "co1",
                ' "lv5"} passes "lv5".
                If cmds.Count = 3 Then
                    onehikisu(cmds(2))
                    PathRegpost()
                Else
                    onehikisu(cmds(1))
                    PathRegpost()
                End If

            End If

        End If


        ' "-n" needs the id in cmds(2). With only two arguments, the index throws.
        If cmds(1) = "-n" Then
            onehikisu(cmds(2))
            PathRegpost()
        End If
        ' "-e" continues only when no other Nway is running. Otherwise this instance ends
        ' immediately.
        If cmds(1) = "-e" Then
            Dim self As Process = Process.GetCurrentProcess
            Dim id As Integer = self.Id

            Dim processName As String = "Nway"
            Dim procs As Process() = Process.GetProcesses
            Dim targetId As Integer
            For i = 0 To procs.Count - 1
                If (processName.Equals(procs(i).ProcessName) AndAlso procs(i).Id <> id) Then
                    targetId = procs(i).Id
                    Exit For
                End If
            Next i
            If targetId = 0 Then

                PathRegpost()

            Else
                End
            End If

        End If


    End Sub

    ''' <summary>
    ''' Reads castnotextbox from HKCU\Software\Nway. A missing key makes regkey Nothing; the
    ''' resulting exception returns "". A missing value returns Nothing, not "".
    ''' </summary>
    Private Function gettextbox1windohandle() As String
        Try
            Dim Path As String = "Software\Nway"

            Dim Title As String = "castnotextbox"
            Dim regkey As RegistryKey
            regkey = Registry.CurrentUser.OpenSubKey(Path)

            Dim value As String = CType(regkey.GetValue(Title), String)
            Return value


        Catch ex As Exception
            Return ""
        End Try

    End Function
    ''' <summary>
    ''' Same lookup as gettextbox1windohandle, but for the connectbutton value, with the same "" and
    ''' Nothing outcomes.
    ''' </summary>
    Private Function connectbuttonhandle() As String
        Try

            Dim Path As String = "Software\Nway"

            Dim Title As String = "connectbutton"
            Dim regkey As RegistryKey
            regkey = Registry.CurrentUser.OpenSubKey(Path)

            Dim value As String = CType(regkey.GetValue(Title), String)
            Return value


        Catch ex As Exception
            Return ""
        End Try

    End Function
    ''' <summary>
    ''' Tries lv, then co, then ch, so "co123 lv456" uses lv456. \b requires a whole token: "xlv1"
    ''' does not match, because x and l are both word characters. The co and ch paths depend on a
    ''' network lookup, and Button1 is clicked even when that lookup returns "".
    ''' </summary>
    Private Sub onehikisu(ByVal livecode As String)
        Timer2.Enabled = False


        Dim lv As Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match( _
       livecode, "\b(?<lv>lv[0-9]+)\b")

        If Not lv.Success Then

            Dim co As Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match( _
           livecode, "\b(?<co>co[0-9]+)\b")

            If Not co.Success Then

                Dim ch As Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match( _
          livecode, "\b(?<ch>ch[0-9]+)\b")

                If Not ch.Success Then

                    Me.Visible = True
                    MsgBox("放送番号に誤りがあります")
                Else
                    TextBox1.Text = ChtoLIVEID(ch.Groups(1).Value)

                    Button1_Click(Nothing, Nothing)
                End If
            Else


                TextBox1.Text = CotoLIVEID(co.Groups(1).Value)

                Button1_Click(Nothing, Nothing)


            End If

        Else

            livecode = lv.Groups(1).Value


            TextBox1.Text = livecode

            Button1_Click(Nothing, Nothing)


            Me.Visible = True

        End If

    End Sub

    ''' <summary>
    ''' Fetches live info with the current cookies, optionally runs scroll2 on the UI thread through
    ''' Invoke, sets kako, then starts receiving chat with that info.
    ''' </summary>
    Private Sub start()

        Dim linfo As Liveinfo = info.getLiveInfo(LIVEID, cookies)

        If CheckBox2.Checked Then
            Me.Invoke(scroll2)

        End If
        kako = True
        startReceiveChat(linfo)

    End Sub

    ''' <summary>
    ''' Scrolls to the last row unless CheckBox10 is checked. The RowCount guard avoids setting
    ''' index -1 on an empty grid, which would throw.
    ''' </summary>
    Private Sub scroll3()
        If CheckBox10.Checked Then

        Else
            If DataGridView1.RowCount > 0 Then
                DataGridView1.FirstDisplayedScrollingRowIndex = DataGridView1.RowCount - 1
            End If


        End If

    End Sub

    ''' <summary>
    ''' Loads the community's watch page without cookies and returns the first lv token in the HTML.
    ''' Returns "" when there is no match or on any exception, including HTTP errors raised by
    ''' GetResponse.
    ''' </summary>
    Private Function CotoLIVEID(cono As String) As String
        Try

            Dim url As String = "http://live.nicovideo.jp/watch/" & cono

            ' HttpWebRequestの作成

            Dim hwr As System.Net.HttpWebRequest = _
                CType(WebRequest.Create(url), System.Net.HttpWebRequest)
            hwr.UserAgent = (mever & "/co9176/userid:" & uauser)

            ' 内容をstringで取得
            Using hwrs As System.Net.HttpWebResponse = _
                CType(hwr.GetResponse(), System.Net.HttpWebResponse)
                Using sr As New System.IO.StreamReader( _
                    hwrs.GetResponseStream())
                    '文字列を取得
                    Dim Source As String = sr.ReadToEnd()

                    Dim lv As Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match( _
                                      Source, "\b(?<lv>lv[0-9]+)\b")

                    If Not lv.Success Then

                        Return ""
                    Else

                        Return lv.Groups(1).Value


                    End If
                End Using
            End Using


        Catch ex As Exception

            Return ""

        End Try
    End Function
    ''' <summary>
    ''' Loads the channel's lives page with the shared cookie container and returns the first lv
    ''' token found. Returns "" on no match or on any exception.
    ''' </summary>
    Private Function ChtoLIVEID(cono As String) As String
        Try

            Dim url As String = "http://ch.nicovideo.jp/lives/" & cono

            ' HttpWebRequestの作成

            Dim hwr As System.Net.HttpWebRequest = _
                CType(WebRequest.Create(url), System.Net.HttpWebRequest)
            hwr.CookieContainer = cookies
            hwr.UserAgent = (mever & "/co9176/userid:" & uauser)

            ' 内容をstringで取得
            Using hwrs As System.Net.HttpWebResponse = _
                CType(hwr.GetResponse(), System.Net.HttpWebResponse)
                Using sr As New System.IO.StreamReader( _
                    hwrs.GetResponseStream())
                    '文字列を取得
                    Dim Source As String = sr.ReadToEnd()

                    Dim lv As Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match( _
                                      Source, "\b(?<lv>lv[0-9]+)\b")

                    If Not lv.Success Then

                        Return ""
                    Else

                        Return lv.Groups(1).Value


                    End If
                End Using
            End Using


        Catch ex As Exception

            Return ""

        End Try
    End Function

    ''' <summary>
    ''' Loads the community page with cookies and a 5000 ms timeout, then searches a slice of the
    ''' HTML for an lv token. The slice is meant to start at "now_item cfix" and end at the next
    ''' "&lt;/a&gt;".
    ''' </summary>
    Private Function Copagetolv(co As String) As String
        Try
            Dim url As String = String.Format("http://com.nicovideo.jp/community/" & co)
            Dim HttpWRequest As System.Net.HttpWebRequest = CType(WebRequest.Create(url), System.Net.HttpWebRequest)

            ' 共通パラメータの設定

            HttpWRequest.CookieContainer = cookies

            HttpWRequest.Timeout = 5000

            HttpWRequest.UserAgent = (mever & "/co9176/userid:" & uauser)

            Using HttpWResponse As System.Net.HttpWebResponse = _
                CType(HttpWRequest.GetResponse(), System.Net.HttpWebResponse)

                Using sr As New System.IO.StreamReader(HttpWResponse.GetResponseStream())

                    Dim html As String = sr.ReadToEnd()
                    Dim html2 As String = Mid(html, InStr(1, html, "now_item cfix", Len(html)))
                    html2 = Mid(html2, 1, InStr(1, html2, "</a>") - 1)

                    Dim lv2 As Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(html2, "\b(?<lv>lv[0-9]+)\b")


                    If lv2.Success Then

                        Return lv2.Groups(1).Value
                    End If

                End Using
            End Using
        Catch

            Return ""
        End Try

        ' Reached when the page loaded but the slice held no lv token. An exception returns "" the
        ' same way.
        Return ""
    End Function
End Class
