' Adds each incoming comment to the bound table `tbl` shown in DataGridView1, keeps the grid on
' the newest row, and passes the text on to three speech paths: bouyomichan, an external talk
' process reached through the `tamiope` socket client, and a speech window reached through `ai`.
' adddatagrid is the entry point. For each path it filters the text and optionally adds the
' poster's name. sendtamiope applies further filters, prepends a voice tag chosen by
' uneitamiorehantei, and hands the text to tamiope2 on a new thread. The option fields below are
' kept in step by control event handlers. All speech is held back while `kako` is set, and
' adddatagrid clears `kako` once a comment number reaches `last_res`.
Imports System.Threading
Imports System.Net.Sockets
Imports System.Text
Imports System.Web
Imports System.Text.RegularExpressions


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When False, adddatagrid keeps comments that begin with "/chukei" out of the grid.
    ''' </summary>
    Dim chukei As Boolean

    Private WithEvents tamiope As TamioreRemoting.Remote.Socket.SocketClient
    ''' <summary>
    ''' activecountcalc parses column 1 of each row as a date and time.
    ''' </summary>
    Private active As New DataTable
    Private ngcomentcount As Integer
    ''' <summary>
    ''' Held as text and converted with CInt when adddatagrid compares it with each comment number.
    ''' </summary>
    Private last_res As String
    Private activecount As String
    ''' <summary>
    ''' While True, adddatagrid and sendtamiope send nothing to any speech output.
    ''' </summary>
    Private kako As Boolean
    Private prepre2 As Integer
    ''' <summary>
    ''' Index of the last displayed grid row, taken right after a row is added and used to decide on
    ''' auto-scrolling.
    ''' </summary>
    Private les As Long
    ''' <summary>
    ''' A window handle; text goes to ai only while FindWindow still returns this same handle for
    ''' voiceroid_window_title.
    ''' </summary>
    Private aioyahan As Integer

    '声優コントロールのための変数
    Private use_voiceroid As Boolean
    Private voiceroid_window_title As String

    ''たみよぺ関連用変数
    Private tamioperstart As Boolean
    Private usetamiope As Boolean
    Private tamiopevoiceloidindex As Integer
    Private tamioresyouryakuflag As Boolean
    ''' <summary>
    ''' Maximum characters tamiope2 keeps when shortening is on; set from NumericUpDown5.
    ''' </summary>
    Private tamioresyouryakuLength As Integer
    Private tamioresyouryakustring As String


    ''' <summary>
    ''' Counts rows in `active` whose column-1 time is under 600 seconds before nowtime and stores
    ''' the result as a label string in activecount. For example, a row stamped 300 seconds earlier
    ''' is counted and one stamped 700 seconds earlier is not. Any parse error leaves activecount
    ''' unchanged.
    ''' </summary>
    Private Sub activecountcalc()
        Try


            ' The count is held as a String, so each "+ 1" goes through implicit numeric
            ' conversion and back.
            Dim count As String = 0
            Dim last As Integer
            Dim j As Integer
            With active
                For j = 0 To .Rows.Count - 1
                    last = DateDiff(DateInterval.Second, CDate(.Rows(j).Item(1).ToString), nowtime)
                    If last < 600 Then
                        count = count + 1
                    End If

                Next
            End With
            activecount = "アクティブ人数" & count & "人"
        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Runs on the thread started by sendtamiope, so it reads the option fields without touching
    ''' controls.
    ''' </summary>
    Private Sub tamiope2(ByVal msg As String)
        If tamioresyouryakuflag Then
            If msg.Length > tamioresyouryakuLength Then

                Try
                    ' With a limit of 10, a 15-character message keeps its first 10 characters,
                    ' then gets a space and tamioresyouryakustring appended.
                    msg = Mid(msg, 1, tamioresyouryakuLength)

                    msg = msg & " " & tamioresyouryakustring
                Catch ex As Exception

                End Try
            End If
        End If


        ' Nothing is sent unless a process named TamiyasuOperator is running.
        If Process.GetProcessesByName("TamiyasuOperator").Length = 0 Then

        Else


            If tamioperstart Then

                ' The voice index is ComboBox10's selected position; the last argument is always 0
                ' here.
                tamiope.AddTalkTask(msg, tamiopevoiceloidindex, 0)

            End If
        End If

    End Sub


    ''' <summary>
    ''' Button51 and Button52 switch tamioperstart, which gates both sendtamiope and tamiope2.
    ''' </summary>
    Private Sub Button51_Click(sender As Object, e As EventArgs) Handles Button51.Click
        tamioperstart = True
    End Sub

    Private Sub Button52_Click(sender As Object, e As EventArgs) Handles Button52.Click
        tamioperstart = False
    End Sub

    Private Sub CheckBox75_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox75.CheckedChanged
        usetamiope = CheckBox75.Checked
    End Sub

    Private Sub ComboBox10_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox10.SelectedIndexChanged
        tamiopevoiceloidindex = ComboBox10.SelectedIndex
    End Sub

    Private Sub CheckBox91_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox91.CheckedChanged
        tamioresyouryakuflag = CheckBox91.Checked
    End Sub

    Private Sub NumericUpDown5_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown5.ValueChanged
        tamioresyouryakuLength = NumericUpDown5.Value
    End Sub

    Private Sub TextBox28_TextChanged(sender As Object, e As EventArgs) Handles TextBox28.TextChanged
        tamioresyouryakustring = TextBox28.Text
    End Sub

    ''' <summary>
    ''' Launches the path chosen through Button49; a missing or invalid path raises an error that is
    ''' ignored.
    ''' </summary>
    Private Sub Button50_Click(sender As Object, e As EventArgs) Handles Button50.Click
        Try
            Shell(TextBox13.Text, AppWinStyle.NormalFocus)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button49_Click(sender As Object, e As EventArgs) Handles Button49.Click
        Dim ofd As New OpenFileDialog()
        ofd.Filter = "民安オペレーター(TamiyasuOperator.exe)|TamiyasuOperator.exe"
        ofd.RestoreDirectory = True
        If ofd.ShowDialog() = DialogResult.OK Then
            TextBox13.Text = ofd.FileName
        End If
    End Sub

    ''' <summary>
    ''' Maps a voice display name to the short tag that is prefixed to the message text; an unknown
    ''' name yields an empty string, so the text goes out untagged.
    ''' </summary>
    Private Function tamiorefukamoji(ByVal voiceroid As String) As String
        Select Case voiceroid
            Case "月読アイ"
                Return "a)"
            Case "民安ともえ"
                Return "t)"
            Case "月読ショウタ"
                Return "s)"
            Case "吉田くん"
                Return "d)"
            Case "東北ずん子"
                Return "z)"
            Case "結月ゆかり"
                Return "y)"
            Case "琴葉 茜"
                Return "n)"
            Case "琴葉 葵"
                Return "k)"
            Case "月読アイEX"
                Return "ax)"
            Case "月読ショウタEX"
                Return "sx)"
            Case "民安ともえEX"
                Return "tx)"
            Case "吉田くんEX"
                Return "dx)"
            Case "結月ゆかりEX"
                Return "yx)"
            Case "東北ずん子EX"
                Return "zx)"
            Case Else
                Return ""

        End Select
    End Function

    ''' <summary>
    ''' Returns the comment with a voice tag prepended, unless the comment already starts with a
    ''' tag.
    ''' </summary>
    Private Function uneitamiorehantei(ByVal come As String, ByVal prepre As Integer, ByVal id As String) As String

        Dim uketoreruhead As String
        Dim fukamojikekka As String
        uketoreruhead = Mid(come, 1, 2)
        ' Only the eight two-character tags are recognised, so a comment starting with a
        ' three-character tag such as "ax)" is not treated as already tagged.
        For Each fukamoji In {"a)", "t)", "s)", "d)", "z)", "y)", "n)", "k)"}
            If uketoreruhead = fukamoji Then
                Return come
            End If
        Next

        ' The voice comes from one of four combo boxes. prepre 2 or 3 uses ComboBox12, and prepre
        ' 6 or 7 uses ComboBox15. Otherwise a numeric id uses ComboBox13 and any other id uses
        ' ComboBox14. For example, with prepre 3 and ComboBox12 mapping to "t)", "hello" becomes
        ' "t)hello".
        If CheckBox96.Checked Then
            If prepre = 2 Or prepre = 3 Then

                fukamojikekka = tamiorefukamoji(ComboBox12.Text)
                Return fukamojikekka & come
            ElseIf prepre = 7 Or prepre = 6 Then

                fukamojikekka = tamiorefukamoji(ComboBox15.Text)
                Return fukamojikekka & come
            ElseIf IsNumeric(id) Then

                fukamojikekka = tamiorefukamoji(ComboBox13.Text)
                Return fukamojikekka & come
            Else

                fukamojikekka = tamiorefukamoji(ComboBox14.Text)
                Return fukamojikekka & come

            End If

        Else
            Return come
        End If

    End Function

    ''' <summary>
    ''' prepre arrives as a String and is compared with integers, relying on implicit conversion.
    ''' </summary>
    Private Sub sendtamiope(ByVal msg As String, ByVal prepre As String, ByVal id As String)
        ' The thread is started only when a branch below decides to speak; the message is passed
        ' as the thread's start argument.
        Dim th As New Thread(AddressOf tamiope2)

        Dim msg2 As String = ""
        ' Swaps four kanji words for kana readings before they are spoken.
        If CheckBox83.Checked Then
            msg = msg.Replace("教育", "きょういく")
            msg = msg.Replace("記憶", "きおく")
            msg = msg.Replace("忘却", "ぼうきゃく")
            msg = msg.Replace("学習", "がくしゅう")

        End If

        ' Messages that begin with the TextBox26 text are dropped when CheckBox82 is on.
        If (CheckBox82.Checked And InStr(1, msg, TextBox26.Text) = 1) Then
        Else

            If tamioperstart And kako = False Then
                ' The first matching branch wins. If CheckBox80 is on, prepre 3 is silenced. If
                ' CheckBox81 is on, prepre 2 or 3 messages starting with "/" or "<" are silenced.
                ' Messages starting with "/press" or "/disc" are spoken only when CheckBox81 is
                ' off.
                If prepre = 3 And Me.CheckBox80.Checked Then
                ElseIf prepre = 3 And (InStr(1, msg, "/", CompareMethod.Text) = 1 Or InStr(1, msg, "<", CompareMethod.Text) = 1) And CheckBox81.Checked Then
                ElseIf prepre = 2 And (InStr(1, msg, "/", CompareMethod.Text) = 1 Or InStr(1, msg, "<", CompareMethod.Text) = 1) And CheckBox81.Checked Then
                ElseIf InStr(1, msg, "/press", CompareMethod.Text) = 1 Or InStr(1, msg, "/disc", CompareMethod.Text) = 1 Then
                    If CheckBox81.Checked = False Then
                        msg2 = msg
                        msg = uneitamiorehantei(msg, prepre, id)
                        th.Start(msg)

                    End If

                ElseIf prepre = 3 And Me.CheckBox80.Checked = False Then
                    msg2 = msg
                    msg = uneitamiorehantei(msg, prepre, id)
                    th.Start(msg)
                ElseIf prepre <> 3 And InStr(1, msg, "/press", CompareMethod.Text) <> 1 Or InStr(1, msg, "/disc", CompareMethod.Text) <> 1 And CheckBox81.Checked Then
                    msg2 = msg
                    msg = uneitamiorehantei(msg, prepre, id)
                    th.Start(msg)
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces the URL returned by urlnuki with the result of makemoto; any exception returns the
    ''' message unchanged.
    ''' </summary>
    Private Function adddatagridviewmotourl(ByVal message As String) As String
        Try


            Dim motourl As String
            Dim hataurl As String
            Dim motomotourl As String


            hataurl = urlnuki(message)
            motomotourl = makemoto(hataurl)
            motourl = message.Replace(hataurl, motomotourl)

            Return motourl
        Catch ex As Exception
            Return message
        End Try
    End Function
    ''' <summary>
    ''' Removes CR, LF and CRLF without adding a space, so "a" CRLF "b" becomes "ab".
    ''' </summary>
    Private Function kaigyoureplace(ByVal str As String) As String
        Dim str1 As String = str.Replace(Chr(13) + Chr(10), "")
        str1 = str1.Replace(Chr(10), "")
        str1 = str1.Replace(Chr(13), "")
        str1 = System.Text.RegularExpressions.Regex.Replace(str1, "\n", " ", RegexOptions.IgnoreCase)
        Return str1

    End Function
    ''' <summary>
    ''' Parameters are untyped Objects. An exception while adding the row exits before speech and
    ''' anchor handling; the other later blocks each swallow their own errors.
    ''' </summary>
    Private Sub adddatagrid(ByVal no, ByVal message, ByVal command, ByVal time, ByVal name, ByVal id, ByVal pre, ByVal prepre, ByVal vpost, ByVal color, ByVal onlyname, ByVal memo1, ByVal memo2, ByVal locale, ByVal socre)
        If CheckBox105.Checked Then
            message = kaigyoureplace(message)
        End If


        Try


            ' Without a live connection the comment is neither shown nor spoken.
            If tcp.Connected = False Then
                Exit Sub
            End If
            If message.ToString.Contains("http://") And CheckBox94.Checked = True Then
                message = adddatagridviewmotourl(message)
            End If

        Catch

        End Try

        ' Never assigned, so it holds the default Color value that the last row's back colour is
        ' later compared with.
        Dim colorstring As System.Drawing.Color
        If nusi Then

            Try
                ' Restarting Timer2 on every comment means it only fires after keepalivetime
                ' passes with no new comment.
                If nusi And keepalivec Then
                    Timer2.Enabled = False : Timer2.Interval = keepalivetime : Timer2.Enabled = True
                Else
                    Timer2.Enabled = False
                End If
            Catch ex As Exception

            End Try
        End If


        Try
            ' For example, with last_res "120", comment 119 keeps kako set and comment 120 clears
            ' it. A non-numeric value is ignored.
            If CInt(last_res) <= CInt(no) And kako Then
                kako = False
            End If
        Catch
        End Try
        prepre2 = prepre
        Try

            ' Comments at or above the NumericUpDown7 length, and "/chukei" comments while chukei
            ' is False, are kept out of the grid but still go on to the speech steps.
            If CheckBox106.Checked = True And NumericUpDown7.Value <= message.ToString.Length Then
            Else

                If InStr(1, message, "/chukei") = 1 And chukei = False Then
                Else

                    If DataGridView1.RowCount = 0 Then

                        ' Column order is: number, text, name, vpost, command, onlyname, id, pre,
                        ' time, prepre, colour, a blank column, memo1, memo2, locale, text length,
                        ' score.
                        tbl.Rows.Add(no, message, name, vpost, command, onlyname, id, pre, time, prepre, color, "", memo1, memo2, locale, CStr(message).Length, socre)
                    Else
                        tbl.Rows.Add(no, message, name, vpost, command, onlyname, id, pre, time, prepre, color, "", memo1, memo2, locale, CStr(message).Length, socre)
                    End If
                    ' Mono raises no RowsAdded for rows added through the bound table, so the new row is coloured here.
                    DataGridView1_RowsAdded(DataGridView1, New DataGridViewRowsAddedEventArgs(If(DataGridView1.SortOrder = SortOrder.Descending, 0, DataGridView1.RowCount - 1), 1))
                End If


            End If
        Catch ex As Exception
            Exit Sub
        End Try
        les = DataGridView1.Rows.GetLastRow(DataGridViewElementStates.Displayed)


        Dim fitoru As Boolean

        If DataGridView1.Rows.Count = 0 Then

            fitoru = False
        Else
            fitoru = True
        End If
        ' The grid follows new rows only if the user is viewing the bottom. With 50 rows, a last
        ' displayed index of 48 scrolls and 47 does not.
        If fitoru = True And les >= DataGridView1.Rows.Count - 2 Then

            If DataGridView1.SortOrder = SortOrder.Ascending Then
                DataGridView1.FirstDisplayedScrollingRowIndex = DataGridView1.RowCount - 1

                DataGridView1.ResumeLayout()
            End If

        End If
        ' In descending order the newest row is at index 0; the view stays pinned there only if
        ' row 0 was already showing.
        If DataGridView1.SortOrder = SortOrder.Descending Then
            If DataGridView1.Rows.GetFirstRow(DataGridViewElementStates.Displayed) = 0 Then

                DataGridView1.FirstDisplayedScrollingRowIndex = 0
            End If
        Else
            DataGridView1.ResumeLayout()
        End If
        ' Holds -1 when the grid is empty, in which case ngcomentcount takes the comment number.
        Dim ngflag As String = DataGridView1.RowCount - 1
        Try
            If Bouyomiflag = True And kako = False Then


                ' Requires exactly one running BouyomiChan process.
                If Process.GetProcessesByName("BouyomiChan").Length = 1 Then
                    Dim msg2 As String = message
                    ' CheckBox17 adds the poster's name: CheckBox22 puts it in front, otherwise it
                    ' is appended after "あっと".
                    If CheckBox17.Checked = True Then
                        If CheckBox22.Checked = True Then

                            If onlyname <> "" Then
                                msg2 = onlyname & "さん" & msg2
                            End If
                        Else
                            If onlyname <> "" Then
                                msg2 = msg2 & "あっと" & onlyname & "さん"
                            End If

                        End If
                    End If

                    If CheckBox1.Checked Then
                        If CheckBox97.Checked And id.ToString = "394" Then

                        Else


                            ' When bouuomi184 is on, comments whose command contains "184" are
                            ' skipped unless prepre is 3.
                            If bouuomi184.Checked And command.ToString.Contains("184") And prepre <> 3 Then
                            Else
                                Try
                                    bouyomichan(msg2, prepre)
                                Catch ex As Exception

                                End Try

                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try


        Try


                ' The same name and filter pattern as above, using CheckBox79, CheckBox78,
                ' CheckBox99 and CheckBox77.
                If kako = False And usetamiope And tamioperstart Then

                    If Process.GetProcessesByName("TamiyasuOperator").Length = 0 Then

                    Else

                        If CheckBox99.Checked And id.ToString = "394" Then

                        Else
                            Dim msg2 As String = message
                            If CheckBox79.Checked = True Then
                                If CheckBox78.Checked = True Then
                                    If onlyname <> "" Then
                                        msg2 = onlyname & "さん" & msg2
                                    End If
                                Else
                                    If onlyname <> "" Then
                                        msg2 = msg2 & "あっと" & onlyname & "さん"
                                    End If

                                End If
                            End If
                            If CheckBox77.Checked And command.ToString.Contains("184") And prepre <> 3 Then
                            Else
                                sendtamiope(msg2, prepre, id)
                            End If


                        End If

                    End If

                End If
        Catch

        End Try
        Try

            If kako = False Then
                If use_voiceroid = True Then



                    Dim msg2 As String = message
                    If CheckBox69.Checked = True Then

                        ' The id 394 filter sits inside the CheckBox69 block, so it applies only
                        ' while name decoration is on.
                        If CheckBox98.Checked And id = "394" Then
                            Exit Try
                        Else

                            If CheckBox68.Checked = True Then
                                If onlyname <> "" Then
                                    msg2 = onlyname & "さん" & msg2
                                End If
                            Else
                                If onlyname <> "" Then
                                    msg2 = msg2 & "あっと" & onlyname & "さん"
                                End If

                            End If


                        End If
                    End If

                    If aioyahan = FindWindow(vbNullString, voiceroid_window_title) Then


                        If bouuomi184.Checked And command.ToString.Contains("184") And prepre <> 3 Then
                        Else
                            ai(msg2, prepre)
                        End If

                    End If
                End If

            End If


        Catch

        End Try

        Try

            ' When the awaited anchor number arrives, it is shown on Label13 and, if CheckBox5 is
            ' on, announced with mastercoment.
            If ankano = no Then


                If onlyname = "" Then
                    Label13.Text = message
                    If CheckBox5.Checked Then
                        Call mastercoment(LIVEID, "", no & "は「" & message & "」です", cookies)
                    End If
                Else
                    If ankacote.Checked = True Then
                        Label13.Text = onlyname & ":「" & message & "」"
                        If CheckBox5.Checked Then
                            Call mastercoment(LIVEID, "", no & "は" & onlyname & "さんの「" & message & "」です", cookies)

                        End If
                    Else
                        Label13.Text = message
                        If CheckBox5.Checked Then
                            Call mastercoment(LIVEID, "", no & "は「" & message & "」です", cookies)
                        End If
                    End If
                End If

                TextBox4.Text = ""
                Me.Button7.Text = "セット"
                Me.TextBox4.Enabled = True
                ' Resetting ankano and re-enabling the input makes the anchor fire once per
                ' setting.
                ankano = 0
            End If
            If ngflag = -1 Then
                ngcomentcount = no
            Else
                ' Only a row whose back colour is still the default is turned white.
                If DataGridView1.Rows.Item(ngflag).DefaultCellStyle.BackColor = colorstring Then
                    DataGridView1.Rows.Item(ngflag).DefaultCellStyle.BackColor = System.Drawing.Color.White

                End If

                ' Flashes the taskbar only when this form is not the active window.
                If Form.ActiveForm IsNot Me Then

                    taskbarflash()


                End If
            End If
        Catch

        End Try

    End Sub

End Class
