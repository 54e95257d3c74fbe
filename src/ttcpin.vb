''' <summary>
''' Receives chat XML from local TCP clients and forwards each chat as a post to a live broadcast
''' API. start runs listenerstart on a new thread, which accepts one connection at a time, reads it
''' into memory and decodes it as UTF-8. While nusi is True, it hands the text to onrecepasce, which
''' takes the text and the cmd and name attributes of the first chat element and keeps the name in
''' the shared uneiname field. mastercoment then URL-encodes these into a form body, posts it with
''' the given cookies and clears that field.
''' </summary>
Public Class ttcpin
    Private enc As System.Text.Encoding = System.Text.Encoding.UTF8
    'ホスト名を指定する（ポートが開いていればIPアドレスでもよい）
    Private host As String = "localhost"
    'host上の待ち受けポート番号
    Private port As Integer = 20891
    'ホスト名からIPアドレスを取得する
    Private ipAdd As System.Net.IPAddress = _
        System.Net.Dns.Resolve(host).AddressList(0)

    'TcpListenerオブジェクトを作成する
    Private listener As New System.Net.Sockets.TcpListener(ipAdd, port)

    Private uneiname As String

    Public Sub start()
        ' New threads are foreground by default, so this one can keep the process alive until
        ' ukestop ends the accept loop.
        Dim listenThread As System.Threading.Thread = New System.Threading.Thread(AddressOf listenerstart)
        listenThread.Start()
    End Sub
    Private Sub listenerstart()

        Try

            '待ち受け開始
            listener.Start()


            ' The loop has no exit condition; only an exception, silently caught below, ends it
            ' and the thread.
            Do

                '着信があればTcpClientオブジェクトを返す
                Dim client As System.Net.Sockets.TcpClient = listener.AcceptTcpClient()

                'NetworkStreamの取得
                Dim ns As System.Net.Sockets.NetworkStream = client.GetStream()

                'クライアントから送られたデータを受信する
                'クライアントがデータを送信する限り読み取る
                'サーバー側でも受信バッファを設けて、それを超えた場合は
                '継続して読み込む。
                '受信したデータを蓄積するためのMemoryStream
                Dim ms As New System.IO.MemoryStream
                '受信バッファ
                Dim resBytes As Byte() = New Byte(4096) {}
                ' resBytes holds 4097 bytes because VB array bounds are inclusive, so one Read
                ' returns at most that many.
                Dim resSize As Integer
                ' Reading stops once no bytes are buffered, so the message is whatever has arrived
                ' by that moment.
                Do
                    'データの一部を受信する
                    resSize = ns.Read(resBytes, 0, resBytes.Length)
                    'Readが0を返した時はクライアントが切断したと判断
                    If resSize = 0 Then
                        Exit Do
                    End If
                    '受信したデータを蓄積する
                    ms.Write(resBytes, 0, resSize)
                    'まだ読み取れるデータがある時は、
                    'さらにデータを受信する
                Loop While ns.DataAvailable
                '受信したデータを文字列に変換
                Dim receiveData As String = enc.GetString(ms.ToArray())
                ms.Close()
                ns.Close()
                client.Close()
                ' When nusi is False the decoded text is discarded after the connection closes.
                If nusi Then
                    onrecepasce(receiveData)
                End If

            Loop
        Catch ex As Exception
        End Try
    End Sub
    Public Sub ukestop()
        ' Stopping the listener makes the blocked AcceptTcpClient throw, and the Catch in
        ' listenerstart absorbs that.
        listener.Stop()
    End Sub

    Private Sub onrecepasce(ByVal receiveData As String)
        Try

            ' Only the first chat element is kept. Without "</chat>" the text is cut to 6
            ' characters, fails to parse and is dropped silently.
            receiveData = Mid(receiveData, 1, InStr(1, receiveData, "</chat>") + Len("</chat>") - 1)
        Dim xDoc As New System.Xml.XmlDocument()
            ' With no resolver, external resources referenced in the text are not fetched while
            ' parsing.
            xDoc.XmlResolver = Nothing

            ' A thread result message is not a chat and is ignored.
            If InStr(1, receiveData, "<thread resultcode") >= 1 = True Then
                Return
            End If

            xDoc.LoadXml(receiveData)
        ' If the root element is not chat this is Nothing, and the next line throws into the
        ' Catch, dropping the message.
        Dim root As System.Xml.XmlNode _
            = xDoc.Item("chat")
        Dim nicoComment As String = root.InnerText
            Dim nicoCmd As String = ""
            If Not root.Attributes.ItemOf("cmd") Is Nothing Then
                nicoCmd = root.Attributes.ItemOf("cmd").Value
            End If
            If Not root.Attributes.ItemOf("name") Is Nothing Then
                uneiname = root.Attributes.ItemOf("name").Value
            End If
            mastercoment(LIVEID, nicoCmd, nicoComment, cookies)
        Catch
        End Try

    End Sub

    Public Sub mastercoment(ByVal lv As String, ByVal cmd As String, ByVal come As String, ByVal cookies As System.Net.CookieContainer)
        Try

            Dim encoding As System.Text.Encoding = _
                System.Text.Encoding.GetEncoding("UTF-8")
            Dim come2 As String
            come2 = System.Web.HttpUtility.UrlEncode(come, encoding)
            Dim uneiname2 As String
            uneiname2 = System.Web.HttpUtility.UrlEncode(uneiname, encoding)
            cmd = System.Web.HttpUtility.UrlEncode(cmd, encoding)


            Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("UTF-8")
            Dim postdatas As [String] = "is184=1&mail=" & cmd & "&name=" & uneiname2 & "&body=" & come2 & "&token=" & token
            ' Cleared after the body is built, so a following chat without a name attribute is not
            ' posted with this one's name.
            uneiname = ""
            uneicome = ""
            uneicmd = ""

            ' After URL encoding, the encoded parts are ASCII; ContentLength below uses this byte
            ' count.
            Dim data As Byte() = System.Text.Encoding.ASCII.GetBytes(postdatas)
            'WebRequestオブジェクトの作成
            Dim req As System.Net.HttpWebRequest = _
                DirectCast(System.Net.WebRequest.Create _
                           ("http://watch.live.nicovideo.jp/api/broadcast/" & lv), System.Net.HttpWebRequest)
            'クッキーコンテナを設定
            req.CookieContainer = cookies
            req.Method = "POST"

            req.ContentType = "application/x-www-form-urlencoded"

            req.ContentLength = data.Length
            req.CookieContainer = cookies

            'PostDataを書き込む
            Dim stream As System.IO.Stream = req.GetRequestStream()
            stream.Write(data, 0, data.Length)
            stream.Close()

            'サーバーからの応答を受信するためのWebResponseを取得
            Dim res As System.Net.WebResponse = req.GetResponse()
            'HTMLを読み込むためのStreamを取得
            Dim Rstream As System.IO.Stream = res.GetResponseStream()
            'テキストで取得するためのStreamReaderを作成
            Dim sr As New System.IO.StreamReader(Rstream, enc)
            'HTMLを取得
            Dim [resStr] As [String] = sr.ReadToEnd()
            ' The response text is read but not used, and any failure in the exchange is swallowed
            ' by the empty Catch.
            sr.Close()
            res.Close()

        Catch
        End Try
    End Sub


End Class
