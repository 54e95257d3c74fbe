Public Class ichiba

    Private Sub ichiba_Load( sender as System.Object,  e As System.EventArgs) Handles MyBase.Load
        Me.Icon = Form1.Icon
        Me.TopMost = Form1.TopMost
        Me.Text = "市場 追加編集は不可"
        showichiba()
    End Sub

    Private Sub ccc( sender As System.Object,  e As WebBrowser) 

    End Sub

    ''' <summary>
    ''' Returns the page body, or an empty string on any failure; showichiba treats empty as
    ''' failure.
    ''' </summary>
    Private Function getichiba(liveid As String) As String
        Try

            Dim url As String = (String.Format("http://ichiba.nicovideo.jp/embed/?action=showMain&v={0}&country=jp", liveid))
            Dim request As System.Net.HttpWebRequest = _
              DirectCast(System.Net.WebRequest.Create(url),  
                         System.Net.HttpWebRequest)

            Dim body As String
            Using response As System.Net.HttpWebResponse = _
              DirectCast(request.GetResponse,  
                         System.Net.HttpWebResponse)
                Using sr As New System.IO.StreamReader(response.GetResponseStream())
                    body = sr.ReadToEnd()
                End Using
            End Using
            Return body
        Catch ex As Exception
            Return ("")
        End Try
    End Function

    Private Sub showichiba()
        ' An empty result closes the form instead of showing a blank pane.
        Dim res As String = getichiba(LIVEID)
        If res = "" Then
            Me.Close()
            Exit Sub
        End If


        Dim endtext As String = "</div>"
        Dim startactext As String = ("<div id=""ichiba_edit_buttonA""")

        Dim catchtext As String = ""
        ' The marker must be present: InStr returns 0 when it is absent, and Mid rejects a start
        ' of 0.
        catchtext = (Mid(res, InStr(1, res, startactext), Len(res)))
        ' Keeps text up to the "<" of the first "</div>", and the next line completes the tag. For
        ' example, "<div id=…A>x</div>y" becomes "<div id=…A>x</div>". With nested divs, the cut
        ' ends at the first inner close.
        catchtext = Mid(catchtext, 1, InStr(1, catchtext, endtext))
        catchtext &= "/div>"
        res = res.Replace(catchtext, "")

        Dim startbctext As String = ("<div id=""ichiba_edit_buttonB""")
        ' Button B and everything after it, to the end of the page, are dropped.
        catchtext = Mid(res, InStr(1, res, startbctext), Len(res))
        res = res.Replace(catchtext, "")

        Dim startconment As String = ("<div class=""bpn_fkd_big"">")
        ' Each pass removes text that begins with the marker, so the loop ends only if a "</div>"
        ' follows every marker.
        While res.Contains(startconment)
            catchtext = (Mid(res, InStr(1, res, startconment), Len(res)))
            catchtext = Mid(catchtext, 1, InStr(1, catchtext, endtext))
            catchtext &= "/div>"
            res = res.Replace(catchtext, "")
        End While

        Dim startpr As String = ("<p class=""ichiba_font10"">")
        Dim endpr As String = "</p>"
        While res.Contains(startpr)
            catchtext = (Mid(res, InStr(1, res, startpr), Len(res)))
            catchtext = Mid(catchtext, 1, InStr(1, catchtext, endpr))
            catchtext &= "/p>"
            res = res.Replace(catchtext, "")
        End While

        ' The url group accepts quoted or bare href values, and Singleline lets link text span
        ' lines.
        Dim regex As New System.Text.RegularExpressions.Regex( _
    "<a\s+[^>]*href\s*=\s*(?:(?<quot>[""'])(?<url>.*?)\k<quot>|(?<url>[^\s>]+))[^>]*>(?<text>.*?)</a>", _
    System.Text.RegularExpressions.RegexOptions.IgnoreCase Or _
    System.Text.RegularExpressions.RegexOptions.Singleline)

        Dim ms As System.Text.RegularExpressions.MatchCollection = _
             regex.Matches(res)
        For Each m As System.Text.RegularExpressions.Match In ms
            Dim u As String = m.Groups("url").Value


            If u.Contains("http://www.amazon.co.jp/dp/") Then
                ' The id runs from after "dp/" to the next "/". For example, ".../dp/ABC123/x"
                ' gives "ABC123". Without a following "/", the rest of the link is the id.
                Dim start As String = Mid(u, InStr(1, u, "dp/", CompareMethod.Binary) + 3, Len(u))
                Dim slashpos As Integer = InStr(1, start, "/", CompareMethod.Binary)
                If slashpos > 0 Then start = Mid(start, 1, slashpos - 1)
                Console.WriteLine(start)
                Dim url As String = String.Format("http://www.amazon.co.jp/gp/product/{0}/ref=as_li_ss_tl?ie=UTF8&camp=247&creative=7399&creativeASIN={1}&linkCode=as2", start, start)
                res = res.Replace(u, url)

            End If


        Next
        ' Prepends the header markup from TextBox1, which is the wrapper div and the stylesheet
        ' link.
        res = "<!-- saved from url=(0014)about:internet -->" & vbCrLf & TextBox1.Text & res
        Dim sw As New System.IO.StreamWriter( _
            My.Application.Info.DirectoryPath & "\ichiba.html", _
            False, _
            System.Text.Encoding.GetEncoding("UTF-8"))
        sw.Write(res)
        sw.Close()
        preview()
    End Sub

    Private Sub preview()
        Me.WebBrowser1.ScriptErrorsSuppressed = True
        Me.WebBrowser1.Navigate(My.Application.Info.DirectoryPath & "\ichiba.html")
    End Sub

    Private Sub WebBrowser1_DocumentCompleted( sender As System.Object,  e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        WebBrowser1.Document.Encoding = "utf-8"
        ' Removes the temporary file once the page is loaded. File.Delete does not throw if an
        ' earlier event already removed it.
        System.IO.File.Delete(My.Application.Info.DirectoryPath & "\ichiba.html")

    End Sub

    Private Sub WebBrowser1_NewWindow( sender as System.Object,  e As System.ComponentModel.CancelEventArgs)  Handles WebBrowser1.NewWindow
        ' The new window's address is not in the event args, so the hovered link is taken from
        ' StatusText.
        Dim link As String = DirectCast(sender, WebBrowser).StatusText
        ' Double quotes become %22 so the link stays one quoted argument.
        Shell(bropath & " """ & link.Replace("""", "%22") & """")
        e.Cancel = True
    End Sub

End Class
