' Shows a YouTube video in a small WebBrowser form by writing an iframe embed into an HTML file
' beside the executable. playyoutube pulls a URL out of free text with urlnuki and reads the page
' title. It then rewrites the watch URL as an embed URL, writes the file and navigates to it.
' DocumentCompleted deletes the file afterwards, so every call reuses the same path.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

Public Class previewyoutube320
  
    Private filename As String = My.Application.Info.DirectoryPath + "\ydo.html"
    Const enmbed As String = "<iframe width=""{0}"" height=""{1}"" src=""{2}"" frameborder=""{3}"" allowfullscreen></iframe>"

    Private Sub previewyoutube320_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.WebBrowser1.Dispose()
    End Sub

    Private Sub previewyoutube312_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If System.Windows.Forms.VisualStyles.VisualStyleInformation.IsEnabledByUser = False Then
            ' Both branches use 330 by 270; the browser has the same size but sits 9 left and 14
            ' up, so its top and left edges fall outside the form.
            Me.Size = New Size(330 ,270 )
            Me.MaximumSize = New Size(330, 270)
        Else
            Me.Size = New Size(330, 270)
            Me.MaximumSize = New Size(330, 270)
        End If
        Me.WebBrowser1.Location = New Point(-9 , -14 )
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.None
        Me.WebBrowser1.Size = New Size(330, 270)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.WebBrowser1.ScrollBarsEnabled = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
     
    End Sub

    Sub playyoutube(ByVal come As String)
        Try
            Dim urls As String = urlnuki(come)
            Dim url As String = ""

            ' Everything from the first ampersand on is dropped, so watch?v=abc&feature=x becomes
            ' watch?v=abc.
            If urls.Contains("&") Then
                url = Mid(urls, 1, InStr(1, urls, "&", CompareMethod.Binary) - 1)
            Else
                url = urls
            End If

            Dim wc As New System.Net.WebClient()
            Dim st As System.IO.Stream
            st = wc.OpenRead(url)
            Dim sr As New System.IO.StreamReader(st, System.Text.Encoding.GetEncoding("UTF-8"))
            Dim source As String = sr.ReadToEnd

            sr.Close()
            st.Close()

            Dim mc As Match = Regex.Match(source, "<title>([^<]+)<\/title>")
            Dim title As String = ""
            Dim u As String = ""
            Dim komento As String = ""
            Dim thumbsize As String = ""
            ' Without a title tag nothing is written, navigated or shown.
            If mc.Success = True Then
                title = mc.Groups(1).Value
                title = title.Replace(Chr(13), "")
                Dim startword As String = "         "
                Dim endword As String = "       - YouTube   "

                ' Mid is 1-based, so starting at 10 (one past the startword length) drops 9 characters, and
                ' the end cut drops 19. Only the lengths matter, and a shorter title makes Mid
                ' throw.
                title = Mid(title, startword.Length + 1, Len(title))
                title = Mid(title, 1, Len(title) - endword.Length)


                ' Only URLs in exactly this http www watch?v= form are rewritten; any other form
                ' goes into the iframe unchanged.
                Dim urlkae As String = url.Replace("http://www.youtube.com/watch?v=", "http://www.youtube.com/embed/")
                ' The src is HTML-encoded because it sits inside a quoted attribute; the frame is
                ' 320 by 240 with frameborder 0.
                Dim link As String = String.Format(enmbed, "320", "240", WebUtility.HtmlEncode(urlkae), "0")

                ' The False argument overwrites any file left at the same path.
                Dim writer As New StreamWriter(filename, False, System.Text.Encoding.GetEncoding("shift_jis"))
                writer.Write(link)
                writer.Close()
                Me.WebBrowser1.Navigate(filename)
                Me.Text = title
                If Me.Visible = True Then
                    Me.Activate()
                Else
                    Me.Show()
                End If
            End If

        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

    End Sub
    Private Function urlnuki(ByVal come As String) As String
        Dim s3 As String = ""
        Try
            If Not come.Contains("http://") Then
                Return s3
            End If
            come = Mid(come, InStr(1, come, "http://", CompareMethod.Binary), Len(come))

            Dim i As Integer
            Dim c As Integer
            ' If no character stops the loop, c ends at Len(come) + 1, so for a 20-character
            ' string Mid keeps all 20.
            For c = 1 To Len(come)
                i = LenB(StrConv(Mid$(come, c, 1), vbNarrow))
                If i = 2 Then
                    Exit For
                End If
            Next
            come = Mid(come, 1, c - 1)
            come = Replace(come, " ", "")
            come = Replace(come, "　", "")

            s3 = come
        Catch ex As Exception
            s3 = ""
        End Try

        Return s3
    End Function

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        ' Runs once the page has loaded, so the HTML file exists only between writing it and
        ' navigation completing.
        IO.File.Delete(filename)
    End Sub
End Class
