Public Class coadd
    ''' <summary>
    ''' Holds "add" or "del" so DocumentCompleted knows which confirm button to look for; any other
    ''' value makes it do nothing.
    ''' </summary>
    Dim flag As String
    Sub add(ByVal co As String)
        Me.WebBrowser1.Navigate("http://com.nicovideo.jp/motion/" & co)
        flag = "add"
    End Sub
    Sub del(ByVal co As String)
        Me.WebBrowser1.Navigate("http://com.nicovideo.jp/leave/" & co)
        flag = "del"
    End Sub

    Private Sub co_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        Dim str As String
        str = flag
        Select Case str
            Case "add"
                adddone()
            Case "del"
                deldone()
        End Select

    End Sub
    Private Sub deldone()
        Dim c As String
        For i As Integer = 0 To Me.WebBrowser1.Document.GetElementsByTagName("input").Count - 1
            c = Me.WebBrowser1.Document.GetElementsByTagName("input")(i).GetAttribute("value").ToString

            ' The button is found by its visible label, and only the first match is clicked.
            If c = "はい、退会します" Then
                Me.WebBrowser1.Document.GetElementsByTagName("input")(i).InvokeMember("click")
                Exit For
            End If
        Next
        ' The form closes whether or not a matching button was found.
        Me.Close()
    End Sub
    Private Sub adddone()
        Dim c As String
        For i As Integer = 0 To Me.WebBrowser1.Document.GetElementsByTagName("input").Count - 1
            c = Me.WebBrowser1.Document.GetElementsByTagName("input")(i).GetAttribute("value").ToString

            ' The join page is confirmed by the button labelled with this text.
            If c = "参加する" Then
                Me.WebBrowser1.Document.GetElementsByTagName("input")(i).InvokeMember("click")
                Exit For
            End If
        Next
        Me.Close()
    End Sub
End Class
