' Runs the per-tick countdown for a live broadcast and acts at set points in time.
' BackgroundWorker4 calls posttime on a worker thread. posttime works out elapsed seconds from
' start_time and, when nusi is set, remaining seconds to end_time. It updates the labels through
' Invoke on UI-thread delegates and polls the heartbeat, API and picture helpers on fixed
' intervals. lesttimercount uses the remaining seconds to fire extension attempts, reminder
' comments and sounds, testing exact values so each action fires only on the tick that lands on
' that second. Event handlers copy control values into fields these routines read. Also here are
' SQLite helpers for the BSP/UNEI flags in the kote table and a routine that scrapes a member page
' into a posted comment.
Imports System.Threading
Imports System.Net
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.ComponentModel
Imports System
Imports System.Data
Imports System.Data.SQLite
Imports System.Web.HttpUtility
Imports TamioreRemoting
Imports AxWMPLib
Imports WMPLib
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' lestsecond is the remaining seconds and mina the elapsed seconds. Every trigger uses an
    ''' exact equality or modulo test, so if a tick skips a second, the action tied to that second
    ''' is missed for the whole run.
    ''' </summary>
    Private Sub lesttimercount(ByVal lestsecond As Integer, ByVal mina As Integer)
        If encyo = True Then

            ' When encyo (CheckBox3) is on, extend is tried only at these seven marks of remaining
            ' time, from 280 seconds down to 10.
            Select Case lestsecond
                Case 280
                    extend(lestsecond)
                Case 200
                    extend(lestsecond)
                Case 120
                    extend(lestsecond)
                Case 70
                    extend(lestsecond)
                Case 30
                    extend(lestsecond)
                Case 20
                    extend(lestsecond)
                Case 10
                    extend(lestsecond)
            End Select

        End If
        ' Runs the tag check at every multiple of 45 remaining seconds, for example 270 or 225,
        ' but only while tcp is connected and tagcheck is on.
        If lestsecond Mod 45 = 0 And tcp.Connected = True Then
            If tagcheck = True Then
                checktag(LIVEID)
            End If

        End If
        ' At exactly 60 seconds left, posts the waiting count. A result of "0" gets the message
        ' saying no one is waiting; any other string is put into the sentence as-is.
        If sixsecondwait = True And lestsecond = 60 Then
            Dim pba As String = getwaituser()
            Dim testcoment As String
            If pba = "0" Then
                testcoment = "現在枠待ちはない模様です"
            Else
                testcoment = "現在の枠待ち人数は約" + pba + "人くらいです"
            End If
            mastercoment(LIVEID, "", testcoment, cookies)
        End If
        ' At 55 seconds left, when extension is on and more than 21300 seconds (5 h 55 min) have
        ' passed, posts the encyomiss text if getenchocode reports "freeextend".
        If lestsecond = 55 And encyo = True And mina > 21300 Then
            If getenchocode(LIVEID) = "freeextend" Then
                mastercoment(LIVEID, "", encyomiss, cookies)
            End If

        End If
        ' The setting is text such as "3分前" (minutes before). "30秒前" is rewritten to "0.5分前" so
        ' that stripping "分前" leaves a number. For example, "3" gives 3*60 = 180 and "0.5" gives
        ' 30, which is then compared with lestsecond.
        If lestcomflag = True Then
            Dim lestset As String = lestcomenttime
            Dim lestints As Double
            If lestset = "30秒前" Then
                lestset = "0.5分前"
            End If
            ' A setting that is not numeric once "分前" is removed is skipped without any message.
            If IsNumeric(Replace(lestset, "分前", "")) = True Then
                lestints = CDbl(Replace(lestset, "分前", ""))
                If lestsecond = lestints * 60 Then
                    mastercoment(LIVEID, "", lestcoment, cookies)

                End If

            End If
        End If

        ' Second reminder comment, with its own time setting and text, parsed the same way as the
        ' first.
        If lestcomflag2 = True Then
            Dim lestset As String = lestcomenttime2
            Dim lestints As Double
            If lestset = "30秒前" Then
                lestset = "0.5分前"
            End If
            If IsNumeric(Replace(lestset, "分前", "")) = True Then
                lestints = CDbl(Replace(lestset, "分前", ""))
                If lestsecond = lestints * 60 Then
                    mastercoment(LIVEID, "", lestcoment2, cookies)

                End If

            End If
        End If

        ' Sound reminder, parsed like the comment timings. It runs only when a sound file path is
        ' set.
        If lestsoundflag = True Then
            Dim lestsetsound As String = lestsoundtime
            Dim lestintssound As Double


            If lestsetsound = "30秒前" Then
                lestsetsound = "0.5分前"
            End If

            If IsNumeric(Replace(lestsetsound, "分前", "")) = True Then


                lestintssound = CDbl(Replace(lestsetsound, "分前", ""))
                If lestsecond = lestintssound * 60 Then
                    If soundfile <> "" Then

                        Try

                            ' Playback goes through Me.Invoke because this method runs on the
                            ' background worker while the player control belongs to the UI thread.
                            Me.Invoke(ps2)
                        Catch ex As Exception


                            ' A playback error is appended as one line to error.txt beside the
                            ' executable, using file number 1, which is closed right away.
                            FileOpen(1, My.Application.Info.DirectoryPath & "\error.txt", OpenMode.Append)

                            WriteLine(1, ex.Message)

                            FileClose(1)


                        End Try

                    End If

                End If
            End If
        End If


        ' Second sound reminder, which uses soundfile2 and the ps4 delegate.
        If lestsoundflag2 = True Then
            Dim lestsetsound As String = lestsoundtime2
            Dim lestintssound As Double


            If lestsetsound = "30秒前" Then
                lestsetsound = "0.5分前"
            End If

            If IsNumeric(Replace(lestsetsound, "分前", "")) = True Then


                lestintssound = CDbl(Replace(lestsetsound, "分前", ""))
                If lestsecond = lestintssound * 60 Then
                    If soundfile2 <> "" Then

                        Try

                            Me.Invoke(ps4)
                        Catch ex As Exception


                            FileOpen(1, My.Application.Info.DirectoryPath & "\error.txt", OpenMode.Append)

                            WriteLine(1, ex.Message)

                            FileClose(1)


                        End Try

                    End If

                End If
            End If
        End If
        ' At every multiple of 224 remaining seconds, cookieget2 runs on its own thread so the
        ' tick is not blocked.
        If lestsecond Mod 224 = 0 Then
            Dim cookie2 As New Threading.Thread(AddressOf cookieget2)
            cookie2.Start()
        End If
    End Sub

    ''' <summary>
    ''' Volume is read from TrackBar1 right before each play, so moving the slider takes effect on
    ''' the next playback.
    ''' </summary>
    Private Sub soundplay()
        AxWindowsMediaPlayer1.settings.volume = TrackBar1.Value
        AxWindowsMediaPlayer1.Ctlcontrols.play()
    End Sub

    Private Sub lestcomenttext_TextChanged(sender As Object, e As EventArgs) Handles lestcomenttext.TextChanged
        lestcoment = lestcomenttext.Text
    End Sub


    Private Sub lestsoundfilepath_TextChanged(sender As Object, e As EventArgs) Handles lestsoundfilepath.TextChanged
        soundfile = lestsoundfilepath.Text
    End Sub

    Private Sub lestcomentcheck_CheckedChanged(sender As Object, e As EventArgs) Handles lestcomentcheck.CheckedChanged
        lestcomflag = lestcomentcheck.Checked
    End Sub

    Private Sub lestsoundCheck_CheckedChanged(sender As Object, e As EventArgs) Handles lestsoundCheck.CheckedChanged
        lestsoundflag = lestsoundCheck.Checked
    End Sub

    ''' <summary>
    ''' The combo text, for example "30秒前", is stored raw and parsed by lesttimercount on each tick.
    ''' </summary>
    Private Sub lestcomentCombo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lestcomentCombo.SelectedIndexChanged
        lestcomenttime = lestcomentCombo.Text
    End Sub

    Private Sub lestsoundCombo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lestsoundCombo.SelectedIndexChanged
        lestsoundtime = lestsoundCombo.Text
    End Sub

    Private Sub CheckBox3_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox3.CheckedChanged
        encyo = CheckBox3.Checked
    End Sub

    Private Sub TextBox2_TextChanged(sender As Object, e As EventArgs) Handles TextBox2.TextChanged
        encyosc = TextBox2.Text
    End Sub

    Private Sub TextBox3_TextChanged(sender As Object, e As EventArgs) Handles TextBox3.TextChanged
        encyomiss = TextBox3.Text
    End Sub

    ''' <summary>
    ''' Tries an extension by hand, passing the current remaining seconds, for example 300 when five
    ''' minutes are left.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        extend(DateDiff(DateInterval.Second, nowtime, end_time))
    End Sub

    Private Sub CheckBox104_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox104.CheckedChanged
        extendafterexe = CheckBox104.Checked
    End Sub

    Private Sub NumericUpDown6_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown6.ValueChanged
        extendaftersleeptime = NumericUpDown6.Value
    End Sub

    Private Sub CheckBox64_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox64.CheckedChanged
        extendsoundcheck = CheckBox64.Checked
    End Sub

    Private Sub CheckBox72_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox72.CheckedChanged
        sixsecondwait = CheckBox72.Checked
    End Sub

    Private Sub CheckBox65_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox65.CheckedChanged
        tagcheck = CheckBox65.Checked
    End Sub

    ''' <summary>
    ''' Called once per BackgroundWorker4 run. It always updates the display and then runs whichever
    ''' interval tasks match the current elapsed second.
    ''' </summary>
    Private Sub posttime()
        Try


            ' A livestatus other than "ok" requests the timer end but does not return, so the rest
            ' of the tick still runs.
            If livestatus <> "ok" Then
                Me.Invoke(_timerend)
            End If

            ' Elapsed seconds since start_time. The value is negative before the start, and
            ' __forlabel4 shows it with a minus sign.
            Dim linez As Integer = DateDiff(DateInterval.Second, CDate(start_time), nowtime)

            ' When nusi is False, only the elapsed time is shown. When it is True, the remaining
            ' time is shown as well and lesttimercount runs.
            Select Case nusi
                Case False
                    ' harat holds the heartbeat result stored at the 90-second refresh below.
                    ' "fail" closes the preview form and also ends the timer when info.livest
                    ' failed too.
                    If harat = "fail" Then
                        Me.Invoke(_previewclose)
                        If info.livest = "fail" Then
                            Me.Invoke(_timerend)
                        End If
                    Else
                        ' If the heartbeat is not failing and the start thread has ended, a new
                        ' one is started and Timer1 is re-enabled.
                        If thread.IsAlive = False Then
                            thread = New Thread(AddressOf start)
                            thread.Start()
                            Timer1.Enabled = True

                        End If
                    End If
                    Me.Invoke(_forlabel4, linez)
                Case True
                    If harat = "fail" Then
                        Me.Invoke(_previewclose)
                        Me.Invoke(_nusistop)
                        If info.livest = "fail" Then

                            Me.Invoke(_timerend)
                        End If

                    Else
                        If thread.IsAlive = False Then
                            thread = New Thread(AddressOf start)
                            thread.Start()
                            Timer1.Enabled = True

                        End If

                    End If


                    ' Seconds left until end_time. getapi is called at every whole minute of
                    ' remaining time.
                    Dim nusilinez As Integer = DateDiff(DateInterval.Second, nowtime, end_time)
                    If nusilinez Mod 60 = 0 Then
                        getapi(LIVEID, cookies)
                    End If

                    Me.Invoke(_nusiforlabel4, nusilinez, linez)
                    ' Elapsed time is recomputed here rather than reusing linez, so a change to
                    ' nowtime since then is reflected.
                    lesttimercount(nusilinez, DateDiff(DateInterval.Second, CDate(start_time), nowtime))

            End Select

            ' Every 2700 seconds (45 minutes), the picture is refreshed. Since 0 Mod 2700 is 0,
            ' this also fires at elapsed 0. Because 2700 is a multiple of 90, nusi mode calls
            ' getapi again in the next block on the same tick.
            If linez Mod 2700 = 0 Then
                livepic(LIVEID, cookies)
                If nusi = True Then
                    getapi(LIVEID, cookies)

                End If
            End If

            If linez Mod 90 = 0 And nusi = True Then
                getapi(LIVEID, cookies)
            End If

            ' At exactly 30 minutes elapsed, the heartbeat is checked directly. Any answer other
            ' than "ok" ends the timer and returns, which skips the 5-minute and 90-second tasks
            ' on that tick.
            If linez = 1800 Then
                livepic(LIVEID, cookies)


                If nusi = True Then
                    getapi(LIVEID, cookies)
                End If

                Dim option1 As String = info.gethartbeat(LIVEID, cookies)
                If option1 <> "ok" Then
                    Me.Invoke(_timerend)
                    Return
                End If
            End If

            ' Every 300 elapsed seconds, activecountcalc runs on a separate thread.
            If linez Mod 300 = 0 Then
                Dim getact As New System.Threading.Thread(AddressOf activecountcalc)
                getact.Start()

            End If
            ' Every 90 seconds, the heartbeat result is refreshed into harat for the next ticks to
            ' read, and then collections of generations 0 through 2 are forced.
            If linez Mod 90 = 0 Then
5:
                harat = info.gethartbeat(LIVEID, cookies)

                GC.Collect(0)
                GC.Collect(1)
                GC.Collect(2)


            End If
        Catch ex As Exception
            ' One specific connection-closed-on-receive message is let through without ending the
            ' timer. Any other exception ends it.
            If ex.Message <> "基礎になる接続が閉じられました: 受信時に予期しないエラーが発生しました" Then
                Me.Invoke(_timerend)
            End If

        End Try

    End Sub


    Private Sub __timerend()


    End Sub


    ''' <summary>
    ''' Closes the default instance of Form8, the preview form. Always reached through Invoke from
    ''' the worker.
    ''' </summary>
    Private Sub __previewclose()
        Form8.Close()
    End Sub

    ''' <summary>
    ''' Shows elapsed time formatted by hhmmss and adds a leading minus when mina is negative. With
    ''' CheckBox74 checked, the status bar and title show only the time or version. Otherwise they
    ''' also show visitors, active count, total commenters and the seat. The title carries the
    ''' details only while Panel1 is visible.
    ''' </summary>
    Private Sub __forlabel4(ByVal mina As Integer)
        Dim zikan = hhmmss(mina)
        If mina < 0 Then
            Label4.Text = "経過時間:-" + zikan
            If CheckBox74.Checked = False Then
                StatusBar1.Text = Label4.Text + " " + raijyou + " " + activecount + " 総コメント人数" + CStr(active.Rows.Count) + "人 " + seet + "-" + zaseki + "番"
            Else
                StatusBar1.Text = Label4.Text
            End If

            If Panel1.Visible = True Then
                If CheckBox74.Checked = False Then
                    Me.Text = mever + raijyou + " " + activecount + " 総コメント人数" + CStr(active.Rows.Count) + "人 " + seet + "-" + zaseki + "番"
                Else
                    Me.Text = mever
                End If

            Else
                Me.Text = mever

            End If


        Else


            Label4.Text = "経過時間:" + zikan
            If CheckBox74.Checked = False Then
                StatusBar1.Text = Label4.Text + " " + raijyou + " " + activecount + " 総コメント人数" + CStr(active.Rows.Count) + "人 " + seet + "-" + zaseki + "番"
            Else
                StatusBar1.Text = Label4.Text
            End If

            If Panel1.Visible = True Then
                If CheckBox74.Checked = False Then
                    Me.Text = mever + raijyou + " " + activecount + " 総コメント人数" + CStr(active.Rows.Count) + "人 " + seet + "-" + zaseki + "番"
                Else
                    Me.Text = mever
                End If

            Else
                Me.Text = mever

            End If


        End If
    End Sub

    ''' <summary>
    ''' Shows remaining time in Label4 and elapsed time in Label44. The status and title text follow
    ''' the same CheckBox74 and Panel1 rules as __forlabel4, but without the seat.
    ''' </summary>
    Private Sub __nusiforlabel4(ByVal lestsecond As Integer, ByVal mina2 As Integer)

        Label4.Text = "残り時間:" + hhmmss(lestsecond)
        Label44.Text = "経過時間" + vbNewLine + " " + hhmmss(mina2)
        If CheckBox74.Checked = False Then
            StatusBar1.Text = Label4.Text + " " + raijyou + " " + activecount + " 総コメント人数" + CStr(active.Rows.Count) + "人"
        Else
            StatusBar1.Text = Label4.Text
        End If

        If Panel1.Visible = True Then
            If CheckBox74.Checked = False Then
                Me.Text = mever + " " + raijyou + " " + activecount + " 総コメント人数" + CStr(active.Rows.Count) + "人"
            Else
                Me.Text = mever
            End If

        Else
            Me.Text = mever

        End If
        ' Once remaining time goes below zero, NLE can stop an outside recording. That needs both
        ' checkboxes on, a process with the shown name running, nusi and nlestart. Timer1 is then
        ' turned off, which ends later ticks.
        If lestsecond < 0 Then
            Dim nle1 As NLE
            If CheckBox102.Checked = True And CheckBox101.Checked = True Then

                If Process.GetProcessesByName("VHMultiWriterExt2").Length > 0 = True And nusi = True And nlestart = True Then

                    nle1 = New NLE
                    nle1.nlestartstop()

                End If

            End If

            Timer1.Enabled = False
            ' The reset text comes from a midnight Date converted to a string, so its exact form
            ' depends on the current culture.
            Label4.Text = "残り時間:" + CStr(TimeSerial(0, 0, 0))
            Label44.Text = ""
            StatusBar1.Text = Label4.Text
            If Panel1.Visible = True Then
                Me.Text = mever + " " + raijyou + " " + activecount + " 総コメント人数" + CStr(active.Rows.Count) + "人"
            Else
                Me.Text = mever

            End If
        End If
    End Sub

    ''' <summary>
    ''' Same label reset as the end-of-time branch, but Timer1 and the title are left alone.
    ''' </summary>
    Private Sub __nusistop()

        Label4.Text = "残り時間:" + CStr(TimeSerial(0, 0, 0))
        Label44.Text = ""
        StatusBar1.Text = Label4.Text

    End Sub

    ''' <summary>
    ''' Runs posttime on the worker thread, which is why every UI change inside it goes through
    ''' Invoke.
    ''' </summary>
    Private Sub BackgroundWorker4_DoWork(sender As Object, e As DoWorkEventArgs) Handles BackgroundWorker4.DoWork
        posttime()
    End Sub

    ''' <summary>
    ''' Sets the BSP column for one kote row through the shared cmd, clearing its parameters before
    ''' reuse. If the update fails, it tries adding the BSP column, ignores any error from that (for
    ''' example, the column already exists) and retries once. A second failure reaches the caller.
    ''' </summary>
    Private Sub BSPFUYO(ByVal val As Integer, ByVal id As String)
        Try
            cmd.CommandText = "UPDATE kote SET BSP=@val WHERE id=@id"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@val", val)
            cmd.Parameters.AddWithValue("@id", id)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()


        Catch ex As Exception
            Try
                cmd.Parameters.Clear()
                cmd.CommandText = "ALTER TABLE kote ADD COLUMN 'BSP' integer"
                cmd.ExecuteNonQuery()
            Catch ex2 As Exception

            End Try
            cmd.CommandText = "UPDATE kote SET BSP=@val WHERE id=@id"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@val", val)
            cmd.Parameters.AddWithValue("@id", id)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Works like BSPFUYO but for the UNEI column, with the same add-column-and-retry step on
    ''' failure.
    ''' </summary>
    Private Sub UNEIFUYO(ByVal val As Integer, ByVal id As String)

        Try
            cmd.CommandText = "UPDATE kote SET UNEI=@val WHERE id=@id"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@val", val)
            cmd.Parameters.AddWithValue("@id", id)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()


        Catch ex As Exception
            Try
                cmd.Parameters.Clear()
                cmd.CommandText = "ALTER TABLE kote ADD COLUMN 'UNEI' integer"
                cmd.ExecuteNonQuery()
            Catch ex2 As Exception

            End Try
            cmd.CommandText = "UPDATE kote SET UNEI=@val WHERE id=@id"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@val", val)
            cmd.Parameters.AddWithValue("@id", id)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Returns the BSP value of the last matching row. It returns 0 when no row matches or the
    ''' value is an empty string. On any exception, it returns whatever had been read before the
    ''' error, closing the reader if one was opened.
    ''' </summary>
    Private Function bspselect(ByVal kote As String) As Integer
        Dim result As String
        Dim bspresult As Integer = 0
        Dim reader As System.Data.SQLite.SQLiteDataReader = Nothing
        Try
            cmd.CommandText = "SELECT BSP FROM kote WHERE id = @id"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@id", kote)
            reader = cmd.ExecuteReader()
            While reader.Read()
                result = reader.GetValue(0)
                If result = "" Then
                    bspresult = 0
                Else
                    bspresult = CInt(result)
                End If

            End While
        Catch ex As Exception
            If reader IsNot Nothing Then reader.Close()
            Return bspresult
        End Try

        ' The parameters are cleared only on the normal path. Each caller clears them again before
        ' use.
        reader.Close()
        cmd.Parameters.Clear()

        Return bspresult
    End Function

    ''' <summary>
    ''' Works like bspselect but reads the UNEI column.
    ''' </summary>
    Private Function uneiselect(ByVal kote As String) As Integer


        Dim result As String
        Dim uneiresult As Integer = 0
        Dim reader As System.Data.SQLite.SQLiteDataReader = Nothing
        Try
            cmd.CommandText = "SELECT UNEI FROM kote WHERE id = @id"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@id", kote)
            reader = cmd.ExecuteReader()
            While reader.Read()
                result = reader.GetValue(0)

                If result = "" Then
                    uneiresult = 0
                Else
                    uneiresult = CInt(result)

                End If

            End While
        Catch ex As Exception
            If reader IsNot Nothing Then reader.Close()
            Return uneiresult
        End Try

        reader.Close()
        cmd.Parameters.Clear()


        Return uneiresult
    End Function

    ''' <summary>
    ''' The id comes from column index 6 of the row at the current row's index, and the flag is set
    ''' to 1.
    ''' </summary>
    Private Sub BSP付与ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BSP付与ToolStripMenuItem.Click
        Dim idresult As String
        Dim DGV1index As Integer
        Dim dgvr As DataGridViewRow

        For Each dgvr In DataGridView1.SelectedRows
            DGV1index = dgvr.Index
        Next dgvr

        DGV1index = DataGridView1.CurrentRow.Index

        idresult = DataGridView1.Rows(DGV1index).Cells(6).Value


        BSPFUYO(1, idresult)

    End Sub

    ''' <summary>
    ''' Sets BSP to 0 for the current row's id, the reverse of the grant item above.
    ''' </summary>
    Private Sub BSP剥奪ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BSP剥奪ToolStripMenuItem.Click
        Dim idresult As String
        Dim DGV1index As Integer
        Dim dgvr As DataGridViewRow

        For Each dgvr In DataGridView1.SelectedRows
            DGV1index = dgvr.Index
        Next dgvr

        DGV1index = DataGridView1.CurrentRow.Index

        idresult = DataGridView1.Rows(DGV1index).Cells(6).Value


        BSPFUYO(0, idresult)

    End Sub

    ''' <summary>
    ''' Sets UNEI to 1 for the id in column index 6 of the current row.
    ''' </summary>
    Private Sub 付与ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles 付与ToolStripMenuItem1.Click
        Dim idresult As String
        Dim DGV1index As Integer
        Dim dgvr As DataGridViewRow

        For Each dgvr In DataGridView1.SelectedRows
            DGV1index = dgvr.Index
        Next dgvr

        DGV1index = DataGridView1.CurrentRow.Index

        idresult = DataGridView1.Rows(DGV1index).Cells(6).Value


        UNEIFUYO(1, idresult)
    End Sub

    ''' <summary>
    ''' Sets UNEI to 0 for the current row's id.
    ''' </summary>
    Private Sub 剥奪ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles 剥奪ToolStripMenuItem2.Click
        Dim idresult As String
        Dim DGV1index As Integer
        Dim dgvr As DataGridViewRow

        For Each dgvr In DataGridView1.SelectedRows
            DGV1index = dgvr.Index
        Next dgvr

        DGV1index = DataGridView1.CurrentRow.Index

        idresult = DataGridView1.Rows(DGV1index).Cells(6).Value


        UNEIFUYO(0, idresult)
    End Sub

    Private Sub CheckBox18_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox18.CheckedChanged
        kengen = CheckBox18.Checked
    End Sub

    Private Sub TextBox9_TextChanged(sender As Object, e As EventArgs) Handles TextBox9.TextChanged
        uneikengentext = TextBox9.Text
    End Sub

    Private Sub TextBox10_TextChanged(sender As Object, e As EventArgs) Handles TextBox10.TextChanged
        bspkengentext = TextBox10.Text
    End Sub

    Private Sub ComboBox3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox3.SelectedIndexChanged
        bspkengecolor = ComboBox3.Text
    End Sub

    Private Sub CheckBox19_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox19.CheckedChanged
        uneikengencmd = CheckBox19.Checked
    End Sub

    Private Sub CheckBox20_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox20.CheckedChanged
        brocheck = CheckBox20.Checked
    End Sub

    Private Sub CheckBox21_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox21.CheckedChanged
        bouyomicancel = CheckBox21.Checked
    End Sub

    Private Sub TextBox11_TextChanged(sender As Object, e As EventArgs) Handles TextBox11.TextChanged
        bouyomicancelstr = TextBox11.Text
    End Sub

    ''' <summary>
    ''' Does nothing while tcp is disconnected. Otherwise it posts "/keepalive" and, if CheckBox1 is
    ''' on, sends a one-character string built from a fixed code point to bouyomichan.
    ''' </summary>
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        If tcp.Connected = False Then
            Exit Sub
        End If

        mastercoment(LIVEID, "", "/keepalive", cookies)
        If CheckBox1.Checked = True Then
            bouyomichan(ChrW(&H206C), 0)
        End If

    End Sub

    ''' <summary>
    ''' A double-click always hides Panel1. Panel6 also hides itself only when BSP is True.
    ''' </summary>
    Private Sub Panel6_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles Panel6.MouseDoubleClick
        Panel1.Visible = False
        If BSP = True Then
            Panel6.Visible = False
        End If
    End Sub

    Private Sub CheckBox22_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox22.CheckedChanged
        prekote = CheckBox22.Checked
    End Sub

    ''' <summary>
    ''' Fetches the member page for co with the shared cookies and a user agent built from mever and
    ''' uauser. It stops if the page has no user-page link. Otherwise it collects up to ninzu
    ''' distinct user ids from anchor hrefs and passes them to memberpost. Any error stops it
    ''' quietly, with nothing posted.
    ''' </summary>
    Private Sub memberget(ByVal co As String, ByVal ninzu As Integer)
        Dim adress = "http://com.nicovideo.jp/member/" & co

        Dim req As HttpWebRequest = DirectCast(WebRequest.Create(adress), HttpWebRequest)
        req.CookieContainer = cookies
        req.UserAgent = mever + "/co1000/userid:" & uauser

        Try
            Using res As HttpWebResponse = DirectCast(req.GetResponse(), HttpWebResponse)

                Dim respStr As String

                Using reader As StreamReader = New StreamReader(res.GetResponseStream())
                    respStr = reader.ReadToEnd()
                End Using
                If InStr(1, respStr, "http://www.nicovideo.jp/user/", vbBinaryCompare) = 0 Then
                    Exit Sub
                End If
                ' The pattern matches anchors whose href is in double quotes, single quotes or no
                ' quotes. The named group url holds the href whichever form is used.
                Dim ms As MatchCollection = New Regex("<a\s+[^>]*href\s*=\s*(?:(?<quot>[""'])(?<url>.*?)\k<quot>|(?<url>[^\s>]+))[^>]*>(?<text>.*?)</a>", RegexOptions.IgnoreCase Or RegexOptions.Singleline).Matches(respStr)
                Dim sankanr = ninzu
                Dim sankanr2 = 0
                Dim userlist As New ArrayList
                For Each mc As Match In ms

                    ' The limit is checked at the start of each pass. With ninzu 3, the loop stops
                    ' after three distinct ids. With ninzu 0, it stops at once and an empty list
                    ' is posted.
                    If sankanr = sankanr2 Then


                        Exit For
                    End If
                    ' InStr returning 1 means the href starts with the user-page prefix. Removing
                    ' that prefix leaves the id, and repeated ids neither get added nor count
                    ' toward the limit.
                    If InStr(1, mc.Groups("url").Value, "http://www.nicovideo.jp/user/", vbBinaryCompare) = 1 Then


                        Dim replaceresult = Replace(mc.Groups("url").Value, "http://www.nicovideo.jp/user/", "")
                        If userlist.Contains(replaceresult) = False Then

                            userlist.Add(replaceresult)

                            sankanr2 = sankanr2 + 1
                            replaceresult = ""
                        End If
                    End If

                Next

                memberpost(userlist)
            End Using
        Catch

        End Try
    End Sub

    Private Sub memberpost(ByVal username As ArrayList)
        Dim a As Integer = 0
        Dim user As String
        Dim user2 As String
        For i As Integer = a To username.Count - 1

            user = getuser(username(i).ToString)
            user2 = user2 & user + "さん　"
        Next i
        Dim posttext As String = TextBox12.Text
        posttext = posttext.Replace("[sanka]", user2)
        posttext = posttext.Replace("[hito]", username.Count)
        mastercoment(LIVEID, "", posttext, cookies)
    End Sub

End Class
