' Processes each incoming chat message for the main window. OnReceiveChat trims the raw data to
' one chat element, parses and numbers it, and filters it by score, user and content. It then
' hands the comment through Invoke to adddatagrid on the UI thread, to an optional TCP forwarding
' thread and to the log saver. Gaps in comment numbers, measured against ngcount2, are filled by
' __ngchecktuuti with placeholder rows and an optional announcement posted through mastercoment.
' Shared flags, copied from controls by the handlers at the end, decide whether a comment also
' triggers a greeting, an auto-reply, a relayed operator post, vote-menu changes, URL title lookup
' or nickname registration.
Imports System.Web
Imports System.Text
Imports System.Threading
Imports System.Xml


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Called through Invoke from OnReceiveChat before ngcount2 is advanced, so ngcount2 still
    ''' holds the last number seen. For example, with ngcount2 = 5 and no = 9 the loop runs three
    ''' times and adds rows 6, 7 and 8, and the announcement text becomes 6～8.
    ''' </summary>
    Private Sub __ngchecktuuti(ByVal no As Integer)
        Try

            ' Placeholder rows are added only when nggadd is set, the comment is live (kako False)
            ' and it carried its own number (koushikiflag False).
            If nggadd = True And kako = False And koushikiflag = False Then
                If DataGridView1.Rows.Count = 0 And no > 1 And kakocom = False Then
                End If
                For n = 1 To no - ngcount2 - 1
                    ' Each placeholder row holds the missing number, fixed text, empty columns,
                    ' False, 99 and the same default white color string used for ordinary
                    ' comments.
                    tbl.Rows.Add(ngcount2 + n, "*NGコメントです*", "", "", "", "", "", False, "", 99, "255,255,255")
                    ' The row-added handler is called by hand for the new row, with index 0 when
                    ' the grid sorts descending and the last index otherwise.
                    DataGridView1_RowsAdded(DataGridView1, New DataGridViewRowsAddedEventArgs(If(DataGridView1.SortOrder = SortOrder.Descending, 0, DataGridView1.RowCount - 1), 1))
                    les = DataGridView1.Rows.GetLastRow(DataGridViewElementStates.Displayed)
                    ' The grid scrolls only in ascending order and only when the last displayed
                    ' row is within two rows of the end, so a user who has scrolled up stays where
                    ' they are.
                    If DataGridView1.Rows.Count <> 0 And les >= DataGridView1.Rows.Count - 2 And DataGridView1.SortOrder = SortOrder.Ascending Then
                        DataGridView1.FirstDisplayedScrollingRowIndex = DataGridView1.RowCount - 1
                        DataGridView1.ResumeLayout()
                    End If
                Next
            End If
        Catch
        End Try
        Try

            If DataGridView1.RowCount <> 0 And kako = False Then
                Dim nm As String

                nm = ngm
                Dim i As Integer
                i = ngcount2
                ' The announcement is posted only when there is a gap, the user is the broadcaster
                ' (nusi) and CheckBox13 is on. With ngcount2 = 5 and no = 7, nono is 1 and [NO]
                ' becomes 6; with no = 9 it becomes the range 6～8.
                If i + 1 <> no And nusi = True And CheckBox13.Checked = True And kako = False Then
                    Dim nono As Integer
                    nono = no - 1 - ngcount2
                    If nono <= 1 Then
                        nm = Replace(ngm, "[NO]", ngcount2 + 1)
                        mastercoment(LIVEID, "", nm, cookies)
                    Else
                        nm = Replace(ngm, "[NO]", ngcount2 + 1 & "～" & no - 1)
                        mastercoment(LIVEID, "", nm, cookies)
                    End If
                    uneiname = ""
                    uneiname = ""
                End If
            End If
        Catch
        End Try


        ' Covers the case where the grid is still empty and the first comment received is number
        ' 2, so the announcement names the single number ngcount2 + 1.
        If nusi = True And CheckBox13.Checked = True And kako = False And DataGridView1.Rows.Count = 0 And kakocom = False And no = 2 Then
            Dim nm As String

            nm = ngm
            uneiname = ""

            nm = Replace(ngm, "[NO]", ngcount2 + 1)
            mastercoment(LIVEID, "", nm, cookies)
            uneiname = ""
        End If


    End Sub


    ''' <summary>
    ''' Takes one raw message and returns early for thread headers, filtered scores, ignored users
    ''' and some commands. Otherwise it runs numbering, score filtering, text cleanup, display,
    ''' forwarding, logging, replies and nickname handling, in that order. Any exception ends
    ''' processing of this message, and the error and the raw data are written to the console.
    ''' </summary>
    Public Sub OnReceiveChat(ByVal receiveData As String)
        Try
            ' Keeps the text up to the first </chat> tag, plus at most one character after it. If
            ' there is no tag, InStr gives 0, only the first seven characters remain, and parsing
            ' then fails into the outer Catch.
            receiveData = Mid(receiveData, 1, InStr(1, receiveData, "</chat>") + Len("</chat>"))
            Dim no As Long
            Dim xmhosei As String
            Dim aaaaaa As String
            Dim xm As String
            'リスナーID
            Dim userid As String
            'ロケール
            Dim locale As String
            'コメント
            Dim comen As String
            'vpost
            Dim vpost As String
            '日時
            Dim dime As String
            'メール
            Dim mail As String
            'プレプレ
            Dim prepre As String
            Dim kotemeeee As String

            Dim xmlDoc As System.Xml.XmlDocument
            Dim xmlele As System.Xml.XmlNode
            xmlDoc = New System.Xml.XmlDocument()
            ' With no resolver, the parser fetches no external entities or DTDs.
            xmlDoc.XmlResolver = Nothing
            ' Thread result headers are dropped before parsing.
            If InStr(1, receiveData, "<thread resultcode") >= 1 Then
                Exit Sub
            End If

            xmlDoc.LoadXml(receiveData)
            xmlele = xmlDoc("chat")
            ' sex is set to True by any chat that has this attribute and is not reset anywhere in
            ' this file.
            If Not xmlele.Attributes("sex") Is Nothing Then
                sex = True
            End If


            If Not xmlele.Attributes("no") Is Nothing Then
                koushikiflag = False
                no = Convert.ToInt32(xmlele.Attributes("no").Value)
                ' When ungcheck is on and the number skips ahead, for example ngcount2 = 3 and no
                ' = 6, the gap filler covers 4 and 5 before ngcount2 moves to 6. A repeat of the
                ' last number is dropped as a duplicate once rows exist.
                If ungcheck = True And (ngcount2 + 1) <> no Then

                    If ngcount2 = no And tbl.Rows.Count <> 0 Then
                        Exit Sub
                    End If
                    ' Invoke waits for the filler to finish on the UI thread, so the filler reads
                    ' the old ngcount2 before it is overwritten.
                    Invoke(New ngchecktuuti(AddressOf __ngchecktuuti), CInt(no))
                    ngcount2 = no
                End If
                ngcount2 = no
            Else
                ' Comments without a number get a local counter. When the counter has reached
                ' last_res and getkakocome is above last_res, getkakocome is lowered to last_res
                ' and the counter restarts at 1. For example, last_res 50, counter 50 and
                ' getkakocome 60 give getkakocome 50 and counter 1.
                koushikiflag = True
                If kousikicomecount = last_res Then
                    If getkakocome > last_res Then
                        getkakocome = last_res
                        kousikicomecount = 1
                    Else
                        kousikicomecount += 1

                    End If
                Else

                    kousikicomecount += 1
                End If
                no = kousikicomecount

            End If
            comecount = no

            ' The first comment of a stream with no earlier results marks the session as live by
            ' clearing kako.
            If no = 1 And last_res = 0 Then
                kako = False
            End If
            Dim score As Integer
            score = 0
            Dim bbb As Integer
            bbb = 0
            Dim bbbtext As String
            bbbtext = ""
            ' The absolute score is bucketed into levels: 1000–4799 gives level 1 (弱), 4800–9999
            ' gives 2 (中), 10000 and up gives 3 (強), and anything lower gives 0 with no text. For
            ' example, a score of -5200 becomes 5200, which is level 2.
            If Not xmlele.Attributes("score") Is Nothing Then
                score = Convert.ToInt32(xmlele.Attributes("score").Value)
                Console.WriteLine(score)
                score = Math.Abs(score)
                Select Case score
                    Case 1000 To 4799
                        bbb = "1"
                        bbbtext = "　弱"
                    Case 4800 To 9999
                        bbb = "2"
                        bbbtext = "　中"
                    Case Is >= 10000
                        bbb = "3"
                        bbbtext = "　強"
                    Case Else
                        bbb = "0"
                End Select
                ' ngshre is ComboBox11's index, and a comment is dropped when its level is at
                ' least 4 - ngshre. Setting 1 drops level 3, setting 2 drops levels 2–3, setting 3
                ' drops levels 1–3, and 0 drops nothing. Comments without a score are never
                ' filtered.
                Select Case ngshre
                    Case 1
                        If bbb = 3 Then
                            Exit Sub
                        End If
                    Case 2
                        If bbb = 2 Then
                            Exit Sub
                        End If
                        If bbb = 3 Then
                            Exit Sub
                        End If
                    Case 3
                        If bbb = 1 Then
                            Exit Sub
                        End If
                        If bbb = 2 Then
                            Exit Sub
                        End If

                        If bbb = 3 Then
                            Exit Sub
                        End If
                End Select
            End If

            ' locale stays Nothing when the attribute is absent and is passed on that way.
            If Not xmlele.Attributes("locale") Is Nothing Then
                locale = xmlele.Attributes("locale").InnerText
            End If

            comen = xmlele.InnerText


            ' U+202E (right-to-left override) is removed so it cannot reverse how the rest of the
            ' line is displayed.
            If comen.Contains(ChrW(&H202E)) Then
                comen = comen.Replace(ChrW(&H202E), "")
            End If


            ' When oidasi is on, comments containing this command text are dropped entirely.
            If comen.Contains(("/hb ifseetno")) And oidasi = True Then
                Exit Sub
            End If
            ' user_id must be present; a chat without it throws into the outer Catch and is not
            ' shown.
            userid = xmlele.Attributes("user_id").Value
            vpost = "0"

            If Not xmlele.Attributes("vpos") Is Nothing Then
                vpost = xmlele.Attributes("vpos").Value
            End If

            xm = userid
            ' Users listed in the SQLite table localnguser are dropped before display.
            If localngcheck(userid) Then Exit Sub

            ' This converted date serves as the display time, the activity time and the basis of
            ' the elapsed-time column.
            dime = info.unixtogmt(CInt(xmlele.Attributes("date").Value))

            mail = ""

            If Not xmlele.Attributes("mail") Is Nothing Then
                mail = xmlele.Attributes("mail").Value
            End If
            mail &= bbbtext

            ' premium is kept as a string, and an absent attribute counts as "0". The numeric
            ' comparisons below depend on Visual Basic converting this string to a number.
            If Not xmlele.Attributes("premium") Is Nothing Then
                prepre = xmlele.Attributes("premium").Value
            Else
                prepre = "0"
            End If


            If prepre = 3 And comen.Contains("<u><font color=""#00CCFF"">") Then
                comen = linktagunuki(comen)
            End If
            ' For types 6 and 7, every "/press show <color> " prefix for the ten listed colors is
            ' removed and the remainder goes through bspatnuki. The block below does the same for
            ' type 3, but only when the text starts with the command.
            If prepre = 7 Or prepre = 6 Then
                Dim bsps As String() = New String() {"white", "red", "green", "blue", "cyan", "yellow", "purple", "pink", "orange", "niconicowhite"}

                For Each bb As String In bsps

                    comen = Replace(comen, "/press show " & bb & " ", "")

                Next
                comen = bspatnuki(comen)
            End If

            If prepre = 3 And InStr(1, comen, "/press show") = 1 Then
                Dim bsps As String() = New String() {"white", "red", "green", "blue", "cyan", "yellow", "purple", "pink", "orange", "niconicowhite"}

                For Each bb As String In bsps

                    comen = Replace(comen, "/press show " & bb & " ", "")

                Next
                comen = bspatnuki(comen)
            End If
            Dim preuser As Boolean

            If prepre <> 0 Then
                preuser = True
            Else
                preuser = False
            End If
            Dim timeafter As String
            timeafter = dime
            Dim ownurl As String
            ownurl = userid
            ' The user's latest comment time is recorded on the UI thread before further
            ' processing.
            Invoke(New ativeview(AddressOf activecountview), timeafter, ownurl)

            Dim color As String
            color = "255,255,255"
            kotemeeee = ""

            Dim HH As Integer
            HH = vpost / 100
            ' vpost is replaced by the time from start_time to the comment date, in seconds
            ' formatted by hhmmss. For example, a start of 10:00:00 and a comment at 10:01:05
            ' gives 65 seconds.
            vpost = hhmmss(DateDiff(DateInterval.Second, CDate(start_time), CDate(timeafter)))
            Try

                Dim kohohan() As Object
                ' Index 0 of the result is the stored nickname and index 1 a color string. Without
                ' a nickname, xmhosei falls back to the user id, and later code compares it with
                ' xm to tell nicknamed users apart.
                kohohan = coteselect2(userid)
                xmhosei = kohohan(0).ToString
                If xmhosei <> "" Then
                    kotemeeee = xmhosei
                End If
                If xmhosei = "" Then
                    xmhosei = userid

                End If
                ' A non-empty color string becomes the row color unchanged. It must contain a
                ' comma: without one, Mid gets a length of -1, throws into the Catch and the color
                ' stays white.
                aaaaaa = kohohan(1).ToString
                If aaaaaa <> "" Then
                    Dim aaaa As String
                    Dim aaaa2 As String
                    Dim bbba2 As String
                    aaaa = Mid(aaaaaa, 1, InStr(1, aaaaaa, ",", CompareMethod.Binary) - 1)
                    aaaa2 = Mid(aaaaaa, InStr(1, aaaaaa, ",", CompareMethod.Binary) + 1, Len(aaaaaa))
                    bbba2 = aaaa2

                    aaaa2 = Mid(aaaa2, 1, InStr(1, aaaa2, ",", CompareMethod.Binary) - 1)

                    bbba2 = Replace(bbba2, aaaa2 & ",", "")

                    color = aaaaaa
                Else
                    color = "255,255,255"
                End If


            Catch

                color = "255,255,255"
            End Try

            'ポイントか判定・表示
            If prepre = 2 And (last_res < no) And nusi = True Then
                ' For the broadcaster, type 2 comments newer than last_res are passed as text to
                ' pointcheck on a background thread.
                Dim pointcheckthre As Thread
                pointcheckthre = New Threading.Thread(AddressOf pointcheck)
                pointcheckthre.IsBackground = True
                pointcheckthre.Start(comen)

            End If

            ' The first-comment greeting skips types 2 and 3 by jumping to the label. For a user
            ' id not yet in hatucom, the id is added and hatucomestring is posted with [no] as the
            ' number and [kote] as the nickname or, without one, the number. For example, "[kote]
            ' welcome" for comment 12 from a user without a nickname posts "12 welcome".
            If nusi = True And kako = False And hatucomeflag = True Then
                Dim hatucomuser1 As String

                Select Case prepre
                    Case 2
                        GoTo hatuu
                    Case 3
                        GoTo hatuu
                End Select
                If hatucom.Contains(userid) = False Then


                    hatucom.Add(userid)
                    hatucomuser1 = hatucomestring
                    hatucomuser1 = hatucomuser1.Replace("[no]", no)
                    If kotemeeee <> "" Then

                        hatucomuser1 = hatucomuser1.Replace("[kote]", kotemeeee)
                    Else
                        hatucomuser1 = hatucomuser1.Replace("[kote]", no)
                    End If
                    mastercoment(LIVEID, "", hatucomuser1, cookies)
                End If
hatuu:

            End If

            Dim ip As String
            Dim memo2 As String
            ip = ""
            memo2 = ""

            ' Memo lookup runs only when either memo column is shown; otherwise ip and memo2 stay
            ' empty.
            If memo1visible = True Or memo2visible = True Then
                Dim zzz() As Object
                zzz = memoselect(userid)
                ip = zzz(0).ToString
                memo2 = zzz(1).ToString

            End If

            ' Invoke blocks until adddatagrid has run on the UI thread with all fifteen values.
            Invoke(New come(AddressOf adddatagrid), no, comen, mail, dime, xmhosei, userid, preuser, prepre, vpost, color, kotemeeee, ip, memo2, locale, score)
            Dim jsonstring = ""
            If kotemeeee = "" Then
                jsonstring = receiveData
            Else

                Dim zen As String
                ' This inserts a kotehan attribute just before the comment text, so forwarded
                ' data carries the nickname. For example <chat no="5">hi</chat> with nickname
                ' abc becomes <chat no="5" kotehan="abc">hi</chat>, with the nickname's quotes and
                ' brackets escaped. Replace acts on every occurrence of ">" followed by the text.
                zen = receiveData.Replace(">" & comen, " kotehan=""" & System.Security.SecurityElement.Escape(kotemeeee) & """>" & comen)
                jsonstring = zen

            End If

            ' Forwarding runs only for live comments with sotcpflag on. Each comment gets its own
            ' tcpout and a new thread running sendjson with the data, and a failure to start the
            ' thread is only logged.
            If kako = False And sotcpflag = True Then
                Try


                    Dim tcpoutje As New tcpout
                    Dim threshotcpoutje As New Form1.tcpsendjob()
                    threshotcpoutje.tcpoutobj = tcpoutje
                    Dim sotcpout As New System.Threading.Thread(AddressOf threshotcpoutje.sendjson)
                    sotcpout.Start(jsonstring)
                Catch ex As Exception
                    Console.WriteLine(ex.Message)
                End Try
            End If

            ' With logging on, a comentyou record holding the number, text, id, mail (including
            ' the score text), elapsed time and type is passed to comesave.
            If logsaveflag = True Then
                Dim commeprofile As New comentyou
                commeprofile._no = no
                commeprofile._comment = comen
                commeprofile._id = userid
                commeprofile._mail = mail
                commeprofile._vpost = vpost
                commeprofile._prepre = prepre
                comesave(commeprofile)

            End If

            ' The broadcaster's auto-reply applies to live comments that are not type 3.
            ' kaeshiselect maps the text to a reply, [no] and [kote] are filled as for the
            ' greeting, and an empty reply posts nothing.
            If nusi = True And kaeshic = True And prepre <> 3 And kako = False Then

                Dim kaeshi As String
                kaeshi = kaeshiselect(comen)
                If kaeshi.Contains("[no]") Then

                    kaeshi = kaeshi.Replace("[no]", no)
                End If
                If kaeshi.Contains("[kote]") Then

                    If kotemeeee <> "" Then

                        kaeshi = kaeshi.Replace("[kote]", kotemeeee)
                    Else
                        kaeshi = kaeshi.Replace("[kote]", no)
                    End If
                End If

                If kaeshi <> "" And kako = False Then


                    mastercoment(LIVEID, "", kaeshi, cookies)

                End If
            End If
            Dim kotetxt As String

            ' For a relayed operator post, kengen must be on and the text must start with
            ' uneikengentext plus a space. The prefix is removed, and if uneiselect returns 1 for
            ' the user, the rest is placed in the shared fields uneiname, uneicmd and uneicome
            ' before postmastarcoment starts on a new thread.
            If nusi = True And kako = False And prepre <> 3 Then

                kotetxt = kotemeeee
                If kengen = True And InStr(1, comen, uneikengentext & " ") = 1 Then

                    Dim uneikengentext222 As String
                    uneikengentext222 = Replace(comen, uneikengentext & " ", "")
                    If kotetxt = "" Then
                        kotetxt = no
                    End If
                    If uneiselect(userid) = 1 Then
                        uneiname = kotetxt
                        uneicmd = ""
                        uneicome = uneikengentext222
                        ' Unless uneikengencmd allows commands, the relay is blanked in three
                        ' cases: text starting with /, text whose first two characters pass
                        ' uneidogacheck and whose third is a digit, and numeric text that
                        ' comudougac accepts.
                        If uneikengencmd = False Then
                            If InStr(1, uneikengentext222, "/") = 1 Then
                                uneicome = ""

                            End If

                            If uneidogacheck(Mid(uneikengentext222, 1, 2)) Then
                                If IsNumeric(Mid(uneikengentext222, 3, 1)) Then
                                    uneicome = ""
                                End If
                            Else
                                If (IsNumeric(uneicome)) Then
                                    If comudougac(uneicome) Then
                                        uneicome = ""
                                    Else
                                        uneicome = uneikengentext222
                                    End If

                                End If


                            End If
                        End If

                        uneithre = New Threading.Thread(AddressOf postmastarcoment)
                        uneithre.Start()
                    End If
                End If
                ' This second prefix, bspkengentext, works the same way. Users that bspselect
                ' returns 1 for get a /press show post in bspkengecolor with the text and nickname
                ' quoted. For example, "hi" from comment 8 without a nickname gives /press show
                ' <color> "hi" "8".
                If kengen = True And InStr(1, comen, bspkengentext & " ") = 1 Then
                    Dim bspkengentext222 As String
                    bspkengentext222 = Replace(comen, bspkengentext & " ", "")
                    If kotetxt = "" Then
                        kotetxt = no
                    End If
                    If bspselect(userid) = 1 Then
                        uneicmd = ""
                        uneicome = "/press show " & bspkengecolor & " """ & bspkengentext222 & """ """ & kotetxt & """"
                        uneithre = New Threading.Thread(AddressOf postmastarcoment)
                        uneithre.Start()
                    End If

                End If

            End If


            ' A type 3 "/vote start" seen as broadcaster marks a vote as running, which later lets
            ' "/vote showresult per" lines reach Ankekekka.
            If (nusi = True And InStr(comen, "/vote start") And prepre = 3) Then
                ankestart = True
            End If
            ' A viewer gets アンケートに答える with one item (A-I) per answer of "/vote start Q A1 A2 ...".
            If (nusi = False And InStr(comen, "/vote start") And prepre = 3) Then
                ContextMenuStrip1.Items(14).Visible = True
                ' For example, "/vote start Q A B C" splits into six parts with UBound 5, so k < 3
                ' shows the first three items and hides the other six.
                For k = 0 To 8 : アンケートに答えるToolStripMenuItem.DropDownItems(k).Visible = k < UBound(Split(comen, " ")) - 2 : Next
            End If
            If (nusi = True And InStr(comen, "/vote showresult per  ") And ankestart = True And prepre = 3) Then
                Ankekekka(comen)
            End If
            ' Type 2 and type 3 comments are passed to postmemnber.
            If prepre = 2 Or prepre = 3 Then postmemnber(comen)

            ' When Right2 of the number is "99", getpostkey is called with the live id and
            ' cookies.
            If Right2(no, 2) = "99" Then
                getpostkey(LIVEID, cookies)
            End If

            If sendurl = True And nusi = True And kako = False Then
                If prepre = 2 Or prepre = 3 Then
                    Exit Sub
                End If

                If comen.Contains("http://") Or comen.Contains("https://") Then
                    Dim urlda As String
                    urlda = urlnuki(comen)
                    If urlda <> "" Then
                        urltotitle(urlda, no)
                    End If
                End If

            End If


            ' Type 2 and 3 comments never reach the nickname handling below.
            If prepre = 2 Or prepre = 3 Then
                Exit Sub
            End If


            Dim womama As String
            womama = comen
            ' Unless atnamerewrite is on, users who already have a nickname (xmhosei differs from
            ' the raw id xm) stop here, so an existing nickname is not replaced.
            If atnamerewrite = True Then
            ElseIf xmhosei <> xm Then
                Exit Sub
            End If
            Try
                ' A half-width @ not followed by a digit sets the nickname to the text after the
                ' first @, stored through giveaname and KOTEINSERT with the current color. For
                ' example, "hello@taro" gives taro, while "@5" is ignored.
                If InStr(1, womama, "@", CompareMethod.Binary) > 0 And atname = True And IsNumeric(Mid(womama, InStr(1, womama, "@", CompareMethod.Binary) + 1, 1)) = False Then
                    womama = Mid(womama, InStr(1, womama, "@", CompareMethod.Binary) + 1, Len(womama))
                    If IsNumeric(Mid(womama, 1, 1)) = False Then
                        giveaname(userid, womama)
                        KOTEINSERT(userid, womama, color)
                        womama = xmhosei
                    End If
                End If

                ' Same check for the full-width ＠. After a half-width match, womama holds xmhosei,
                ' so this step then checks that value instead of the comment.
                If InStr(1, womama, "＠", CompareMethod.Binary) > 0 And atname = True And IsNumeric(Mid(womama, InStr(1, womama, "＠", CompareMethod.Binary) + 1, 1)) = False Then
                    womama = Mid(womama, InStr(1, womama, "＠", CompareMethod.Binary) + 1, Len(womama))
                    If IsNumeric(Mid(womama, 1, 1)) = False Then
                        giveaname(userid, womama)
                        KOTEINSERT(userid, womama, color)
                        womama = xmhosei
                    End If
                End If

                ' Nicknamed users stop here; for others with a numeric id, autogetname runs when
                ' nameget is on.
                If xmhosei <> userid Then

                    Exit Sub
                End If

                If IsNumeric(userid) = True And nameget = True Then
                    autogetname(userid)
                End If

            Catch
            End Try

        Catch ex As Exception
            ' Errors from anywhere in the method are logged together with the raw data and are not
            ' rethrown.
            Console.WriteLine("オンレシーブチャット" & ex.Message)
            Console.WriteLine(receiveData)

        End Try
    End Sub
    ''' <summary>
    ''' Looks the id up through the shared command object cmd, whose parameters are cleared first
    ''' because cmd is reused. When rows are found, it returns True if the last id read is
    ''' non-empty. With no rows, it returns Nothing, which the If in OnReceiveChat treats as False.
    ''' </summary>
    Private Function localngcheck(ByVal id As String)
        Dim reader As System.Data.SQLite.SQLiteDataReader
        Try

            cmd.CommandText = "SELECT id FROM localnguser WHERE id = @id"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@id", id)
            reader = cmd.ExecuteReader()
            Dim dd As String
            dd = ""
            If reader.HasRows Then
                While reader.Read()

                    dd = reader.GetString(0)

                End While
                If dd = "" Then
                    dd = False
                Else
                    dd = True
                End If
                reader.Close()
                Return dd
            End If
        Catch ex As Exception
            Console.WriteLine("memo1select" & ex.Message)

        End Try
        reader.Close()
    End Function
    ''' <summary>
    ''' Nothing is spoken when CheckBox47 is on and msg starts with TextBox22's text, or when
    ''' use_voiceroid is off or kako is set. Type 3 messages are skipped with CheckBox67 on, and
    ''' type 2 or 3 messages starting with / or &lt; are skipped with CheckBox46 on.
    ''' </summary>
    Private Sub ai(ByVal msg As String, ByVal prepre As String)
        ' Each thread sets forvoicemsg and calls ai2 while holding forvoicelock, so concurrent
        ' calls do not share the text. The thread is started only in the branches that speak.
        Dim aaa33 As New Threading.Thread(Sub()
                                              SyncLock forvoicelock
                                                  forvoicemsg = msg
                                                  ai2()
                                              End SyncLock
                                          End Sub)
        If CheckBox47.Checked = True And InStr(1, msg, TextBox22.Text) = 1 Then
            Exit Sub
        End If

        If use_voiceroid = True And kako = False Then

            If prepre = 3 And CheckBox67.Checked = True Then
                Exit Sub
            End If
            If prepre = 3 And (((InStr(1, msg, "/", CompareMethod.Text)) = 1) Or (InStr(1, msg, "<", CompareMethod.Text) = 1)) And CheckBox46.Checked = True Then
                Exit Sub
            End If
            If prepre = 2 And (((InStr(1, msg, "/", CompareMethod.Text)) = 1) Or (InStr(1, msg, "<", CompareMethod.Text) = 1)) And CheckBox46.Checked = True Then
                Exit Sub
            End If

            ' Messages starting with /press or /disc are spoken only when CheckBox46 is off, and
            ' other type 3 messages only when CheckBox67 is off.
            If InStr(1, msg, "/press", CompareMethod.Text) = 1 Or InStr(1, msg, "/disc", CompareMethod.Text) = 1 Then
                If CheckBox46.Checked = False Then

                    aaa33.Start()
                End If
            Else

                If prepre = 3 And CheckBox67.Checked = False Then


                    aaa33.Start()
                ElseIf prepre <> 3 And InStr(1, msg, "/press", CompareMethod.Text) <> 1 Or InStr(1, msg, "/disc", CompareMethod.Text) <> 1 And CheckBox46.Checked = True Then
                    aaa33.Start()
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Runs inside forvoicelock. If a window titled voiceroid_window_title exists,
    ''' voiceroid_vrxpath is launched minimized with the quoted message as one argument; the message
    ''' is cleared either way.
    ''' </summary>
    Private Sub ai2()
        If FindWindow(Nothing, voiceroid_window_title) <> 0 Then


            Shell(voiceroid_vrxpath & " " & QuoteArgument(forvoicemsg), AppWinStyle.MinimizedNoFocus)
        End If
        forvoicemsg = ""
    End Sub

    ''' <summary>
    ''' Wraps the value in double quotes so a program parsing its command line by the usual Windows
    ''' rules reads it back unchanged. Backslashes matter only before a quote: before an inner quote
    ''' they are doubled plus one, and before the closing quote they are doubled. For example, a"b\
    ''' becomes "a\"b\\", c:\x stays "c:\x", and Nothing becomes "".
    ''' </summary>
    Private Shared Function QuoteArgument(ByVal value As String) As String
        If value Is Nothing Then
            value = ""
        End If
        Dim sb As New StringBuilder()
        sb.Append(""""c)
        Dim backslashes As Integer = 0
        For Each c As Char In value
            If c = "\"c Then
                backslashes += 1
            ElseIf c = """"c Then
                sb.Append("\"c, backslashes * 2 + 1)
                sb.Append(""""c)
                backslashes = 0
            Else
                sb.Append("\"c, backslashes)
                sb.Append(c)
                backslashes = 0
            End If
        Next
        sb.Append("\"c, backslashes * 2)
        sb.Append(""""c)
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Keeps one row per user in the shared active table. Any earlier row for the user is removed
    ''' and a new row with the id and time is appended, so the most recent commenters sit at the
    ''' end; activecountcalc then starts on a new thread.
    ''' </summary>
    Private Sub activecountview(ByVal cometime, ByVal ippanid)

        Dim noo As DataTable = active
        Dim VV As String = "0"
        For n = 0 To active.Rows.Count - 1

            If noo.Rows(n)(0).ToString = ippanid Then
                noo.Rows.RemoveAt(n)

                ' Leaving the loop after the removal matters because RemoveAt shifts later rows
                ' and the loop bound was fixed when the loop started.
                Exit For
            End If
        Next
        noo.Rows.Add(ippanid, cometime)
        Dim ss1 As New Threading.Thread(AddressOf activecountcalc)
        ss1.Start()
        noo = Nothing

    End Sub

    '---------受信中に読む設定をコントロールから--------------
    Private Sub TextBox8_TextChanged(sender As Object, e As EventArgs) Handles TextBox8.TextChanged
        ' These handlers copy control values into fields read during receiving; ngm is the
        ' gap-announcement template containing [NO].
        ngm = TextBox8.Text
    End Sub

    ''' <summary>
    ''' IndexOf returns -1 for text not in the list, which matches no case of the score filter, so
    ''' nothing is dropped.
    ''' </summary>
    Private Sub ComboBox11_TextChanged(sender As Object, e As EventArgs) Handles ComboBox11.TextChanged
        ' 無=0, 弱=1, 中=2, 強=3
        ngshre = ComboBox11.Items.IndexOf(ComboBox11.Text)
    End Sub

    Private Sub oidasicheck_CheckedChanged(sender As Object, e As EventArgs) Handles oidasicheck.CheckedChanged
        oidasi = oidasicheck.Checked
    End Sub

    Private Sub CheckBox10_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox10.CheckedChanged
        nameget = CheckBox10.Checked
    End Sub

    Private Sub CheckBox88_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox88.CheckedChanged
        ' hatucomeflag turns the first-comment greeting on or off, and hatucomestring below is its
        ' template.
        hatucomeflag = CheckBox88.Checked
    End Sub

    Private Sub TextBox27_TextChanged(sender As Object, e As EventArgs) Handles TextBox27.TextChanged
        hatucomestring = TextBox27.Text
    End Sub

    Private Sub CheckBox84_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox84.CheckedChanged
        sotcpflag = CheckBox84.Checked
    End Sub

    Private Sub CheckBox70_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox70.CheckedChanged
        sendurl = CheckBox70.Checked
    End Sub

    Private Sub CheckBox92_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox92.CheckedChanged
        atnamerewrite = CheckBox92.Checked
    End Sub
End Class
