' Handles assorted Form1 UI events and runs a real-time view counter. Button16 starts a background
' thread in newmoiveget2, which reads a tag RSS feed, picks a random watch link, scrapes its play
' count with viewnuki, posts a /prepare command through mastercoment, waits 45 seconds and reads
' the count again. The difference, or -2 on any exception, goes to the UI thread through Invoke on
' the real delegate, and tuti shows it in AlertWindow1. newmoiveget follows the same path but
' reads the count from the thumbnail info XML. ProcessDialogKey maps Ctrl and Alt shortcuts onto
' other handlers, and TextBox7 treats certain exact texts as switches for hidden settings.
Imports System
Imports System.Net
Imports System.IO
Imports System.IO.Compression
Imports System.Xml
Imports System.Text
Imports System.Data
Imports System.Text.RegularExpressions
Imports System.Web

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Mirrors CheckBox4.Checked and is updated in that box's CheckedChanged handler.
    ''' </summary>
    Dim atname As Boolean
    ''' <summary>
    ''' Set to True when TextBox7 holds the browser-mode text; nothing in this file sets it back to
    ''' False.
    ''' </summary>
    Dim bromode As Boolean
    ''' <summary>
    ''' Holds the most recent counter thread; each Button16 click replaces the reference without
    ''' waiting for the previous thread.
    ''' </summary>
    Dim rearltime As System.Threading.Thread
    ''' <summary>
    ''' Wraps tuti so worker threads can pass it to Invoke and have the alert updated on the UI
    ''' thread.
    ''' </summary>
    Dim real As New realtimetuti(AddressOf tuti)

    ''' <summary>
    ''' Both patterns are tried in turn, so when the text holds an lv id and a co id, the co-based
    ''' URL overwrites the lv-based one. For example, "lv123 co45" leaves the co45 URL on the
    ''' clipboard. Clipboard errors are swallowed.
    ''' </summary>
    Private Sub URLコぷーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles URLコぷーToolStripMenuItem.Click
        Dim mline As Match
        Dim mco As Match

        mline = Regex.Match(TextBox1.Text, "\b(?<lv>lv[0-9]+)\b")
        If mline.Success Then
            Try
                Clipboard.SetText("http://live.nicovideo.jp/watch/" & mline.Groups(1).Value)
            Catch ex As Exception
            End Try
        End If

        mco = Regex.Match(TextBox1.Text, "\b(?<co>co[0-9]+)\b")
        If mco.Success Then
            Try
                Clipboard.SetText("http://live.nicovideo.jp/watch/" & mco.Groups(1).Value)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub 貼り付けToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 貼り付けToolStripMenuItem.Click
        TextBox1.Text = Clipboard.GetText
    End Sub

    Private Sub すべて選択ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles すべて選択ToolStripMenuItem.Click
        ' For an empty box Len returns 0, so nothing is selected.
        TextBox1.Select(0, Len(TextBox1.Text))
    End Sub

    Private Sub 切り取りToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 切り取りToolStripMenuItem.Click
        ' The check matters because Clipboard.SetText throws on an empty string.
        If TextBox1.Text <> "" Then
            Clipboard.SetText(TextBox1.Text)
            TextBox1.Text = ""
        End If
    End Sub

    Private Sub Openlive()
        ' Sends a configurestream request for LIVEID with the session token. The response body is
        ' read and then discarded, and any failure is ignored.
        Dim url As String = "http://live.nicovideo.jp/api/configurestream/" & LIVEID & "?key=exclude&value=0&token=" & token

        Try
            'リクエストの作成
            Dim body As String

            Dim Request As System.Net.HttpWebRequest = _
            DirectCast(System.Net.WebRequest.Create(url), System.Net.HttpWebRequest)
            ' Sharing the form's cookie container sends the logged-in session with the request.
            Request.CookieContainer = cookies
            Request.UserAgent = mever & "/co1000000/userid:" & uauser
            Using Response As System.Net.HttpWebResponse = DirectCast(Request.GetResponse(), System.Net.HttpWebResponse)
                Using sr As New StreamReader(Response.GetResponseStream())
                    body = sr.ReadToEnd()
                End Using
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking either panel swaps the two panels between x=517 and the origin, so the other
    ''' panel comes to the front position.
    ''' </summary>
    Private Sub Panel3_MouseDoubleClick(sender As Object, e As Windows.Forms.MouseEventArgs) Handles Panel3.MouseDoubleClick
        Panel3.Location = New Point(517, 0)
        Panel2.Location = New Point(0, 0)
    End Sub

    Private Sub Panel2_MouseDoubleClick(sender As Object, e As Windows.Forms.MouseEventArgs) Handles Panel2.MouseDoubleClick
        Panel2.Location = New Point(517, 0)
        Panel3.Location = New Point(0, 0)
    End Sub

    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        Select Case keyData
            Case Keys.A Or Keys.Control
                ' When the focused control is not a TextBox, Ctrl+A is not consumed and reaches
                ' the base handler.
                If TypeOf Me.ActiveControl Is TextBox Then

                    'TextBoxを取得
                    Dim tb As TextBox = DirectCast(Me.ActiveControl, TextBox)

                    '選択範囲をすべて選択状態にする
                    tb.SelectionStart = 0
                    tb.SelectionLength = tb.Text.Length
                    'キーを処理したとする
                    Return True
                End If
            Case Keys.I Or Keys.Control
                Button23_Click(Nothing, Nothing)
                Return True
            Case Keys.S Or Keys.Control
                Button4_Click(Nothing, Nothing)
                Return True
            Case Keys.P Or Keys.Control
                Button11_Click(Nothing, Nothing)
                Return True
            Case Keys.B Or Keys.Control
                Button12_Click(Nothing, Nothing)
                Return True
            Case Keys.F Or Keys.Control
                ' Ctrl+F toggles CheckBox1, which fires its CheckedChanged handler as though it
                ' had been clicked.
                If CheckBox1.Checked = True Then
                    CheckBox1.Checked = False
                Else
                    CheckBox1.Checked = True
                End If

                Return True
            Case Keys.Z Or Keys.Control
                マイページから放送中一覧ToolStripMenuItem_Click(Nothing, Nothing)
                Return True
            Case Keys.Y Or Keys.Control
                Call bouyomikidou()

            Case Keys.N Or Keys.Control

                ' Cookies are loaded first because the Nsen check and later requests depend on the
                ' session.
                If cookies.Count = 0 Then
                    cookieget()
                End If


                ' zerocheck returns True in every case, so this branch shows the menu item.
                If zerocheck() = True Then
                    NsenToolStripMenuItem.Visible = True
                Else
                    NsenToolStripMenuItem.Visible = False
                End If

            Case Keys.Z Or Keys.Alt
                ' The box is cleared before Button1_Click runs, so that handler sees empty input.
                TextBox1.Text = ""
                ' A new thread is started only when Button9 reads "解除" (arthread is set) and the
                ' old one has finished.
                If Button9.Text = "解除" AndAlso arthread.IsAlive = False Then

                    arthread = New System.Threading.Thread(AddressOf saba)

                    arthread.Start()

                End If
                Button1_Click(Nothing, Nothing)

            Case Keys.I Or Keys.Alt
                Nwayallcomment.Show()

        End Select
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    ''' <summary>
    ''' Constructs a zerocheck object and returns True without inspecting it.
    ''' </summary>
    Private Function zerocheck() As Boolean
        Dim array As zerocheck = New zerocheck() '名前; クラス名 = New クラス名(引数...)

        Return True
    End Function

    ''' <summary>
    ''' Searches the roaming application-data folder recursively for ExePath.txt and reads the first
    ''' match as Shift_JIS text. It launches that path, then ticks CheckBox1 and sets Bouyomiflag.
    ''' If the folder is missing, GetFiles throws, the exception is swallowed and neither flag
    ''' changes.
    ''' </summary>
    Private Sub bouyomikidou()
        Dim ApplicationBouyomi As String
        Dim filesb As String()

        Try

            ApplicationBouyomi = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Fight Not Found\BouyomiChan"

            filesb = Directory.GetFiles(ApplicationBouyomi, "ExePath.txt", SearchOption.AllDirectories)

            Dim ffmpeg As String

            ' GetFiles already filters on the name, so this loop only takes the first hit. With no
            ' hits, ffmpeg stays Nothing, the StreamReader constructor throws and the catch ends
            ' the method.
            For Each filepath As String In filesb
                If filepath.Contains("ExePath.txt") Then
                    ffmpeg = filepath
                    Exit For
                End If
            Next

            Dim reader As System.IO.StreamReader = New System.IO.StreamReader(ffmpeg, System.Text.Encoding.GetEncoding("shift_jis"))

            ' The whole file content goes to Shell, including any trailing line break.
            Dim ExePath As String = reader.ReadToEnd()
            reader.Close()
            Console.WriteLine(ExePath)

            ' Shell starts the program and returns immediately without waiting for it.
            Call Shell(ExePath, AppWinStyle.NormalFocus)

            CheckBox1.Checked = True
            Bouyomiflag = True

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Panel4_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel4.MouseDoubleClick
        Button23_Click(Nothing, Nothing)
    End Sub

    Private Sub Panel5_MouseDoubleClick(sender As Object, e As Windows.Forms.MouseEventArgs) Handles Panel5.MouseDoubleClick
        Button23_Click(Nothing, Nothing)
    End Sub

    Private Sub CheckBox16_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox16.CheckedChanged
        If CheckBox16.Checked Then
            ' Column 1 wraps and rows grow to fit while the box is checked; unchecking restores
            ' single-line rows of fixed height.
            DataGridView1.Columns(1).DefaultCellStyle.WrapMode = DataGridViewTriState.[True]
            DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        Else
            DataGridView1.Columns(1).DefaultCellStyle.WrapMode = DataGridViewTriState.[False]
            DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        End If
    End Sub

    ''' <summary>
    ''' Fits the grid between its own top and either GroupBox1 (when visible) or the status bar,
    ''' then moves Panel1 onto the status bar. It scrolls to the last row unless the sort is
    ''' descending or CheckBox10 is checked. When visual styles are on, it recomputes the size with
    ''' a wider 15-pixel margin.
    ''' </summary>
    Private Sub Form1_ResizeEnd(sender As Object, e As EventArgs)

        DataGridView1.ResumeLayout()

        If GroupBox1.Visible = False Then
            DataGridView1.Height = StatusBar1.Location.Y - DataGridView1.Location.Y
            DataGridView1.Width = Me.Width - 10
        Else
            DataGridView1.Height = GroupBox1.Location.Y - DataGridView1.Location.Y
            DataGridView1.Width = Me.Width - 10
        End If


        ' The coordinate is turned into a string and converted back to Integer implicitly, so x
        ' and y keep the status bar's location.
        Dim x As Integer = StatusBar1.Location.X.ToString
        Dim y As Integer = StatusBar1.Location.Y.ToString
        Panel1.Location = New System.Drawing.Point(x, y)

        If DataGridView1.SortOrder <> SortOrder.Descending Then
            ' When no row is displayed, the auto-scroll below is skipped.
            If DataGridView1.FirstDisplayedScrollingRowIndex >= 0 Then
                ' And evaluates both operands; the scroll happens only with at least one row and
                ' CheckBox10 unchecked.
                If DataGridView1.RowCount > 0 And CheckBox10.Checked <> True Then
                    DataGridView1.FirstDisplayedScrollingRowIndex = DataGridView1.RowCount - 1
                End If
            End If
        End If

        ' This block runs after the first sizing and overrides its width.
        If Windows.Forms.VisualStyles.VisualStyleInformation.IsEnabledByUser Then
            If GroupBox1.Visible = False Then
                DataGridView1.Height = StatusBar1.Location.Y - DataGridView1.Location.Y
                DataGridView1.Width = Me.Width - 15
            Else
                DataGridView1.Height = GroupBox1.Location.Y - DataGridView1.Location.Y
                DataGridView1.Width = Me.Width - 15
            End If
        End If

    End Sub

    Private Sub AlertWindow1_Click(sender As Object, e As EventArgs) Handles AlertWindow1.Click
        ' Dispatch depends on the exact alert title. Two titles do nothing, the join request
        ' starts joincoapply on a thread with a fixed id, and the live-info alert loads its lv id
        ' and opens it. Every other title, including the counter results from tuti, falls through
        ' to the browser launch below.
        If AlertWindow1.Title = "Nwayアラート連携作動" Then
            Exit Sub
        End If
        If AlertWindow1.Title = "順番待ち人数" Then
            Exit Sub
        End If
        If AlertWindow1.Title = "コミュ参加へのお願い" Then

            Dim st As New Threading.Thread(AddressOf joincoapply)
            st.Start("co1000000")
            Exit Sub
        End If

        If AlertWindow1.Title = "生放送情報" Then
            Dim m As Match

            m = Regex.Match(AlertWindow1.Message, "\b(?<lv>lv[0-9]+)\b")
            If m.Success = True Then
                ' Groups(0) is the whole match, which equals the lv id because the pattern adds
                ' only word boundaries.
                TextBox1.Text = m.Groups(0).Value
                Button1_Click(Nothing, Nothing)
            End If

            Exit Sub

        End If

        Try
            Shell(bropath & " " & smcourl, AppWinStyle.NormalFocus)
        Catch ex As Exception

        End Try

        ' These are cleared whether or not Shell succeeded, so a second click on the same alert
        ' launches an empty URL.
        smcourl = ""
        sm = ""
        co = ""
        webb.Activate()
    End Sub

    Private Sub TextBox7_TextChanged(sender As Object, e As EventArgs) Handles TextBox7.TextChanged

        ' Over 60 characters turns the text red, unless nusi is set.
        If TextBox7.Text.Length > 60 And nusi = False Then
            TextBox7.ForeColor = Color.Red
        Else
            TextBox7.ForeColor = Color.Black
        End If

        ' Each check below needs the whole text to match exactly. The flags are set only when
        ' their text is typed; for example, is169 is never reset here.
        If TextBox7.Text = "is169" Then
            is169 = True
        End If


        If TextBox7.Text = "検知アラート" Then
            CheckBox73.Checked = True
        End If

        If TextBox7.Text = "ブラウザモードON" Then
            If cookies.Count = 0 Then
                cookieget()
            End If
            webb.Show()
            bromode = True
        End If
        If TextBox7.Text = "asdfgh??" Then
            ' Shows columns 8 through 16, so the grid must have at least 17 columns.
            DataGridView1.Columns(8).Visible = True
            DataGridView1.Columns(9).Visible = True
            DataGridView1.Columns(10).Visible = True
            DataGridView1.Columns(11).Visible = True
            DataGridView1.Columns(12).Visible = True
            DataGridView1.Columns(13).Visible = True
            DataGridView1.Columns(14).Visible = True
            DataGridView1.Columns(15).Visible = True
            DataGridView1.Columns(16).Visible = True

        End If

        ' The mapping is inverted: "chukei off" stores True and "chukei on" stores False.
        If TextBox7.Text = "chukei off" Then
            chukei = True
        End If
        If TextBox7.Text = "chukei on" Then
            chukei = False
        End If
        If TextBox7.Text = "debugmode" Then
            Button59.Visible = True
        End If
        If TextBox7.Text = "debugmodeoff" Then
            Button59.Visible = False
        End If
        If TextBox7.Text = "Length on" Then
            DataGridView1.Columns(15).Visible = True
        End If
        If TextBox7.Text = "Length off" Then
            DataGridView1.Columns(15).Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Downloads the page at the given URL and returns the text between the play marker after
    ''' "再生：&lt;strong&gt;" and the next "&lt;/s". For example,
    ''' "再生：&lt;strong&gt;1,234&lt;/strong&gt;" yields "1,234". When the marker is absent, InStr
    ''' gives 0 and Mid throws; there is no Try here, so the caller's catch handles it.
    ''' </summary>
    Private Function viewnuki(ByVal sm As String) As String

        Dim t As String
        ' Declared String, so the 0 is stored as "0".
        Dim count As String = 0

        'HttpWebRequestオブジェクトの作成
        Dim url1 As String = sm
        Dim req1 As System.Net.HttpWebRequest = _
            DirectCast(System.Net.WebRequest.Create(url1), System.Net.HttpWebRequest)
        'サーバーからの応答を受信するためのHttpWebResponseを取得
        Using res1 As System.Net.HttpWebResponse = _
            DirectCast(req1.GetResponse(), System.Net.HttpWebResponse)
            Using playcount As New System.IO.StreamReader(res1.GetResponseStream())
                t = playcount.ReadToEnd()

                Dim i As Integer
                Dim s As String
                i = InStr(1, t, "再生：", Len(t))
                s = Mid(t, i)
                s = s.Replace("再生：<strong>", "")
                count = Mid(s, 1, InStr(1, s, "</s") - 1)

                Return count
            End Using
        End Using

    End Function

    Private Sub newmoiveget2(ByVal sm As String)
        Try
            ' Page 1 of the tag's RSS 2.0 feed, sorted by the v key.
            Dim url As String = "http://www.nicovideo.jp/tag/@BGM推奨?page=1&sort=v&rss=2.0"

            Dim body1 As String
            Dim req1 As System.Net.HttpWebRequest = DirectCast(System.Net.WebRequest.Create(url), System.Net.HttpWebRequest)
            req1.CookieContainer = cookies

            '応答を受信するためのHttpWebResponseを取得
            Using res1 As System.Net.HttpWebResponse = _
                DirectCast(req1.GetResponse(), System.Net.HttpWebResponse)
                Using sr1 As New System.IO.StreamReader( _
                    res1.GetResponseStream())
                    body1 = sr1.ReadToEnd()
                End Using
            End Using


            Dim objXmlDoc As System.Xml.XmlDocument
            Dim List As System.Xml.XmlNodeList
            Dim Node1 As System.Xml.XmlNode
            Dim moviurl As String
            Dim oldcou As String
            Dim count As String

            objXmlDoc = New System.Xml.XmlDocument
            count = ""


            objXmlDoc.LoadXml(body1)

            ' GetElementsByTagName returns the channel link as well as the item links, which is
            ' why the loop below filters on the watch prefix.
            List = objXmlDoc.GetElementsByTagName("link")

            Do

                Dim genelator = New System.Random()
                ' Random.Next excludes its upper bound, so indexes run from 1 to Count - 1 and
                ' index 0 is never drawn. The loop repeats until a link starts with the watch URL.
                Dim day As Integer = genelator.Next(1, List.Count)
                ' With only one link, Next(1, 1) returns 1 and Item(1) is Nothing, so InnerText
                ' throws. With no links, Next throws. Both cases end in the -2 failure path.
                moviurl = List.Item(day).InnerText
                If InStr(1, moviurl, "http://www.nicovideo.jp/watch") = 1 Then
                    Exit Do
                End If
            Loop

            ' The baseline count is taken before /prepare is posted.
            oldcou = viewnuki(moviurl)
            ' The posted argument is the video id, with the watch prefix stripped from the link.
            mastercoment(LIVEID, "", "/prepare " & moviurl.Replace("http://www.nicovideo.jp/watch/", ""), cookies)
            ' Invoke blocks this worker until tuti has shown the 45-second waiting alert.
            Invoke(real, "", "リアルタイムカウントスタート")
            ' The 45000 ms sleep matches the Time that tuti sets for the waiting alert.
            System.Threading.Thread.Sleep(45000)
            count = viewnuki(moviurl)

            If IsNumeric(oldcou) And IsNumeric(count) Then
                ' The operands are strings, so late binding converts them to numbers; "1200" and
                ' "1250" give 50. Non-numeric reads skip the result entirely.
                Invoke(real, count - oldcou, "")
            End If

        Catch ex As Exception
            Try
                ' -2 is the failure marker, which tuti treats as below -1. The inner Try covers
                ' Invoke throwing, for example once the form is closed.
                Invoke(real, -2, "")
            Catch ex2 As Exception
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Works like newmoiveget2, but both counts come from view_counter in the thumbnail info XML,
    ''' and a status other than "ok" leaves the count at "0".
    ''' </summary>
    Private Sub newmoiveget()

        Try

            Dim url As String = "http://www.nicovideo.jp/tag/@BGM推奨?page=1&sort=v&rss=2.0"

            Dim body1 As String
            Dim req1 As System.Net.HttpWebRequest = DirectCast(System.Net.WebRequest.Create(url), System.Net.HttpWebRequest)
            req1.CookieContainer = cookies

            '応答を受信するためのHttpWebResponseを取得
            Using res1 As System.Net.HttpWebResponse = _
                DirectCast(req1.GetResponse(), System.Net.HttpWebResponse)
                Using sr1 As New System.IO.StreamReader( _
                    res1.GetResponseStream())
                    body1 = sr1.ReadToEnd()
                End Using
            End Using


            Dim objXmlDoc As System.Xml.XmlDocument
            Dim List As System.Xml.XmlNodeList
            Dim moviurl As String
            Dim Node1 As System.Xml.XmlNode
            Dim body2 As String
            Dim body3 As String
            Dim oldcou As String
            Dim count As String
            Dim wc As WebClient
            Dim st As Stream
            Dim sr As StreamReader

            objXmlDoc = New System.Xml.XmlDocument
            moviurl = ""
            count = ""


            objXmlDoc.LoadXml(body1)

            List = objXmlDoc.GetElementsByTagName("link")

            Do

                Dim genelator = New System.Random()
                Dim day As Integer = genelator.Next(1, List.Count)
                moviurl = List.Item(day).InnerText
                If InStr(1, moviurl, "http://www.nicovideo.jp/watch") = 1 Then
                    Exit Do
                End If
            Loop

            moviurl = Replace(moviurl, "http://www.nicovideo.jp/watch/", "")

            wc = New WebClient
            ' One WebClient serves both reads and is disposed after the second.
            st = wc.OpenRead("http://ext.nicovideo.jp/api/getthumbinfo/" & moviurl)
            sr = New StreamReader(st, System.Text.Encoding.GetEncoding("UTF-8"))
            body1 = sr.ReadToEnd()
            sr.Close()

            objXmlDoc.LoadXml(body1)

            Node1 = objXmlDoc.Item("nicovideo_thumb_response")

            ' The "0" default means a failed first read still yields a number, so the subtraction
            ' below runs.
            oldcou = "0"

            If Node1.Attributes("status").Value = "ok" Then
                oldcou = Node1.Item("thumb").Item("view_counter").InnerText
            End If

            mastercoment(LIVEID, "", "/prepare " & moviurl, cookies)

            Invoke(real, "", "リアルタイムカウントスタート")

            System.Threading.Thread.Sleep(45000)

            st = wc.OpenRead("http://ext.nicovideo.jp/api/getthumbinfo/" & moviurl)

            sr = New StreamReader(st, System.Text.Encoding.GetEncoding("UTF-8"))
            body3 = sr.ReadToEnd()
            sr.Close()
            wc.Dispose()

            count = "0"
            objXmlDoc.LoadXml(body3)

            Node1 = objXmlDoc.Item("nicovideo_thumb_response")


            If Node1.Attributes("status").Value = "ok" Then
                count = Node1.Item("thumb").Item("view_counter").InnerText
            End If

            If IsNumeric(oldcou) And IsNumeric(count) Then
                Invoke(real, count - oldcou, "")
            End If

        Catch ex As Exception
            Try
                Invoke(real, -2, "")
            Catch ex2 As Exception
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Runs on the UI thread through the real delegate. The parameters are untyped, so comparisons
    ''' are late-bound. Each call clears the previous image, title and message first.
    ''' </summary>
    Private Sub tuti(ByVal count, ByVal come)

        AlertWindow1.BackgroundImage = Nothing
        AlertWindow1.Message = ""
        AlertWindow1.Title = ""

        ' The start message is checked first because its count is "", which the numeric comparison
        ' below would not handle.
        If come = "リアルタイムカウントスタート" Then
            AlertWindow1.Title = come
            AlertWindow1.TitleForeColor = System.Drawing.Color.Black
            AlertWindow1.Message = "45秒ほどお待ちください"
            ' The 45-second display is set before Show, and Time then drops to 5000 so that later
            ' alerts last 5 seconds.
            AlertWindow1.Time = 45000
            AlertWindow1.Show()
            AlertWindow1.Time = 5000
        ElseIf count < -1 Then
            AlertWindow1.Title = "リアルタイムカウンター結果"
            AlertWindow1.Message = "測定失敗しました"
            AlertWindow1.Show()
            AlertWindow1.Time = 5000
        Else
            AlertWindow1.Title = "リアルタイムカウンター結果"
            AlertWindow1.Message = "測定結果は " & count & "人くらいでしょ"
            AlertWindow1.Show()
            AlertWindow1.Time = 5000
        End If


    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        ' Only nusi may start a count; everyone else gets the error dialog.
        If nusi = False Then
            Msgboxform.Text = "エラー"
            Msgboxform.Label1.Text = "生主専用です"
            Msgboxform.Show()
            Exit Sub
        End If

        rearltime = New System.Threading.Thread(AddressOf newmoiveget2)

        rearltime.Start()

        ' The flag is set after Start so the worker does not keep the process alive on exit.
        rearltime.IsBackground = True ' 前はすぐ消してたけど動作に支障が出ないため変更

    End Sub


    Private Sub CheckBox4_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox4.CheckedChanged
        atname = CheckBox4.Checked
    End Sub

    Private Sub DataGridView1_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.ColumnHeaderMouseClick
        ' Clearing the current cell leaves no cell marked as current after a header click.
        DataGridView1.CurrentCell = Nothing
    End Sub

End Class
