' Lets the user choose and save the path of a portable browser's cookie file. Its behaviour
' depends on the form's own Text, which must exactly match one of two captions. On load, TextBox1
' is filled from that caption's .sav file in the application directory. Button1 browses for the
' file, Button2 stores the path in potablecookiepath and writes it back, and Button3 closes
' without saving.
Imports System.IO
Imports System.Text
Public Class Form10

    Private Sub Form10_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Puts the dialog at Form1's top-left corner.
        Me.Location = New Point(Form1.Location.X, Form1.Location.Y)
        ' Text must be set before the form is shown, because Load reads it; any other caption
        ' loads nothing.
        Select Case Me.Text
            Case "FirefoxPotableのcookieファイルの場所"
                If System.IO.File.Exists(My.Application.Info.DirectoryPath + "\FirefoxPotablepath.sav") = True Then
                    readtext(My.Application.Info.DirectoryPath + "\FirefoxPotablepath.sav")
                End If
            Case "ChromePortableのcookieファイルの場所"
                If System.IO.File.Exists(My.Application.Info.DirectoryPath + "\ChromePortable.sav") = True Then
                    readtext(My.Application.Info.DirectoryPath + "\ChromePortable.sav")
                End If
        End Select
        Me.Icon = Form1.Icon
    End Sub
    ''' <summary>
    ''' Replaces the file's whole contents with TextBox1 in Shift_JIS, adding no trailing newline.
    ''' </summary>
    Private Sub writetext(ByVal filepath As String)
        Dim writeFile As System.IO.StreamWriter
        '書き込むファイルが既に存在している場合は、上書きする
        writeFile = New System.IO.StreamWriter( _
            filepath, False, System.Text.Encoding.GetEncoding("shift_jis"))

        'TextBox1.Textの内容をファイルに書き込む
        writeFile.Write(TextBox1.Text)

        '閉じる
        writeFile.Close()
    End Sub
    ''' <summary>
    ''' Callers check File.Exists first, so the missing-file exception noted below does not arise
    ''' from Load.
    ''' </summary>
    Private Sub readtext(ByVal filepath As String)
        Dim readFile As System.IO.StreamReader
        Dim alltext As String
        '読み込むファイルが存在しない時は、例外が発生する

        '全部読み込むとき
        readFile = New System.IO.StreamReader(filepath, _
            System.Text.Encoding.GetEncoding("shift_jis"))
        alltext = readFile.ReadToEnd()
        readFile.Close()
        TextBox1.Text = alltext

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim ofd As New OpenFileDialog()
        Select Case Me.Text
            Case "FirefoxPotableのcookieファイルの場所"
                ofd.Filter = _
"FirefoxPotableのcookieファイルの場所(cookies.sqlite)|cookies.sqlite"
                ofd.RestoreDirectory = True
                ofd.Title = "FirefoxPotablexのcookieファイルの場所"
            Case "ChromePortableのcookieファイルの場所"
                ofd.Filter = _
"ChromePortableのcookieファイルの場所(cookies)|cookies"
                ofd.RestoreDirectory = True
                ofd.Title = "ChromePortableのcookieファイルの場所"
        End Select
        ' Cancelling the dialog leaves TextBox1 unchanged.
        If ofd.ShowDialog() = DialogResult.OK Then
            TextBox1.Text = ofd.FileName
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' potablecookiepath is set for any caption and to whatever text is present, even if empty
        ' or not a real file; only the two known captions also save it to disk.
        potablecookiepath = TextBox1.Text
        Select Case Me.Text
            Case "FirefoxPotableのcookieファイルの場所"
                writetext(My.Application.Info.DirectoryPath + "\FirefoxPotablepath.sav")
            Case "ChromePortableのcookieファイルの場所"
                writetext(My.Application.Info.DirectoryPath + "\ChromePortable.sav")
        End Select

        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub
End Class
