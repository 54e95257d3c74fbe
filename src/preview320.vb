' Shows a small fixed-size preview window for a video page. notnewwindow loads the watch page into
' a hidden WebBrowser and also fetches it over HTTP, pulls the player variables out of that page's
' script text, and hands them to an embedded Flash player. The window caption comes from a
' thumbnail-info XML lookup. A Flash callback with a numeric property reveals PictureBox1. The
' field sm, set by notnewwindow, is what DocumentCompleted compares incoming URLs against.
Imports AxShockwaveFlashObjects
Public Class preview320
    
    Dim cookievalue As String 'クッキーのコンテナ 
    Dim sm As String
    ''' <summary>
    ''' title and discrip receive the UTF-8 URL-encoded title and description written by gettitle.
    ''' </summary>
    Dim title As String
    Dim discrip As String
    Private Sub preview320_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dispose()
        Me.Close()
    End Sub

    Private Sub preview320_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        AxShockwaveFlash1.Dispose()
        WebBrowser1.Dispose()
    End Sub
    Private Sub preview320_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The window is 10 pixels larger each way when visual styles are on, and MaximumSize pins
        ' it to that size.
        If Not System.Windows.Forms.VisualStyles.VisualStyleInformation.IsEnabledByUser Then
            MyClass.Size = New Size(358, 289)
            MyClass.MaximumSize = New Size(358, 289)
        Else
            MyClass.Size = New Size(368, 299)
            MyClass.MaximumSize = New Size(368, 299)
        End If
        AxShockwaveFlash1.Location = New Point(0, 0)
        ' The player is larger than the window and shifted 40 pixels up, so only part of it shows
        ' and the rest is clipped.
        AxShockwaveFlash1.Size = New Size(641, 318)
        AxShockwaveFlash1.Location = New Point(0, -40)
        PictureBox1.Location = New Point(317, 245)
        PictureBox1.Visible = False
        FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow

    End Sub
    Private Sub AxShockwaveFlash1_FlashCall(ByVal sender As Object, ByVal e As AxShockwaveFlashObjects._IShockwaveFlashEvents_FlashCallEvent) Handles AxShockwaveFlash1.FlashCall
        ' The request XML is matched as plain text rather than parsed, and all three substrings
        ' must be present.
        If e.request.Contains("<object><property id=") And e.request.Contains("num") And e.request.Contains("><number") Then
            PictureBox1.Visible = True
        End If
    End Sub
    Private Function gettitle(ByVal sm As String) As String
        Try
            Dim Content As String
            Using WC As New Net.WebClient()
                Using Stream As IO.Stream = WC.OpenRead("http://ext.nicovideo.jp/api/getthumbinfo/" & sm)
                    Using Reader As New IO.StreamReader(Stream, System.Text.Encoding.GetEncoding("UTF-8"))
                        Content = Reader.ReadToEnd
                    End Using
                End Using
                WC.Dispose()
            End Using
            Dim xmlDOM As New System.Xml.XmlDocument
            xmlDOM.XmlResolver = Nothing
            Dim Ele As Xml.XmlNode
            xmlDOM.LoadXml(Content)
            Ele = xmlDOM.Item("nicovideo_thumb_response")
            ' Any status other than "ok" returns an empty caption. A network error or a missing
            ' node throws and is caught, which also returns "".
            If Ele.Attributes("status").Value = "ok" Then
                Dim titlee = Ele.Item("thumb").Item("title").InnerText
                Dim encoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("UTF-8")
                ' The raw title is returned for the caption, while the encoded forms are kept in
                ' fields.
                title = System.Web.HttpUtility.UrlEncode(titlee, encoding)
                discrip = System.Web.HttpUtility.UrlEncode(Ele.Item("thumb").Item("description").InnerText, encoding)
                Return titlee
            Else
                Return ""
            End If


        Catch
            Return ""
        End Try

    End Function
    Sub notnewwindow(ByVal sm2 As String)
        WebBrowser1.ScriptErrorsSuppressed = True
        WebBrowser1.Navigate("http://www.nicovideo.jp/watch/" & sm2)

        sm = sm2
        WebBrowser1.Visible = False
        PictureBox1.Visible = False
        Try
            ' If the page fetch fails, moviesorce returns "", Flashparamenukiswf then fails its
            ' search and returns "", so FlashVars ends up empty.
            AxShockwaveFlash1.FlashVars = Flashparamenukiswf(sm2, moviesorce("http://www.nicovideo.jp/watch/" & sm2))

            AxShockwaveFlash1.LoadMovie(0, "http://res.nimg.jp/swf/player/nicoplayer.swf?ts=1327297451")
            Me.Text = gettitle(sm)
            If Me.Visible Then
                Me.Activate()
            Else
                Me.Show()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
       

    End Sub
    Private Function Flashparamenukiswf(ByVal dougaid As String, ByVal str As String) As String
        Try
            ' For example, the text "so.addVariable(""a"", ""1"");" + CrLf + Tab +
            ' "so.addVariable(""pageHasFocus"", ""1"");" + CrLf + "so.addParam" becomes
            ' "a=1&pageHasFocus=1&". It is then cut to "a=1" and finally becomes "v=sm9&a=1". If
            ' either marker is absent, InStr gives 0, Mid throws, and the result is "".
            Dim gazou1 As String = Mid(str, InStr(1, str, "so.addVariable("), Len(str))
            gazou1 = Mid(gazou1, 1, InStr(1, gazou1, "so.addParam") - 1)
            gazou1 = gazou1.Replace("""", "")
            gazou1 = gazou1.Replace("so.addVariable(", "")
            gazou1 = gazou1.Replace(");", "")
            gazou1 = gazou1.Replace(", ", "=")
            gazou1 = gazou1.Replace(vbTab, "")
            gazou1 = gazou1.Replace(vbCrLf, "&")
            gazou1 = Mid(gazou1, 1, InStr(1, gazou1, "&pageHasFocus=") - 1)
            gazou1 = "v=" & dougaid & "&" & gazou1
            gazou1 = gazou1.Replace("&isWide=1", "")
            Console.WriteLine(gazou1)
            Return gazou1
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Private Function moviesorce(ByVal dougaurl As String) As String

        Try

            Dim strUrl As String
            Dim strResult As String


            strUrl = dougaurl
            Dim request As System.Net.HttpWebRequest
            request = CType(System.Net.WebRequest.Create(strUrl), System.Net.HttpWebRequest)

            ' The request shares the cookies container, so stored cookies are sent and any cookies
            ' set by the response are kept in it.
            request.CookieContainer = cookies
            Using response As System.Net.HttpWebResponse = CType(request.GetResponse(), System.Net.HttpWebResponse)
                Using sr As New System.IO.StreamReader(response.GetResponseStream())
                    strResult = sr.ReadToEnd()
                    Return strResult
                End Using
            End Using

        Catch
            Return ""
        End Try

    End Function

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        Console.WriteLine(e.Url.ToString)
        ' This is an exact string match: a redirected URL or an extra query string will not
        ' trigger the navigation away or the show/activate.
        If e.Url.ToString = "http://www.nicovideo.jp/watch/" & sm Then
            WebBrowser1.Navigate("http://www.nicovideo.jp")
            If Me.Visible Then
                Me.Activate()
            Else
                Me.Show()
            End If

        End If
    End Sub

    
    Private Sub preview320_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

    End Sub
End Class
