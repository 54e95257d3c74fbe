' Plays a nicovideo video in an embedded Flash player and sets the form caption to its title.
' notnewwindow loads the watch page into a hidden WebBrowser. It also downloads the same page
' through moviesorce with the shared cookie container and turns its script variables into
' FlashVars with Flashparamenukiswf. It then loads the player and takes the title from gettitle.
' The field sm passes the current id to DocumentCompleted, which sends the browser on to the
' site's top page.
Imports System.Net
Imports System.IO
Public Class preview512
    Dim cookievalue As String
    Dim sm As String
    Dim title As String
    Dim discrip As String


    Private Sub preview512_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

    Private Sub preview512_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.AxShockwaveFlash1.Dispose()
        Me.WebBrowser1.Dispose()
    End Sub

    Private Sub preview512_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The classic-theme size is 10 pixels smaller each way than the themed one, and setting
        ' MaximumSize equal to Size keeps the window from growing.
        If System.Windows.Forms.VisualStyles.VisualStyleInformation.IsEnabledByUser = False Then
            Me.Size = New Size(559, 438)
            Me.MaximumSize = New Size(559, 438)
        Else
            Me.Size = New Size(569, 448)
            Me.MaximumSize = New Size(569, 448)
        End If

        ' The negative Y moves the player 64 pixels up past the form's top edge, and the
        ' PictureBox stays hidden until a matching FlashCall.
        Me.AxShockwaveFlash1.Location = New Point(0, -64)
        Me.PictureBox1.Location = New Point(501, 388)
        Me.PictureBox1.Visible = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
    End Sub
    Sub notnewwindow(ByVal sm2 As String)
        Me.WebBrowser1.ScriptErrorsSuppressed = True
        Me.WebBrowser1.Navigate("http://www.nicovideo.jp/watch/" & sm2)
        Me.PictureBox1.Visible = False
        ' sm must be set before LoadMovie and gettitle below, which read the field instead of sm2;
        ' DocumentCompleted also compares against it.
        sm = sm2
        Me.WebBrowser1.Visible = False

        Try
            ' A failed download makes moviesorce return an empty string, and Flashparamenukiswf
            ' then returns one too, so FlashVars is left empty instead of raising here.
            Me.AxShockwaveFlash1.FlashVars = Flashparamenukiswf(sm2, moviesorce("http://www.nicovideo.jp/watch/" & sm2))
            Me.AxShockwaveFlash1.LoadMovie(0, "http://res.nimg.jp/swf/player/nicoplayer.swf?ts=1327297451&v=" & sm)
            Me.Text = gettitle(sm)
            If Me.Visible = True Then
                Me.Activate()
            Else
                Me.Show()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub
    ''' <summary>
    ''' Takes the so.addVariable(...) lines from the first "so.addVariable(" up to the next
    ''' "so.addParam" and turns them into a query string. Quotes, call syntax and tabs are dropped,
    ''' ", " becomes "=" and CRLF becomes "&amp;". Everything from "&amp;pageHasFocus=" on is cut,
    ''' and the id is put in front as v. For id sm9 with so.addVariable("a", "1"); followed by
    ''' so.addVariable("pageHasFocus", "x"); the result is v=sm9&amp;a=1.
    ''' </summary>
    Private Function Flashparamenukiswf(ByVal dougaid As String, ByVal str As String) As String
        Try
            Dim str2 As String

            ' If a marker or "&pageHasFocus=" is missing, InStr gives 0 and Mid raises on the zero
            ' start or negative length, so the catch returns an empty string.
            str2 = Mid(str, InStr(1, str, ("so.addVariable("), CompareMethod.Binary), Len(str))
            str2 = Mid(str2, 1, InStr(1, str2, ("so.addParam"), CompareMethod.Binary) - 1)
            str2 = str2.Replace(Chr(34), "")
            str2 = str2.Replace("so.addVariable(", "")
            str2 = str2.Replace(");", "")

            str2 = str2.Replace(", ", "=")
            str2 = str2.Replace(Chr(9), "")

            str2 = str2.Replace(vbCrLf, "&")


            str2 = Mid(str2, 1, InStr(1, str2, "&pageHasFocus=", CompareMethod.Binary) - 1)
            str2 = "v=" & dougaid & "&" & str2


            str2 = str2.Replace("&isWide=1", "")

            Console.WriteLine(str2)

            Return str2
        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Sends a GET that reads and stores cookies through the container in Module1, so a session
    ''' held there applies; any failure gives an empty string.
    ''' </summary>
    Private Function moviesorce(ByVal dougaurl As String) As String
        Try
            Dim str As String
            Dim request1 As HttpWebRequest = DirectCast(WebRequest.Create(dougaurl), HttpWebRequest)
            request1.CookieContainer = WindowsApplication1.Module1.cookies
            Using response As HttpWebResponse = DirectCast(request1.GetResponse(), HttpWebResponse)
                Using readStream As StreamReader = New StreamReader(response.GetResponseStream())
                    str = readStream.ReadToEnd()
                    Return str
                End Using

            End Using


        Catch ex As Exception
            Return ""
        End Try

    End Function

    Private Sub AxShockwaveFlash1_FlashCall(ByVal sender As Object, ByVal e As AxShockwaveFlashObjects._IShockwaveFlashEvents_FlashCallEvent) Handles AxShockwaveFlash1.FlashCall
        ' Only a request holding all three fragments shows the PictureBox; notnewwindow hides it
        ' again on its next call.
        If e.request.Contains("<object><property id=") And e.request.Contains("num") And e.request.Contains("><number") Then
            Me.PictureBox1.Visible = True
        End If

    End Sub
    ''' <summary>
    ''' Returns the title text when the root's status attribute is ok and stores the UTF-8
    ''' URL-encoded title and description in the fields. Any other status gives an empty string, and
    ''' a missing node or failed request gives the same through the catch.
    ''' </summary>
    Private Function gettitle(ByVal sm As String) As String
        Try
            Dim xmlDoc As String

            Using wc As New System.Net.WebClient()
                Dim st2 As System.IO.Stream

                st2 = wc.OpenRead("http://ext.nicovideo.jp/api/getthumbinfo/" & sm)
                Using sr As New System.IO.StreamReader(st2, System.Text.Encoding.GetEncoding("UTF-8"))
                    xmlDoc = sr.ReadToEnd()
                End Using
                wc.Dispose()
            End Using

            Dim xmldoc2 As New Xml.XmlDocument


            xmldoc2.LoadXml(xmlDoc)
            Dim xmlElm As Xml.XmlNode
            xmlElm = xmldoc2.Item("nicovideo_thumb_response")
            If xmlElm.Attributes("status").Value = "ok" Then
                Dim s3 As String = xmlElm.Item("thumb").Item("title").InnerText
                Dim encoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("UTF-8")
                title = System.Web.HttpUtility.UrlEncode(s3, encoding)
                discrip = System.Web.HttpUtility.UrlEncode(xmlElm.Item("thumb").Item("description").InnerText, encoding)
                Return s3
            Else
                Return ""
            End If
        Catch ex As Exception
            Return ""
        End Try

    End Function

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        Console.WriteLine(e.Url.ToString)
        ' Only the current id's watch page triggers the redirect, so completing the top page does
        ' not start it again.
        If e.Url.ToString = "http://www.nicovideo.jp/watch/" & sm Then
            Me.WebBrowser1.Navigate("http://www.nicovideo.jp")
        End If
    End Sub

    Private Sub AxShockwaveFlash1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AxShockwaveFlash1.Enter

    End Sub
End Class
