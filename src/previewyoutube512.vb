Public Class previewyoutube512

    ''' <summary>
    ''' The writer in playyoutube and the delete in DocumentCompleted share this one fixed path, so
    ''' each new play overwrites the file.
    ''' </summary>
    Dim filename As String = My.Application.Info.DirectoryPath & "\ydo.html"
    Private Const enmbed As String = "<iframe width=""{0}"" height=""{1}"" src=""{2}"" frameborder=""{3}"" allowfullscreen></iframe>"

    Private Sub previewyoutube320_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        WebBrowser1.Dispose()
    End Sub

    Private Sub previewyoutube512_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Without visual styles the form is 10 pixels smaller in each direction. In both cases the
        ' browser is larger than the form and offset up and to the left, so its edges fall outside
        ' the visible area.
        If Not _
                    VisualStyles.VisualStyleInformation.IsEnabledByUser Then
            Me.MaximumSize = New Size(563, 452)
            Me.WebBrowser1.Location = New Point(-9, -14)
            Me.Size = New Size(563, 452)
        Else
            Me.MaximumSize = New Size(573, 462)
            Me.WebBrowser1.Location = New Point(-9, -14)
            Me.Size = New Size(573, 462)
        End If
        WebBrowser1.Dock = DockStyle.None
        WebBrowser1.Size = New Size(596, 488)
        WebBrowser1.ScrollBarsEnabled = False
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
    End Sub

    Public Sub playyoutube(ByVal come As String)
        Try
            Dim url2 As String
            url2 = urlnuki(come)
            Dim url As String = ""
            ' Example: "...watch?v=abc&t=5" becomes "...watch?v=abc". An empty url2 leaves url
            ' empty, the download then fails, and the Catch ends the call without showing
            ' anything.
            If url2.Contains("&") Then
                url = Mid(url2, 1, InStr(1, url2, "&") - 1)
            Else
                url = url2
            End If
            Dim str As String = ""
            Using client As New System.Net.WebClient()
                Using st As System.IO.Stream = client.OpenRead(url)
                    Using sr As New System.IO.StreamReader(st, System.Text.Encoding.GetEncoding("UTF-8"))
                        str = sr.ReadToEnd()
                        sr.Close()
                        st.Close()
                    End Using
                End Using
            End Using
            Dim m As System.Text.RegularExpressions.Match = _
                System.Text.RegularExpressions.Regex.Match(str, _
                                                           "<title>([^<]+)<\/title>")
            Dim title As String = ""
            Dim embeder As String = ""
            Dim vurl As String = ""
            Dim vunei As String = ""
            If m.Success Then
                title = m.Groups(1).Value
                title = title.Replace(vbCr, "")
                Dim nukitext As String = "         "
                Dim nukitext2 As String = "       - YouTube   "
                ' Mid is 1-based, so starting at nukitext.Length drops one character fewer than
                ' nukitext holds. The next line drops as many trailing characters as nukitext2
                ' has, and a title shorter than that makes Mid throw into the Catch.
                title = Mid(title, nukitext.Length(), Len(title))
                title = Mid(title, 1, Len(title) - nukitext2.Length())
                ' Only addresses with this exact prefix become embed addresses; others pass
                ' through unchanged.
                Dim furu As String = url.Replace("http://www.youtube.com/watch?v=", "http://www.youtube.com/embed/")
                ' HtmlEncode escapes characters such as "&" so the address stays a valid attribute
                ' value inside the iframe tag.
                embeder = String.Format(enmbed, "556", "423", System.Web.HttpUtility.HtmlEncode(furu), "0")
                Dim playeresave As New System.IO.StreamWriter(filename, False, System.Text.Encoding.GetEncoding("shift_jis"))
                playeresave.Write(embeder)
                playeresave.Close()
                WebBrowser1.Navigate(filename)
                Me.Text = title
                If Visible Then
                    Activate()
                Else
                    Show()
                End If
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Sub

    Private Function urlnuki(ByVal come As String) As String
        urlnuki = ""
        Try

            Dim pos As Integer
            Dim myVbStr As String
            If come.Contains("http://") = True Then
                come = Mid(come, InStr(1, come, "http://"), Len(come))


                ' The scan stops at the first character whose narrow form has a LenB of 2. If no
                ' character does, pos ends at Len(come) + 1 and the whole remainder is kept.
                For pos = 1 To Len(come)
                    myVbStr = Mid(come, pos, 1)
                    Select Case LenB(StrConv(myVbStr, VbStrConv.Narrow))
                        Case 1
                        Case 2
                            Exit For
                    End Select
                Next
                come = Mid(come, 1, pos - 1)
                come = Replace(come, " ", "")
                come = Replace(come, "　", "")
                Return come
            End If
        Catch
            urlnuki = ""
        End Try
    End Function

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        ' File.Delete does not throw when the file is already gone, so repeated completions are
        ' harmless here.
        System.IO.File.Delete(filename)
    End Sub

End Class
