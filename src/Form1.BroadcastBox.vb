' Shows details about the current community and about videos linked in comments, opens the live
' player, and posts comments, with helpers that pull URLs and link text out of comment markup.
' coinfo and getyoutube download a page, cut values out of the HTML by marker strings, and use
' Invoke to hand the finished text to the popup delegate and to youtbehyouji on the UI thread.
' Button14_Click and Button21_Click store the text to send in shared fields (uneicmd/uneicome or
' ippancmd/ippancome) and then start a new thread on postmastarcoment or postippancome. Those
' fields must be set before the thread starts, because the worker reads them and not the text
' boxes.
Imports System.Threading
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.IO
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' While False, Button11_Click copies the session cookie to the browser side before it opens a
    ''' player.
    ''' </summary>
    Dim broflag As Boolean
    ''' <summary>
    ''' Either "184 " or empty, and Button14_Click puts it in front of the command of an ordinary
    ''' comment.
    ''' </summary>
    Dim ippan184s As String

    ''' <summary>
    ''' A new thread object is stored here on every post, replacing the reference to the one before.
    ''' </summary>
    Dim ippanthre As Thread
    Dim uneithre As Thread
    Dim info As New Liveinfo
    ''' <summary>
    ''' Bound to youtbehyouji so that getyoutube can run the alert on the UI thread through Invoke.
    ''' </summary>
    Dim youtubepopup As New youtube(AddressOf youtbehyouji)
    ''' <summary>
    ''' uneidogacheck tests membership against this list.
    ''' </summary>
    Dim checkasbool As New List(Of String)
    ''' <summary>
    ''' When True, postmemnber handles "/info 2" comments. sijyou does the same for "/info 1".
    ''' </summary>
    Dim cosanka As Boolean
    Dim sijyou As Boolean

    ''' <summary>
    ''' Reads the community page for the current co with the shared cookies. It then cuts out each
    ''' value as the text between a label marker, the next "&lt;strong&gt;" and the next
    ''' "&lt;/strong&gt;". For example, "…&lt;strong&gt;12&lt;/strong&gt;" after the level label
    ''' gives "レベル:12". When InStr finds no closing marker it returns 0, so the Mid length turns
    ''' negative and throws, and the catch shows the "403" popup instead.
    ''' </summary>
    Private Sub coinfo()
        '生放送IDわかってる状態で
        '生放送の内容と放送者コミュを取得して表示するっていう

        Dim gosyu As String = ""

        Try
            Dim rebun As String
            Dim co名 As String
            rebun = "http://com.nicovideo.jp/community/" & co
            Dim req As HttpWebRequest = CType(WebRequest.Create(rebun), HttpWebRequest)
            req.CookieContainer = cookies
            req.UserAgent = mever & "/co1000000/userid:" & uauser

            Dim st As String
            Using res As HttpWebResponse = CType(req.GetResponse(), HttpWebResponse)
                Using sr As New StreamReader(res.GetResponseStream())
                    st = sr.ReadToEnd()

                End Using
            End Using

            ' The +8 skips "<title>" plus one more character, and the next line drops the
            ' character just before "</title>". For example, "<title> ABC </title>" becomes "ABC".
            co名 = Mid(st, InStr(1, st, "<title>") + 8, Len(st))
            co名 = Mid(co名, 1, InStr(1, co名, "</title>") - 2)
            co名 = Replace(co名, "<title>", "")
            co名 = Replace(co名, "<", "")
            co名 = Replace(co名, "-ニコニコミュニティ", "")
            co名 = Replace(co名, ",", "")

            Dim ownername As String
            ownername = Mid(st, InStr(1, st, "オーナー：<a href="), Len(st))
            ownername = Mid(ownername, InStr(1, ownername, "<strong>") + Len("<strong>"), Len(ownername))
            ownername = "オーナー：" & Mid(ownername, 1, InStr(1, ownername, "</strong>") - 1)

            Dim levels As String
            levels = Mid(st, InStr(1, st, "<td nowrap>レベル："), Len(st))
            levels = Mid(levels, InStr(1, levels, "<strong>") + Len("<strong>"), Len(levels))
            levels = "レベル:" & Mid(levels, 1, InStr(1, levels, "</strong>") - 1)

            Dim kaisetu As String

            kaisetu = Mid(st, InStr(1, st, "開設日：<strong>"), Len(st))
            kaisetu = Mid(kaisetu, InStr(1, kaisetu, "<strong>") + Len("<strong>"), Len(kaisetu))
            kaisetu = "開設日：" & Mid(kaisetu, 1, InStr(1, kaisetu, "</strong>") - 1)

            Dim mem As String
            mem = Mid(st, InStr(1, st, "<td nowrap>メンバー："), Len(st))
            mem = Mid(mem, InStr(1, mem, "<strong>") + Len("<strong>"), Len(mem))
            mem = "参加メンバー：" & Mid(mem, 1, InStr(1, mem, "</strong>") - 1) & "人"

            Dim co画像 As String
            co画像 = "http://icon.nimg.jp/community/s/" & co & ".jpg"

            ' Three display lines joined with CRLF. The leading full-width and half-width spaces
            ' are part of the shown text.
            gosyu = "　　　　      コミュ名：" & co名 & vbCrLf & "　　　　      " & ownername & " " & levels & " " & mem & vbCrLf & "　　　　      " & kaisetu
            ' Sends the "cook" tag, the text and the icon URL to the popup delegate on the UI
            ' thread.
            Invoke(popup, New Object() {"cook", gosyu, co画像})
        Catch ex As Exception
            ' gosyu is still empty here unless the failure came from the Invoke itself.
            Invoke(popup, New Object() {"403", gosyu, "ない"})

        Finally

        End Try


    End Sub
    ''' <summary>
    ''' Downloads the linked video page and shows its title, view count, likes and dislikes in an
    ''' alert. Any exception, including a marker missing from the page that makes Mid throw, is
    ''' swallowed, and then no alert appears.
    ''' </summary>
    Private Sub getyoutube(ByVal come As String)

        Try

            Dim url As String = urlnuki(come)
            Dim moto As String
            Dim himo As String


            ' Drops the query text after the first "&". For example, "…watch?v=abc&t=10" becomes
            ' "…watch?v=abc", which is the address actually downloaded.
            If InStr(1, url, "&") <> 0 Then
                moto = Mid(url, 1, InStr(1, url, "&") - 1)

            Else

                moto = url

            End If
            Dim hit As String
            Dim view As String
            Dim nato As String
            smcourl = url
            Dim wc As New System.Net.WebClient

            Dim strm As System.IO.Stream = wc.OpenRead(moto)

            Dim sr As New System.IO.StreamReader(strm, System.Text.Encoding.GetEncoding("UTF-8"))

            Dim webPageContents As String = sr.ReadToEnd()

            sr.Close()
            strm.Close()

            ' The capture stops at the first "<", so the title ends at any tag inside it.
            Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(webPageContents, "<title>([^<]+)<\/title>")
            Dim title As String = ""

            hit = ""
            view = ""
            nato = ""
            Dim tag As String
            Dim kaisu As String
            If m.Success Then
                title = m.Groups(1).Value
                title = title.Replace(vbCr, "")
                title = unsanitizing(title)
                Dim d As String = "         "
                Dim et As String = " - YouTube"
                title = title.Replace(et, "")

                ' The view text runs from "watch-view-count" to the next "</span>". It is made
                ' narrow and then reduced to digits, so something like `">1,234 回` becomes "1234".
                view = Mid(webPageContents, InStr(1, webPageContents, "watch-view-count"))
                view = Mid(view, 1, InStr(1, view, "</span>") - 1)
                view = view.Replace("watch-view-count", "")
                kaisu = view
                kaisu = StrConv(kaisu, VbStrConv.Narrow)
                kaisu = Regex.Replace(kaisu, "[^0-9]", "")
                view = vbCrLf & "                 　　     再生回数:" & kaisu & "回"

                ' Searches from the like label for the likes-count span and keeps its inner text.
                ' The dislike block below follows the same steps.
                hit = Mid(webPageContents, InStr(1, webPageContents, "高評価"), Len(webPageContents))
                tag = "<span class=""likes-count"">"
                hit = Mid(hit, InStr(1, hit, tag) + Len(tag), Len(hit))
                hit = "高評価" & Mid(hit, 1, InStr(hit, "</span>") - 1) & "件"

                nato = Mid(webPageContents, InStr(1, webPageContents, "低評価"), Len(webPageContents))
                tag = "<span class=""dislikes-count"">"
                nato = Mid(nato, InStr(1, nato, tag) + Len(tag), Len(nato))
                nato = "低評価" & Mid(nato, 1, InStr(nato, "</span>") - 1) & "件"


            End If

            ' view already begins with CRLF, so the counts start on a new line under the title.
            himo = view & " " & hit & " " & nato

            Dim tub As String
            ' The thumbnail id is whatever is left of moto once the watch prefix is removed.
            tub = "http://i.ytimg.com/vi/" & Replace(moto, "http://www.youtube.com/watch?v=", "", 1, -1, CompareMethod.Binary) & "/default.jpg"
            PictureBox2.Load(tub)

            Invoke(youtubepopup, New Object() {title, himo})


        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Wraps the title every 10 characters and fills AlertWindow1, using the thumbnail already
    ''' loaded into PictureBox2 as the background.
    ''' </summary>
    Private Sub youtbehyouji(ByVal title As String, ByVal title2 As String)

        AlertWindow1.Title = "                   " & "youtube動画タイトル"


        ' Counted before CRLFs are removed, and CInt rounds half to even. A 25-character title
        ' gives 2 and one break after 10 characters. A 35-character title gives 4 and breaks at
        ' indexes 10, 22 and 34. A title under 15 characters gets no break.
        Dim yamato As Integer = CInt(title.Length / 10)
        title = title.Replace(vbCrLf, "")
        For H = 1 To yamato - 1
            ' The (H - 1) * 2 term skips the two characters of each CRLF already inserted.
            title = title.Insert(H * 10 + (H - 1) * 2, vbCrLf)
        Next
        AlertWindow1.Message = "                 　　     " & title & vbCrLf & title2
        AlertWindow1.BackgroundImage = PictureBox2.Image
        AlertWindow1.TitleForeColor = Color.Red
        AlertWindow1.BackgroundImageLayout = ImageLayout.None
        AlertWindow1.Icon = Youryella.Windows.Forms.AlertIcons.Information

        AlertWindow1.ShowCloseButton = True
        AlertWindow1.Show()


    End Sub

    ''' <summary>
    ''' Optionally copies the session cookie, then either focuses the player window already showing
    ''' LIVEID or points it at LIVEID.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        If broflag = False Then
            ' For these three browser choices no cookie is copied.
            If ComboBox1.Text = "その他IE系" Then
            ElseIf ComboBox1.Text = "Lunascape6(Trident)" Then
            ElseIf ComboBox1.Text = "IE" Then
            Else

                Dim cook As String = cookies.GetCookieHeader((New Uri("http://www.nicovideo.jp")))


                ' If either cookie name is missing, the whole header goes to iecookieset
                ' unchanged.
                If Not cook.Contains("nicosid=") OrElse Not cook.Contains("user_session") Then
                Else
                    ' When nicosid= and user_session are both present, the header is cut to start
                    ' at user_session.
                    cook = Mid(cook, InStr(1, cook, "user_session"), Len(cook))
                End If

                iecookieset(cook)
            End If
        End If
        If oldpreviewcheck.Checked = False Then

            Dim yuruti As String
            Dim uu As String
            ' Handles a window title that is the watch URL. When a "lv" number token is present,
            ' the regex result below replaces it. For example, "Show lv12345" gives "lv12345".
            yuruti = Replace(preview.Text, "http://live.nicovideo.jp/watch/", "", 1, -1, CompareMethod.Binary)
            Dim mame As Match
            mame = Regex.Match(preview.Text, "\b(?<lv>lv[0-9]+)\b")
            If mame.Success Then
                yuruti = mame.Groups(1).Value
            End If
            ' The title set below ends with LIVEID, so the next click matches and only activates
            ' the window.
            If yuruti = LIVEID Then
                preview.Activate()
            Else
                uu = StatusBar1.Text
                If uu = "" Then
                    Exit Sub
                End If
                preview.Text = Label16.Text & " " & LIVEID
                preshow()


            End If
        Else
            Dim tyokka As String
            Dim onatara As Match
            tyokka = Replace(Form8.Text, "http://live.nicovideo.jp/watch/", "", 1, -1, CompareMethod.Binary)
            onatara = Regex.Match(Form8.Text, "\b(?<lv>lv[0-9]+)\b")
            If onatara.Success Then
                tyokka = onatara.Groups(1).Value
            End If

            If tyokka = LIVEID Then
                Form8.Activate()
            Else
                ' The movie loads before the status bar check, so it reloads even if the click
                ' then exits.
                Form8.AxShockwaveFlash1.LoadMovie(0, "http://nl.nimg.jp/public/swf/liveplayer.swf?120329182902&v=" & LIVEID)

                Dim ki As String
                ki = StatusBar1.Text
                If ki = "" Then
                    Exit Sub
                End If
                Form8.Text = Label16.Text & " " & LIVEID
                Form8.Show()
                Form8.Activate()


            End If

        End If

    End Sub

    ''' <summary>
    ''' Selects the whole text on click.
    ''' </summary>
    Private Sub TextBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.Click
        TextBox1.Select(0, Len(TextBox1.Text))
    End Sub


    Private Sub TextBox1_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TextBox1.DragDrop
        TextBox1.Text = e.Data.GetData(DataFormats.Text)
        ' Passes the dropped text straight to the same handler as the button.
        Button1_Click(Nothing, Nothing)
    End Sub

    Private Sub TextBox1_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TextBox1.DragEnter
        e.Effect = DragDropEffects.Link
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyValue = 13 Then
            Button1_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Enter and Escape are marked handled because KeyDown has already acted on Enter.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        If e.KeyChar = vbCr OrElse e.KeyChar = Chr(27) Then
            e.Handled = True

        End If
    End Sub


    Private Sub Button13_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click

        ' getapi comes first; playback uses wavepath afterwards and runs only when it is
        ' non-empty, with the volume taken from TrackBar1.
        getapi(LIVEID, cookies)
        If wavepath = "" Then
        Else
            Try
                AxWindowsMediaPlayer1.settings.volume = TrackBar1.Value
                AxWindowsMediaPlayer1.Ctlcontrols.play()
            Catch ex As Exception

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Toggles Panel1 at the status bar position, then toggles Panel6 at a fixed x of 525. Panel6
    ''' can be shown only when BSP is True, and that exit comes after Panel1 has already been
    ''' toggled.
    ''' </summary>
    Private Sub StatusBar1_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles StatusBar1.MouseDoubleClick
        Dim panelx As Integer
        Dim panely As Integer
        Dim bspponx As Integer
        Dim bsppony As Integer


        If Panel1.Visible = True Then
            Panel1.Visible = False
        Else
            ' The string is turned back into an Integer by implicit conversion.
            panelx = StatusBar1.Location.X.ToString

            panely = StatusBar1.Location.Y.ToString
            Panel1.Location = New Point(panelx, panely)
            Panel1.Visible = True
            Me.Panel1.BringToFront()

        End If
        If Panel6.Visible = True Then
            Panel6.Visible = False
        Else
            If BSP = False Then
                Exit Sub
            End If

            bspponx = StatusBar1.Location.X.ToString

            bsppony = StatusBar1.Location.Y.ToString

            Panel6.Location = New Point(525, bsppony)

            If Panel6.Visible = False Then
                Panel6.Visible = True
                Me.Panel6.BringToFront()

            Else

                Panel6.Visible = False
            End If
        End If


    End Sub

    ''' <summary>
    ''' Closes Panel1 and, in BSP mode, Panel6 as well.
    ''' </summary>
    Private Sub Panel1_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseDoubleClick


        Panel1.Visible = False
        If BSP = True Then
            Panel6.Visible = False

        End If

    End Sub
    Private Function amaurl(ByVal come As String) As String
        Dim i As Integer
        If Not (come.ToString.Contains("http://") = True) AndAlso Not (come.ToString.Contains("https://") = True) Then

            Return Nothing

        Else

            Try
                Dim bytelen As Integer

                If come.ToString.Contains("http://") = True Then
                    come = Mid(come, InStr(1, come, "http://"), Len(come))


                    For i = 1 To Len(come)

                        bytelen = LenB(StrConv(Mid(come, i, 1), VbStrConv.Narrow))
                        If bytelen = 2 Or Mid(come, i, 1) = " " Or Mid(come, i, 1) = "　" Then
                            Exit For

                        End If
                    Next
                End If

                If come.ToString.Contains("https://") = True Then
                    come = Mid(come, InStr(1, come, "https://"), Len(come))


                    For i = 1 To Len(come)

                        bytelen = LenB(StrConv(Mid(come, i, 1), VbStrConv.Narrow))
                        If bytelen = 2 Or Mid(come, i, 1) = " " Or Mid(come, i, 1) = "　" Then
                            Exit For

                        End If
                    Next
                End If
                ' If the loop finishes without stopping, i is Len + 1 and the whole string is
                ' kept.
                come = Mid(come, 1, i - 1)
                come = Replace(come, " ", "")
                come = Replace(come, "　", "")
                come = Replace(come, """", "")

                Return come
            Catch ex As Exception
                Return Nothing
            Finally
            End Try
        End If

    End Function


    ''' <summary>
    ''' Posts the text of TextBox7 with the command in TextBox6 on a new thread. The broadcaster
    ''' path (nusi) goes through postmastarcoment with an optional "/perm " prefix. Other users go
    ''' through postippancome.
    ''' </summary>
    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click

        If TextBox7.Text = "" Then
            Exit Sub

        End If
        Dim cmd As String
        cmd = TextBox6.Text
        Dim uco As String
        uco = TextBox7.Text
        If nusi = True Then


            uneicmd = cmd
            If perm Then
                uneicome = "/perm " & uco

            Else
                uneicome = uco


            End If
            uneithre = New Thread(AddressOf postmastarcoment)
            uneithre.Start()
            ' Clearing is safe right away because the worker reads uneicome, not the box.
            TextBox7.Text = ""
            TextBox7.Focus()
        Else
            ' Only a comment that starts with this text opens the browser. The comment is still
            ' posted afterwards.
            If InStr(TextBox7.Text, "@ピザ") = 1 Then
                Shell(bropath & " " & "http://info.nicovideo.jp/pizza/")
            End If


            If CheckBox11.Checked Then
                ippan184s = "184 "

            Else
                ippan184s = ""


            End If

            ' For example, the command "red" with CheckBox11 checked becomes "184 red".
            cmd = ippan184s + cmd
            ippancmd = cmd

            ippancome = uco
            ippanthre = New Thread(AddressOf postippancome)
            ippanthre.Start()
            TextBox7.Text = ""
            TextBox7.Focus()
        End If

    End Sub

    ''' <summary>
    ''' BSPパネル: BSPComboBoxの色、BSPNAMETEXTの名前でBSPCOMEを/press showの運営コメントにする。
    ''' </summary>
    Private Sub Button21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button21.Click
        uneicmd = ""
        ' For example, the color "red", the text "hi" and the name "bob" give /press show red "hi"
        ' "bob". uneicmd is cleared so no command goes with it.
        uneicome = "/press show " & BSPComboBox.Text & " """ & BSPCOME.Text & """ """ & BSPNAMETEXT.Text & """"
        uneithre = New Thread(AddressOf postmastarcoment)
        uneithre.Start()
        BSPCOME.Text = ""
    End Sub

    Private Sub TextBox6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox6.Click
        command.Show()
    End Sub

    Private Sub TextBox7_KeyDown(
ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        ' Enter on an empty box posts nothing.
        If TextBox7.Text = "" Then
            Exit Sub
        End If
        If e.KeyValue = 13 Then
            Button14_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub TextBox7_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        If e.KeyChar = vbCr OrElse e.KeyChar = Chr(27) Then
            e.Handled = True

        End If
    End Sub

    Private Sub CheckBox11_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox11.CheckedChanged
        If CheckBox11.Checked Then
            ' Mirrors the box into ippan184. The prefix text itself is chosen in Button14_Click.
            ippan184 = True

        Else
            ippan184 = False


        End If

    End Sub

    Private Function uneidogacheck(ByVal come As String) As Boolean

        uneidogacheck = checkasbool.Contains(come)

    End Function
    ''' <summary>
    ''' Asks the getflv API about the given id. It returns False only when the reply starts with
    ''' "error", and True on any other reply or on an exception.
    ''' </summary>
    Private Function comudougac(ByVal uneicome As String) As Boolean
        Try
            Dim st As String
            Dim wc As New System.Net.WebClient

            Using strm As System.IO.Stream = wc.OpenRead("http://flapi.nicovideo.jp/api/getflv/" & uneicome)

                Using sr As New System.IO.StreamReader(strm, System.Text.Encoding.GetEncoding("UTF-8"))

                    st = sr.ReadToEnd()
                End Using
            End Using
            wc.Dispose()
            If InStr(1, st, "error") = 1 Then
                Return False
            Else
                Return True
            End If

        Catch
            Return True

        End Try
    End Function

    Private Sub postmemnber(ByVal comment As String)

        ' "And" evaluates both sides. For `/info 2 "150人"` the quotes and prefix are stripped and
        ' the text before "人", here "150", goes to memberget.
        If InStr(1, comment, "/info 2") = 1 And cosanka = True Then
            Dim keep As String
            Dim goysou As String
            goysou = comment
            goysou = goysou.Replace("/info 2 ", "")
            goysou = goysou.Replace("""", "")
            keep = Mid(goysou, 1, InStr(1, goysou, "人") - 1)
            memberget(default_community, keep)

        End If
        ' The text after "/info 1 ", with quotes removed, is passed to mastercoment for LIVEID.
        If InStr(1, comment, "/info 1") = 1 And sijyou = True Then
            Dim goysou As String
            goysou = comment
            goysou = goysou.Replace("/info 1 ", "")
            goysou = goysou.Replace("""", "")
            mastercoment(LIVEID, "", goysou, cookies)


        End If


    End Sub
    ''' <summary>
    ''' Removes the part after the last "@". "hello@bob" gives "hello". Replace removes every copy
    ''' of that piece, so "a@b x@b" gives "a x". A string with no "@" comes back unchanged, and so
    ''' does the input on any exception.
    ''' </summary>
    Private Function bspatnuki(ByVal str As String) As String
        Try

            Dim ss As String
            Dim okasiz As String
            Dim okasiko As String
            ss = str
            Dim arSplit As String() = ss.Split(New Char() {"@"c})
            okasiz = arSplit.Count
            okasiko = arSplit(CInt(okasiz) - 1)

            str = str.Replace("@" & okasiko, "")
            Return str
        Catch ex As Exception
            Return str

        Finally
        End Try
    End Function

    Private Sub htmltagreplace(ByVal sampleStr As String)
        Dim outStr As String
        Dim reg As String
        reg = "<.*?>"
        'この正規表現は、以下の通りです。

        '"<" HTMLタグの開始文字
        '".*?" 文字列の上で、改行を除く任意の1文字列を意味します。
        '"?" 最も大きな文字列を任意の1文字列としてマッチングすることを防ぎます。
        '">" HTMLタグの終了文字
        '上記の正規表現のタグ文字列置換処理は、下記のプログラムになります。

        outStr = System.Text.RegularExpressions.Regex.Replace(sampleStr, reg, String.Empty)
        ' The stripped text only goes to the console. The caller gets nothing back.
        Console.WriteLine(outStr)
    End Sub
    ''' <summary>
    ''' When the comment holds the cyan underlined link markup, returns the comment with the
    ''' underlined block replaced by the anchor's text. Without that markup, or on any exception,
    ''' the comment is returned unchanged.
    ''' </summary>
    Private Function linktagunuki(ByVal comment As String) As String
        Try
            Dim retuu As String
            If comment.Contains(String.Format("<u><font color=" & """" & "#00CCFF" & """" & ">")) Then
                retuu = Mid(comment, InStr(1, comment, "<a href=") + Len("<a href="), Len(comment))
                retuu = Mid(retuu, 1, InStr(1, retuu, String.Format(" target=" & """_blank""" & ">")) - 1)
                retuu = retuu.Replace("""", "")

                Dim u As String
                Dim k As String
                Dim s As String
                Dim okusitara As String


                ' A comment that starts with "<u>" returns only the anchor text, and anything
                ' after the link is dropped.
                If InStr(comment, "<u>") = 1 Then
                    u = Mid(comment, 1, InStr(1, comment, "</a>") - 1)
                    u = Mid(u, InStr(1, u, String.Format("target=""_blank"">")) + Len(String.Format("target=""_blank"">")), Len(u))
                    Return u
                Else

                    k = Mid(comment, 1, InStr(1, comment, "</a>") - 1)
                    k = Mid(k, InStr(1, k, String.Format("target=""_blank"">")) + Len(String.Format("target=""_blank"">")), Len(k))
                    s = Mid(comment, 1, InStr(1, comment, "<u>") - 1)

                    Dim mame As Match
                    mame = Regex.Match(comment, "<u>(.*?)</u>")
                    If mame.Success Then
                        okusitara = mame.Groups(0).Value
                    End If

                    Dim goie As String

                    ' For `see <u>…<a href=… target="_blank">U</a>…</u>!`, s is "see ", k is "U",
                    ' goie is "!", and the result is "see U!".
                    goie = comment.Replace(s & okusitara, "")
                    Return s & k & goie
                End If

            Else
                Return comment

            End If
        Catch ex As Exception
            Return comment

        End Try
    End Function
End Class
