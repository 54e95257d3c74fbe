Imports System.Net
Imports System.Net.Sockets
Imports System.Net.Mail
Imports System.Text.RegularExpressions
Imports System.Web
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Data.SQLite
Imports System.Text
Imports TamioLibrary

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Dim provider_type As String
    Dim co As String
    Dim conusi As String
    Dim uac As Boolean
    Dim ver As String
    ''' <summary>
    ''' Set to False by samneget when reading the watch page fails.
    ''' </summary>
    Dim BSP As Boolean

    ''' <summary>
    ''' Turns the so.addVariable calls in a page into a query string and stores it in flashparame.
    ''' For example, so.addVariable("a", "1"); so.addVariable("b", "2"); so.addParam gives
    ''' "a=1&amp;b=2". If anything throws, flashparame keeps its previous value.
    ''' </summary>
    Private Sub flashparamenuki(ByVal str As String)
        Try
            ' Takes the text from the first so.addVariable up to the first so.addParam. If either
            ' marker is missing, Mid gets a start below 1 and throws, which the empty Catch
            ' swallows.
            Dim tmp As String = Mid(str, InStr(1, str, "so.addVariable", CompareMethod.Binary), Len(str))
            tmp = Mid(tmp, 1, InStr(1, tmp, "so.addParam", CompareMethod.Binary) - 1)
            tmp = tmp.Replace(vbCrLf, "")
            tmp = tmp.Replace(vbTab, "")
            tmp = tmp.Replace(" ", "")
            tmp = tmp.Replace(vbCr, "")
            tmp = tmp.Replace("so.addVariable", "")
            tmp = tmp.Replace("""", "")
            tmp = tmp.Replace("(", "")
            tmp = tmp.Replace(")", "")
            ' The name and value separator becomes "=" and each call's ";" becomes "&", so every
            ' pair ends with "&".
            tmp = tmp.Replace(",", "=")
            tmp = tmp.Replace(";", "&")
            ' Drops the trailing "&" left by the last pair.
            tmp = Mid(tmp, 1, tmp.Length - 1)
            flashparame = tmp
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Loads the broadcast thumbnail from the watch page's "thumbnail:" script value into
    ''' PictureBox1. On any failure the picture is cleared instead.
    ''' </summary>
    Private Sub samnegetofficech(ByVal liveid As String)
        Try
            Dim url As String = "http://live.nicovideo.jp/watch/" & liveid
            Dim httpReq1 As HttpWebRequest = DirectCast(WebRequest.Create(url), HttpWebRequest)
            httpReq1.CookieContainer = cookies
            httpReq1.UserAgent = mever & "/co1000000/userid:" & uauser
            Using httpRes1 As HttpWebResponse = DirectCast(httpReq1.GetResponse(), HttpWebResponse)
                Using sr1 As New System.IO.StreamReader(httpRes1.GetResponseStream())
                    Dim origoho = sr1.ReadToEnd()
                    Dim realpicurl As String
                    Dim seisei As String = Mid(origoho, InStr(1, origoho, "thumbnail:    '") + 1, Len(origoho))
                    seisei = Mid(seisei, InStr(1, seisei, "http://"), Len(seisei))
                    ' The URL ends just before the closing single quote of the script value.
                    seisei = Mid(seisei, 1, InStr(1, seisei, "'") - 1)
                    realpicurl = seisei
                    PictureBox1.Load(realpicurl)
                End Using
            End Using
        Catch ex As Exception
            PictureBox1.Image = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Reads the watch page once and derives everything from it. It passes the page to colivenuki,
    ''' sets the members-only label, tagtoken and nusi, loads the icon, runs BSPcheck, and finally
    ''' sets conusi. An exception before the end clears the picture and sets BSP to False, and
    ''' conusi keeps its old value.
    ''' </summary>
    Private Sub samneget(ByVal LIVEID As String)
        Try
            Dim url As String = "http://live.nicovideo.jp/watch/" & LIVEID
            Dim httpReq1 As HttpWebRequest = DirectCast(WebRequest.Create(url), HttpWebRequest)
            httpReq1.CookieContainer = cookies
            httpReq1.UserAgent = mever & "/co1000000/userid:" & uauser
            Using httpRes1 As HttpWebResponse = DirectCast(httpReq1.GetResponse(), HttpWebResponse)
                Using sr1 As New System.IO.StreamReader(httpRes1.GetResponseStream())
                    Dim origoho = sr1.ReadToEnd()
                    colivenuki(origoho)
                    ' Label38 is shown only when the page carries the community-members-only
                    ' notice.
                    If origoho.Contains("この放送は<strong>コミュニティメンバー限定番組</strong>です。") = True Then
                        Label38.Visible = True
                    Else
                        Label38.Visible = False
                    End If
                    ' Has its own Try, so a page without a tag token does not stop the owner check
                    ' or the icon loading below.
                    Try
                        ' For livetag_token" value="abc123"> the steps give livetag_token"
                        ' value="abc123", then value="abc123", then abc123.
                        tagtoken = Mid(origoho, InStr(1, origoho, "livetag_token"), Len(origoho))
                        tagtoken = Mid(tagtoken, 1, InStr(1, tagtoken, ">") - 1)
                        tagtoken = Mid(tagtoken, InStr(1, tagtoken, "value="))
                        tagtoken = tagtoken.Replace("""", "")
                        tagtoken = tagtoken.Replace("value=", "")
                    Catch ex As Exception

                    End Try
                    ' The first user-page link on the page is taken as the broadcaster. When the
                    ' page has no such link, nusi keeps its previous value.
                    If origoho.Contains("http://www.nicovideo.jp/user/") Then
                        Dim seiseiuser = Mid(origoho, InStr(origoho, "http://www.nicovideo.jp/user/", CompareMethod.Binary), Len(origoho))
                        seiseiuser = seiseiuser.Replace("http://www.nicovideo.jp/user/", "")
                        ' The user ID runs up to the closing double quote of the href, e.g.
                        ' ".../user/12345"" gives "12345".
                        seiseiuser = Mid(seiseiuser, 1, InStr(1, seiseiuser, """", CompareMethod.Binary) - 1)

                        If userid = seiseiuser Then
                            nusi = True
                        Else
                            nusi = False
                        End If
                    End If
                    Dim realpicurl As String
                    ' The community icon is used when provider_type is "community". Otherwise the
                    ' channel icon is used if present. Failing both, the thumbnail script value is
                    ' used, as in samnegetofficech.
                    If provider_type = "community" Then
                        Dim seisei = Mid(origoho, InStr(1, origoho, "http://icon.nimg.jp/community/s/", CompareMethod.Binary), Len(origoho))
                        seisei = Mid(seisei, 1, InStr(1, seisei, """", CompareMethod.Binary) - 1)
                        realpicurl = seisei
                        PictureBox1.Load(realpicurl)
                    ElseIf origoho.Contains("http://icon.nimg.jp/channel/s/") Then
                        Dim seisei = Mid(origoho, InStr(1, origoho, "http://icon.nimg.jp/channel/s/", CompareMethod.Binary), Len(origoho))
                        seisei = Mid(seisei, 1, InStr(1, seisei, """", CompareMethod.Binary) - 1)
                        realpicurl = seisei
                        PictureBox1.Load(realpicurl)
                    Else
                        Dim seisei = Mid(origoho, InStr(1, origoho, "thumbnail:    '") + 1, Len(origoho))
                        seisei = Mid(seisei, InStr(1, seisei, "http://"), Len(seisei))
                        seisei = Mid(seisei, 1, InStr(1, seisei, "'") - 1)
                        realpicurl = seisei
                        PictureBox1.Load(realpicurl)
                    End If
                    BSPcheck(origoho)
                    ' For a URL ending in "/co1234.jpg", the word boundaries match "co1234", which
                    ' becomes conusi.
                    Dim maths As Match = Regex.Match(realpicurl, "\b(?<co>co[0-9]+)\b")
                    If Not maths.Success Then
                        conusi = ""
                        ' Leaving here still disposes the reader and the response, because Exit
                        ' Sub runs the Using blocks' cleanup.
                        Exit Sub
                    End If
                    conusi = maths.Groups(1).Value
                End Using
            End Using
        Catch ex As Exception
            PictureBox1.Image = Nothing
            BSP = False
        End Try
    End Sub
    ''' <summary>
    ''' Compares the local version with the number served by the update page, both read as integers.
    ''' A network error, or a reply slower than 4 seconds, ends the check silently. Other errors
    ''' from that first request reach the caller, while errors after it are swallowed by the last
    ''' Catch.
    ''' </summary>
    Private Sub versyutoku(ByVal ver As String)
        Dim newver As String = ""
        Try
            Dim httpreq1 As HttpWebRequest = DirectCast(WebRequest.Create("http://app-updates.example/nwaycheck.html"), HttpWebRequest)
            httpreq1.Timeout = 4000
            Using httpres1 As HttpWebResponse = DirectCast(httpreq1.GetResponse, HttpWebResponse)
                Using sr1 As New IO.StreamReader(httpres1.GetResponseStream)
                    newver = sr1.ReadToEnd
                End Using
            End Using
        Catch ex As System.Net.WebException
            Exit Sub
        End Try
        Try
            Dim task As String = newver
            ' For example, ver "105" and a served "106" lead to the prompt. Text that is not a
            ' number makes CInt throw, and the check ends without a message.
            If CInt(ver) < CInt(newver) Then
                If MessageBox.Show("新しいVerが公開されていますVerUpしますか？", Me.Text, MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                    StatusBar1.Text = "新しいVerが公開されています。新Verはver" & task & "です"
                    Try
                        Using wc As New System.Net.WebClient()
                            ' Saves the updater into the application folder, replacing any earlier
                            ' copy.
                            wc.DownloadFile("http://app-updates.example/NwayUpdate.exe", My.Application.Info.DirectoryPath & "\NwayUpdate.exe")
                            'アンマネージリソースの解放処理はDisposeを呼んで 
                        End Using
                    Catch ex As System.Net.WebException
                        Dim webEx = ex
                        Dim errRes As HttpWebResponse = CType(webEx.Response, HttpWebResponse)
                        ' With no HTTP response there is no status code to look at. Every download
                        ' failure leaves through Exit Sub, so the updater is never started from a
                        ' failed download.
                        If errRes Is Nothing Then Exit Sub

                        ' HTTPステータスコードのチェック例
                        Dim errStatusCode As String = errRes.StatusCode
                        Select Case errStatusCode
                            Case 404
                            Case 503
                            Case Else
                        End Select
                        Exit Sub
                    End Try
                    Threading.Thread.Sleep(1000) '1秒待機

                    'このアプリケーションをすぐ終了させる
                    Dim p As Process = Process.GetCurrentProcess
                    ' Passes this process's ID to the updater as its only argument. Then
                    ' config.sav is copied to updateconfigbackup.sav, and End stops this process
                    ' at once without the normal form closing.
                    Call Shell(My.Application.Info.DirectoryPath & "\NwayUpdate.exe" & " " & p.Id(), AppWinStyle.NormalFocus)
                    If File.Exists(My.Application.Info.DirectoryPath & "\config.sav") Then
                        File.Copy(My.Application.Info.DirectoryPath & "\config.sav", My.Application.Info.DirectoryPath & "\updateconfigbackup.sav")
                    End If
                    End
                End If
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Cuts the part from the 番組説明 heading to the first following &lt;/li&gt; out of the watch
    ''' page. It wraps that in html tags and writes it to syousai.html, which the syousai window
    ''' then displays. Failures are ignored and no window opens.
    ''' </summary>
    Private Sub makehtmlzero()
        Try
            syousai.WebBrowser1.ScriptErrorsSuppressed = True
            Dim url As String = "http://live.nicovideo.jp/watch/" & LIVEID
            Dim httpReq1 As HttpWebRequest = DirectCast(WebRequest.Create(url), HttpWebRequest)
            httpReq1.CookieContainer = cookies
            httpReq1.UserAgent = mever & "/co1000000/userid:" & uauser
            Using httpRes1 As HttpWebResponse = DirectCast(httpReq1.GetResponse(), HttpWebResponse)
                Using sr1 As New System.IO.StreamReader(httpRes1.GetResponseStream())
                    Dim origoho = sr1.ReadToEnd()
                    Dim adoho As String = origoho
                    Dim seisei As String = ""
                    seisei = Mid(origoho, InStr(1, origoho, "<h3>番組説明 </h3>", CompareMethod.Binary), Len(origoho))
                    seisei = Mid(seisei, 1, InStr(1, seisei, "</li>") - 1)
                    ' The "saved from url=(0014)about:internet" comment is the Internet Explorer
                    ' mark of the web. It makes the local file open in the Internet zone, and 0014
                    ' is the length of "about:internet".
                    seisei = "<!-- saved from url=(0014)about:internet -->" & vbCrLf & "<html>" & seisei & "</html>"

                    ' Overwrites syousai.html on each call. makehtml writes the same file.
                    Dim stwriter As System.IO.StreamWriter = New StreamWriter(My.Application.Info.DirectoryPath & "\syousai.html", False, System.Text.Encoding.GetEncoding("utf-8"))
                    stwriter.Write(seisei)
                    stwriter.Close()
                End Using
            End Using
            syousai.Text = "放送詳細 市場は編集不可"
            syousai.WebBrowser1.Navigate(My.Application.Info.DirectoryPath & "\syousai.html")

            syousai.Show()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Like makehtmlzero, but it reads the gate page and keeps the part between the
    ''' jsFollowingAdMain div and the "jsFollowingAdSide" marker.
    ''' </summary>
    Private Sub makehtml()
        Try
            syousai.WebBrowser1.ScriptErrorsSuppressed = True
            Dim url As String = "http://live.nicovideo.jp/gate/" & LIVEID
            Dim httpReq1 As HttpWebRequest = DirectCast(WebRequest.Create(url), HttpWebRequest)
            httpReq1.CookieContainer = cookies
            httpReq1.UserAgent = mever & "/co1000000/userid:" & uauser
            Using httpRes1 As HttpWebResponse = DirectCast(httpReq1.GetResponse(), HttpWebResponse)
                Using sr1 As New System.IO.StreamReader(httpRes1.GetResponseStream())
                    Dim origoho = sr1.ReadToEnd()
                    Dim seisei As String = ""
                    seisei = Mid(origoho, InStr(1, origoho, "<div id=""jsFollowingAdMain"" class=""text_area"">", CompareMethod.Binary), Len(origoho))
                    seisei = seisei.Replace("<div id=""jsFollowingAdMain"" class=""text_area"">", "")
                    ' The cut ends just before the side marker's id text. The leftover opening of
                    ' that div is removed by the next Replace.
                    seisei = Mid(seisei, 1, InStr(1, seisei, "jsFollowingAdSide", CompareMethod.Binary) - 1)
                    seisei = seisei.Replace("<div id=""", "")
                    seisei = "<!-- saved from url=(0014)about:internet -->" & vbCrLf & seisei

                    Dim stwriter As System.IO.StreamWriter = New StreamWriter(My.Application.Info.DirectoryPath & "\syousai.html", False, System.Text.Encoding.GetEncoding("utf-8"))
                    stwriter.Write(seisei)
                    stwriter.Close()
                End Using
            End Using
            syousai.Text = "放送詳細"
            syousai.WebBrowser1.Navigate(My.Application.Info.DirectoryPath & "\syousai.html")

            syousai.Show()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' On Windows, opening a raw IP socket succeeds only for an elevated process. So uac is True
    ''' when the socket can be created and False when it throws.
    ''' </summary>
    Private Sub Uaccheck()
        Try
            Dim s As Socket = New Socket(AddressFamily.InterNetwork, SocketType.Raw, ProtocolType.IP)
            s.Close()
            CheckBox73.Visible = True
            uac = True
        Catch
            CheckBox73.Visible = False
            uac = False
        End Try
        CheckBox73.Visible = False
    End Sub
    ''' <summary>
    ''' Records under HKEY_CURRENT_USER\SOFTWARE\Nway the application folder, the test.db path and
    ''' the window handles of TextBox1 and Button1. The handles differ each run, so they hold only
    ''' while this form exists.
    ''' </summary>
    Private Sub PathRegpost()
        Dim regkey As Microsoft.Win32.RegistryKey
        regkey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\Nway")
        regkey.SetValue("Path", My.Application.Info.DirectoryPath)
        regkey.SetValue("kotedbpath", My.Application.Info.DirectoryPath + "\test.db")
        regkey.SetValue("castnotextbox", TextBox1.Handle)
        regkey.SetValue("connectbutton", Button1.Handle)
        regkey.Close()
    End Sub
    ''' <summary>
    ''' Counts whole days from the fixed start date to now. At 15 or more days it shows a message
    ''' and ends the program. At 14 days or fewer it keeps running with the test title.
    ''' </summary>
    Private Sub testver()
        Me.Text = "Nway テストVer"
        Dim value As Integer
        value = DateDiff(DateInterval.Day, CDate("2012/02/03"), Now())
        If value > 14 Then
            MsgBox("テストバージョンはもう使えません")
            End
        End If
    End Sub
    Private Sub pronamachan()
        ' Places the picture at x 3, three pixels below the grid's header row. For a grid at y 100
        ' with a 23-pixel header, it sits at y 126.
        PictureBox6.Location = New Point(3, DataGridView1.Location.Y + DataGridView1.ColumnHeadersHeight + 3)
        Try
            PictureBox6.Load("http://app-updates.example/pronama.png")
            PictureBox6.Visible = True
            ' AutoSize after loading makes the box take the image's size. If loading fails, the
            ' picture stays hidden.
            PictureBox6.SizeMode = PictureBoxSizeMode.AutoSize

        Catch ex As Exception
            PictureBox6.Visible = False
        End Try
    End Sub
End Class
