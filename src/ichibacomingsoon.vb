Imports System.IO
Imports System.Net
Imports System.Text
Public Class ichibacomingsoon

    ''' <summary>
    ''' Also called from Load with Nothing arguments.
    ''' </summary>
    Private Sub Button1_Click( sender as System.Object,  e As System.EventArgs) Handles Button1.Click
        Dim stopWatch As New System.Diagnostics.Stopwatch()
        stopWatch.Start()

        Dim res As String = getcomingsoon()
        If res = "" Then Exit Sub
        Dim accesstext As String
        Dim cookiestart As String = ("<!-- day -->")
        ' Keeps the schedule from "<!-- day -->" up to, but not including, "<!-- / schedule -->".
        ' Both markers must be present, because a 0 from InStr makes Mid throw.
        accesstext = Mid(res, InStr(1, res, cookiestart, CompareMethod.Binary), Len(res))
        accesstext = Mid(accesstext, 1, InStr(1, accesstext, "<!-- / schedule -->", CompareMethod.Binary) - 1)

        accesstext = TextBox1.Text & accesstext

        Dim startbutton As String = "<input id=""schedule_more_button"""
        Dim endbutton As String = """display:none;"">"
        Dim buttontext As String
        buttontext = Mid(accesstext, InStr(1, accesstext, startbutton, CompareMethod.Binary), Len(accesstext))
        ' The length is the marker's start plus its 16 characters less one, so the cut ends at
        ' the closing ">". For example, a start of 40 takes 55 characters.
        buttontext = Mid(buttontext, 1, InStr(1, buttontext, endbutton, CompareMethod.Binary) + Len(endbutton) - 1)
        accesstext = accesstext.Replace(buttontext, "")

        ' Every title= gains TARGET="_blank", so link clicks raise NewWindow and go to the
        ' external browser.
        accesstext = accesstext.Replace("title=", "TARGET=""_blank"" title=")

        Dim sw As New System.IO.StreamWriter(My.Application.Info.DirectoryPath & "\ichiba3.html", False, System.Text.Encoding.GetEncoding("UTF-8"))
        sw.Write("<!-- saved from url=(0014)about:internet -->" & vbCrLf & accesstext)
        sw.Close()

        Me.WebBrowser1.Navigate(My.Application.Info.DirectoryPath & "\ichiba3.html")
        testyou(accesstext)

    End Sub
    Private Sub testyou( res As String)
        Me.TextBox2.Text = res
    End Sub

    ''' <summary>
    ''' HTML取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getcomingsoon() As String
        Dim res As String = ""
        Try



            Dim html As String
            Dim url As String = ("http://ichiba.nicovideo.jp/schedule")
            Dim request As System.Net.HttpWebRequest = DirectCast(System.Net.WebRequest.Create(url), System.Net.HttpWebRequest)

            ' After 2000 ms GetResponse throws; the catch closes the form and an empty string is
            ' returned.
            request.Timeout = 2000
            Using response As System.Net.HttpWebResponse = CType(request.GetResponse(), System.Net.HttpWebResponse)
                Using sr As New System.IO.StreamReader(response.GetResponseStream())
                    html = sr.ReadToEnd()
                    'ページ全体を取得
                    res = html
                End Using
            End Using


        Catch
            Close()

        End Try
        Return res
    End Function

    Private Sub WebBrowser1_DocumentCompleted( sender as System.Object,  e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        WebBrowser1.Document.Encoding = "utf-8"
        System.IO.File.Delete(My.Application.Info.DirectoryPath & "\ichiba3.html")


    End Sub

    Private Sub WebBrowser1_NewWindow( sender As System.Object,  e As System.ComponentModel.CancelEventArgs)  Handles WebBrowser1.NewWindow
        Dim link As String = DirectCast(sender, WebBrowser).StatusText

        ' Cookies are gathered when a link is opened while the collection is still empty.
        If cookies.Count = 0 Then
            Form1.cookieget()
        End If
        If link.Contains("http://ichiba.nicovideo.jp/item/az") Then

            ' StatusText is a bare URL, so everything after the prefix is kept as the id. For
            ' example, ".../item/azABC123" gives "ABC123".
            Dim start As String = Mid(link, InStr(1, link, "http://ichiba.nicovideo.jp/item/az", CompareMethod.Binary), Len(link))


            start = start.Replace("http://ichiba.nicovideo.jp/item/az", "")
            Dim ori As String = "http://ichiba.nicovideo.jp/item/az" & start
            Dim res As String = String.Format("http://www.amazon.co.jp/gp/product/{0}/ref=as_li_ss_tl?ie=UTF8&camp=247&creative=7399&creativeASIN={1}&linkCode=as2&tag=YOUR_ASSOCIATE_TAG", start, start)
            link = (res)

        End If

        Shell(bropath & " """ & link.Replace("""", "%22") & """")
        e.Cancel = True
    End Sub

    Private Sub ichibacomingsoon_Load( sender As System.Object,  e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = Form1.TopMost
        Me.Icon = Form1.Icon
        ' Runs the load step directly so content appears without a click.
        Button1_Click(Nothing, Nothing)
    End Sub
End Class
