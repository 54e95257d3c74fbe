Imports System.Web
Imports System.Text
Imports System.Net
Public Class ichibarank

    Private Sub ichibarank_Load( sender As System.Object,  e As System.EventArgs) Handles MyBase.Load
        getitchiba()
        Me.Icon = Form1.Icon
        Me.TopMost = Form1.TopMost
    End Sub
    Private Sub getitchiba()
        ' Any failure in fetching or parsing is swallowed, leaving the pane empty.
        Try

            Dim url As String = "http://ichiba.nicovideo.jp/ranking/earnings/all/d"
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

            Dim itlistamplist As New List(Of String)
            ' The first entry is the header markup stored in the form's Tag.
            itlistamplist.Add(CStr(Me.Tag))
            Dim bodya As String = body
            While bodya.Contains("<!-- item -->")
                Dim itemlistfull As String = Mid(bodya, InStr(1, bodya, "<!-- item -->", CompareMethod.Binary), Len(bodya))
                If Not itemlistfull.Contains("<!-- / item -->") Then Exit While
                ' The cut ends at the "<" of the closing marker, and the next line restores the
                ' rest. The block is then removed from bodya, so each pass shrinks it, provided
                ' every item has a closing marker.
                itemlistfull = Mid(itemlistfull, 1, InStr(1, itemlistfull, "<!-- / item -->"))
                itemlistfull &= "!-- / item -->"
                bodya = bodya.Replace(itemlistfull, "")

                ' Items without an item/az link are left out of the page.
                If itemlistfull.Contains("http://ichiba.nicovideo.jp/item/az") Then
                    Dim start As String = Mid(itemlistfull, InStr(1, itemlistfull, "http://ichiba.nicovideo.jp/item/az", CompareMethod.Binary), Len(itemlistfull))
                    start = start.Replace("http://ichiba.nicovideo.jp/item/az", "")
                    ' The id ends at the href's closing quote. For example, "…/item/azABC123""
                    ' gives "ABC123".
                    start = Mid(start, 1, InStr(1, start, """", CompareMethod.Binary) - 1)

                    Dim ori As String = "http://ichiba.nicovideo.jp/item/az" & start
                    Dim res As String = String.Format("http://www.amazon.co.jp/gp/product/{0}/ref=as_li_ss_tl?ie=UTF8&camp=247&creative=7399&creativeASIN={1}&linkCode=as2&tag=YOUR_ASSOCIATE_TAG", start, start)
                    ' TARGET="_blank" makes clicks raise NewWindow, which opens the link
                    ' externally.
                    itemlistfull = itemlistfull.Replace(ori, res & """ TARGET=""_blank""")
                    itlistamplist.Add(itemlistfull)
                End If
            End While
            Dim accesstext As String = Nothing
            For Each line As String In itlistamplist
                accesstext &= line
            Next

            Dim sw As New System.IO.StreamWriter( _
                My.Application.Info.DirectoryPath & "\ichiba2.html", _
                False, _
                System.Text.Encoding.GetEncoding("UTF-8"))
            sw.Write("<!-- saved from url=(0014)about:internet -->" & vbCrLf & accesstext)
            sw.Close()
            Me.WebBrowser1.Navigate(My.Application.Info.DirectoryPath & "\ichiba2.html")


        Catch ex As Exception
        End Try
    End Sub


    Private Sub WebBrowser1_DocumentCompleted( sender As System.Object,  e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        WebBrowser1.Document.Encoding = "utf-8"
        ' Deleted once the page is loaded; a repeat event finds no file, which File.Delete
        ' tolerates.
        System.IO.File.Delete(My.Application.Info.DirectoryPath & "\ichiba2.html")
    End Sub

    Private Sub WebBrowser1_NewWindow( sender As System.Object,  e As System.ComponentModel.CancelEventArgs)  Handles WebBrowser1.NewWindow


        Dim link As String = DirectCast(sender, WebBrowser).StatusText

        If cookies.Count = 0 Then
            Form1.cookieget()
        End If

        Shell(bropath & " """ & link.Replace("""", "%22") & """")
        e.Cancel = True
    End Sub

End Class
