' Sends chat comments to a live broadcast's message server over a raw TCP socket, and reacts to
' alert messages about other broadcasts. Each post method first calls getpostkey, which stores a
' post key in a shared field. It then builds a chat element from shared form fields, sends it
' null-terminated, and reads one chat_result reply that updates comecount, kousikicomecount and
' the sex flag. On status 4, postcome hands off to postcome2, postcome2 to postcomesex, and
' postcomesex to postcomesex2. saba loads the alert server's thread, port and address before
' calling connect, and autocone2 turns a comma-separated alert line into switching to, or opening,
' that broadcast.
Imports System.Windows.Forms
Imports System.Text
Imports System.Net
Imports System.IO
Imports System.Net.Sockets
Imports System.Threading
Imports System.Web
Imports System.Web.HttpUtility
Imports System.Text.RegularExpressions
Imports System.Drawing
Imports Tamiore.Remoting
Imports System.Xml
Imports System.Data
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports System.Media
Imports System.Security.Cryptography
Imports System.Text.Encoding

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When True, getpostkey always requests block 0, each post method fetches the key a second
    ''' time after the socket opens, and replies never overwrite comecount.
    ''' </summary>
    Dim koushikiflag As Boolean


    ''' <summary>
    ''' Only one Read of at most this many bytes is made per post, so only that much of the server's
    ''' reply is ever parsed.
    ''' </summary>
    Private Const BUFFER_SIZE As Integer = 2048
    ''' <summary>
    ''' {0} is the thread id and {1} is the block number that getpostkey derives from comecount.
    ''' </summary>
    Private Const GETPOST_KEY_FORMAT As String = _
        "http://live.nicovideo.jp/api/getpostkey?thread={0}&block_no={1}"

    ''' <summary>
    ''' Opening chat tag without a sex attribute, used by postcome and postcome2 when sex is False.
    ''' The caller appends the escaped text and the closing tag.
    ''' </summary>
    Private Const POST_MESSAGE_FORMAT As String = _
        "<chat thread=""{0}"" ticket=""{1}"" vpos=""{2}"" postkey=""{3}"" mail=""{4}"" user_id=""{5}"" premium=""{6}"" locale=""{7}"">"
    ''' <summary>
    ''' Same tag with a ninth placeholder for the sex attribute. postcomesex2 fills it with "2";
    ''' postcomesex and the sex=True branches fill it with usersex.
    ''' </summary>
    Private Const POST_MESSAGE_FORMAT2 As String = _
       "<chat thread=""{0}"" ticket=""{1}"" vpos=""{2}"" postkey=""{3}"" mail=""{4}"" user_id=""{5}"" premium=""{6}"" locale=""{7}"" sex=""{8}"">"
    ''' <summary>
    ''' Last step of the retry chain, which posts with the sex attribute fixed to "2". A status
    ''' other than 1 or 4 sets sex True and usersex 2, so later postcome and postcome2 calls reuse
    ''' that form. Status 4 sets sex False and ends with no further retry. cmd and come are untyped,
    ''' so the comparisons and Replace calls below are late-bound.
    ''' </summary>
    Public Sub postcomesex2(ByVal cmd, ByVal come)
        Try
            ' Refreshes the shared postkey before anything else; the value is read when the tag is
            ' formatted further down.
            getpostkey(LIVEID, cookies)


            Dim e As Encoding = Encoding.UTF8
            ' An empty server address means no broadcast connection is known yet, so nothing is
            ' sent.
            If MessageServerAddress = "" Then
                Exit Sub
            End If
            ' ミリ秒までのタイムスタンプ
            Using tcp As New TcpClient(MessageServerAddress, MessageServerPort)
                ' Bounds the blocking Read below to 30 seconds. A timeout throws, and the outer
                ' Catch only writes the message to the console.
                tcp.ReceiveTimeout = 30000

                Dim timestamp As DateTime = DateTime.Now
                ' vpos is in hundredths of a second from base_Time, with the millisecond part
                ' added in hundredths. For example, if nowtime is 12 s after base_Time and
                ' nowtime.Millisecond is 340, vpos is 12*100+34 = 1234.
                Dim vpos As Long = _
                    (DateDiff(DateInterval.Second, base_Time, nowtime) * 100) _
                    + nowtime.Millisecond \ 10

                Using stream As NetworkStream = tcp.GetStream()
                    ' "&" must be escaped first. If it came later, the "&" inside "&lt;", "&gt;"
                    ' and "&quot;" would be escaped again.
                    come = Replace(come, "&", "&amp;")
                    come = Replace(come, "<", "&lt;")
                    come = Replace(come, ">", "&gt;")
                    come = Replace(come, """", "&quot;")
                    ' For koushikiflag a second key fetch is made here, once the connection is
                    ' open and just before the tag is built.
                    If koushikiflag Then
                        getpostkey(LIVEID, cookies)
                    End If

                    ' A single-space command means no command, so the mail attribute goes out
                    ' empty.
                    If cmd = " " Then
                        cmd = ""
                    End If
                    Dim tmphost As String = ""
                    tmphost = String.Format(POST_MESSAGE_FORMAT2, _
                     ThreadId, _
                     ticket, _
                     vpos, _
                     postkey, _
                     cmd, _
                     userid, _
                     is_premium, _
                     userdomein, "2")
                    ' The space is one byte in UTF-8, so overwriting the last byte below replaces
                    ' exactly that space and leaves the text intact. The message then ends in a
                    ' null byte, the same terminator used to split the reply.
                    tmphost = tmphost & come & "</chat> "
                    Dim sendMessage As Byte() = Encoding.UTF8.GetBytes(tmphost)
                    sendMessage(sendMessage.Length - 1) = &H0

                    stream.Write(sendMessage, 0, sendMessage.Length)
                    Dim buf As Byte() = New Byte(BUFFER_SIZE - 1) {}
                    ' Only the data in this first read is seen; the rest of a longer reply stays
                    ' unread when the socket closes.
                    Dim length As Integer = stream.Read(buf, 0, buf.Length)
                    ' Keeps the text before the first null, which is the first message in the
                    ' buffer. Later messages in the same read are dropped.
                    Dim responseChatResultTag As String = e.GetString(buf, 0, length).Split(ControlChars.NullChar)(0)
                    Dim xmlDoc As New XmlDocument()
                    ' With no resolver, loading the reply cannot fetch external resources
                    ' referenced by the XML.
                    xmlDoc.XmlResolver = Nothing
                    ' Only a reply that starts with chat_result is parsed; any other reply ends
                    ' the method with no state change.
                    If InStr(1, responseChatResultTag, "<chat_result", vbBinaryCompare) = 1 Then
                        Try
                            xmlDoc.LoadXml(responseChatResultTag)
                            Dim root As XmlNode = xmlDoc("chat_result")
                            ' The attribute text is compared to a number by late-bound conversion.
                            ' Status 1 returns before comecount, kousikicomecount or sex are
                            ' touched.
                            If root.Attributes("status").InnerText = 1 Then

                                Exit Sub
                            End If
                            If koushikiflag = False Then
                                ' comecount takes the server's comment number, which the next
                                ' getpostkey call uses to choose the block.
                                comecount = root.Attributes("no").InnerText

                            End If
                            ' kousikicomecount follows comecount here even when koushikiflag kept
                            ' comecount unchanged.
                            kousikicomecount = comecount
                            If root.Attributes("status").InnerText = 4 Then
                                sex = False
                                Exit Sub
                            Else
                                sex = True
                                usersex = 2
                            End If
                        Catch

                        End Try
                    End If
                End Using
            End Using
        Catch ex As Exception
            ' Connection, timeout and parse-setup errors end here; the caller gets no indication
            ' of failure.
            Console.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Posts with usersex as the sex attribute. On status 4 it clears sex and retries once through
    ''' postcomesex2 with the unescaped text. Any other status except 1 sets sex True, and usersex
    ''' stays unchanged.
    ''' </summary>
    Public Sub postcomesex(ByVal cmd, ByVal come)
        Try
            ' Same flow as postcomesex2 up to the reply: key fetch, server check, connect, vpos,
            ' escape and send.
            getpostkey(LIVEID, cookies)


            Dim e As Encoding = Encoding.UTF8
            If MessageServerAddress = "" Then
                Exit Sub
            End If
            ' ミリ秒までのタイムスタンプ
            Using tcp As New TcpClient(MessageServerAddress, MessageServerPort)
                tcp.ReceiveTimeout = 30000

                Dim timestamp As DateTime = DateTime.Now
                Dim vpos As Long = _
                    (DateDiff(DateInterval.Second, base_Time, nowtime) * 100) _
                    + nowtime.Millisecond \ 10

                Using stream As NetworkStream = tcp.GetStream()
                    ' Holds the text before escaping so the retry can escape it once itself.
                    ' Passing the escaped text would turn "&" into "&amp;amp;".
                    Dim givencome As String = come
                    come = Replace(come, "&", "&amp;")
                    come = Replace(come, "<", "&lt;")
                    come = Replace(come, ">", "&gt;")
                    come = Replace(come, """", "&quot;")
                    If koushikiflag Then
                        getpostkey(LIVEID, cookies)
                    End If

                    If cmd = " " Then
                        cmd = ""
                    End If
                    Dim tmphost As String = ""
                    ' The ninth argument is the current usersex rather than a fixed value, which
                    ' is the only difference in the sent tag from postcomesex2.
                    tmphost = String.Format(POST_MESSAGE_FORMAT2, _
                     ThreadId, _
                     ticket, _
                     vpos, _
                     postkey, _
                     cmd, _
                     userid, _
                     is_premium, _
                     userdomein, usersex)
                    tmphost = tmphost & come & "</chat> "
                    Dim sendMessage As Byte() = Encoding.UTF8.GetBytes(tmphost)
                    sendMessage(sendMessage.Length - 1) = &H0

                    stream.Write(sendMessage, 0, sendMessage.Length)
                    Dim buf As Byte() = New Byte(BUFFER_SIZE - 1) {}
                    Dim length As Integer = stream.Read(buf, 0, buf.Length)
                    Dim responseChatResultTag As String = e.GetString(buf, 0, length).Split(ControlChars.NullChar)(0)
                    Dim xmlDoc As New XmlDocument()
                    xmlDoc.XmlResolver = Nothing
                    If InStr(1, responseChatResultTag, "<chat_result", vbBinaryCompare) = 1 Then
                        Try
                            xmlDoc.LoadXml(responseChatResultTag)
                            Dim root As XmlNode = xmlDoc("chat_result")
                            ' Status 1 returns at once with counters and sex untouched, as in the
                            ' other post methods.
                            If root.Attributes("status").InnerText = 1 Then

                                Exit Sub
                            End If
                            If koushikiflag = False Then
                                comecount = root.Attributes("no").InnerText

                            End If
                            kousikicomecount = comecount
                            If root.Attributes("status").InnerText = 4 Then
                                sex = False
                                ' The retry opens a new connection and fetches a new post key,
                                ' since postcomesex2 starts from scratch.
                                postcomesex2(cmd, givencome)
                                Exit Sub
                            Else
                                sex = True
                            End If
                        Catch

                        End Try
                    End If
                End Using
            End Using
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Picks the tag by the sex flag and, on status 4, hands off to postcomesex. Unlike the other
    ''' post methods, an error while reading the reply's XML clears sex, so the next post omits the
    ''' attribute.
    ''' </summary>
    Public Sub postcome2(ByVal cmd, ByVal come)
        Try
            getpostkey(LIVEID, cookies)


            Dim e As Encoding = Encoding.UTF8
            If MessageServerAddress = "" Then
                Exit Sub
            End If
            ' ミリ秒までのタイムスタンプ
            Using tcp As New TcpClient(MessageServerAddress, MessageServerPort)
                tcp.ReceiveTimeout = 30000

                Dim timestamp As DateTime = DateTime.Now
                Dim vpos As Long = _
                    (DateDiff(DateInterval.Second, base_Time, nowtime) * 100) _
                    + nowtime.Millisecond \ 10

                Using stream As NetworkStream = tcp.GetStream()
                    ' Unescaped copy kept for the status 4 hand-off below.
                    Dim givencome As String = come
                    come = Replace(come, "&", "&amp;")
                    come = Replace(come, "<", "&lt;")
                    come = Replace(come, ">", "&gt;")
                    come = Replace(come, """", "&quot;")
                    If koushikiflag Then
                        getpostkey(LIVEID, cookies)
                    End If

                    If cmd = " " Then
                        cmd = ""
                    End If


                    Dim tmphost As String = ""

                    ' sex is set by earlier replies: True after a successful sex-form post, and
                    ' False after status 4 or a reply error in this method.
                    If sex = True Then
                        tmphost = String.Format(POST_MESSAGE_FORMAT2, _
                        ThreadId, _
                        ticket, _
                        vpos, _
                        postkey, _
                        cmd, _
                        userid, _
                        is_premium, _
                        userdomein, usersex)

                    Else
                        tmphost = String.Format(POST_MESSAGE_FORMAT, _
                        ThreadId, _
                        ticket, _
                        vpos, _
                        postkey, _
                        cmd, _
                        userid, _
                        is_premium, _
                        userdomein)
                    End If
                    tmphost = tmphost & come & "</chat> "
                    Dim sendMessage As Byte() = Encoding.UTF8.GetBytes(tmphost)
                    sendMessage(sendMessage.Length - 1) = &H0

                    stream.Write(sendMessage, 0, sendMessage.Length)
                    Dim buf As Byte() = New Byte(BUFFER_SIZE - 1) {}
                    Dim length As Integer = stream.Read(buf, 0, buf.Length)
                    Dim responseChatResultTag As String = e.GetString(buf, 0, length).Split(ControlChars.NullChar)(0)
                    Dim xmlDoc As New XmlDocument()
                    xmlDoc.XmlResolver = Nothing
                    If InStr(1, responseChatResultTag, "<chat_result", vbBinaryCompare) = 1 Then
                        Try
                            xmlDoc.LoadXml(responseChatResultTag)
                            Dim root As XmlNode = xmlDoc("chat_result")
                            If root.Attributes("status").InnerText = 1 Then

                                Exit Sub
                            End If
                            If koushikiflag = False Then
                                comecount = root.Attributes("no").InnerText

                            End If
                            kousikicomecount = comecount
                            If root.Attributes("status").InnerText = 4 Then
                                ' Retries in the sex-attribute form with the text as given, which
                                ' postcomesex escapes itself.
                                postcomesex(cmd, givencome)
                                Exit Sub
                            End If
                        Catch
                            ' A malformed reply, or one missing status or no, lands here and
                            ' switches later posts to the tag without a sex attribute.
                            sex = False
                        End Try
                    End If
                End Using
            End Using
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Entry point of the post chain. getpostkey is called outside the Try, so an exception it does
    ''' not catch itself reaches the caller instead of the console.
    ''' </summary>
    Public Sub postcome(ByVal cmd, ByVal come)


        getpostkey(LIVEID, cookies)


        Try

            Dim e As Encoding = Encoding.UTF8
            If MessageServerAddress = "" Then
                Exit Sub
            End If
            ' ミリ秒までのタイムスタンプ
            Using tcp As New TcpClient(MessageServerAddress, MessageServerPort)
                tcp.ReceiveTimeout = 30000

                Dim timestamp As DateTime = DateTime.Now
                Dim vpos As Long = _
                    (DateDiff(DateInterval.Second, base_Time, nowtime) * 100) _
                    + nowtime.Millisecond \ 10

                Using stream As NetworkStream = tcp.GetStream()
                    come = Replace(come, "&", "&amp;")
                    come = Replace(come, "<", "&lt;")
                    come = Replace(come, ">", "&gt;")
                    come = Replace(come, """", "&quot;")
                    If koushikiflag Then
                        getpostkey(LIVEID, cookies)
                    End If

                    If cmd = " " Then
                        cmd = ""
                    End If


                    Dim tmphost As String = ""
                    ' Uses the sex-attribute tag only while sex is True; otherwise it sends the
                    ' eight-field tag.
                    If sex = True Then
                        tmphost = String.Format(POST_MESSAGE_FORMAT2, _
                       ThreadId, _
                       ticket, _
                       vpos, _
                       postkey, _
                       cmd, _
                       userid, _
                       is_premium, _
                       userdomein, usersex)
                    Else
                        tmphost = String.Format(POST_MESSAGE_FORMAT, _
               ThreadId, _
               ticket, _
               vpos, _
               postkey, _
               cmd, _
               userid, _
               is_premium, _
               userdomein)
                    End If

                    tmphost = tmphost & come & "</chat> "
                    Dim sendMessage As Byte() = Encoding.UTF8.GetBytes(tmphost)
                    sendMessage(sendMessage.Length - 1) = &H0

                    stream.Write(sendMessage, 0, sendMessage.Length)
                    Dim buf As Byte() = New Byte(BUFFER_SIZE - 1) {}
                    Dim length As Integer = stream.Read(buf, 0, buf.Length)
                    Dim responseChatResultTag As String = e.GetString(buf, 0, length).Split(ControlChars.NullChar)(0)
                    Dim xmlDoc As New XmlDocument()
                    xmlDoc.XmlResolver = Nothing
                    If InStr(1, responseChatResultTag, "<chat_result", vbBinaryCompare) = 1 Then
                        Try
                            xmlDoc.LoadXml(responseChatResultTag)
                            Dim root As XmlNode = xmlDoc("chat_result")
                            If root.Attributes("status").InnerText = 1 Then

                                Exit Sub
                            End If
                            If koushikiflag = False Then
                                comecount = root.Attributes("no").InnerText

                            End If
                            kousikicomecount = comecount
                            ' Unlike the other post methods, this branch does not exit, but
                            ' nothing follows it inside the Try.
                            If root.Attributes("status").InnerText = 4 Then
                                ' The retry sends the shared ippancmd and ippancome, not this
                                ' call's cmd and come. postcome2 escapes ippancome itself.
                                postcome2(ippancmd, ippancome)
                            End If
                        Catch

                        End Try
                    End If
                End Using
            End Using
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Requests a post key and stores it in the shared postkey field; the function always returns
    ''' Nothing, so callers read postkey. The block is floor((comecount + 1) / 100). For example,
    ''' comecount 249 gives 250 / 100 = 2.5, so block 2, and comecount 98 gives block 0.
    ''' </summary>
    Public Function getpostkey(ByVal liveID As String, _
                  ByVal cookies As CookieContainer) As String
        Dim times As Double = (comecount + 1) / 100
        ' itex is a String holding the floored number. Later it is used both as a URL part and, by
        ' late-bound conversion, as a list index.
        Dim itex As String = Math.Floor(times)
        times = itex
        If koushikiflag Then
            itex = 0
        End If

        Dim uri As String = String.Format(GETPOST_KEY_FORMAT, _
            ThreadId, _
            itex)
        Dim req As HttpWebRequest = CType(HttpWebRequest.Create(uri), HttpWebRequest)
        ' The caller's cookies go with the request, so the key is issued for the logged-in
        ' session.
        req.CookieContainer = cookies
        req.Timeout = 20000
        Try
            Using resp As HttpWebResponse = CType(req.GetResponse(), HttpWebResponse)
                Using sr As New StreamReader(resp.GetResponseStream())
                    Dim st As String
                    st = sr.ReadToEnd()
                    ' The reply is the text "postkey=" followed by the key; removing the prefix
                    ' leaves the key, or empty if the server gave none.
                    postkey = Replace(st, "postkey=", "")
                    ' An empty key falls back to postkeylist at the block index, but only for
                    ' blocks up to 100. For block 2, entry 2 is used.
                    If postkey = "" And itex <= 100 Then
                        postkey = postkeylist(itex)
                    End If
                    ' A Nothing taken from the list becomes an empty string, so postkey is never
                    ' Nothing after a completed response.
                    If postkey = vbNullString Then
                        postkey = ""
                    End If
                End Using
            End Using

        Catch ex As WebException

        Catch ex As XmlException

        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Handles an alert line of the form id,nickname,community id, and acts only when arobject
    ''' equals the nickname or the community id. Missing fields make GetValue throw, which the outer
    ''' Catch logs.
    ''' </summary>
    Private Sub autocone2(ByVal message As String)
        Try
            Dim sp As [String] = message
            Dim del As [Char]() = New [Char](0) {}
            del(0) = ","c
            Dim list As String() = sp.Split(del)
            Dim LV_ID As String = list.GetValue(0)
            Dim n_ickname As String = list.GetValue(1)
            Dim comu_id As String = list.GetValue(2)
            ' The last field can carry the closing chat tag, which is removed to leave the bare
            ' community id.
            comu_id = comu_id.Replace("</chat>", "")


            If arobject = n_ickname Or arobject = comu_id Then
                ' Only an all-digit broadcast id is accepted, since it is later joined to "lv" for
                ' the box, URLs and command line.
                If Not Regex.IsMatch(LV_ID, "^\d+$") Then Exit Sub
                ' Already showing this broadcast, so nothing changes.
                If TextBox1.Text = "lv" & LV_ID Then Exit Sub
                TextBox1.Text = ""


                Button1.Text = "接続"


                ' Drops the current message server connection before switching; any error on close
                ' is ignored.
                If tcp IsNot Nothing AndAlso tcp.Connected Then
                    Try
                        tcp.Close()

                    Catch ex As Exception


                    End Try
                End If

                ' Same-window mode: stops the reader thread and Timer1, pauses 500 ms, then calls
                ' Button1_Click directly to connect to the new id.
                If alertnewwindow = False Then
                    TextBox1.Text = "lv" & LV_ID

                    If thread IsNot Nothing AndAlso thread.IsAlive Then
                        thread.Abort()
                    End If

                    If Timer1.Enabled Then
                        Timer1.Enabled = False
                    End If
                    Threading.Thread.Sleep(500)
                    Button1_Click(Nothing, Nothing)
                Else
                    ' TextBox1 was cleared above, so LIVEID tells whether this window has watched a broadcast yet.
                    If LIVEID = "" Then
                        TextBox1.Text = "lv" & LV_ID
                        Button1_Click(Nothing, Nothing)
                    Else
                        ' New-window mode when a broadcast is already loaded: starts another
                        ' Nway.exe with -n and the id, clicks Button9 if its caption is 解除, and
                        ' returns before the browser and popup steps.
                        Shell(My.Application.Info.DirectoryPath & "\Nway.exe -n lv" & LV_ID, AppWinStyle.NormalFocus)
                        If Button9.Text = "解除" Then
                            Button9_Click(Nothing, Nothing)
                        End If

                        Exit Sub
                    End If
                End If
                ' Opens the watch page in the browser at bropath only when brocheck is on and nusi
                ' is False. If the container is empty, cookies are fetched first.
                If brocheck And nusi = False Then

                    If cookies.Count = 0 Then
                        cookieget()
                    End If
                    Threading.Thread.Sleep(1000)

                    ' brid keeps the process id that Shell returns for the browser.
                    brid = Shell(bropath & " http://live.nicovideo.jp/watch/" & TextBox1.Text & "?ref=mini_subscribe", AppWinStyle.NormalFocus)

                End If
                ' When CheckBox86 is checked, fetches stream info for the id and shows a popup
                ' with community name, title and broadcaster, using the community thumbnail as
                ' background.
                If CheckBox86.Checked Then
                    Dim alert As New Youryella.Windows.Forms.AlertWindow
                    Dim web As New Net.WebClient
                    Dim res As IO.Stream = web.OpenRead("http://live.nicovideo.jp/api/getstreaminfo/lv" & LV_ID)
                    Dim sr As New IO.StreamReader(res, System.Text.Encoding.GetEncoding("UTF-8"))
                    Dim s As String = sr.ReadToEnd()
                    Dim xmlDoc As New XmlDocument()
                    xmlDoc.XmlResolver = Nothing
                    xmlDoc.LoadXml(s)
                    '作成した XmlDocument オブジェクトの root 要素を取得
                    Dim root As XmlNode = xmlDoc("getstreaminfo")
                    ' Any status other than ok shows no popup and leaves title unchanged.
                    If root.Attributes("status").Value = "ok" Then
                        title = root("streaminfo")("title").InnerText
                        Dim thumb As String = root("communityinfo")("thumbnail").InnerText
                        Dim cn As String = root("communityinfo")("name").InnerText

                        ' The thumbnail is loaded into PictureBox2 so its Image can serve as the
                        ' alert's background below.
                        PictureBox2.Load(thumb)

                        sm = ""
                        alert.Title = "            Nwayアラート連携作動"
                        alert.Message = "                コミュ名：" & cn & vbNewLine & "                放送名:" & title & vbNewLine & "                放送者:" & getuser(comu_id)
                        alert.Time = 2000
                        alert.TitleForeColor = Color.Red
                        alert.ShowCloseButton = True
                        alert.BackgroundImage = PictureBox2.Image
                        alert.IconSize = New Size(32, 32)
                        alert.Margin = New Padding(10, 10, 10, 10)
                        alert.MinimumSize = New Size(10, 10)
                        alert.Show()
                    End If
                End If

            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Alert server thread, port and address, filled by saba from the getalertstatus reply.
    ''' </summary>
    Dim arThreadId As String
    Dim arMessageServerPort As String
    Dim arMessageServerAddress As String
      ''' <summary>
      ''' POSTs an empty ticket to the alert info API, reads thread, port and address from the ms
      ''' element, then calls connect. Any exception adds a row to tbl and skips connect. A status
      ''' other than ok still reaches connect, with the ar fields unchanged.
      ''' </summary>
      Private Sub saba()
        Try


            Dim myEncoding As Encoding = Encoding.GetEncoding("UTF-8")

            '要求スタート
            Dim postString As String = "ticket="
            Dim postByte As Byte() = System.Text.Encoding.ASCII.GetBytes(postString)

            Dim req As System.Net.HttpWebRequest = CType(System.Net.WebRequest.Create("http://live.nicovideo.jp/api/getalertinfo"), System.Net.HttpWebRequest)
            'リクエストされた情報を得ます。
            req.Method = "POST"
            req.ContentType = "application/x-www-form-urlencoded"
            ' ContentLength must match the bytes written below, or the request stream rejects the
            ' write.
            req.ContentLength = postByte.Length

            Dim reqStream As System.IO.Stream = req.GetRequestStream()
            reqStream.Write(postByte, 0, postByte.Length)
            reqStream.Close()

            Dim requ As System.Net.WebResponse = req.GetResponse()

            Dim resStream As System.IO.Stream = requ.GetResponseStream()
            Dim sr As New System.IO.StreamReader(resStream, myEncoding)
            'HTMLを得ます。
            Dim h As String = sr.ReadToEnd()
            ' The body is read fully before the response is closed, so closing here loses no data.
            requ.Close()
            'Xmlを解析して、運営情報として取得する値を得ます。
            Dim xmlDoc As New System.Xml.XmlDocument()
            xmlDoc.XmlResolver = Nothing
            xmlDoc.LoadXml(h)
            '作成した System.Xml.XmlDocument オブジェクトの root 要素を取得
            Dim root As System.Xml.XmlNode = xmlDoc("getalertstatus")
            If root.Attributes("status").Value = "ok" Then
                arThreadId = root("ms")("thread").InnerText
                arMessageServerPort = root("ms")("port").InnerText
                arMessageServerAddress = root("ms")("addr").InnerText
            End If
        Catch
            ' Reports the failure as a row in tbl, then returns before connect.
            tbl.Rows.Add("0", "アラート連携を有効に出来ません")
            Exit Sub
        End Try
        connect()
    End Sub
    ''' <summary>
    ''' brocheck enables opening alerted broadcasts in the browser; alertnewwindow selects
    ''' new-window mode in autocone2.
    ''' </summary>
    Dim brocheck As Boolean
    Dim brid As Integer
    Dim alertnewwindow As Boolean
    Dim tcpin As ttcpin

    ''' <summary>
    ''' Mirrors CheckBox95 into alertnewwindow, which autocone2 reads on each alert.
    ''' </summary>
    Private Sub CheckBox95_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox95.CheckedChanged
        alertnewwindow = CheckBox95.Checked
    End Sub

    ''' <summary>
    ''' Checking creates and starts a new ttcpin; unchecking calls ukestop on the current one, if
    ''' any.
    ''' </summary>
    Private Sub CheckBox85_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox85.CheckedChanged
        If CheckBox85.Checked Then
            tcpin = New ttcpin
            tcpin.start()
        ElseIf tcpin IsNot Nothing Then
            tcpin.ukestop()
        End If
    End Sub

    ''' <summary>
    ''' Both Button24 and Button33 open alertcomform.
    ''' </summary>
    Private Sub Button24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button24.Click, Button33.Click
        alertcomform.Show()
    End Sub

    ''' <summary>
    ''' Passes default_community to alertcomform.samne.
    ''' </summary>
    Private Sub アラート連携リストに追加ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles アラート連携リストに追加ToolStripMenuItem.Click
        alertcomform.samne(default_community)
    End Sub
End Class
