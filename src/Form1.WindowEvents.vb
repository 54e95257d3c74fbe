Option Explicit On
Imports Microsoft.VisualBasic
Imports System.Net
Imports System.Threading
Imports System.IO
Imports System.Text
Imports System.Web 'System.Web.dll が必要
Imports System.Runtime.InteropServices
Imports CookieGetterSharp

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    Private Sub taskbarflashstop()
        Dim win32flash As New FLASHWINFO
        ' FlashWindowEx requires cbSize to equal the structure's size. A dwFlags value of 0 stops
        ' any flashing in progress.
        win32flash.cbSize = Convert.ToUInt32(Marshal.SizeOf(win32flash))
        win32flash.hwnd = Me.Handle
        win32flash.dwFlags = 0
        FlashWindowEx(win32flash)
    End Sub

    ''' <summary>
    ''' タスクバーをフラッシュ
    ''' </summary>
    Private Sub taskbarflash()
        ' Flashing happens only when CheckBox108 is checked.
        If CheckBox108.Checked = False Then
            Exit Sub
        End If
        Dim win32flash As New FLASHWINFO
        win32flash.cbSize = Convert.ToUInt32(Marshal.SizeOf(win32flash))

        'Myフォームのウィンドウハンドルを指定する
        win32flash.hwnd = Me.Handle
        'FLASHW_TRAY
        win32flash.dwFlags = 2
        '何回点滅するか指定する
        win32flash.uCount = 3
        '点滅する間隔をミリ秒で指定する
        '0ならデフォルト値を使用
        win32flash.dwTimeout = 500

        FlashWindowEx(win32flash)
    End Sub

    Private WithEvents tbl As DataTable

    Private Sub ddd()
        CheckBox1.Checked = False
    End Sub

    Public Sub _ddd()
        Me.Invoke(bcc)
    End Sub

    ''' <summary>
    ''' 時間を表示
    ''' </summary>
    Private Sub __timet(ByVal nowtime As Date)
        ' Nothing is redrawn while the form is hidden.
        If Me.Visible = False Then
            Exit Sub
        End If
        ' The parameter is overwritten with the current clock, so the value passed in is never
        ' used.
        nowtime = Now()
        Dim byoyou1 As String = 0
        Dim byoyou2 As String = 0
        If nowtime.Second < 10 Then
            byoyou1 = "0" & nowtime.Second
        Else
            byoyou1 = Now.Second
        End If
        '9分の時に4桁になるバグ修正
        If nowtime.Minute < 10 Then
            byoyou2 = "0" & nowtime.Minute
        Else
            byoyou2 = nowtime.Minute
        End If
        '秒が一桁なら０を付ける。
        If Len(byoyou1) = 1 Then
            byoyou1 = "0" & byoyou1
        End If
        '分が一桁なら０を付ける。
        If Len(byoyou2) = 1 Then
            byoyou2 = "0" & byoyou2
        End If
        ' Minutes and seconds are always two digits, but the hour and date are not padded. For
        ' example: 9:05:07.
        Label43.Text = nowtime.Year & "/" & nowtime.Month & "/" & nowtime.Day & vbCrLf & nowtime.Hour & ":" & byoyou2 & ":" & byoyou1
    End Sub
    Private Sub tick()
        ' The clock advances by exactly one second per call instead of reading the system time.
        nowtime = DateAdd(DateInterval.Second, 1, nowtime)
        If jikoku Then
            ' Invoke runs the label update on the UI thread.
            Me.Invoke(_timet, nowtime)
        End If
        Dim linesa As Long
        If IsDate(start_time) Then
            If nusi Then
                linesa = DateDiff(DateInterval.Second, nowtime, end_time)
                If linesa < 0 Then
                End If
            End If
        End If
    End Sub

    Private Sub nusiyou(ByVal lestsecond As Double, ByVal mina As Double)
        '残り200秒きったら延長コメント
        If lestsecond < 200 And CheckBox3.Checked Then
            getencho(LIVEID)
            getapi(LIVEID, cookies)
            ' lestsecond is recomputed after the extension request, so the checks below use the
            ' refreshed end time, not the value passed in.
            lestsecond = DateDiff(DateInterval.Second, nowtime, end_time)
            If lestsecond > 1800 Then
                mastercoment(LIVEID, "", TextBox2.Text, cookies)
            End If
        End If

        '残り60秒のコメントに放送時間を評価
        If lestsecond = 60 And CheckBox3.Checked And mina > 21300 Then
            If getenchocode(LIVEID) = "freeextend" Then
                mastercoment(LIVEID, "", TextBox3.Text, cookies)
            End If
        End If


        '以下はユーザー定義

        '残り○分前にコメント
        If lestcomentcheck.Checked Then
            Dim comentline As String = lestcomentCombo.Text
            ' Maps "30秒前" to "0.5分前" so the numeric parse below gives 0.5 minutes, which is 30
            ' seconds.
            If comentline = "30秒前" Then
                comentline = "0.5分前"
            End If
            '数字はじめのコンボ数字チェック
            If IsNumeric(Replace(comentline, "分前", "")) = True Then
                Dim lineint As Double
                lineint = Replace(comentline, "分前", "")
                ' CInt rounds to the nearest whole second. For example, "5分前" gives 5, and the
                ' comment is posted only when the rounded remaining time is exactly 300.
                If CInt(lestsecond) = lineint * 60 Then
                    mastercoment(LIVEID, "", lestcomenttext.Text, cookies)
                End If
            End If
        End If

        '残り○分前に音声再生
        If lestsoundCheck.Checked Then
            Dim comentline As String = lestsoundCombo.Text
            If comentline = "30秒前" Then
                comentline = "0.5分前"
            End If
            '数字はじめのコンボ数字チェック
            If IsNumeric(Replace(comentline, "分前", "")) = True Then
                Dim lineint As Double
                lineint = Replace(comentline, "分前", "")
                If CInt(lestsecond) = lineint * 60 Then
                    ' Playback is attempted only when a path is set. Failures are appended to
                    ' error.txt in the application folder and are not shown to the user.
                    If lestsoundfilepath.Text <> "" Then
                        Try
                            AxWindowsMediaPlayer1.settings.volume = TrackBar1.Value
                            AxWindowsMediaPlayer1.Ctlcontrols.play()
                        Catch ex As Exception
                            FileOpen(1, My.Application.Info.DirectoryPath & "\error.txt", OpenMode.Append)
                            WriteLine(1, ex.Message)
                            FileClose(1)
                        End Try
                    End If
                End If
            End If
        End If
    End Sub

    Public Function getIECookie(ByVal url As String) As String
        ' The buffer starts at 4096 characters. If WinINet reports a larger required size, the
        ' capacity is raised and the call is repeated.
        Dim sBuff As New System.Text.StringBuilder(New String(" "c, 4096), 4096)
        Dim iBuffSize As UInteger = CType(sBuff.Length, UInteger)
        InternetGetCookie(url, Nothing, sBuff, iBuffSize)
        If iBuffSize > 4096 Then
            sBuff.Capacity = Convert.ToInt32(iBuffSize)
            InternetGetCookie(url, Nothing, sBuff, iBuffSize)
        End If
        '＜クッキー仕様＞
        '・<ドメイン名>
        '書式：辞書形式
        '値：KEY名=value; KEY名2=value2; ...

        Dim cookieString = sBuff.ToString()
        ' Callers receive the pairs separated by commas, not the semicolons WinINet returns.
        cookieString = cookieString.Replace(";", ",")
        getIECookie = cookieString
    End Function

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        kakocom = CheckBox2.Checked
    End Sub

    ''' <summary>
    ''' 予約枠を判定する
    ''' </summary>
    Private Sub 予約枠判定(ByVal liveid As String)
        Dim kaishijikantxt As DateTime
        Try
            Dim retstr As String
            Dim url As String
            url = "http://live.nicovideo.jp/watch/" & liveid
            Dim req As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
            req.CookieContainer = cookies
            req.UserAgent = mever & "/co1000000/userid:" & uauser
            ' Any request or parse failure is swallowed.
            Using res As HttpWebResponse = CType(req.GetResponse(), HttpWebResponse)
                Using sr As New StreamReader(res.GetResponseStream())
                    retstr = sr.ReadToEnd()
                End Using
            End Using
            kaishijikantxt = kaishijikan(retstr)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Parses the start date and time out of the watch page HTML. If the markup is not found, or
    ''' any step fails, it returns Nothing, which is DateTime.MinValue, instead of throwing.
    ''' </summary>
    Private Function kaishijikan(ByVal sorece As String) As DateTime
        Try
            ' Starts 50 characters before "開場" so the date text just before it is included. If
            ' "開場" is missing or sits within the first 50 characters, the start index is zero or
            ' below, Mid throws, and the Catch returns Nothing.
            Dim timelinea = Mid(sorece, InStr(1, sorece, "開場", vbBinaryCompare) - 50, Len(sorece))
            Dim timelineb = timelinea
            timelinea = Mid(timelinea, InStr(1, timelinea, ">", vbBinaryCompare) + 1, Len(timelinea))
            timelinea = Mid(timelinea, 1, InStr(1, timelinea, "(", vbBinaryCompare) - 1)
            timelinea = timelinea.Replace("<strong>", "")
            timelineb = Mid(timelineb, InStr(1, timelineb, "開場", vbBinaryCompare), Len(timelineb))
            timelineb = Mid(timelineb, 1, InStr(1, timelineb, "</strong>", vbBinaryCompare) - 1)
            timelineb = timelineb.Replace("開場:<strong>", "")
            Dim todayItems As String() = timelineb.Split(":")
            Dim todayhour As String = todayItems(0).ToString
            Dim todayminit As String
            ' Hours 24 to 29 mean early morning of the next day, so they become 0 to 5 and the
            ' date moves forward one day. For example, "25:30" on a given date gives 1:30 the day
            ' after. An hour of 30 or more is passed through unchanged, CDate rejects it, and the
            ' result is Nothing.
            Select Case todayhour
                Case 24
                    todayminit = 0
                    timelinea = DateAdd(DateInterval.Day, 1, CDate(timelinea))
                Case 25
                    todayminit = 1
                    timelinea = DateAdd(DateInterval.Day, 1, CDate(timelinea))
                Case 26
                    todayminit = 2
                    timelinea = DateAdd(DateInterval.Day, 1, CDate(timelinea))
                Case 27
                    todayminit = 3
                    timelinea = DateAdd(DateInterval.Day, 1, CDate(timelinea))
                Case 28
                    todayminit = 4
                    timelinea = DateAdd(DateInterval.Day, 1, CDate(timelinea))
                Case 29
                    todayminit = 5
                    timelinea = DateAdd(DateInterval.Day, 1, CDate(timelinea))
                Case Else
                    todayminit = todayItems(0).ToString
            End Select
            timelineb = todayminit & ":" & todayItems(1).ToString
            kaishijikan = CDate(timelinea & " " & timelineb)
        Catch ex As Exception
            kaishijikan = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Stops the taskbar flashing as soon as the user returns to the window.
    ''' </summary>
    Private Sub Form1_Activated(ByVal sender As Object, ByVal e As System.EventArgs)
        taskbarflashstop()
    End Sub
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        vlcvisble = Button63.Visible
        backup()
        Try
            '終了する準備中の処理
            ServicePointManager.DefaultConnectionLimit = 10
            Me.Visible = False
            StatusBar1.Text = "終了処理中"
            ' Threads still running would otherwise keep working while the form shuts down.
            If thread IsNot Nothing AndAlso thread.IsAlive Then
                thread.Abort()
            End If
            If arthread IsNot Nothing Then arthread.Abort()
            If broflag = False Then
                If ComboBox1.Text = "その他IE系" Or ComboBox1.Text = "直接ログイン" Then

                ElseIf ComboBox1.Text = "Lunascape6(Trident)" Then

                Else
                    ' An expiry date in the past makes WinINet drop user_session. It runs only
                    ' when broflag is False and the chosen browser is not one of the three named
                    ' above.
                    InternetSetCookie("http://nicovideo.jp/", "user_session", "x; expires=Fri, 31-Dec-1999 23:59:59 GMT;")
                End If
            End If
            If safemood Then
            End If
            configsave()
            End
        Catch ex As Exception
        End Try
    End Sub

    Private Sub backup()
    End Sub

    Private Sub colivenuki(ByVal html As String)
        Try
            ' When "累計来場者数：" is missing, InStr returns 0, Mid throws, and the span-based fallback
            ' below runs instead.
            Dim coliveh = Mid(html, InStr(1, html, "累計来場者数：", vbBinaryCompare), Len(html))
            coliveh = Mid(coliveh, 1, InStr(1, coliveh, "</td>", vbBinaryCompare) - 1)
            coliveh = Mid(coliveh, InStr(1, coliveh, "/レベル：", vbBinaryCompare), Len(coliveh))
            coliveh = Mid(coliveh, InStr(1, coliveh, ">", vbBinaryCompare) + 1, Len(coliveh))
            coliveh = Mid(coliveh, 1, InStr(1, coliveh, "</st", vbBinaryCompare) - 1)
            ' colevel is set only on this path. The fallback updates the buttons but leaves
            ' colevel unchanged.
            colevel = coliveh
            tamihantei(CInt(coliveh))
        Catch ex As Exception
            '公式生放送はdivが違う
            Try
                Dim coliveh = Mid(html, InStr(1, html, "<span class=""commu_lv"">レベル：", vbBinaryCompare), Len(html))
                coliveh = Mid(coliveh, 1, InStr(1, coliveh, "</span>", vbBinaryCompare) - 1)
                coliveh = coliveh.Replace("<span class=""commu_lv"">レベル：", "")
                tamihantei(CInt(coliveh))
            Catch ex2 As Exception

            End Try
        End Try
    End Sub

    Private Sub tamihantei(ByVal level As Integer)
        ' The tab is shown only when both conditions hold; any other level or provider hides it.
        If level >= 25 And provider_type.Contains("co") Then
            _tabPageManager.ChangeTabPageVisible(anketab, True)
        Else
            _tabPageManager.ChangeTabPageVisible(anketab, False)
        End If

        ' Every case sets all ten buttons, so nothing carries over from an earlier level. A
        ' negative level matches no case and leaves everything unchanged.
        Select Case level
            Case 0 To 49
                Button53.Enabled = True
                Button54.Enabled = True
                Button55.Enabled = False
                Button56.Enabled = False
                Button15.Enabled = False
                Button70.Enabled = False
                Button72.Enabled = False
                Button74.Enabled = False
                Button73.Enabled = False
                Button75.Enabled = False
                ConnectFlag = 1
            Case 50 To 69
                Button53.Enabled = True
                Button54.Enabled = True
                Button55.Enabled = True
                Button56.Enabled = False
                Button15.Enabled = False
                Button70.Enabled = False
                Button72.Enabled = False
                Button74.Enabled = False
                Button73.Enabled = False
                Button75.Enabled = False
                ConnectFlag = 2
            Case 70 To 104
                Button53.Enabled = True
                Button54.Enabled = True
                Button55.Enabled = True
                Button56.Enabled = True
                Button15.Enabled = False
                Button70.Enabled = False
                Button72.Enabled = False
                Button74.Enabled = False
                Button73.Enabled = False
                Button75.Enabled = False
                ConnectFlag = 3
            Case 105 To 149
                Button53.Enabled = True
                Button54.Enabled = True
                Button55.Enabled = True
                Button56.Enabled = True
                Button15.Enabled = True
                Button70.Enabled = False
                Button72.Enabled = False
                Button74.Enabled = False
                Button73.Enabled = False
                Button75.Enabled = False
                ConnectFlag = 4
            Case 150 To 189
                Button53.Enabled = True
                Button54.Enabled = True
                Button55.Enabled = True
                Button56.Enabled = True
                Button15.Enabled = True
                Button70.Enabled = True
                Button72.Enabled = False
                Button74.Enabled = False
                Button73.Enabled = False
                Button75.Enabled = False
                ConnectFlag = 5
            Case 190 To 209
                Button53.Enabled = True
                Button54.Enabled = True
                Button55.Enabled = True
                Button56.Enabled = True
                Button15.Enabled = True
                Button70.Enabled = True
                Button72.Enabled = True
                Button74.Enabled = False
                Button73.Enabled = False
                Button75.Enabled = False
                ConnectFlag = 6
            Case 210 To 228
                Button53.Enabled = True
                Button54.Enabled = True
                Button55.Enabled = True
                Button56.Enabled = True
                Button15.Enabled = True
                Button70.Enabled = True
                Button72.Enabled = True
                Button74.Enabled = True
                Button73.Enabled = True
                Button75.Enabled = False
                ConnectFlag = 7
            Case Is >= 229
                Button53.Enabled = True
                Button54.Enabled = True
                Button55.Enabled = True
                Button56.Enabled = True
                Button15.Enabled = True
                Button70.Enabled = True
                Button72.Enabled = True
                Button74.Enabled = True
                Button73.Enabled = True
                Button75.Enabled = True
                ConnectFlag = 8
        End Select
    End Sub

End Class
