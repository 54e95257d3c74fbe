' Colours the comment grid's rows from cell codes and stored colour strings, and writes comments
' to a local SQLite database. It also drives a per-tick status loop, looks up web page titles and
' replays past comments from the message server. Rows are coloured once by
' DataGridView1_RowsAdded. After each sort, BackgroundWorker1 marshals datagridviewsortrun onto
' the UI thread to colour them again, and both paths share rowcolours. The workers 2 and 3 read
' values from the shared give* fields and clear them afterwards, so those fields must be set
' before each run. Network work runs off the UI thread and uses Invoke for every control update.
Imports System.Net
Imports System.IO
Imports System.Text
Imports System.Threading
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices
Imports System.Data.SQLite
Imports System.Data.OleDb

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Points at comedata.db in the application folder; it is only created here. commentsave opens
    ''' its own connection to the same file instead of using this one.
    ''' </summary>
    Private comentsql As New SQLiteConnection("Data Source=" & My.Application.Info.DirectoryPath & "\comedata.db")

    ''' <summary>
    ''' Holds each id (Cells(6)) whose first comment has already been marked. The list only grows,
    ''' so every id is marked once for the life of the form.
    ''' </summary>
    Private firstcomentlist As New List(Of String)

    Private columswiht As Boolean
    ''' <summary>
    ''' Wraps datagridviewsortrun so the background worker can run it on the UI thread through
    ''' Me.Invoke.
    ''' </summary>
    Private datagridviewsort2 As New datagridviewsort(AddressOf datagridviewsortrun)
    ''' <summary>
    ''' Mirrors logsavecheck.Checked; commentsave writes nothing while this is False.
    ''' </summary>
    Private logsaveflag As Boolean


    ''' <summary>
    ''' Colours row i of the grid by its poster-type code (Cells(9)) and its stored background
    ''' (Cells(10)), for rows as they are added and again after a sort.
    ''' </summary>
    Private Sub rowcolours(ByVal i As Integer)
        ' Only column 1 gets a fore colour here. Codes 2 and 3 get orange-red, 6 and 7 depend on
        ' koushikiflag, 99 gets red, and any other code keeps the colour already set.
        If DataGridView1.Rows.Item(i).Cells(9).Value = 3 Or DataGridView1.Rows.Item(i).Cells(9).Value = 2 Then
            DataGridView1.Item(1, i).Style.ForeColor = ColorTranslator.FromOle(RGB(255, 66, 0))
        End If
        If DataGridView1.Rows.Item(i).Cells(9).Value = 7 Or DataGridView1.Rows.Item(i).Cells(9).Value = 6 Then
            If koushikiflag Then
                DataGridView1.Item(1, i).Style.ForeColor = ColorTranslator.FromOle(RGB(255, 66, 0))
            Else
                DataGridView1.Item(1, i).Style.ForeColor = Color.Blue
            End If
        End If
        If DataGridView1.Rows.Item(i).Cells(9).Value = 99 Then
            DataGridView1.Item(1, i).Style.ForeColor = Color.Red
        End If
        Try
            ' Cells(10) holds "r,g,b" or "r.g.b". For "255,128,0": color1 = "255", color2 first
            ' becomes "128,0" and then "128", and removing "128," leaves color3 = "0", giving
            ' RGB(255,128,0).
            Dim temp As String = DataGridView1.Rows.Item(i).Cells(10).Value
            ' With no comma, InStr returns 0 and Mid gets a length of -1, which throws. The Catch
            ' then retries the same split using dots.
            Dim color1 As String = Mid(temp, 1, InStr(1, temp, ",") - 1)
            Dim color2 As String = Mid(temp, InStr(1, temp, ",") + 1, Len(temp))
            Dim color3 As String = color2
            color2 = Mid(color2, 1, InStr(1, color2, ",") - 1)
            color3 = Replace(color3, color2 + ",", "")
            ' RGB builds an OLE colour value, which FromOle turns back into a Color. Components
            ' that are not numeric throw, and the row keeps its old background.
            DataGridView1.Rows.Item(i).DefaultCellStyle.BackColor = ColorTranslator.FromOle(RGB(color1, color2, color3))
        Catch
            Try
                Dim temp As String = DataGridView1.Rows.Item(i).Cells(10).Value
                Dim color1 As String = Mid(temp, 1, InStr(1, temp, ".") - 1)
                Dim color2 As String = Mid(temp, InStr(1, temp, ".") + 1, Len(temp))
                Dim color3 As String = color2
                color2 = Mid(color2, 1, InStr(1, color2, ".") - 1)
                color3 = Replace(color3, color2 + ".", "")
                DataGridView1.Rows.Item(i).DefaultCellStyle.BackColor = ColorTranslator.FromOle(RGB(color1, color2, color3))
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Applies language colour, then poster-type and background colour, then the first-comment mark
    ''' for the row at e.RowIndex.
    ''' </summary>
    Private Sub DataGridView1_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs)
        Try
            Dim i As Integer = e.RowIndex

            ' Language colouring is active only while CheckBox87 is ticked. Rows whose Cells(14)
            ' is "jp" or "ja-jp" keep their colour; every other code turns green.
            If CheckBox87.Checked Then
                Console.WriteLine(DataGridView1.Rows.Item(i).Cells(14).Value)
                ' Language colouring runs first, so rowcolours' poster-type colours override it. An
                ' empty language code resets the text to black. A null language cell throws here,
                ' and the outer Catch then skips all the remaining styling for this row.
                If DataGridView1.Rows.Item(i).Cells(14).Value.ToString <> "jp" AndAlso DataGridView1.Rows.Item(i).Cells(14).Value.ToString <> "ja-jp" Then
                    Console.WriteLine(DataGridView1.Rows.Item(i).Cells(14).Value.ToString)
                    DataGridView1.Item(1, i).Style.ForeColor = ColorTranslator.FromOle(RGB(0, 153, 0))
                    If DataGridView1.Rows.Item(i).Cells(14).Value.ToString = "" Then
                        DataGridView1.Item(1, i).Style.ForeColor = ColorTranslator.FromOle(RGB(0, 0, 0))
                    End If
                End If
            End If
            rowcolours(i)
            ' The first comment from an id gets firstcomentcolor on column 0. The id is recorded
            ' only while CheckBox63 is ticked, so ids seen while it was unticked are marked later
            ' when they comment again.
            Dim iken As String = DataGridView1.Rows.Item(i).Cells(6).Value
            If Not (firstcomentlist.Contains(iken)) And CheckBox63.Checked Then
                DataGridView1.Item(0, i).Style.BackColor = Color.FromArgb(firstcomentcolor)
                firstcomentlist.Add(iken)
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Sub

    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click

        ' Only stops playback; the loaded media stays in the player.
        AxWindowsMediaPlayer1.Ctlcontrols.stop()
    End Sub

    Private Sub TrackBar1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        Label18.Text = "vol=" & TrackBar1.Value
        ' The TrackBar value is passed straight to the player's volume, so the TrackBar range sets
        ' the range of volumes that can be chosen.
        AxWindowsMediaPlayer1.settings.volume = TrackBar1.Value
    End Sub

    Private Sub TrackBar1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.ValueChanged
        ' Keeps the label in step when the value changes in code, not only when the user drags the
        ' bar.
        Label18.Text = "vol=" & TrackBar1.Value
    End Sub

    Private Sub DataGridView1_ColumnMinimumWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        ' Only records that the minimum width changed; the flag is read elsewhere.
        columswiht = True
    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' The grid belongs to the UI thread, so the worker does no work itself and only marshals
        ' the delegate back.
        Me.Invoke(datagridviewsort2)
    End Sub
    Private Sub datagridviewsortrun()
        Try
            ' An empty grid returns at once. Any exception stops the loop, and the rows after it
            ' keep their sorted but uncoloured state.
            If DataGridView1.Rows.Count = 0 Then
                Exit Sub
            End If
            ' Every row is reset to black, then coloured as when it was added.
            For i As Integer = 0 To DataGridView1.Rows.Count - 1
                DataGridView1.Item(1, i).Style.ForeColor = ColorTranslator.FromOle(RGB(0, 0, 0))
                ' rowcolours does not reapply the language green or the first-comment mark, so
                ' after a sort those colours are lost.
                rowcolours(i)
            Next
        Catch ex As Exception
        End Try
    End Sub
    Private Sub DataGridView1_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Sorted
        ' A sort that arrives while the previous recolour is still running starts no new pass.
        If BackgroundWorker1.IsBusy Then
            Exit Sub
        End If
        BackgroundWorker1.RunWorkerAsync()
    End Sub

    Private Sub BackgroundWorker2_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        With DataGridView1
            ' Every row whose id in Cells(6) equals givenameid gets givenamename in both Cells(2)
            ' and Cells(5).
            For i As Integer = 0 To DataGridView1.Rows.Count - 1
                Dim temp As String = .Rows(i).Cells(6).Value

                If temp = givenameid Then
                    .Rows(i).Cells(2).Value = givenamename
                    .Rows(i).Cells(5).Value = givenamename
                End If
            Next
        End With
        ' Clearing both fields means a second run without new values matches only rows whose id
        ' equals the empty value.
        givenamename = ""
        givenameid = ""
    End Sub

    Private Sub BackgroundWorker3_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        With DataGridView1
            For i As Integer = 0 To DataGridView1.Rows.Count - 1
                Dim temp As String = .Rows(i).Cells(6).Value
                ' Cells(10) gets the colour text that rowcolours parses, so later sorts keep the
                ' colour, and the background is also set now with givecolor2.
                If temp = givenameid Then
                    .Rows(i).Cells(10).Value = givecolorrgb
                    .Rows(i).DefaultCellStyle.BackColor = givecolor2
                End If
            Next
        End With

        ' Resets the shared fields after every run, as BackgroundWorker2 does.
        givenameid = ""
        givecolorrgb = ""
        givecolor2 = Nothing
    End Sub

    ''' <summary>
    ''' Runs one status tick. saab is the number of seconds from start_time to nowtime, and each
    ''' periodic job fires only on a tick where saab is an exact multiple of its period, so a
    ''' skipped second skips that job.
    ''' </summary>
    Private Sub oldBackgroundWorker4_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        Try
            If livestatus <> "ok" Then
                Invoke(Sub() Timer1.Enabled = False)
            End If
            ' Periods can coincide. At saab = 5400, the 2700, 1800, 300, 90 and 60 second blocks
            ' all run, so getapi can be called several times in one tick.
            Dim saab As Integer = DateDiff(DateInterval.Second, CDate(start_time), nowtime)
            If saab Mod 2700 = 0 Then
                Call livepic(LIVEID, cookies)
                If nusi Then
                    Call getapi(LIVEID, cookies)
                End If
            End If
            If saab Mod 90 = 0 And nusi Then
                Call getapi(LIVEID, cookies)
            End If

            If saab Mod 1800 = 0 Then
                Call livepic(LIVEID, cookies)
                If nusi Then
                    Call getapi(LIVEID, cookies)
                End If

                ' Every 1800 seconds a heartbeat result other than "ok" stops Timer1 and ends the
                ' tick before any display update.
                If info.gethartbeat(LIVEID, cookies) = "ok" Then

                Else
                    Invoke(Sub() Timer1.Enabled = False)
                    Exit Sub
                End If
            End If

            '5min
            If saab Mod 300 = 0 Then
                activecountcalc()
            End If

            If saab Mod 60 = 0 Then
                ' raijyou and harat are refreshed only every 60 seconds, and the later checks and
                ' status text use these stored values between refreshes.
                raijyou = info.gethartbeat2(LIVEID, cookies)
                harat = info.gethartbeat(LIVEID, cookies)
                GC.Collect(0)
                GC.Collect(1)
                GC.Collect(2)
            End If

            ' When nusi is False the tick shows elapsed time since start_time. When it is True it
            ' counts down to end_time instead.
            Select Case nusi
                Case False
                    ' A failed heartbeat closes the preview, and Timer1 stops as well when
                    ' info.livest is also "fail". Otherwise the receive thread is started again if
                    ' it has ended.
                    If harat = "fail" Then
                        Invoke(_previewclose)
                        If info.livest = "fail" Then
                            Invoke(Sub() Timer1.Enabled = False)
                        End If
                    Else
                        If Not thread.IsAlive Then
                            thread = New System.Threading.Thread(AddressOf start)
                            thread.Start()
                        End If
                    End If
                    Dim syame As String = hhmmss(saab)
                    Invoke(Sub()
                               ' A negative saab means the tick happened before start_time, so the
                               ' elapsed label gets a leading minus.
                               If saab < 0 Then
                                   Label4.Text = "経過時間:-" + syame
                                   StatusBar1.Refresh()
                                   StatusBar1.Text = Label4.Text & " " & raijyou & " " & activecount & " " & "総コメント人数" & CStr(active.Rows.Count) & "人 " & seet & "-" & zaseki & "番"
                                   StatusBar1.Refresh()
                               Else
                                   StatusBar1.Refresh()
                                   Label4.Text = "経過時間:" + syame
                                   StatusBar1.Text = Label4.Text & " " & raijyou & " " & activecount & " " & "総コメント人数" & CStr(active.Rows.Count) & "人 " & seet & "-" & zaseki & "番"
                                   StatusBar1.Refresh()
                               End If
                           End Sub)

                Case True
                    If harat = "fail" Then
                        Invoke(Sub()
                                   ' On a failed heartbeat the countdown shows zero and Form8 is
                                   ' closed.
                                   Label4.Text = "残り時間:" & TimeSerial(0, 0, 0)
                                   StatusBar1.Refresh()
                                   StatusBar1.Text = Label4.Text
                                   StatusBar1.Refresh()
                                   Form8.Close()
                               End Sub)
                        If info.livest = "fail" Then
                            Invoke(Sub() Timer1.Enabled = False)
                        End If
                    Else
                        If Not thread.IsAlive Then
                            thread = New System.Threading.Thread(AddressOf start)
                            thread.Start()
                        End If
                    End If
                    '60sec
                    Dim saan As Long = DateDiff(DateInterval.Second, nowtime, end_time)
                    If saan Mod 60 = 0 Then
                        Call getapi(LIVEID, cookies)
                    End If

                    Invoke(Sub()
                               ' The label turns red in the last 180 seconds. Once saan is
                               ' negative, the timer stops and the display stays at zero.
                               If saan < 180 Then
                                   Label4.ForeColor = Color.Red
                               Else
                                   Label4.ForeColor = Color.Black
                               End If

                               Label4.Text = "残り時間:" + hhmmss(saan)
                               StatusBar1.Refresh()
                               StatusBar1.Text = Label4.Text & " " & raijyou & " " & activecount & " " & "総コメント人数" & CStr(active.Rows.Count) & "人"
                               If saan < 0 Then
                                   Timer1.Enabled = False
                                   Label4.Text = "残り時間:" & TimeSerial(0, 0, 0)
                                   StatusBar1.Refresh()
                                   StatusBar1.Text = Label4.Text
                               End If
                           End Sub)
            End Select
        Catch
            ' A failed tick is dropped, and the next tick tries again.
        End Try
        ' Runs even after a tick that failed, so the status bar is always repainted.
        Invoke(Sub() StatusBar1.Refresh())
    End Sub

    Private Sub BackgroundWorker5_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        ' e.Argument must be a comentyou. comesave unpacks it and passes it to comentINSERT.
        comesave(e.Argument)
    End Sub

    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        ' A TopMost form stays above other windows, so it is cleared first to let oldlogform
        ' appear above this one.
        If TopMost Then
            TopMost = False
        End If
        oldlogform.Show()
    End Sub
    Private Sub logsavecheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles logsavecheck.CheckedChanged
        logsaveflag = logsavecheck.Checked
    End Sub
    Private Sub comesave(ByVal _come As comentyou)
        Dim no As Integer = _come._no
        Dim coment As String = _come._comment
        Dim id As String = _come._id
        Dim mail As String = _come._mail
        Dim vpost As String = _come._vpost
        Dim prepre As String = _come._prepre

        Call comentINSERT(no, coment, id, mail, vpost, prepre)

    End Sub

    ''' <summary>
    ''' Writes every row of tbl in one transaction to a table named from LIVEID and maintitle.
    ''' Nothing is written unless logging is switched on.
    ''' </summary>
    Private Sub commentsave()
        If Not logsaveflag Then Exit Sub
        Dim manevesql As New SQLiteConnection("Data Source=" & My.Application.Info.DirectoryPath & "\comedata.db")
        Dim ssql As SQLiteCommand = manevesql.CreateCommand()
        manevesql.Open()
        Dim tuple As SQLiteTransaction = manevesql.BeginTransaction()
        Try
            For i As Integer = 0 To tbl.Rows.Count - 1
                Dim no As Integer = tbl.Rows(i).Item(0)
                Dim coment As String = tbl.Rows(i).Item(1)
                Dim id As String = tbl.Rows(i).Item(5)
                Dim mail As String = tbl.Rows(i).Item(4)
                Dim data As String = tbl.Rows(i).Item(3)
                Dim prepre As String = tbl.Rows(i).Item(8)
                ' Single quotes are doubled so the name stays inside the quoted identifier. For
                ' example, LIVEID "lv1" and title "it's live" give 'lv1_it''s live'. INSERT OR
                ' REPLACE lets a row that clashes on a unique key overwrite the stored one.
                ssql.CommandText = String.Format("INSERT OR REPLACE INTO '{0}_{1}' (no,come,id,mail,data,prepre) VALUES (@no,@come,@id,@mail,@data,@prepre)", Replace(LIVEID, "'", "''"), Replace(maintitle, "'", "''"))
                ssql.Parameters.Clear()
                ' tbl columns 0, 1, 5, 4, 3 and 8 map to no, come, id, mail, data and prepre, in
                ' that order.
                ssql.Parameters.AddWithValue("@no", no.ToString())
                ssql.Parameters.AddWithValue("@come", coment)
                ssql.Parameters.AddWithValue("@id", id)
                ssql.Parameters.AddWithValue("@mail", mail)
                ssql.Parameters.AddWithValue("@data", data)
                ssql.Parameters.AddWithValue("@prepre", prepre)
                ssql.ExecuteNonQuery()
            Next
            ' Commit happens only after all rows succeed. If an exception occurs, Close discards
            ' the open transaction, so none of the rows are kept.
            tuple.Commit()
        Catch ex As Exception
        End Try
        manevesql.Close()
    End Sub

    ''' <summary>
    ''' Downloads url and posts its HTML title through mastercoment, prefixed with no. Every failure
    ''' path also posts a message instead of throwing.
    ''' </summary>
    Private Sub urltotitle(ByVal url As String, ByVal no As String)
        Dim str As String
        Dim url1 As String = url
        Dim syameneubu As HttpWebRequest = WebRequest.Create(url1)
        Try
            Using syamene As Net.HttpWebResponse = syameneubu.GetResponse()
                Dim contentType As String = syameneubu.GetResponse.Headers("Content-Type")
                ' A missing Content-Type header makes contentType Nothing; Contains then throws,
                ' and the outer Catch posts the generic failure message.
                If contentType.Contains("text/html") Then
                    ' "text/html; charset=utf-8" is reduced to "UTF-8". A header of plain
                    ' "text/html" becomes "", which leads to the body search below.
                    Dim charSet As String = contentType.Replace("text/html", "")
                    charSet = charSet.Replace("; charset=", "")
                    charSet = charSet.Replace(";charset=", "")
                    charSet = charSet.ToUpper
                    If charSet <> "" Then
                        Dim encoding1 As Encoding = Encoding.GetEncoding(charSet)
                        Using sr As StreamReader = New StreamReader(syamene.GetResponseStream(),
                                    encoding1)
                            str = sr.ReadToEnd
                        End Using
                    Else
                        Using sr As StreamReader = New StreamReader(syamene.GetResponseStream())
                            str = sr.ReadToEnd
                            ' A meta tag such as <meta charset="utf-8" /> captures "utf-8" with
                            ' quotes and a space. These are stripped, and the page is downloaded
                            ' again so it can be decoded with that encoding.
                            Dim encodm2 As Match = Regex.Match(str, "charset=([^<]+)\/>")
                            If encodm2.Success Then
                                Dim charSet2 As String = encodm2.Groups.Item(1).Value
                                charSet2 = charSet2.Replace(ChrW(34), "")
                                charSet2 = charSet2.Replace(" ", "")
                                charSet2 = charSet2.ToUpper
                                Dim encoding2 As Encoding = Encoding.GetEncoding(charSet2)
                                Dim req As HttpWebRequest = WebRequest.Create(url1)
                                Using res As Net.HttpWebResponse = req.GetResponse()
                                    Using sr2 As StreamReader = New StreamReader(res.GetResponseStream(),
                                        encoding2)
                                        str = sr2.ReadToEnd
                                    End Using
                                End Using
                            Else
                                ' Takes the text after the first "charset=" and drops the last two
                                ' characters before ">". So "utf-8"> becomes "utf-8 before the
                                ' quotes are removed. If the page has no "charset=", Mid gets
                                ' start 0 and throws into the outer Catch.
                                Dim tbl12 As String = Mid(str, InStr(1, str, "charset="), Len(str))
                                tbl12 = tbl12.Replace("charset=", "")
                                tbl12 = Mid(tbl12, 1, InStr(1, tbl12, Chr(62)) - 2)
                                tbl12 = tbl12.Replace(ChrW(34), "")
                                tbl12 = tbl12.Replace(" ", "")
                                Dim encoding2 As Encoding = Encoding.GetEncoding(tbl12)
                                Dim req As HttpWebRequest = WebRequest.Create(url1)
                                Using res As Net.HttpWebResponse = req.GetResponse()
                                    Using sr2 As StreamReader = New StreamReader(res.GetResponseStream(),
                                        encoding2)
                                        str = sr2.ReadToEnd
                                    End Using
                                End Using
                            End If
                        End Using
                    End If
                    ' Only the first title element counts, and a title that contains "<" does not
                    ' match.
                    Dim m As Match = Regex.Match(str, "<title>([^<]+)<\/title>")
                    If m.Success Then
                        Call mastercoment(LIVEID, "", no + "のタイトルは" + m.Groups.Item(1).Value, cookies)
                    Else
                        Call mastercoment(LIVEID, "", no + "のタイトルの取得に失敗しました", cookies)
                    End If
                Else
                    Call mastercoment(LIVEID, "", no + "タイトルの取得に失敗しました", cookies)
                End If
            End Using


        Catch ex As Exception
            Call mastercoment(LIVEID, "", "タイトルの取得に失敗しました", cookies)
        End Try
    End Sub

    ''' <summary>
    ''' Fetches a key for ThreadId, then asks the message server for up to 1000 past comments. Each
    ''' complete chat element it receives goes to OnReceiveChat.
    ''' </summary>
    Private Sub kakokome()
        Try
            Dim url1 As String = ("http://watch.live.nicovideo.jp/api/getwaybackkey?thread=" + ThreadId)
            Dim geter As HttpWebRequest = WebRequest.Create(url1)
            geter.CookieContainer = cookies
            geter.UserAgent = (mever + ("/co9176/userid:" + uauser))
            Dim str As String
            Using syame As Net.HttpWebResponse = geter.GetResponse()
                Using sr As StreamReader = New StreamReader(syame.GetResponseStream())
                    str = sr.ReadToEnd
                End Using
            End Using
            ' The reply body is expected to be "waybackkey=" followed by the key, and only the
            ' prefix is removed.
            Dim waybackkey As String = str.Replace("waybackkey=", "")
            Dim kako As Date = DateAdd(DateInterval.Hour, 8, end_time)
            Dim force As Integer = 0
            ' ToFileTimeUtc counts 100-nanosecond ticks from 1601. Dividing by 10,000,000 gives
            ' seconds, and subtracting 11644473600, the seconds from 1601 to 1970, gives Unix
            ' time.
            Dim saab As Integer = kako.ToFileTimeUtc / 10000000 - 11644473600
            ' The request ends with a space on purpose. That last byte is replaced below by the
            ' NUL that ends the message.
            Dim data As String = String.Format("<thread thread=""{0}"" res_from=""{1}"" version=""20061206"" when=""{2}"" waybackkey=""{3}"" user_id=""{4}"" /> ", ThreadId, "-1000", saab, waybackkey, userid)
            Dim tcp As System.Net.Sockets.TcpClient = New System.Net.Sockets.TcpClient(MessageServerAddress, CInt(Integer.Parse(MessageServerPort)))
            Dim syamer As New Liveinfo
            Dim unixtime As String = syamer.unixtogmt("1321117879")
            Try
                Dim ns As System.Net.Sockets.NetworkStream = tcp.GetStream
                Dim sendBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(data)
                ' The server splits messages on NUL, so the trailing space in data becomes the
                ' terminator.
                sendBytes((sendBytes.Length - 1)) = 0
                Dim bdn As String = ""
                Dim listByte(BUFFER_SIZE2 - 1) As Byte
                Dim rcvBytes As Integer
                Dim token As String
                Dim tokens() As String
                ns.Write(sendBytes, 0, sendBytes.Length)
                If Not thread.IsAlive Then
                End If
                ' Up to BUFFER_SIZE2 bytes, read until the last message is complete.
                rcvBytes = readmessages(ns, listByte)
                If (rcvBytes = 0) Then
                End If
                ' The whole buffer is decoded, so unused zero bytes become NUL characters. Split
                ' then drops them as empty entries.
                token = System.Text.Encoding.UTF8.GetString(listByte)
                token = (bdn + token)
                bdn = ""
                tokens = token.Split(New [String]() {ControlChars.NullChar}, StringSplitOptions.RemoveEmptyEntries)
                Dim item As String
                For Each item In tokens
                    ' Only a complete <chat>…</chat> element is handed on. The thread result
                    ' header is skipped, and any other fragment is not processed.
                    If (item.StartsWith("<chat") AndAlso item.EndsWith("</chat>")) Then
                        Application.DoEvents()
                        ' The short sleep and DoEvents pace the hand-off of each chat to
                        ' OnReceiveChat.
                        System.Threading.Thread.Sleep(10)
                        Call OnReceiveChat(item)
                    ElseIf Not item.StartsWith("<thread resultcode=") Then
                        bdn = item
                    End If
                Next
                Application.DoEvents()
                Application.DoEvents()
                tcp.Close()
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            Finally
                tcp.Close()
            End Try

        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Sub
    Private Sub Button20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button20.Click
        ' kakokome blocks on HTTP and TCP calls, so it runs on its own thread to keep the form
        ' responsive.
        Dim kakoth As New System.Threading.Thread(AddressOf kakokome)
        kakoth.Start()
    End Sub

End Class
