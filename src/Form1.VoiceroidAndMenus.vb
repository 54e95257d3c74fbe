' Gathers the form's settings for join messages, keep-alive, a second alert sound, previews, a
' text-to-speech helper and operator commands; many handlers only copy a control's value into a
' form-level field that other code reads later. mypage and infomessage fetch pages over HTTP with
' a user agent built from mever and uauser, mypage also sending the shared cookie container.
' Aistart, Tomestart and yoshidastart find or launch a speech program window, polling FindWindow
' about once a second for up to 60 tries. Tomestart and yoshidastart write vrx.ini next to
' vrx.exe. Aistart instead walks child windows through EnumerateChildWindows, which records
' handles and calls getplay to write the PLAY, WIN and STOP entries. Operator buttons set uneicome
' and then start postmastarcoment on a new thread.
Option Explicit On
Imports System.Net
Imports System.IO
Imports System.Text
Imports System.Web
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports System.Xml.Serialization
Imports System.Security.Cryptography
Imports System.Threading
Imports System.Collections.Generic
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub CheckBox23_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox23.CheckedChanged
        cosanka = CheckBox23.Checked
    End Sub

    Private Sub TextBox12_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox12.TextChanged
        sankamess = TextBox12.Text
    End Sub

    Private Sub CheckBox24_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox24.CheckedChanged
        sijyou = CheckBox24.Checked
    End Sub

    Private Sub CheckBox25_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox25.CheckedChanged
        ' Timer2 runs while keep-alive is checked and connected as the owner (nusi), as adddatagrid restarts it.
        If CheckBox25.Checked And nusi Then
            ' keepalivetime is already in milliseconds, converted by NumericUpDown4_ValueChanged,
            ' so a setting of 30 seconds gives a 30000 ms tick.
            Timer2.Interval = keepalivetime
            Timer2.Enabled = True
        Else
            Timer2.Enabled = False
        End If
        ' keepalivec is stored whatever nusi is, so the checkbox setting is remembered even when
        ' the timer stays off.
        keepalivec = CheckBox25.Checked
    End Sub

    Private Sub TextBox13_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Only the digits 1 through 9 and Backspace get through; every other key, 0 included, is
        ' swallowed by setting Handled.
        If ((e.KeyChar < "1"c Or e.KeyChar > "9"c) And e.KeyChar <> ControlChars.Back) Then
            e.Handled = True
        End If
    End Sub

    Private Sub NumericUpDown4_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown4.ValueChanged
        ' NumericUpDown4 holds seconds and Timer2 needs milliseconds, so 2.5 becomes 2500; CInt
        ' rounds any fraction that is left.
        keepalivetime = CInt(NumericUpDown4.Value * 1000)
    End Sub

    Private Sub soundplay2()
        ' The volume is read again from TrackBar3 on each play, so a slider move made between
        ' plays takes effect the next time.
        AxWindowsMediaPlayer2.settings.volume = TrackBar3.Value
        AxWindowsMediaPlayer2.Ctlcontrols.play()
    End Sub

    Private Sub lestcomentCombo_Click2(ByVal sender As Object, ByVal e As System.EventArgs)
        ' SelectedIndex is -1 when nothing is picked, and the stored time is then left as it was
        ' rather than taking the combo's text.
        If lestcomentCombo2.SelectedIndex < 0 Then
            Exit Sub
        End If
        lestcomenttime2 = lestcomentCombo2.Text

    End Sub

    Private Sub lestcomentCombo2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lestcomentCombo2.SelectedIndexChanged
        If lestcomentCombo2.SelectedIndex < 0 Then
            Exit Sub
        End If
        lestcomenttime2 = lestcomentCombo2.Text

    End Sub

    Private Sub lestsoundCombo2_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If lestsoundCombo2.SelectedIndex < 0 Then
            Exit Sub
        End If
        lestsoundtime2 = lestsoundCombo2.Text

    End Sub

    Private Sub lestsoundCombo2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lestsoundCombo2.SelectedIndexChanged
        If lestsoundCombo2.SelectedIndex < 0 Then
            Exit Sub
        End If
        lestsoundtime2 = lestsoundCombo2.Text
    End Sub

    Private Sub lestcomenttext2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lestcomenttext2.TextChanged
        lestcoment2 = lestcomenttext2.Text
    End Sub

    Private Sub lestsoundfilepath2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lestsoundfilepath2.TextChanged
        soundfile2 = lestsoundfilepath2.Text
    End Sub

    Private Sub lestcomentcheck2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lestcomentcheck2.CheckedChanged
        lestcomflag2 = lestcomentcheck2.Checked
    End Sub

    Private Sub lestsoundCheck2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lestsoundCheck2.CheckedChanged
        lestsoundflag2 = lestsoundCheck2.Checked
    End Sub

    ''' <summary>
    ''' Opens a file picker for the second alert sound and loads the choice into the second player
    ''' control.
    ''' </summary>
    Private Sub lestsoundopen2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lestsoundopen2.Click
        Dim ofd As New OpenFileDialog()
        ' The starting folder is taken from wavepath, not wavepath2, so the dialog opens where the
        ' first sound was chosen; with no first sound it uses the program folder.
        If wavepath = Nothing Then
            ofd.InitialDirectory = My.Application.Info.DirectoryPath
        Else
            ofd.InitialDirectory = System.IO.Path.GetDirectoryName(wavepath)
        End If
        ofd.Filter = "音声ファイル(*.wav;*.wave;*.mp3;wma)|*.wav;*.wave;*.mp3;*.wma"
        ofd.RestoreDirectory = True
        ofd.Title = "音声ファイル名を選んでください"

        If ofd.ShowDialog() = DialogResult.OK Then
            wavepath2 = ofd.FileName
            Dim stArray() As String
            ' Only the part after the last backslash is shown, so C:\snd\bell.wav shows as
            ' bell.wav; setting that text raises lestsoundfilepath2_TextChanged, which puts the
            ' bare name into soundfile2, while wavepath2 keeps the full path.
            stArray = wavepath2.Split("\")
            AxWindowsMediaPlayer2.URL = wavepath2
            lestsoundfilepath2.Text = stArray(stArray.Count - 1).ToString
        End If

    End Sub

    Private Sub Button29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button29.Click
        ' Nothing can play before a file has been picked, and any error from the player control is
        ' ignored.
        If wavepath2 = "" Then Exit Sub
        Try
            AxWindowsMediaPlayer2.settings.volume = TrackBar3.Value
            AxWindowsMediaPlayer2.Ctlcontrols.play()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Button28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button28.Click
        AxWindowsMediaPlayer2.Ctlcontrols.stop()
    End Sub

    Private Sub TrackBar3_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar3.Scroll
        ' Scroll and ValueChanged both refresh the label, but only Scroll pushes the value to the
        ' player, so a change made in code shows on the label while the volume waits for the next
        ' play.
        Label28.Text = "vol=" & (TrackBar3.Value)
        AxWindowsMediaPlayer2.settings.volume = TrackBar3.Value
    End Sub

    Private Sub TrackBar3_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar3.ValueChanged
        Label28.Text = "vol=" & (TrackBar3.Value)
    End Sub

    Private Sub CheckBox28_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox28.CheckedChanged, CheckBox13.CheckedChanged
        ' Both checkboxes share this handler: nggadd follows CheckBox28 alone, while ungcheck is
        ' on when either box is checked.
        nggadd = CheckBox28.Checked
        ungcheck = CheckBox28.Checked Or CheckBox13.Checked
    End Sub

    Private Sub Label16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label16.Click
        ' The tag page needs a broadcast entered in TextBox1 and is addressed by LIVEID.
        If TextBox1.Text = "" Then Exit Sub
        tagview.WebBrowser1.ScriptErrorsSuppressed = True
        tagview.Text = "タグ表示"
        tagview.WebBrowser1.Navigate("http://live.nicovideo.jp/livetags/" + LIVEID)
        ' 禁止タグ設定 (NGtag, used by the owner's checktag) is offered to the owner only.
        tagview.Button2.Visible = nusi
        ' The tag window is reused: it is navigated to the current broadcast first, then brought
        ' forward if open or shown if not.
        If tagview.Visible = True Then
            tagview.Activate()
            Exit Sub
        Else
            tagview.Show()
        End If
    End Sub

    Private Sub 放送詳細表示ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 放送詳細表示ToolStripMenuItem.Click
        makehtmlzero()
    End Sub

    Private Sub 市場表示編集不可ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 市場表示編集不可ToolStripMenuItem.Click
        ichiba.Show()
    End Sub

    Private Sub 放送詳細変更ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 放送詳細変更ToolStripMenuItem.Click
        editstreams.Show()
        editstreams.WebBrowser1.Navigate("http://live.nicovideo.jp/editstream/" & LIVEID)
    End Sub

    Private Sub 広告をするToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 広告をするToolStripMenuItem.Click
        adswindow.Show()
    End Sub

    Private Sub コミュに参加するToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles コミュに参加するToolStripMenuItem.Click
        coadd.add(default_community)
    End Sub

    Private Sub コミュを退会するToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles コミュを退会するToolStripMenuItem.Click
        coadd.del(default_community)
    End Sub

    Private Sub Button66_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button66.Click
        ichibarank.Show()
    End Sub

    Private Sub Button63_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button63.Click
        VLCsetting.Show()
    End Sub

    Private Sub ToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem3.Click
        ' Pulls the first id of two lowercase letters followed by digits out of the selected row's
        ' second cell, so "sm123 title" passes sm123; with no match an empty string is passed.
        preview512.notnewwindow(RegularExpressions.Regex.Match(DataGridView1.CurrentRow.Cells(1).Value, "[a-z]{2}\d+").Value)
    End Sub

    Private Sub ToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem4.Click
        preview320.notnewwindow(RegularExpressions.Regex.Match(DataGridView1.CurrentRow.Cells(1).Value, "[a-z]{2}\d+").Value)
    End Sub

    Private Sub 約512384ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 約512384ToolStripMenuItem.Click
        ' The video previews receive the whole cell text, with no id extraction here.
        previewyoutube512.playyoutube(DataGridView1.CurrentRow.Cells(1).Value)
    End Sub

    Private Sub 約320240ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 約320240ToolStripMenuItem.Click
        previewyoutube320.playyoutube(DataGridView1.CurrentRow.Cells(1).Value)
    End Sub

    ''' <summary>
    ''' Returns the id of the user's running broadcast, scraped from the logged-in page, or an empty
    ''' string when not logged in, not broadcasting, or on any error.
    ''' </summary>
    Friend Function mypage() As String
        Try

            Dim result As String = ""
            Dim html As String
            Dim muuid As String

            Dim url As String = "http://live.nicovideo.jp/my"
            Dim req As Net.HttpWebRequest = Net.HttpWebRequest.Create(url)

            ' The shared cookie container makes the request as the user whose cookies were loaded.
            req.CookieContainer = cookies
            req.UserAgent = mever & "/co1234/userid:" + uauser

            Using res As Net.HttpWebResponse = req.GetResponse()
                Using sr As New StreamReader(res.GetResponseStream())
                    html = sr.ReadToEnd()
                End Using
            End Using
            ' The sign-up prompt appears only for guests, so finding it means the cookies gave no
            ' login; the user is told before returning empty.
            If InStr(1, html, "初めての方はこちら　アカウント新規登録") >= 1 Then
                MsgBox("指定したブラウザからのクッキーの取得ができませんでした" + vbCrLf + "ログインしていない可能性があります")
                Return ""
            End If
            ' Both owner controls have to be on the page; if either is missing the user has no
            ' running broadcast and the result is empty.
            If InStr(1, html, "生放送を終了する") = 0 Or InStr(1, html, "[生放送ページへ戻る") = 0 Then
                Return ""
            End If
            ' The number starts right after the quoted marker and runs to the next single quote;
            ' for a page holding ...','12345' this yields 12345, returned as lv12345.
            muuid = Mid(html, InStr(1, html, "immendStream('http://live.nicovideo.jp/','") + Len("immendStream('http://live.nicovideo.jp/','"))
            muuid = Mid(muuid, 1, InStr(1, muuid, "'") - 1)
            muuid = "lv" + muuid

            Return (muuid)

        Catch
            Return ("")
        End Try


    End Function

    ''' <summary>
    ''' Sends one GET whose Referer header carries the window title and the community id; every
    ''' error is swallowed, so a failure never reaches the caller.
    ''' </summary>
    Private Sub Coc(ByVal default_community As String)
        Try

            Dim result As String
            Dim url As String = "http://tools.example/coc.txt"
            Dim req As Net.HttpWebRequest = Net.HttpWebRequest.Create(url)

            req.CookieContainer = cookies
            req.UserAgent = mever & "/co1234/userid:" + uauser

            req.Referer = Me.Text + " " + default_community
            Using res As Net.HttpWebResponse = req.GetResponse()
                Using sr As New StreamReader(res.GetResponseStream())

                    result = sr.ReadToEnd()
                End Using
            End Using

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fetches two short notices, both read as Shift_JIS: the first becomes the status bar text,
    ''' the second becomes a link label; each fetch has its own Try, so one failing does not stop
    ''' the other.
    ''' </summary>
    Private Sub infomessage()

        Dim html, html2 As String
        Try
            Dim url As String = "http://tools.example/info.txt"
            Dim req As Net.HttpWebRequest = Net.HttpWebRequest.Create(url)
            req.UserAgent = mever & "/co1234/userid:" + uauser

            Using res As Net.HttpWebResponse = req.GetResponse()
                Using sr As New StreamReader(res.GetResponseStream(), System.Text.Encoding.GetEncoding("shift_jis"))
                    html = sr.ReadToEnd()
                End Using
                ' An empty reply leaves the status bar text as it was.
                If html <> "" Then

                    StatusBar1.Text = html

                End If
            End Using

        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
        Try
        Catch ex As Exception
            PictureBox6.Visible = False
            Label56.Visible = False
        End Try
        Try
            Dim url As String = "http://tools.example/urlinfo.txt"

            Dim req As Net.HttpWebRequest = Net.HttpWebRequest.Create(url)
            req.UserAgent = mever & "/co1234/userid:" + uauser

            Using res As Net.HttpWebResponse = req.GetResponse()
                Using sr As New StreamReader(res.GetResponseStream(), System.Text.Encoding.GetEncoding("shift_jis"))
                    html2 = sr.ReadToEnd()
                End Using
                Dim sz As String = html2
                Dim stArray() As String
                ' The reply holds the label text and its target separated by a full-width
                ' backslash, and the target is kept in Tag; a reply without the separator throws
                ' on stArray(1) and is caught below, after Text has already been replaced.
                stArray = sz.Split("＼")
                LinkLabel1.Text = stArray(0).ToString()
                LinkLabel1.Tag = stArray(1).ToString()
            End Using

        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
        Try
        Catch ex As Exception
            LinkLabel1.Visible = False
        End Try


    End Sub

    ''' <summary>
    ''' Writes memo1 into column 12 of every tbl row whose column 6 equals id, so duplicate ids all
    ''' get the memo and an unknown id changes nothing.
    ''' </summary>
    Private Sub givememo1(ByVal id As String, ByVal memo1 As String)
        Dim aidid As String

        With tbl
            For i As Integer = 0 To tbl.Rows.Count - 1
                aidid = .Rows(i).Item(6)
                If aidid = id Then .Rows(i).Item(12) = memo1
            Next
        End With

    End Sub

    ''' <summary>
    ''' Same walk as givememo1, but the memo goes into column 13.
    ''' </summary>
    Private Sub givememo2(ByVal id As String, ByVal memo2 As String)
        Dim aidid As String

        With tbl
            For i As Integer = 0 To tbl.Rows.Count - 1
                aidid = .Rows(i).Item(6)
                If aidid = id Then .Rows(i).Item(13) = memo2
            Next
        End With

    End Sub

    ''' <summary>
    ''' The launcher is chosen by the text of ComboBox6; any other text, empty included, does
    ''' nothing.
    ''' </summary>
    Private Sub Button32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button32.Click
        Select Case ComboBox6.Text
            Case "月読アイ"
                Aistart()
            Case "民安ともえ"
                Tomestart()
            Case "鷹の爪 吉田くん"
                yoshidastart()
        End Select
    End Sub

    ''' <summary>
    ''' If the program's window is not open yet, starts the exe, rewrites vrx.ini from the
    ''' tomoeconfig template and waits for the window; any error is ignored and aioyahan keeps
    ''' whatever it last held.
    ''' </summary>
    Private Sub Tomestart()
        Try
            voiceroid_window_title = "VOICEROID＋ 民安ともえ"
            aioyahan = FindWindow(vbNullString, "VOICEROID＋ 民安ともえ")

            If aioyahan = 0 Then
                If tamiyasuvoiceroid_path = "" Then
                    Exit Sub
                End If
                ' The current directory is switched to the exe's folder so Process.Start, given no
                ' working directory, starts the program there; it is restored right after.
                System.IO.Directory.SetCurrentDirectory(System.IO.Path.GetDirectoryName(tamiyasuvoiceroid_path))
                Dim p As Process = System.Diagnostics.Process.Start(tamiyasuvoiceroid_path)
                System.IO.Directory.SetCurrentDirectory(My.Application.Info.DirectoryPath)
                Dim conftext As String

                conftext = tomoeconfig.Text()
                ' *PATH* in the template becomes the vrx.exe path, and vrx.ini is overwritten
                ' rather than appended, in Shift_JIS.
                conftext = conftext.Replace("*PATH*", voiceroid_vrxpath)
                Dim sw As New System.IO.StreamWriter _
        (voiceroid_vrxini_pass + "\vrx.ini", False, System.Text.Encoding.GetEncoding("shift_jis"))

                sw.Write(conftext)
                sw.Close()
                Dim i As Integer
                ' Polls once a second for at most 60 tries, about a minute, blocking this thread
                ' meanwhile; aioyahan stays 0 if the window never appears.
                While aioyahan = 0
                    If i = 60 Then Exit While
                    Threading.Thread.Sleep(1000)
                    aioyahan = FindWindow(vbNullString, "VOICEROID＋ 民安ともえ")
                    i = i + 1
                End While
            End If
        Catch

        End Try
    End Sub

    Private Sub yoshidastart()
        Try
            voiceroid_window_title = "VOICEROID＋ 鷹の爪 吉田くん"
            aioyahan = FindWindow(vbNullString, "VOICEROID＋ 鷹の爪 吉田くん")

            If aioyahan = 0 Then
                If yoshidavoiceroid_path = "" Then
                    Exit Sub
                End If
                System.IO.Directory.SetCurrentDirectory(System.IO.Path.GetDirectoryName(yoshidavoiceroid_path))
                Dim p As Process = System.Diagnostics.Process.Start(yoshidavoiceroid_path)
                System.IO.Directory.SetCurrentDirectory(My.Application.Info.DirectoryPath)
                Dim conftext As String

                conftext = tomoeconfig.Text()
                ' The same template is reused, with the character name swapped in before the path
                ' placeholder is filled.
                conftext = conftext.Replace("民安ともえ", "鷹の爪 吉田くん")
                conftext = conftext.Replace("*PATH*", voiceroid_vrxpath)

                Dim sw As New System.IO.StreamWriter _
        (voiceroid_vrxini_pass + "\vrx.ini", False, System.Text.Encoding.GetEncoding("shift_jis"))

                sw.Write(conftext)
                sw.Close()

                Dim i As Integer
                While aioyahan = 0
                    If i = 60 Then Exit While
                    Threading.Thread.Sleep(1000)
                    aioyahan = FindWindow(vbNullString, "VOICEROID＋ 鷹の爪 吉田くん")
                    i = i + 1
                End While
            End If
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other two launchers it has no Try and writes no vrx.ini itself; after finding the
    ''' window it enumerates child windows so getplay can record the button handles.
    ''' </summary>
    Private Sub Aistart()
        voiceroid_window_title = "VOICEROID - アイ"
        aioyahan = FindWindow(vbNullString, "VOICEROID - アイ")

        If aioyahan = 0 Then
            If aivoiceroid_path = "" Then
                Exit Sub
            End If
            System.IO.Directory.SetCurrentDirectory(System.IO.Path.GetDirectoryName(aivoiceroid_path))
            Dim i As Integer
            Dim p As Process
            p = Process.Start(aivoiceroid_path)
            System.IO.Directory.SetCurrentDirectory(My.Application.Info.DirectoryPath)

            While aioyahan = 0
                If i = 60 Then Exit While
                Threading.Thread.Sleep(1000)
                aioyahan = FindWindow(vbNullString, "VOICEROID - アイ")
                i = i + 1
            End While
            ' Only the Process object is released here; the started program keeps running.
            p.Close()
            p.Dispose()
        End If
        ' The counter must be reset before every enumeration, because EnumerateChildWindows
        ' chooses windows by their position in this count.
        hWndCountWindowHandle = 0

        ' Finds the first TkChild child with an empty title and enumerates its children with
        ' lParam 9, so the ninth child visited (count 8) goes to st and the tenth (count 9) to
        ' getplay.
        Dim hWndChild As IntPtr = FindWindowEx(CType(aioyahan, IntPtr), CType(IntPtr.Zero, IntPtr), "TkChild", "")
        Dim teststring As String = EnumChildWindows(hWndChild, AddressOf Me.EnumerateChildWindows, 9).ToString()

    End Sub

    ''' <summary>
    ''' Callback for EnumChildWindows, called once per child window: returning -1, which is nonzero,
    ''' continues the walk, and 0 stops it at the target.
    ''' </summary>
    Public Function EnumerateChildWindows(ByVal hWnd As IntPtr, ByVal lParam As Integer) As Integer
        If hWndCountWindowHandle = lParam - 1 Then
            st = CInt(hWnd.ToInt64())
        End If
        If hWndCountWindowHandle = lParam Then
            EnumFindhWnd = hWnd
            getplay(CInt(hWnd.ToInt64()))
            Return 0
        End If
        hWndCountWindowHandle += 1

        Return -1
    End Function

    Private Sub getplay(ByVal handle As Integer)
        ' Only the first launcher's window title leads to a write; for the other choices getplay
        ' does nothing.
        If voiceroid_window_title = "VOICEROID - アイ" Then
            '基本の読み上げウインドウーハンドル取得
            Dim sr As System.IO.StreamReader
            Dim conftext As String
            Try
                sr = New System.IO.StreamReader _
            (voiceroid_vrxini_pass + "\vrx.ini", System.Text.Encoding.GetEncoding("shift_jis"))
                conftext = sr.ReadToEnd()
                sr.Close()
                Dim _conftext As String = conftext
                ' Keeps the text before the PLAY= line, dropping the two characters of the line
                ' break before it, then appends fresh lines; handle 1234, window 5678 and st 91
                ' give PLAY=1234, WIN=5678, STOP=91. A missing file or missing PLAY= line makes a
                ' call throw, and the Catch then builds the file.
                conftext = Mid(conftext, 1, InStr(1, conftext, "PLAY=") - 3)
                conftext = conftext + vbCrLf + "PLAY=" + CStr(handle)

                conftext = conftext + vbCrLf + "WIN=" + CStr(aioyahan) + vbCrLf + "STOP=" + CStr(st)

                Dim sw As New System.IO.StreamWriter _
        (voiceroid_vrxini_pass + "\vrx.ini", False, System.Text.Encoding.GetEncoding("shift_jis"))

                sw.Write(conftext)
                sw.Close()
            Catch

                ' Builds vrx.ini from the aiconfig template, filling in the exe path, both button
                ' handles and the window handle.
                conftext = aiconfig.Text()
                conftext = conftext.Replace("*PATH*", aivoiceroid_path)
                conftext = conftext.Replace("*PLAY*", CStr(handle))
                conftext = conftext.Replace("*WIN*", CStr(aioyahan))
                conftext = conftext.Replace("*STOP*", CStr(st))

                Dim sw As New System.IO.StreamWriter _
        (voiceroid_vrxini_pass + "\vrx.ini", False, System.Text.Encoding.GetEncoding("shift_jis"))
                sw.Write(conftext)
                sw.Close()
            End Try


        End If
    End Sub

    Private Sub tamiyasutext_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tamiyasutext.TextChanged
        tamiyasuvoiceroid_path = tamiyasutext.Text
    End Sub

    Private Sub aitex_Textchanged() Handles aitext.TextChanged
        aivoiceroid_path = aitext.Text()
    End Sub

    Private Sub TextBox16_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox16.TextChanged
        voiceroid_vrxpath = TextBox16.Text
        ' vrx.ini is kept in the same folder as vrx.exe, so that folder is worked out again
        ' whenever the path changes.
        voiceroid_vrxini_pass = System.IO.Path.GetDirectoryName(voiceroid_vrxpath)
    End Sub

    Private Sub user_voiceroid_check_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles user_voiceroid_check.CheckedChanged
        use_voiceroid = user_voiceroid_check.Checked
    End Sub

    Private Sub auto_voiceroid_check_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles auto_voiceroid_check.CheckedChanged
        voiceroid_auto = auto_voiceroid_check.Checked
    End Sub

    Private Sub ComboBox6_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox6.SelectedIndexChanged
        voiceroid_name = ComboBox6.Text
        ' Exactly one path box is shown, matching the choice, and Button31 decides where a picked
        ' file goes by which box is visible.
        Select Case ComboBox6.Text
            Case "月読アイ"
                aitext.Visible = True
                tamiyasutext.Visible = False
                yoshidatext.Visible = False
                Label31.Text = "月読アイ(voiceroid.exe)の場所"
            Case "民安ともえ"
                aitext.Visible = False
                tamiyasutext.Visible = True
                yoshidatext.Visible = False
                Label31.Text = "民安ともえ(voiceroid.exe)の場所"
            Case "鷹の爪 吉田くん"
                aitext.Visible = False
                tamiyasutext.Visible = False
                yoshidatext.Visible = True
                Label31.Text = "鷹の爪 吉田くん(voiceroid.exe)の場所"
        End Select

    End Sub

    Private Sub Button30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button30.Click
        Dim ofd As New OpenFileDialog()
        If voiceroid_vrxpath = Nothing Then
            ofd.InitialDirectory = My.Application.Info.DirectoryPath
        Else
            ofd.InitialDirectory = System.IO.Path.GetDirectoryName(voiceroid_vrxpath)
        End If
        ofd.Filter = "民安★TALK実行ファイル(vrx.exe)|vrx.exe"
        ofd.RestoreDirectory = True
        ofd.Title = "民安★TALK実行ファイルを選んでください"

        If ofd.ShowDialog() = DialogResult.OK Then
            TextBox16.Text = ofd.FileName
            voiceroid_vrxpath = TextBox16.Text
            voiceroid_vrxini_pass = System.IO.Path.GetDirectoryName(voiceroid_vrxpath)
        End If

    End Sub

    Private Sub Button31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button31.Click
        Dim ofd As New OpenFileDialog()
        Dim defaultpath As String
        defaultpath = Nothing
        Select Case ComboBox6.Text
            Case "月読アイ"
                defaultpath = aitext.Text
            Case "民安ともえ"
                defaultpath = tamiyasutext.Text
            Case "鷹の爪 吉田くん"
                defaultpath = yoshidavoiceroid_path
        End Select

        ' Checked only after the Select, so an empty choice leaves defaultpath Nothing and exits
        ' before any dialog opens.
        If ComboBox6.Text = "" Then
            MsgBox("基本設定にて使用するVOICEROIDを選んでください")
            Exit Sub
        End If

        If defaultpath = Nothing Then
            ofd.InitialDirectory = My.Application.Info.DirectoryPath
        Else
            ofd.InitialDirectory = System.IO.Path.GetDirectoryName(defaultpath)
        End If
        ofd.Filter = "Voiceroid.exe(Voiceroid.exe)|Voiceroid.exe"
        ofd.RestoreDirectory = True
        ofd.Title = ComboBox6.Text + "  Voiceroid.exeファイルを選んでください"

        If ofd.ShowDialog() = DialogResult.OK Then

            ' The destination follows whichever box ComboBox6_SelectedIndexChanged made visible,
            ' and the matching path field is set at once.
            If tamiyasutext.Visible = True Then
                tamiyasutext.Text = ofd.FileName
                tamiyasuvoiceroid_path = tamiyasutext.Text
            ElseIf aitext.Visible = True Then
                aitext.Text = ofd.FileName
                aivoiceroid_path = aitext.Text
            ElseIf yoshidatext.Visible = True Then
                yoshidatext.Text = ofd.FileName
                yoshidavoiceroid_path = yoshidatext.Text
            End If
        End If

    End Sub

    Private Sub Button40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button40.Click
        Dim cd As New ColorDialog()

        'はじめの選択色を設定
        cd.Reset()
        Dim oldcolor As Color
        oldcolor = Button40.BackColor
        cd.Color = oldcolor
        'ダイアログボックスを表示する
        cd.FullOpen = True
        If cd.ShowDialog() = DialogResult.OK Then
            Button40.BackColor = cd.Color
            ' The colour is kept as a packed ARGB integer, and the button's back colour serves as
            ' both the preview and the dialog's starting colour.
            firstcomentcolor = cd.Color.ToArgb()
        End If
    End Sub

    Private Sub Button41_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button41.Click

        ' postmastarcoment reads the shared field uneicome on the new thread, so uneicome has to
        ' be set before Start.
        uneicome = "/reset"
        uneithre = New Threading.Thread(AddressOf postmastarcoment)
        uneithre.Start()
    End Sub

    Private Sub Button42_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button42.Click

        uneicome = "/stop sub"
        uneithre = New Threading.Thread(AddressOf postmastarcoment)
        uneithre.Start()
    End Sub
    Private Sub Button43_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button43.Click
        '再生
        uneicome = "/play"
        uneithre = New Threading.Thread(AddressOf postmastarcoment)
        uneithre.Start()
    End Sub

    Private Sub Button44_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button44.Click
        ' RadioButton1 sends the text as typed, while RadioButton2 wraps it, so sm9 becomes "/play
        ' sm9 sub"; with neither checked nothing is sent, but the box is still cleared.
        If RadioButton1.Checked = True Then
            uneicome = TextBox17.Text
            uneithre = New Threading.Thread(AddressOf postmastarcoment)
            uneithre.Start()
        ElseIf RadioButton2.Checked = True Then
            uneicome = "/play " + TextBox17.Text + " sub"
            uneithre = New Threading.Thread(AddressOf postmastarcoment)
            uneithre.Start()
        End If

        TextBox17.Text = ""
    End Sub

    ''' <summary>
    ''' Strips the command prefix and passes the first five space-separated values to the UI thread
    ''' through Invoke, so "/vote showresult per  500 300 100 50 50" gives 500, 300, 100, 50, 50;
    ''' fewer than five values throws.
    ''' </summary>
    Private Sub Ankekekka(ByVal str As String)

        'ここ面倒っすwww
        str = str.Replace("/vote showresult per  ", "")

        Dim stArray() As String
        stArray = str.Split(" ")

        Dim stList As New List(Of String)

        For j As Integer = 0 To 4
            stList.Add(stArray(j))
        Next
        Invoke(New anketolabel(AddressOf __ankelabel), stList)
    End Sub

    ''' <summary>
    ''' アンケート結果(各回答の割合、1000分率)をポップアップで出す。
    ''' </summary>
    Private Sub __ankelabel(ByVal ankestring As System.Collections.Generic.List(Of String))
        AlertWindow1.Title = "アンケート結果"
        AlertWindow1.Message = ""
        For j As Integer = 0 To ankestring.Count - 1
            ' The values are per-mille, so dividing by 10 gives percent and 500 shows as "1: 50%";
            ' Val turns text with no leading number into 0.
            AlertWindow1.Message &= (j + 1) & ": " & Val(ankestring(j)) / 10 & "%  "
        Next
        AlertWindow1.Show()
    End Sub

    Private Sub TrackBa4_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar4.ValueChanged
        exvollabel.Text = "vol=" & (TrackBar4.Value)
    End Sub
    Private Sub TrackBar4_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar4.Scroll
        exvollabel.Text = "vol=" & (TrackBar4.Value)
        ' Only dragging sets the third player's volume, while the label also follows value changes
        ' made in code through ValueChanged.
        AxWindowsMediaPlayer3.settings.volume = TrackBar4.Value
    End Sub

    Private Sub Button46_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button46.Click
        Dim ofd As New OpenFileDialog()
        ' Like lestsoundopen2, it starts in wavepath's folder, but its filter leaves out wma.
        If wavepath = Nothing Then
            ofd.InitialDirectory = My.Application.Info.DirectoryPath
        Else
            ofd.InitialDirectory = System.IO.Path.GetDirectoryName(wavepath)
        End If
        ofd.Filter = "音声ファイル(*.wav;*.wave;*.mp3)|*.wav;*.wave;*.mp3"
        ofd.RestoreDirectory = True
        ofd.Title = "音声ファイル名を選んでください"

        If ofd.ShowDialog() = DialogResult.OK Then
            extendsoundfinename = ofd.FileName
            Dim stArray() As String
            ' The full path goes to extendsoundfinename and the third player, while TextBox25
            ' shows only the file name after the last backslash.
            stArray = extendsoundfinename.Split("\")
            AxWindowsMediaPlayer3.URL = extendsoundfinename

            TextBox25.Text = stArray(stArray.Count - 1).ToString

        End If

    End Sub

End Class
