Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Collections.Generic
Imports System.Net

Public Class tagview

    ''' <summary>
    ''' Holds the delete buttons, indexed 1 to 14 to match the label rows. Slot 0 is never filled.
    ''' Each refresh disposes the old set and builds a fresh one.
    ''' </summary>
    Private testButtons() As Button
    ''' <summary>
    ''' Holds the distinct tag texts from the most recent fetch, in page order. gettag clears it
    ''' before each request.
    ''' </summary>
    Private taglist As New List(Of String)

    ''' <summary>
    ''' Looks up the designer control named "Label" plus the index. Rows 1 to 14 hold tags, and
    ''' Label15 shows server messages. CType throws if no control has that name.
    ''' </summary>
    Private Function Label(ByVal index As Integer) As Label
        Return CType(Me.Controls("Label" & index.ToString), Label)
    End Function

    Private Function Button(ByVal index As Integer) As Button
        Return CType(Me.Controls("Buttonl" & index.ToString), Button)
    End Function

    ''' <summary>
    ''' Reads the page the browser loaded as UTF-8 and fills the tag rows from anchor texts in page
    ''' order. It then rebuilds the delete buttons the same way gettag does.
    ''' </summary>
    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted

        Dim bin(WebBrowser1.DocumentStream.Length - 1) As Byte
        WebBrowser1.DocumentStream.Read(bin, 0, WebBrowser1.DocumentStream.Length)
        Dim html As String = System.Text.Encoding.GetEncoding("UTF-8").GetString(bin)

        ' The url group takes the href value whether it is quoted or bare. The text group lazily
        ' takes everything up to the first closing anchor, and Singleline lets that text span
        ' lines.
        Dim mc As MatchCollection = Regex.Matches(html, "<a\s+[^>]*href\s*=\s*(?:(?<quot>[""'])(?<url>.*?)\k<quot>|(?<url>[^\s>]+))[^>]*>(?<text>.*?)</a>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        Dim cnt As Integer = 1
        For Each m As Match In mc
            ' Stops at the first anchor whose text starts with a span tag. InStr returns 1 only
            ' when the match sits at the very start.
            If InStr(1, m.Groups("text").Value, "<span class=") = 1 Then
                Exit For
            End If

            ' The edit link, identified by both its text and its script href, ends the tag list.
            ' The form is shown, but the remaining labels are neither cleared nor given new
            ' buttons.
            If m.Groups("text").Value = "[編集]" And m.Groups("url").Value = "javascript: void 0;" Then
                If Not Me.Visible Then Me.Show()
                Exit For
            End If
            ' A 15th tag anchor has no row to go into, so the sub exits once 14 labels are filled.
            ' This path skips the button rebuild.
            If cnt > 14 Then
                If Not Me.Visible Then Me.Show()
                Exit Sub
            End If
            Label(cnt).Text = m.Groups("text").Value
            cnt += 1
        Next
        ' Clears the rows after the last one filled. For example, three tags leave cnt at 4, so
        ' rows 4 to 14 are emptied.
        For i As Integer = cnt To 14
            Label(i).Text = ""
        Next
        ' Disposes the previous buttons. On the first run the array is Nothing, and the empty
        ' Catch absorbs the resulting exception.
        For i As Integer = 1 To 14
            Try
                Me.testButtons(i).Dispose()
            Catch
            End Try
        Next i
        ' An upper bound of 14 gives slots 0 to 14, so indexes 1 to 14 line up with the labels.
        ReDim Me.testButtons(15 - 1)


        For i As Integer = 1 To 14

            Me.testButtons(i) = New Button()
            Me.testButtons(i).Name = "TagButton" & i.ToString
            Me.testButtons(i).Text = "削除"
            Me.testButtons(i).Size = New System.Drawing.Size(38, 20)
            ' Each button sits just right of its label, raised 5 pixels.
            Me.testButtons(i).Location = New System.Drawing.Point( _
                  Label(i).Location.X + Label(i).Width, Label(i).Location.Y - 5)
            ' Rows without text get a hidden button, so a blank row offers nothing to delete.
            If Label(i).Text = "" Then
                Me.testButtons(i).Visible = False
            End If
            AddHandler Me.testButtons(i).Click, AddressOf testButtons_Click
        Next i
        Me.Controls.AddRange(Me.testButtons)
        Me.ResumeLayout(False)
        If Not Me.Visible Then Me.Show()
    End Sub

    ''' <summary>
    ''' Recovers the row number from the button name, so TagButton7 gives 7. It deletes the text in
    ''' Label7, then refetches the list so the rows reflect the server.
    ''' </summary>
    Private Sub testButtons_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim clicked As Button = DirectCast(sender, Button)
        Dim str As String = clicked.Name
        Dim i As Integer = CInt(str.Replace("TagButton", ""))
        Deltag(Label(i).Text)
        gettag()
    End Sub

    Private Sub ref_click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ref.Click
        gettag()

    End Sub

    ''' <summary>
    ''' Polls every three minutes, the interval set in Load, but only while the form is visible.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If Me.Visible Then
            gettag()
        End If
    End Sub


    ''' <summary>
    ''' Turns the entity-encoded tag texts from the tag page back into readable characters for the
    ''' labels. Both numeric forms of the apostrophe are handled.
    ''' </summary>
    Private Function unsanitizing(ByVal src As String) As String
        Dim dst As String = src

        ' &amp; maps to the full-width ＆ rather than &, so the later replacements cannot turn
        ' "&amp;lt;" into "<". Deltag maps ＆ back to & before sending.
        dst = dst.Replace("&amp;", "＆")

        dst = dst.Replace("&lt;", "<")
        dst = dst.Replace("&gt;", ">")
        dst = dst.Replace("&quot;", """")
        dst = dst.Replace("&#39;", "'")
        dst = dst.Replace("&#039;", "'")

        Return dst
    End Function

    ''' <summary>
    ''' Fetches the tag page for LIVEID using the shared cookies, collects distinct tag texts, fills
    ''' the rows and rebuilds the buttons. Any exception is swallowed, leaving the labels as they
    ''' were.
    ''' </summary>
    Private Sub gettag()

        Try
            taglist.Clear()
            Dim ReqURL As String = "http://live.nicovideo.jp/livetags/" & LIVEID
            Dim req As HttpWebRequest = CType(WebRequest.Create(ReqURL), HttpWebRequest)
            req.CookieContainer = cookies

            Using res As HttpWebResponse = CType(req.GetResponse(), HttpWebResponse)

                'サーバーからの応答を受信できるようにする
                Dim html As String = ""

                Using sr As New StreamReader(res.GetResponseStream)
                    html = sr.ReadToEnd
                End Using
                ' A tag link is recognised by the text kind=tags"> immediately before its link
                ' text. Group 1 is that text, which cannot contain a tag.
                Dim mc As MatchCollection = Regex.Matches(html, "kind=tags"">([^<]+)</a>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                Dim cnt As Integer = 1
                For Each m As Match In mc
                    Dim m2 As Match = Regex.Match(m.Value, "kind=tags"">([^<]+)</a>")
                    ' Skips duplicates, so a tag that appears twice on the page takes only one
                    ' row.
                    If Not taglist.Contains(m2.Groups(1).Value) Then
                        taglist.Add(m2.Groups(1).Value)
                    End If
                Next

                ' After this loop cnt equals taglist.Count, at most 14. For example, 3 tags fill
                ' labels 1 to 3 and the next loop clears 4 to 14. With no tags cnt stays 0 and all
                ' 14 are cleared.
                For cnt = 0 To Math.Min(taglist.Count, 14) - 1
                    Label(cnt + 1).Text = unsanitizing(taglist(cnt).ToString)
                Next
                For i As Integer = cnt + 1 To 14
                    Label(i).Text = ""
                Next

                ' Repeats the button rebuild from DocumentCompleted. A change to the layout or
                ' naming here must be made in both places, because testButtons_Click parses the
                ' name.
                For i As Integer = 1 To 14
                    Try
                        Me.testButtons(i).Dispose()
                    Catch
                    End Try
                Next i
                ReDim Me.testButtons(15 - 1)


                For i As Integer = 1 To 14

                    Me.testButtons(i) = New Button()
                    Me.testButtons(i).Name = "TagButton" & i.ToString
                    Me.testButtons(i).Text = "削除"
                    Me.testButtons(i).Size = New System.Drawing.Size(38, 20)
                    Me.testButtons(i).Location = New System.Drawing.Point( _
                          Label(i).Location.X + Label(i).Width, Label(i).Location.Y - 5)
                    If Label(i).Text = "" Then
                        Me.testButtons(i).Visible = False
                    End If
                    AddHandler Me.testButtons(i).Click, AddressOf testButtons_Click
                Next i
                Me.Controls.AddRange(Me.testButtons)
                Me.ResumeLayout(False)
                If Not Me.Visible Then Me.Show()
            End Using
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Clears all 15 labels, including the message line, before any fetch. It then copies the icon,
    ''' position and topmost setting from Form1.
    ''' </summary>
    Private Sub tagview_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '一旦リセット

        For i As Integer = 1 To 15
            Label(i).Text = ""
        Next

        WebBrowser1.ScriptErrorsSuppressed = True

        ref.Text = "更新"

        Me.Icon = Form1.Icon

        Timer1.Interval = 180000
        Timer1.Enabled = True
        Me.Location = New System.Drawing.Point(Form1.Location.X, Form1.Location.Y)
        If Form1.TopMost = True Then Me.TopMost = True

    End Sub

    ''' <summary>
    ''' Sends the add request as a GET carrying the UTF-8 URL-encoded tag and tagtoken.
    ''' HttpUtility.UrlEncode turns "a b" into a+b. The server's error text goes to Label15, and the
    ''' label is cleared on success.
    ''' </summary>
    Private Sub Addtag(ByVal tagstr As String)
        Try
            Dim sEnc As System.Text.Encoding = System.Text.Encoding.GetEncoding("UTF-8")
            Dim EncodedStr As String = System.Web.HttpUtility.UrlEncode(tagstr, sEnc)

            Dim ReqURL As String
            ReqURL = "http://live.nicovideo.jp/editlivetags/" & LIVEID & "?add=" & EncodedStr & "&token=" & tagtoken

            Dim req As HttpWebRequest = _
                CType(WebRequest.Create(ReqURL), HttpWebRequest)
            req.CookieContainer = cookies

            Using res As HttpWebResponse = CType(req.GetResponse(), HttpWebResponse)
                Using sr As New StreamReader(res.GetResponseStream)
                    Dim html As String = sr.ReadToEnd

                    'エラーメッセージを抽出
                    Dim m As Match = Regex.Match(html, _
                        "color:#C00;"">([^<]+)<\/div>")
                    'エラーでない場合は、「 」を表示する
                    If m.Success Then
                        Label15.Text = m.Groups(1).Value
                    Else
                        Label15.Text = ""
                    End If
                End Using
            End Using
        Catch

        End Try
    End Sub
    ''' <summary>
    ''' Works like Addtag but with del=. The full-width ＆ produced by unsanitizing is restored first
    ''' so the server receives the tag's real text.
    ''' </summary>
    Private Sub Deltag(ByVal tagstr As String)
        Try
            tagstr = tagstr.Replace("＆", "&")
            Dim sEnc As System.Text.Encoding = System.Text.Encoding.GetEncoding("UTF-8")
            Dim EncodedStr As String = System.Web.HttpUtility.UrlEncode(tagstr, sEnc)

            Dim ReqURL As String
            ReqURL = "http://live.nicovideo.jp/editlivetags/" & LIVEID & "?del=" & EncodedStr & "&token=" & tagtoken

            Dim req As HttpWebRequest = _
                CType(WebRequest.Create(ReqURL), HttpWebRequest)
            req.CookieContainer = cookies

            Using res As HttpWebResponse = CType(req.GetResponse(), HttpWebResponse)
                Using sr As New StreamReader(res.GetResponseStream)
                    Dim html As String = sr.ReadToEnd
                    'エラーメッセージを抽出
                    Dim m As Match = Regex.Match(html, _
                        "color:#C00;"">([^<]+)<\/div>")
                    'エラーでない場合は、「 」を表示する
                    If m.Success Then
                        Label15.Text = m.Groups(1).Value
                    Else
                        Label15.Text = ""
                    End If
                End Using
            End Using


        Catch

        End Try
    End Sub

    ''' <summary>
    ''' An empty text box is ignored. After an add, the box is cleared and the list refetched so the
    ''' new tag appears.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim addstring As String = TextBox1.Text
        If addstring = "" Then
            Exit Sub
        End If
        Addtag(addstring)
        TextBox1.Clear()
        gettag()


    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        NGtag.Show()
    End Sub


End Class
