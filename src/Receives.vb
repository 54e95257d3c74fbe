' Keeps live comment feeds open to up to ten message-server rooms, an arena plus rooms A to I,
' each read on its own background thread and reported through that room's own event. Recive_Start
' picks how many rooms to follow from ConnectFlag, can first close the stored TcpClient of every
' room, and replaces each reader thread it needs with a new one. Each reader takes its server,
' port and thread id from shared fields, sends one thread request ended by a NUL byte, then loops
' reading NUL-separated XML fragments and rejoins fragments split across reads. A thread reply
' updates the room's comment number, and for the arena and rooms A to C its ticket. Each complete
' chat element goes to the matching OnReceiveChat method, which fills an argument object and
' raises the event; Severnewclear empties the server fields so readers started afterwards end
' without connecting.
Imports System.Net.Sockets
Imports System.Text
''' <summary>
''' One instance drives all the readers, but the per-room state they read and write (servers, ports,
''' thread ids, clients, comment numbers, tickets) lives in fields declared outside this class, so
''' every instance works on the same values.
''' </summary>
Public Class Receives
    ' ログインページのURL
    Const LOGIN_PAGE_URL As String = "https://secure.nicovideo.jp/secure/login?site=niconico"

    ' リクエストデータの書式 （つまりPOSTするデータの書式 半角のところは置き換わる）
    Const LOGIN_POSTDATA_FORMAT As String = "mail={0}&password={1}"

    ' ログイン失敗時にページに存在するエラーメッセージのシンボル
    Const LOGIN_ERROR_SYMBOL As String = "<h1>ログインエラー</h1>"

    ' ニコ生視聴用のページの情報を取得するページのURLの書式（半角のところは置き換わる）
    Const GETPLAYERSTATUS_FORMAT As String = "http://live.nicovideo.jp/api/getplayerstatus?v={0}"

    ' スレッド取得してコメントをMessageServerから取得するためのメッセージ　書き込まれた部分のみ取得する
    Const THREAD_MESSAGE_FORMAT As String = "<thread thread=""{0}"" res_from=""{1}"" version=""20061206"" /> "

    ' 受信データの先頭文字のシンボル　これがあると書き込まれたと見なす
    Const CHAT_DATA_SYMBOL As String = "<chat"
    ' MessageServerからのデータを取得する時のバッファーサイズ
    Const BUFFER_SIZE As Integer = 2048

    ''' <summary>
    ''' Raised on the arena reader's own thread, once for every chat element that parses and carries
    ''' user_id, vpos and date; handlers run off the UI thread, and reading of the arena waits until
    ''' they return.
    ''' </summary>
    Public Event Arena_Received(ByVal sender As Object, ByVal e As Arena_EventArgs)
    ''' <summary>
    ''' StadingA_Received through StadingI_Received follow the same pattern, each raised only by the
    ''' OnReceiveChat method of the same letter and carrying that letter's argument class.
    ''' </summary>
    Public Event StadingA_Received(ByVal sender As Object, ByVal e As StadingA_EventArgs)
    Public Event StadingB_Received(ByVal sender As Object, ByVal e As StadingB_EventArgs)
    Public Event StadingC_Received(ByVal sender As Object, ByVal e As StadingC_EventArgs)
    Public Event StadingD_Received(ByVal sender As Object, ByVal e As StadingD_EventArgs)
    Public Event StadingE_Received(ByVal sender As Object, ByVal e As StadingE_EventArgs)
    Public Event StadingF_Received(ByVal sender As Object, ByVal e As StadingF_EventArgs)
    Public Event StadingG_Received(ByVal sender As Object, ByVal e As StadingG_EventArgs)
    Public Event StadingH_Received(ByVal sender As Object, ByVal e As StadingH_EventArgs)
    Public Event StadingI_Received(ByVal sender As Object, ByVal e As StadingI_EventArgs)
    ''' <summary>
    ''' Declared with StadingI_EventArgs as the argument type, the same type StadingI_Received uses.
    ''' </summary>
    Public Event StadingJ_Received(ByVal sender As Object, ByVal e As StadingI_EventArgs)
    Public Event StadingK_Received(ByVal sender As Object, ByVal e As StadingI_EventArgs)

    ' スレッド　
    Dim Arena As New Threading.Thread(AddressOf Arena_Receive_Start)
    ''' <summary>
    ''' Each field holds the current reader thread of one room, the arena's being the one declared
    ''' just above. A Thread object can be started only once, so Recive_Start always builds a
    ''' replacement; the objects created here are never started and only give the first IsAlive
    ''' check something to test.
    ''' </summary>
    Dim StadingA As New Threading.Thread(AddressOf StadingA_Receive_Start)
    Dim StadingB As New Threading.Thread(AddressOf StadingB_Receive_Start)
    Dim StadingC As New Threading.Thread(AddressOf StadingC_Receive_Start)
    Dim StadingD As New Threading.Thread(AddressOf StadingD_Receive_Start)
    Dim StadingE As New Threading.Thread(AddressOf StadingE_Receive_Start)
    Dim StadingF As New Threading.Thread(AddressOf StadingF_Receive_Start)
    Dim StadingG As New Threading.Thread(AddressOf StadingG_Receive_Start)
    Dim StadingH As New Threading.Thread(AddressOf StadingH_Receive_Start)
    Dim StadingI As New Threading.Thread(AddressOf StadingI_Receive_Start)
    ''' <summary>
    ''' Arena受信処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Arena_Receive_Start()
        Dim currentLiveid As String = LIVEID
        ' Only the room's thread id differs between the ten requests; the text ends in a space
        ' after the closing /> so that byte can become the NUL terminator below.
        Dim Message As String = String.Format("<thread thread=""{0}"" version=""20061206"" res_from=""-1"" /> ", Module1.Arena_thread)

        ' After Severnewclear, or before any server is known, the reader ends here without
        ' creating a client, and Arena_tcp keeps whatever client it held before.
        If Arena_Messagesever = "" Then
            Exit Sub
        End If
        ' The client is kept in the shared field so Recive_Start can close it from another thread.
        ' This thread closes only its own client, so an old reader that ends after a restart
        ' leaves the new reader's connection open. It connects inside the Try, so a refused room
        ' ends only this thread.
        Dim tcp As New TcpClient
        Arena_tcp = tcp

        Try
            ' Host and port are read when this thread runs, not when Recive_Start was called. A
            ' refused or unreachable server throws into the Catch, which closes the unconnected
            ' client.
            tcp.Connect(Arena_Messagesever, Arena_Messageport)
            Dim ns As NetworkStream = tcp.GetStream()
            Dim sendBytes As Byte() = Encoding.UTF8.GetBytes(Message)
            ' The trailing space is a single UTF-8 byte, so overwriting the last byte with zero
            ' turns the request from ending in a space into ending in a NUL while keeping the
            ' array length unchanged.
            sendBytes(sendBytes.Length - 1) = 0
            ' MessageServerに通信
            ns.Write(sendBytes, 0, sendBytes.Length)
            ' Holds the unfinished tail of the previous batch; it is put in front of the next
            ' decoded text and then cleared, so each partial fragment is examined again once more
            ' data has arrived.
            Dim leftText As String = ""
            ' Created once per connection, before the loop, so bytes held back at the end of one
            ' read are still pending when the next read is decoded.
            Dim dec As Decoder = Encoding.UTF8.GetDecoder()
            While True
                ' New Byte(BUFFER_SIZE) makes 2049 bytes, because Visual Basic takes the upper
                ' bound, not the length.
                Dim data As Byte() = New Byte(BUFFER_SIZE) {}
                ' Read blocks until the server sends something and returns between 1 and 2049
                ' bytes; one batch can carry several messages, part of one, or both.
                Dim dataSize As Integer = ns.Read(data, 0, data.Length)
                ' A zero-byte read means the server closed the connection; the loop ends and the
                ' client is closed after it.
                If dataSize = 0 Then
                    Exit While
                End If
                ' Only the dataSize bytes read are decoded. The decoder keeps the first bytes of a
                ' character cut off at the end of a read and joins them to the next read.
                Dim nowString As String = decodeutf8(dec, data, dataSize)
                ' Example: a batch ending in <chat no="5" keeps that text in leftText; the next
                ' batch, starting with the rest of the element up to </chat>, is appended to it,
                ' so the split below sees the whole element again.
                nowString = leftText & nowString
                leftText = ""
                ' \0を区切りとし、取得したデータを分割する
                Dim chatMessages As String() = nowString.Split(New [String]() {ControlChars.NullChar}, StringSplitOptions.RemoveEmptyEntries)
                ' 一番最後のスレッド取得時のデータであるかを調べる
                If InStr(1, nowString, "<thread resultcode=") >= 1 Then
                    ' A fresh XmlDocument is made for each reply, so nothing from an earlier batch
                    ' carries over into the parse.
                    Dim Xml_Doc = New System.Xml.XmlDocument()
                    ' With no resolver, LoadXml fetches nothing that a DOCTYPE or external entity
                    ' in the received text points to.
                    Xml_Doc.XmlResolver = Nothing
                    ' Only the thread reply is parsed, not the chats that came with it. Any
                    ' exception here ends the reading loop through the Catch.
                    Xml_Doc.LoadXml(chatMessages.First(Function(m) m.StartsWith("<thread resultcode=")))
                    ' The indexer returns the root element named thread, whose attributes carry
                    ' last_res and ticket; a root with another name gives Nothing and the
                    ' attribute reads below throw.
                    Dim nd As Xml.XmlNode = Xml_Doc("thread")
                    ' Nothing converts to 0 in this comparison, so the test passes when the text
                    ' last_res appears anywhere in the batch; the attribute string is then
                    ' converted implicitly to the counter's type.
                    If InStr(1, nowString, "last_res") <> Nothing Then
                        Arena_comment_no = nd.Attributes("last_res").Value
                    Else
                        ' When the batch holds no last_res text at all, the arena counter is reset
                        ' to 0.
                        Arena_comment_no = 0
                    End If
                    ' A reply without a ticket attribute makes .Value throw on Nothing, which ends
                    ' this reader through the Catch.
                    Arena_Ticket = nd.Attributes("ticket").Value

                End If
                ' 分割された文字列を処理する
                For Each chatMessage As String In chatMessages
                    ' コメントの場合
                    If chatMessage.StartsWith(CHAT_DATA_SYMBOL) AndAlso chatMessage.EndsWith("</chat>") Then
                        ' Complete chats are handed on one by one in arrival order, so after a
                        ' batch Arena_comment_no holds the number of its last numbered chat.
                        Arena_OnReceiveChat(chatMessage)
                    Else

                        ' スレッド取得時のコメントであるかを調べる
                        If Not chatMessage.StartsWith("<thread resultcode=") Then
                            ' Every other fragment is taken as the start of a message still
                            ' arriving; when one batch holds more than one such fragment, the last
                            ' assignment is the one kept.
                            leftText = chatMessage
                        End If
                    End If
                Next
                Application.DoEvents()
                Application.DoEvents()
                ' Once the stream no longer reports itself readable the loop ends and the client
                ' is closed below.
                If Not ns.CanRead Then
                    Exit While
                End If
            End While
            ' Normal end after the server closes or the stream stops being readable; only this
            ' thread's own local client is closed.
            tcp.Close()

        Catch ex As Exception
            ' Any exception ends the reader: a failed Connect, a Read on a client that
            ' Recive_Start closed, an abort, or a bad thread reply. Nothing is logged or raised,
            ' so the arena simply goes quiet until the next restart.
            tcp.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Turns one complete chat fragment into an Arena_EventArgs, moves Arena_comment_no to the
    ''' chat's number and raises Arena_Received. Any parse or conversion failure, including one
    ''' thrown by a handler, is swallowed and that chat is dropped without notice.
    ''' </summary>
    Private Sub Arena_OnReceiveChat(ByVal receiveData As String)

        ' Keeps text up to the first </chat>. InStr gives its 1-based start and Mid clamps to the
        ' string length: for <chat no="1">hi</chat>, 22 characters with the tag at 16, the length
        ' asked is 23 and all 22 are kept.
        receiveData = Mid(receiveData, 1, InStr(1, receiveData, "</chat>") + Len("</chat>"))

        Dim chatXMLDocument As New System.Xml.XmlDocument
        ' Skips any fragment holding the thread reply marker; thread replies are read by the
        ' reader loop, not here.
        If InStr(1, receiveData, "<thread resultcode") >= 1 Then
            'スレッド取得時のコメントなので無視する
            Exit Sub
        End If
        Try
            ' No resolver is set, so nothing outside the fragment is fetched while it is loaded.
            chatXMLDocument.XmlResolver = Nothing
            ' Malformed text, for example an element cut short, throws XmlException here and the
            ' chat is dropped.
            chatXMLDocument.LoadXml(receiveData)


            ' The root chat element; every attribute read below comes from it.
            Dim chatData As System.Xml.XmlNode = chatXMLDocument("chat")
            ' Fields not assigned below keep their type defaults: 0, Nothing or False.
            Dim e As Arena_EventArgs = New Arena_EventArgs()

            ' When the chat carries no, both No and the shared counter take it through implicit
            ' conversion from text; without it No is 0 and the counter stays as it was.
            If Not chatData.Attributes("no") Is Nothing Then
                e.No = chatData.Attributes("no").Value
                Arena_comment_no = chatData.Attributes("no").Value
            Else
                e.No = 0
            End If
            ' InnerText returns the comment with entities already decoded, so &lt; in the received
            ' text arrives as <.
            e.Message = chatData.InnerText
            ' user_id, vpos and date have no fallback; if any of them is missing, .Value on
            ' Nothing throws and no event is raised for this chat.
            e.ID = chatData.Attributes("user_id").Value
            ' A vpos that is not a whole number makes CType throw InvalidCastException, and the
            ' chat is dropped.
            e.Vpos = CType(chatData.Attributes("vpos").Value, Long)
            If Not chatData.Attributes("mail") Is Nothing Then
                ' The mail attribute becomes Command; an absent one gives an empty string rather
                ' than Nothing, so handlers can compare it directly.
                e.Command = chatData.Attributes("mail").Value
            Else
                e.Command = ""
            End If
            If Not chatData.Attributes("premium") Is Nothing Then
                ' premium text is converted implicitly to Integer; an absent attribute gives 0,
                ' and non-numeric text throws and drops the chat.
                e.Premium = chatData.Attributes("premium").Value
            Else
                e.Premium = 0
            End If
            ' The date attribute text is passed to unixtogmt, whose result is stored as
            ' Message_Date.
            e.Message_Date = unixtogmt(chatData.Attributes("date").Value)
            If Not chatData.Attributes("anonymity") Is Nothing Then
                ' The attribute string is compared numerically with 1: "1" gives True, any other
                ' number leaves the default False, and non-numeric text throws and drops the chat.
                If chatData.Attributes("anonymity").Value = 1 Then
                    e.anonymity = True
                End If
            Else
                e.anonymity = False
            End If
            ' Handlers run synchronously on the reader thread before the next fragment is handled;
            ' an exception from a handler lands in the empty Catch below.
            RaiseEvent Arena_Received(Me, e)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' StadingA受信処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub StadingA_Receive_Start()
        Dim currentLiveid As String = LIVEID
        ' An empty server string ends this thread at once; it still counts as started, and its
        ' IsAlive turns false shortly after.
        If StadingA_Messagesever = "" Then
            Exit Sub
        End If
        ' Built from StadingA_thread in the same shape as the arena request, ending in the space
        ' that becomes the NUL.
        Dim Message As String = String.Format("<thread thread=""{0}"" version=""20061206"" res_from=""-1"" /> ", StadingA_thread)
        Dim tcp As New TcpClient
        ' Stored before Connect so that Recive_Start can close it from its own thread; closing it
        ' makes a blocked Read here throw, ending the loop through the Catch.
        StadingA_tcp = tcp

        Try
            ' Host and port come from the StadingA_ fields; a failure here ends room A only, while
            ' the other readers keep running.
            tcp.Connect(StadingA_Messagesever, StadingA_Messageport)
            Dim ns As NetworkStream = tcp.GetStream()
            Dim sendBytes As Byte() = Encoding.UTF8.GetBytes(Message)
            sendBytes(sendBytes.Length - 1) = 0
            ' MessageServerに通信
            ns.Write(sendBytes, 0, sendBytes.Length)
            ' Reset for each new connection, so a fragment left over from an earlier connection is
            ' never joined to new data.
            Dim leftText As String = ""
            ' A three-byte UTF-8 character cut after its first two bytes produces no character
            ' from this read and appears whole at the start of the next decoded text.
            Dim dec As Decoder = Encoding.UTF8.GetDecoder()
            While True
                ' 2049 bytes per pass.
                Dim data As Byte() = New Byte(BUFFER_SIZE) {}
                Dim dataSize As Integer = ns.Read(data, 0, data.Length)
                ' Zero bytes means the server closed its end; the loop stops without raising
                ' anything.
                If dataSize = 0 Then
                    Exit While
                End If
                Dim nowString As String = decodeutf8(dec, data, dataSize)
                ' Any pending tail goes in front, so a chat split across two reads is rejoined
                ' before the split.
                nowString = leftText & nowString
                leftText = ""
                ' \0を区切りとし、取得したデータを分割する
                Dim chatMessages As String() = nowString.Split(New [String]() {ControlChars.NullChar}, StringSplitOptions.RemoveEmptyEntries)
                ' 一番最後のスレッド取得時のデータであるかを調べる
                If InStr(1, nowString, "<thread resultcode=") >= 1 Then
                    Dim Xml_Doc = New System.Xml.XmlDocument()
                    Xml_Doc.XmlResolver = Nothing
                    ' First takes the earliest fragment that starts with the reply marker; if the
                    ' marker appears only inside another fragment, First finds none, throws
                    ' InvalidOperationException, and this reader ends.
                    Xml_Doc.LoadXml(chatMessages.First(Function(m) m.StartsWith("<thread resultcode=")))
                    Dim nd As Xml.XmlNode = Xml_Doc("thread")
                    ' last_res text anywhere in the batch sets StadingA_comment_no from the reply;
                    ' otherwise the counter becomes 0.
                    If InStr(1, nowString, "last_res") <> Nothing Then
                        StadingA_comment_no = nd.Attributes("last_res").Value
                    Else
                        StadingA_comment_no = 0
                    End If
                    ' StadingA_Ticket comes from the same reply, and the reply must carry a ticket
                    ' attribute.
                    StadingA_Ticket = nd.Attributes("ticket").Value

                End If
                ' 分割された文字列を処理する
                For Each chatMessage As String In chatMessages
                    ' コメントの場合
                    If chatMessage.StartsWith(CHAT_DATA_SYMBOL) AndAlso chatMessage.EndsWith("</chat>") Then
                        ' A complete chat goes to StadingA_OnReceiveChat, which raises
                        ' StadingA_Received on this thread before the next fragment is looked at.
                        StadingA_OnReceiveChat(chatMessage)
                    Else

                        ' スレッド取得時のコメントであるかを調べる
                        If Not chatMessage.StartsWith("<thread resultcode=") Then
                            ' Kept for the next read; a fragment that starts with the thread reply
                            ' marker is the one kind of non-chat text that is not kept.
                            leftText = chatMessage
                        End If
                    End If
                Next
                Application.DoEvents()
                Application.DoEvents()
                ' The loop also ends once the stream reports it cannot be read.
                If Not ns.CanRead Then
                    Exit While
                End If
            End While
            tcp.Close()

        Catch ex As Exception
            ' Connection, read and reply-parse failures all end here; room A stays silent until
            ' Recive_Start starts a new reader.
            tcp.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as Arena_OnReceiveChat, but it fills a StadingA_EventArgs, moves
    ''' StadingA_comment_no and raises StadingA_Received.
    ''' </summary>
    Private Sub StadingA_OnReceiveChat(ByVal receiveData As String)

        ' Cuts the fragment just after its first </chat>; the caller passes only text ending in
        ' that tag, so the whole fragment is normally kept.
        receiveData = Mid(receiveData, 1, InStr(1, receiveData, "</chat>") + Len("</chat>"))

        Dim chatXMLDocument As New System.Xml.XmlDocument
        ' Thread reply text is left to the reader loop and raises nothing here.
        If InStr(1, receiveData, "<thread resultcode") >= 1 Then
            'スレッド取得時のコメントなので無視する
            Exit Sub
        End If
        Try
            chatXMLDocument.XmlResolver = Nothing
            ' A fragment that is not well-formed XML throws here and no event is raised.
            chatXMLDocument.LoadXml(receiveData)
            Dim chatData As System.Xml.XmlNode = chatXMLDocument("chat")
            Dim e As StadingA_EventArgs = New StadingA_EventArgs()

            ' no updates both the argument and room A's counter; the counter is left unchanged
            ' when no is absent.
            If Not chatData.Attributes("no") Is Nothing Then
                e.No = chatData.Attributes("no").Value
                StadingA_comment_no = chatData.Attributes("no").Value
            Else
                e.No = 0
            End If
            e.Message = chatData.InnerText
            ' user_id, like vpos and date, is required: a chat without it is dropped.
            e.ID = chatData.Attributes("user_id").Value
            e.Vpos = CType(chatData.Attributes("vpos").Value, Long)
            If Not chatData.Attributes("mail") Is Nothing Then
                e.Command = chatData.Attributes("mail").Value
            Else
                e.Command = ""
            End If
            If Not chatData.Attributes("premium") Is Nothing Then
                ' For premium="1" Premium becomes 1; a missing attribute gives 0.
                e.Premium = chatData.Attributes("premium").Value
            Else
                e.Premium = 0
            End If
            e.Message_Date = unixtogmt(chatData.Attributes("date").Value)
            If Not chatData.Attributes("anonymity") Is Nothing Then
                ' anonymity is True only for a value equal to 1; otherwise it stays False.
                If chatData.Attributes("anonymity").Value = 1 Then
                    e.anonymity = True
                End If
            Else
                e.anonymity = False
            End If


            ' Raised only after every field is set; the handler runs before the reader loop goes
            ' on.
            RaiseEvent StadingA_Received(Me, e)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' StadingB受信処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub StadingB_Receive_Start()
        Dim currentLiveid As String = LIVEID

        ' Empty server: no client is created, and StadingB_tcp keeps its previous value, which
        ' Recive_Start may close again later.
        If StadingB_Messagesever = "" Then
            Exit Sub
        End If
        ' Request for StadingB_thread, ending in the space that the NUL replaces below.
        Dim Message As String = String.Format("<thread thread=""{0}"" version=""20061206"" res_from=""-1"" /> ", StadingB_thread)
        Dim tcp As New TcpClient
        ' Published in the shared field so Recive_Start can close this connection from its own
        ' thread.
        StadingB_tcp = tcp

        Try
            ' Connect blocks this reader thread only; the other rooms connect in parallel on their
            ' own threads.
            tcp.Connect(StadingB_Messagesever, StadingB_Messageport)
            Dim ns As NetworkStream = tcp.GetStream()
            Dim sendBytes As Byte() = Encoding.UTF8.GetBytes(Message)
            ' The last byte becomes the NUL terminator of the request.
            sendBytes(sendBytes.Length - 1) = 0
            ' MessageServerに通信
            ns.Write(sendBytes, 0, sendBytes.Length)
            ' Room B's pending fragment; each reader has its own, so rooms never mix partial text.
            Dim leftText As String = ""
            ' One decoder per connection, so characters split between reads survive.
            Dim dec As Decoder = Encoding.UTF8.GetDecoder()
            While True
                ' A fresh buffer on each pass.
                Dim data As Byte() = New Byte(BUFFER_SIZE) {}
                ' Blocks until room B's server sends data or the connection is closed.
                Dim dataSize As Integer = ns.Read(data, 0, data.Length)
                ' A zero-length read means the server has closed the connection.
                If dataSize = 0 Then
                    Exit While
                End If
                ' Only the bytes read are decoded, and the decoder carries a split character over.
                Dim nowString As String = decodeutf8(dec, data, dataSize)
                ' The previous tail first, then the new text, so a split chat is whole again.
                nowString = leftText & nowString
                leftText = ""
                ' \0を区切りとし、取得したデータを分割する
                Dim chatMessages As String() = nowString.Split(New [String]() {ControlChars.NullChar}, StringSplitOptions.RemoveEmptyEntries)
                ' 一番最後のスレッド取得時のデータであるかを調べる
                If InStr(1, nowString, "<thread resultcode=") >= 1 Then
                    ' Reply handling for room B sets StadingB_comment_no and StadingB_Ticket.
                    Dim Xml_Doc = New System.Xml.XmlDocument()
                    Xml_Doc.XmlResolver = Nothing
                    Xml_Doc.LoadXml(chatMessages.First(Function(m) m.StartsWith("<thread resultcode=")))
                    Dim nd As Xml.XmlNode = Xml_Doc("thread")
                    ' Any last_res text in the batch counts, not only text inside the reply
                    ' element.
                    If InStr(1, nowString, "last_res") <> Nothing Then
                        StadingB_comment_no = nd.Attributes("last_res").Value
                    Else
                        ' The counter is reset to 0 when the batch holds no last_res text.
                        StadingB_comment_no = 0
                    End If
                    ' The ticket must be present or the reader ends through the Catch.
                    StadingB_Ticket = nd.Attributes("ticket").Value

                End If
                ' 分割された文字列を処理する
                For Each chatMessage As String In chatMessages
                    ' コメントの場合
                    If chatMessage.StartsWith(CHAT_DATA_SYMBOL) AndAlso chatMessage.EndsWith("</chat>") Then
                        ' A complete chat for room B is parsed and raised before the next
                        ' fragment.
                        StadingB_OnReceiveChat(chatMessage)
                    Else

                        ' スレッド取得時のコメントであるかを調べる
                        If Not chatMessage.StartsWith("<thread resultcode=") Then
                            ' Incomplete text waits here for the next read.
                            leftText = chatMessage
                        End If
                    End If
                Next
                Application.DoEvents()
                Application.DoEvents()
                ' Reading stops once the stream cannot be read.
                If Not ns.CanRead Then
                    Exit While
                End If
            End While
            ' Normal close after the server ends the connection.
            tcp.Close()

        Catch ex As Exception
            ' Failure close; nothing is reported and room B stays silent.
            tcp.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Parses one room B chat into StadingB_EventArgs and raises StadingB_Received; failures drop
    ''' the chat silently.
    ''' </summary>
    Private Sub StadingB_OnReceiveChat(ByVal receiveData As String)

        ' Trims the fragment just after its first </chat>, clamped to the string length.
        receiveData = Mid(receiveData, 1, InStr(1, receiveData, "</chat>") + Len("</chat>"))

        Dim chatXMLDocument As New System.Xml.XmlDocument
        ' Text holding a thread reply marker is ignored here.
        If InStr(1, receiveData, "<thread resultcode") >= 1 Then
            'スレッド取得時のコメントなので無視する
            Exit Sub
        End If
        Try
            chatXMLDocument.XmlResolver = Nothing
            ' Loaded with no resolver; malformed text throws into the Catch.
            chatXMLDocument.LoadXml(receiveData)
            Dim chatData As System.Xml.XmlNode = chatXMLDocument("chat")
            Dim e As StadingB_EventArgs = New StadingB_EventArgs()

            If Not chatData.Attributes("no") Is Nothing Then
                ' The chat's number is stored both in the argument and in room B's counter.
                e.No = chatData.Attributes("no").Value
                StadingB_comment_no = chatData.Attributes("no").Value
            Else
                e.No = 0
            End If
            e.Message = chatData.InnerText
            ' user_id, vpos and date are required for the event to be raised.
            e.ID = chatData.Attributes("user_id").Value
            ' vpos is converted to Long; non-numeric text drops the chat.
            e.Vpos = CType(chatData.Attributes("vpos").Value, Long)
            If Not chatData.Attributes("mail") Is Nothing Then
                ' Command is the mail attribute, or an empty string when absent.
                e.Command = chatData.Attributes("mail").Value
            Else
                e.Command = ""
            End If
            If Not chatData.Attributes("premium") Is Nothing Then
                e.Premium = chatData.Attributes("premium").Value
            Else
                e.Premium = 0
            End If
            ' Message_Date comes from unixtogmt applied to the date attribute text.
            e.Message_Date = unixtogmt(chatData.Attributes("date").Value)
            If Not chatData.Attributes("anonymity") Is Nothing Then
                ' Only a value equal to 1 sets anonymity; other numbers leave it False.
                If chatData.Attributes("anonymity").Value = 1 Then
                    e.anonymity = True
                End If
            Else
                e.anonymity = False
            End If
            ' Raised on room B's reader thread, synchronously.
            RaiseEvent StadingB_Received(Me, e)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub StadingC_Receive_Start()
        Dim currentLiveid As String = LIVEID
        ' Ends at once when no server is recorded for room C.
        If StadingC_Messagesever = "" Then
            Exit Sub
        End If
        ' Request for StadingC_thread.
        Dim Message As String = String.Format("<thread thread=""{0}"" version=""20061206"" res_from=""-1"" /> ", StadingC_thread)
        Dim tcp As New TcpClient
        ' Shared so Recive_Start can close it; closing it makes a pending Read throw into the
        ' Catch.
        StadingC_tcp = tcp

        Try
            ' A connection failure ends room C's reader only.
            tcp.Connect(StadingC_Messagesever, StadingC_Messageport)
            Dim ns As NetworkStream = tcp.GetStream()
            Dim sendBytes As Byte() = Encoding.UTF8.GetBytes(Message)
            ' The trailing space byte becomes the NUL terminator.
            sendBytes(sendBytes.Length - 1) = 0
            ' MessageServerに通信
            ns.Write(sendBytes, 0, sendBytes.Length)
            ' Empty at the start of each connection.
            Dim leftText As String = ""
            ' Kept across reads so split multi-byte characters are joined.
            Dim dec As Decoder = Encoding.UTF8.GetDecoder()
            While True
                Dim data As Byte() = New Byte(BUFFER_SIZE) {}
                ' Returns up to 2049 bytes of room C data.
                Dim dataSize As Integer = ns.Read(data, 0, data.Length)
                ' The server closed the connection.
                If dataSize = 0 Then
                    Exit While
                End If
                ' Only the bytes read are decoded, and the decoder carries a split character over.
                Dim nowString As String = decodeutf8(dec, data, dataSize)
                ' Example: a batch of a complete chat, a NUL, then the first half of another chat
                ' splits into two fragments; the first is raised and the second becomes leftText
                ' for the next read.
                nowString = leftText & nowString
                ' Cleared before the split; it is set again only if this batch leaves an
                ' incomplete fragment.
                leftText = ""
                ' \0を区切りとし、取得したデータを分割する
                Dim chatMessages As String() = nowString.Split(New [String]() {ControlChars.NullChar}, StringSplitOptions.RemoveEmptyEntries)
                ' 一番最後のスレッド取得時のデータであるかを調べる
                If InStr(1, nowString, "<thread resultcode=") >= 1 Then
                    ' A thread reply in this batch updates StadingC_comment_no and
                    ' StadingC_Ticket.
                    Dim Xml_Doc = New System.Xml.XmlDocument()
                    Xml_Doc.XmlResolver = Nothing
                    ' The reply fragment must start with the marker, or First throws and the
                    ' reader ends.
                    Xml_Doc.LoadXml(chatMessages.First(Function(m) m.StartsWith("<thread resultcode=")))
                    Dim nd As Xml.XmlNode = Xml_Doc("thread")
                    ' last_res text anywhere in the batch selects this branch.
                    If InStr(1, nowString, "last_res") <> Nothing Then
                        StadingC_comment_no = nd.Attributes("last_res").Value
                    Else
                        ' No last_res text: the counter is reset to 0.
                        StadingC_comment_no = 0
                    End If
                    ' The ticket must be present.
                    StadingC_Ticket = nd.Attributes("ticket").Value

                End If
                ' 分割された文字列を処理する
                For Each chatMessage As String In chatMessages
                    ' コメントの場合
                    If chatMessage.StartsWith(CHAT_DATA_SYMBOL) AndAlso chatMessage.EndsWith("</chat>") Then
                        ' Complete chats go to StadingC_OnReceiveChat in arrival order.
                        StadingC_OnReceiveChat(chatMessage)
                    Else

                        ' スレッド取得時のコメントであるかを調べる
                        If Not chatMessage.StartsWith("<thread resultcode=") Then
                            ' Kept for the next read.
                            leftText = chatMessage
                        End If
                    End If
                Next
                Application.DoEvents()
                Application.DoEvents()
                ' Reading stops once the stream cannot be read.
                If Not ns.CanRead Then
                    Exit While
                End If
            End While
            ' Normal close.
            tcp.Close()

        Catch ex As Exception
            ' Failure close; nothing is reported.
            tcp.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Parses one room C chat into StadingC_EventArgs and raises StadingC_Received; any failure
    ''' drops the chat silently.
    ''' </summary>
    Private Sub StadingC_OnReceiveChat(ByVal receiveData As String)

        ' Keeps text up to and including the first </chat>.
        receiveData = Mid(receiveData, 1, InStr(1, receiveData, "</chat>") + Len("</chat>"))

        Dim chatXMLDocument As New System.Xml.XmlDocument
        ' Thread reply text is left to the reader loop.
        If InStr(1, receiveData, "<thread resultcode") >= 1 Then
            'スレッド取得時のコメントなので無視する
            Exit Sub
        End If
        Try
            chatXMLDocument.XmlResolver = Nothing
            ' Malformed text throws and the chat is dropped.
            chatXMLDocument.LoadXml(receiveData)
            Dim chatData As System.Xml.XmlNode = chatXMLDocument("chat")
            Dim e As StadingC_EventArgs = New StadingC_EventArgs()

            If Not chatData.Attributes("no") Is Nothing Then
                ' The number from no goes to both the argument and StadingC_comment_no.
                e.No = chatData.Attributes("no").Value
                StadingC_comment_no = chatData.Attributes("no").Value
            Else
                e.No = 0
            End If
            e.Message = chatData.InnerText
            ' Required attribute; a missing one drops the chat.
            e.ID = chatData.Attributes("user_id").Value
            e.Vpos = CType(chatData.Attributes("vpos").Value, Long)
            If Not chatData.Attributes("mail") Is Nothing Then
                ' Command from mail, empty when absent.
                e.Command = chatData.Attributes("mail").Value
            Else
                e.Command = ""
            End If
            If Not chatData.Attributes("premium") Is Nothing Then
                ' premium becomes an Integer; absent gives 0.
                e.Premium = chatData.Attributes("premium").Value
            Else
                e.Premium = 0
            End If
            ' Message_Date is the result of unixtogmt on the date text.
            e.Message_Date = unixtogmt(chatData.Attributes("date").Value)
            If Not chatData.Attributes("anonymity") Is Nothing Then
                ' "1" gives True; other numbers keep False.
                If chatData.Attributes("anonymity").Value = 1 Then
                    e.anonymity = True
                End If
            Else
                e.anonymity = False
            End If


            ' Raised on room C's reader thread.
            RaiseEvent StadingC_Received(Me, e)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub StadingD_Receive_Start()
        Dim currentLiveid As String = LIVEID

        ' Ends at once when no server is recorded for room D.
        If StadingD_Messagesever = "" Then
            Exit Sub
        End If
        ' Request for StadingD_thread.
        Dim Message As String = String.Format("<thread thread=""{0}"" version=""20061206"" res_from=""-1"" /> ", StadingD_thread)
        Dim tcp As New TcpClient
        ' Shared so Recive_Start can close it from another thread.
        StadingD_tcp = tcp

        Try
            ' A connection failure ends room D's reader only.
            tcp.Connect(StadingD_Messagesever, StadingD_Messageport)
            Dim ns As NetworkStream = tcp.GetStream()
            Dim sendBytes As Byte() = Encoding.UTF8.GetBytes(Message)
            ' The NUL terminator replaces the trailing space.
            sendBytes(sendBytes.Length - 1) = 0
            ' MessageServerに通信
            ns.Write(sendBytes, 0, sendBytes.Length)
            ' Empty at the start of each connection.
            Dim leftText As String = ""
            ' One decoder for the whole connection.
            Dim dec As Decoder = Encoding.UTF8.GetDecoder()
            While True
                Dim data As Byte() = New Byte(BUFFER_SIZE) {}
                ' Blocks for room D data; up to 2049 bytes.
                Dim dataSize As Integer = ns.Read(data, 0, data.Length)
                ' The server closed the connection.
                If dataSize = 0 Then
                    Exit While
                End If
                ' Only the bytes read are decoded, and the decoder carries a split character over.
                Dim nowString As String = decodeutf8(dec, data, dataSize)
                ' The pending tail goes first.
                nowString = leftText & nowString
                leftText = ""
                ' \0を区切りとし、取得したデータを分割する
                Dim chatMessages As String() = nowString.Split(New [String]() {ControlChars.NullChar}, StringSplitOptions.RemoveEmptyEntries)
                ' 一番最後のスレッド取得時のデータであるかを調べる
                If InStr(1, nowString, "<thread resultcode=") >= 1 Then
                    ' Thread reply handling for room D.
                    Dim Xml_Doc = New System.Xml.XmlDocument()
                    Xml_Doc.XmlResolver = Nothing
                    ' The reply must start its own fragment, or First throws and the reader ends.
                    Xml_Doc.LoadXml(chatMessages.First(Function(m) m.StartsWith("<thread resultcode=")))
                    Dim nd As Xml.XmlNode = Xml_Doc("thread")
                    ' Unlike the arena and rooms A to C, this reader has no else branch: without
                    ' last_res text StadingD_comment_no keeps its earlier value, and no ticket is
                    ' stored for room D.
                    If InStr(1, nowString, "last_res") <> Nothing Then
                        StadingD_comment_no = nd.Attributes("last_res").Value
                    End If

                End If
                ' 分割された文字列を処理する
                For Each chatMessage As String In chatMessages
                    ' コメントの場合
                    If chatMessage.StartsWith(CHAT_DATA_SYMBOL) AndAlso chatMessage.EndsWith("</chat>") Then
                        ' Complete chats for room D go on to StadingD_OnReceiveChat.
                        StadingD_OnReceiveChat(chatMessage)
                    Else

                        ' スレッド取得時のコメントであるかを調べる
                        If Not chatMessage.StartsWith("<thread resultcode=") Then
                            ' Incomplete text is kept for the next read.
                            leftText = chatMessage
                        End If
                    End If
                Next
                Application.DoEvents()
                Application.DoEvents()
                ' Reading stops once the stream cannot be read.
                If Not ns.CanRead Then
                    Exit While
                End If
            End While
            ' Normal close.
            tcp.Close()

        Catch ex As Exception
            ' Failure close; nothing is reported.
            tcp.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Parses one room D chat into StadingD_EventArgs and raises StadingD_Received; failures drop
    ''' the chat silently.
    ''' </summary>
    Private Sub StadingD_OnReceiveChat(ByVal receiveData As String)

        ' Cuts just after the first </chat>.
        receiveData = Mid(receiveData, 1, InStr(1, receiveData, "</chat>") + Len("</chat>"))

        Dim chatXMLDocument As New System.Xml.XmlDocument
        ' Thread reply text raises nothing.
        If InStr(1, receiveData, "<thread resultcode") >= 1 Then
            'スレッド取得時のコメントなので無視する
            Exit Sub
        End If
        Try
            chatXMLDocument.XmlResolver = Nothing
            ' Malformed text throws and the chat is dropped.
            chatXMLDocument.LoadXml(receiveData)
            Dim chatData As System.Xml.XmlNode = chatXMLDocument("chat")
            Dim e As StadingD_EventArgs = New StadingD_EventArgs()

            If Not chatData.Attributes("no") Is Nothing Then
                ' The chat number updates both the argument and StadingD_comment_no, so room D's
                ' counter follows chats even though the reply handling never resets it.
                e.No = chatData.Attributes("no").Value
                StadingD_comment_no = chatData.Attributes("no").Value
            Else
                e.No = 0
            End If
            e.Message = chatData.InnerText
            ' user_id, vpos and date are required.
            e.ID = chatData.Attributes("user_id").Value
            e.Vpos = CType(chatData.Attributes("vpos").Value, Long)
            If Not chatData.Attributes("mail") Is Nothing Then
                ' Command from mail, empty when absent.
                e.Command = chatData.Attributes("mail").Value
            Else
                e.Command = ""
            End If
            If Not chatData.Attributes("premium") Is Nothing Then
                ' Premium from premium, 0 when absent.
                e.Premium = chatData.Attributes("premium").Value
            Else
                e.Premium = 0
            End If
            ' Message_Date from unixtogmt on the date text.
            e.Message_Date = unixtogmt(chatData.Attributes("date").Value)
            If Not chatData.Attributes("anonymity") Is Nothing Then
                ' True only for a value of 1.
                If chatData.Attributes("anonymity").Value = 1 Then
                    e.anonymity = True
                End If
            Else
                e.anonymity = False
            End If


            ' Raised on room D's reader thread, synchronously.
            RaiseEvent StadingD_Received(Me, e)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub StadingE_Receive_Start()
        Dim currentLiveid As String = LIVEID
        ' Ends at once when no server is recorded for room E.
        If StadingE_Messagesever = "" Then
            Exit Sub
        End If
        ' Request for StadingE_thread.
        Dim Message As String = String.Format("<thread thread=""{0}"" version=""20061206"" res_from=""-1"" /> ", StadingE_thread)
        Dim tcp As New TcpClient
        ' Shared so Recive_Start can close it.
        StadingE_tcp = tcp

        Try
            ' A connection failure ends room E only.
            tcp.Connect(StadingE_Messagesever, StadingE_Messageport)
            Dim ns As NetworkStream = tcp.GetStream()
            Dim sendBytes As Byte() = Encoding.UTF8.GetBytes(Message)
            ' NUL terminator in place of the trailing space.
            sendBytes(sendBytes.Length - 1) = 0
            ' MessageServerに通信
            ns.Write(sendBytes, 0, sendBytes.Length)
            ' Empty at the start of each connection.
            Dim leftText As String = ""
            ' Decoder kept across reads.
            Dim dec As Decoder = Encoding.UTF8.GetDecoder()
            While True
                Dim data As Byte() = New Byte(BUFFER_SIZE) {}
                ' Up to 2049 bytes per read.
                Dim dataSize As Integer = ns.Read(data, 0, data.Length)
                ' The server closed the connection.
                If dataSize = 0 Then
                    Exit While
                End If
                ' Only the bytes read are decoded, and the decoder carries a split character over.
                Dim nowString As String = decodeutf8(dec, data, dataSize)
                ' The pending tail is joined to the new text.
                nowString = leftText & nowString
                leftText = ""
                ' \0を区切りとし、取得したデータを分割する
                Dim chatMessages As String() = nowString.Split(New [String]() {ControlChars.NullChar}, StringSplitOptions.RemoveEmptyEntries)
                ' 一番最後のスレッド取得時のデータであるかを調べる
                If InStr(1, nowString, "<thread resultcode=") >= 1 Then
                    ' Thread reply handling for room E.
                    Dim Xml_Doc = New System.Xml.XmlDocument()
                    Xml_Doc.XmlResolver = Nothing
                    ' The reply must start its own fragment.
                    Xml_Doc.LoadXml(chatMessages.First(Function(m) m.StartsWith("<thread resultcode=")))
                    Dim nd As Xml.XmlNode = Xml_Doc("thread")
                    ' Like room D, no reset and no ticket: StadingE_comment_no changes only when
                    ' last_res text is present.
                    If InStr(1, nowString, "last_res") <> Nothing Then
                        StadingE_comment_no = nd.Attributes("last_res").Value
                    End If

                End If
                ' 分割された文字列を処理する
                For Each chatMessage As String In chatMessages
                    ' コメントの場合
                    If chatMessage.StartsWith(CHAT_DATA_SYMBOL) AndAlso chatMessage.EndsWith("</chat>") Then
                        ' Complete chats go to StadingE_OnReceiveChat.
                        StadingE_OnReceiveChat(chatMessage)
                    Else

                        ' スレッド取得時のコメントであるかを調べる
                        If Not chatMessage.StartsWith("<thread resultcode=") Then
                            ' Incomplete text is kept.
                            leftText = chatMessage
                        End If
                    End If
                Next
                Application.DoEvents()
                Application.DoEvents()
                ' Reading stops once the stream cannot be read.
                If Not ns.CanRead Then
                    Exit While
                End If
            End While
            ' Normal close.
            tcp.Close()

        Catch ex As Exception
            ' Failure close.
            tcp.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Parses one room E chat into StadingE_EventArgs and raises StadingE_Received; failures drop
    ''' it silently.
    ''' </summary>
    Private Sub StadingE_OnReceiveChat(ByVal receiveData As String)

        ' Trims just after the first </chat>.
        receiveData = Mid(receiveData, 1, InStr(1, receiveData, "</chat>") + Len("</chat>"))

        Dim chatXMLDocument As New System.Xml.XmlDocument
        ' Thread reply text is ignored here.
        If InStr(1, receiveData, "<thread resultcode") >= 1 Then
            'スレッド取得時のコメントなので無視する
            Exit Sub
        End If
        Try
            chatXMLDocument.XmlResolver = Nothing
            ' Malformed text throws into the Catch.
            chatXMLDocument.LoadXml(receiveData)
            Dim chatData As System.Xml.XmlNode = chatXMLDocument("chat")
            Dim e As StadingE_EventArgs = New StadingE_EventArgs()

            If Not chatData.Attributes("no") Is Nothing Then
                ' After a batch, StadingE_comment_no holds the number of the last numbered chat
                ' handled.
                e.No = chatData.Attributes("no").Value
                StadingE_comment_no = chatData.Attributes("no").Value
            Else
                e.No = 0
            End If
            e.Message = chatData.InnerText
            ' user_id, vpos and date are required.
            e.ID = chatData.Attributes("user_id").Value
            e.Vpos = CType(chatData.Attributes("vpos").Value, Long)
            If Not chatData.Attributes("mail") Is Nothing Then
                ' Command from mail, or empty.
                e.Command = chatData.Attributes("mail").Value
            Else
                e.Command = ""
            End If
            If Not chatData.Attributes("premium") Is Nothing Then
                ' Premium from premium, or 0.
                e.Premium = chatData.Attributes("premium").Value
            Else
                e.Premium = 0
            End If
            ' Message_Date from unixtogmt.
            e.Message_Date = unixtogmt(chatData.Attributes("date").Value)
            If Not chatData.Attributes("anonymity") Is Nothing Then
                ' True only for 1.
                If chatData.Attributes("anonymity").Value = 1 Then
                    e.anonymity = True
                End If
            Else
                e.anonymity = False
            End If


            ' Raised on room E's reader thread.
            RaiseEvent StadingE_Received(Me, e)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub StadingF_Receive_Start()
        Dim currentLiveid As String = LIVEID
        ' Ends at once when no server is recorded for room F.
        If StadingF_Messagesever = "" Then
            Exit Sub
        End If
        ' Request for StadingF_thread.
        Dim Message As String = String.Format("<thread thread=""{0}"" version=""20061206"" res_from=""-1"" /> ", StadingF_thread)
        Dim tcp As New TcpClient
        ' Shared so Recive_Start can close it.
        StadingF_tcp = tcp

        Try
            ' A connection failure ends room F only.
            tcp.Connect(StadingF_Messagesever, StadingF_Messageport)
            Dim ns As NetworkStream = tcp.GetStream()
            Dim sendBytes As Byte() = Encoding.UTF8.GetBytes(Message)
            ' NUL terminator in place of the trailing space.
            sendBytes(sendBytes.Length - 1) = 0
            ' MessageServerに通信
            ns.Write(sendBytes, 0, sendBytes.Length)
            ' Empty at the start of each connection.
            Dim leftText As String = ""
            ' Decoder kept across reads.
            Dim dec As Decoder = Encoding.UTF8.GetDecoder()
            While True
                Dim data As Byte() = New Byte(BUFFER_SIZE) {}
                ' Up to 2049 bytes per read.
                Dim dataSize As Integer = ns.Read(data, 0, data.Length)
                ' The server closed the connection.
                If dataSize = 0 Then
                    Exit While
                End If
                ' Only the bytes read are decoded, and the decoder carries a split character over.
                Dim nowString As String = decodeutf8(dec, data, dataSize)
                nowString = leftText & nowString
                ' Cleared before the split; the split drops the empty pieces that a NUL at either
                ' end or two NULs in a row would make, so a batch ending exactly on a NUL leaves
                ' nothing pending.
                leftText = ""
                ' \0を区切りとし、取得したデータを分割する
                Dim chatMessages As String() = nowString.Split(New [String]() {ControlChars.NullChar}, StringSplitOptions.RemoveEmptyEntries)
                ' 一番最後のスレッド取得時のデータであるかを調べる
                If InStr(1, nowString, "<thread resultcode=") >= 1 Then
                    ' Thread reply handling for room F.
                    Dim Xml_Doc = New System.Xml.XmlDocument()
                    Xml_Doc.XmlResolver = Nothing
                    Xml_Doc.LoadXml(chatMessages.First(Function(m) m.StartsWith("<thread resultcode=")))
                    Dim nd As Xml.XmlNode = Xml_Doc("thread")
                    ' Without last_res text, StadingF_comment_no keeps its earlier value; no
                    ' ticket is stored for room F.
                    If InStr(1, nowString, "last_res") <> Nothing Then
                        StadingF_comment_no = nd.Attributes("last_res").Value
                    End If

                End If
                ' 分割された文字列を処理する
                For Each chatMessage As String In chatMessages
                    ' コメントの場合
                    If chatMessage.StartsWith(CHAT_DATA_SYMBOL) AndAlso chatMessage.EndsWith("</chat>") Then
                        ' Complete chats go to StadingF_OnReceiveChat.
                        StadingF_OnReceiveChat(chatMessage)
                    Else

                        ' スレッド取得時のコメントであるかを調べる
                        If Not chatMessage.StartsWith("<thread resultcode=") Then
                            ' Incomplete text is kept.
                            leftText = chatMessage
                        End If
                    End If
                Next
                Application.DoEvents()
                Application.DoEvents()
                ' Reading stops once the stream cannot be read.
                If Not ns.CanRead Then
                    Exit While
                End If
            End While
            ' Normal close.
            tcp.Close()

        Catch ex As Exception
            ' Failure close.
            tcp.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Parses one room F chat into StadingF_EventArgs and raises StadingF_Received; failures drop
    ''' it silently.
    ''' </summary>
    Private Sub StadingF_OnReceiveChat(ByVal receiveData As String)

        ' Trims just after the first </chat>.
        receiveData = Mid(receiveData, 1, InStr(1, receiveData, "</chat>") + Len("</chat>"))

        Dim chatXMLDocument As New System.Xml.XmlDocument
        ' Thread reply text is ignored here.
        If InStr(1, receiveData, "<thread resultcode") >= 1 Then
            'スレッド取得時のコメントなので無視する
            Exit Sub
        End If
        Try
            chatXMLDocument.XmlResolver = Nothing
            ' Malformed text throws into the Catch.
            chatXMLDocument.LoadXml(receiveData)
            Dim chatData As System.Xml.XmlNode = chatXMLDocument("chat")
            Dim e As StadingF_EventArgs = New StadingF_EventArgs()

            If Not chatData.Attributes("no") Is Nothing Then
                ' The chat number updates both the argument and StadingF_comment_no.
                e.No = chatData.Attributes("no").Value
                StadingF_comment_no = chatData.Attributes("no").Value
            Else
                e.No = 0
            End If
            e.Message = chatData.InnerText
            ' user_id, vpos and date are required.
            e.ID = chatData.Attributes("user_id").Value
            e.Vpos = CType(chatData.Attributes("vpos").Value, Long)
            If Not chatData.Attributes("mail") Is Nothing Then
                ' Command from mail, or empty.
                e.Command = chatData.Attributes("mail").Value
            Else
                e.Command = ""
            End If
            If Not chatData.Attributes("premium") Is Nothing Then
                ' Premium from premium, or 0.
                e.Premium = chatData.Attributes("premium").Value
            Else
                e.Premium = 0
            End If
            ' Message_Date from unixtogmt.
            e.Message_Date = unixtogmt(chatData.Attributes("date").Value)
            If Not chatData.Attributes("anonymity") Is Nothing Then
                ' True only for 1.
                If chatData.Attributes("anonymity").Value = 1 Then
                    e.anonymity = True
                End If
            Else
                e.anonymity = False
            End If


            ' Raised on room F's reader thread.
            RaiseEvent StadingF_Received(Me, e)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub StadingG_Receive_Start()
        Dim currentLiveid As String = LIVEID
        ' Ends at once when no server is recorded for room G.
        If StadingG_Messagesever = "" Then
            Exit Sub
        End If
        ' Request for StadingG_thread.
        Dim Message As String = String.Format("<thread thread=""{0}"" version=""20061206"" res_from=""-1"" /> ", StadingG_thread)
        Dim tcp As New TcpClient
        ' Shared so Recive_Start can close it.
        StadingG_tcp = tcp

        Try
            ' A connection failure ends room G only.
            tcp.Connect(StadingG_Messagesever, StadingG_Messageport)
            Dim ns As NetworkStream = tcp.GetStream()
            Dim sendBytes As Byte() = Encoding.UTF8.GetBytes(Message)
            ' NUL terminator in place of the trailing space.
            sendBytes(sendBytes.Length - 1) = 0
            ' MessageServerに通信
            ns.Write(sendBytes, 0, sendBytes.Length)
            ' Empty at the start of each connection.
            Dim leftText As String = ""
            ' Decoder kept across reads.
            Dim dec As Decoder = Encoding.UTF8.GetDecoder()
            While True
                Dim data As Byte() = New Byte(BUFFER_SIZE) {}
                ' Up to 2049 bytes per read.
                Dim dataSize As Integer = ns.Read(data, 0, data.Length)
                ' The server closed the connection.
                If dataSize = 0 Then
                    Exit While
                End If
                ' Only the bytes read are decoded, and the decoder carries a split character over.
                Dim nowString As String = decodeutf8(dec, data, dataSize)
                ' The pending tail is joined to the new text.
                nowString = leftText & nowString
                leftText = ""
                ' \0を区切りとし、取得したデータを分割する
                Dim chatMessages As String() = nowString.Split(New [String]() {ControlChars.NullChar}, StringSplitOptions.RemoveEmptyEntries)
                ' 一番最後のスレッド取得時のデータであるかを調べる
                If InStr(1, nowString, "<thread resultcode=") >= 1 Then
                    ' Thread reply handling for room G.
                    Dim Xml_Doc = New System.Xml.XmlDocument()
                    Xml_Doc.XmlResolver = Nothing
                    Xml_Doc.LoadXml(chatMessages.First(Function(m) m.StartsWith("<thread resultcode=")))
                    Dim nd As Xml.XmlNode = Xml_Doc("thread")
                    ' Without last_res text, StadingG_comment_no keeps its earlier value; no
                    ' ticket is stored.
                    If InStr(1, nowString, "last_res") <> Nothing Then
                        StadingG_comment_no = nd.Attributes("last_res").Value
                    End If

                End If
                ' 分割された文字列を処理する
                For Each chatMessage As String In chatMessages
                    ' コメントの場合
                    If chatMessage.StartsWith(CHAT_DATA_SYMBOL) AndAlso chatMessage.EndsWith("</chat>") Then
                        ' Complete chats go to StadingG_OnReceiveChat.
                        StadingG_OnReceiveChat(chatMessage)
                    Else

                        ' スレッド取得時のコメントであるかを調べる
                        If Not chatMessage.StartsWith("<thread resultcode=") Then
                            ' Incomplete text is kept.
                            leftText = chatMessage
                        End If
                    End If
                Next
                Application.DoEvents()
                Application.DoEvents()
                ' Reading stops once the stream cannot be read.
                If Not ns.CanRead Then
                    Exit While
                End If
            End While
            ' Normal close.
            tcp.Close()

        Catch ex As Exception
            ' Failure close.
            tcp.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Parses one room G chat into StadingG_EventArgs and raises StadingG_Received; failures drop
    ''' it silently.
    ''' </summary>
    Private Sub StadingG_OnReceiveChat(ByVal receiveData As String)

        ' Trims just after the first </chat>.
        receiveData = Mid(receiveData, 1, InStr(1, receiveData, "</chat>") + Len("</chat>"))

        Dim chatXMLDocument As New System.Xml.XmlDocument
        ' Thread reply text is ignored here.
        If InStr(1, receiveData, "<thread resultcode") >= 1 Then
            'スレッド取得時のコメントなので無視する
            Exit Sub
        End If
        Try
            chatXMLDocument.XmlResolver = Nothing
            ' Malformed text throws into the Catch.
            chatXMLDocument.LoadXml(receiveData)
            Dim chatData As System.Xml.XmlNode = chatXMLDocument("chat")
            Dim e As StadingG_EventArgs = New StadingG_EventArgs()

            If Not chatData.Attributes("no") Is Nothing Then
                ' The chat number updates both the argument and StadingG_comment_no.
                e.No = chatData.Attributes("no").Value
                StadingG_comment_no = chatData.Attributes("no").Value
            Else
                e.No = 0
            End If
            e.Message = chatData.InnerText
            ' user_id, vpos and date are required.
            e.ID = chatData.Attributes("user_id").Value
            e.Vpos = CType(chatData.Attributes("vpos").Value, Long)
            If Not chatData.Attributes("mail") Is Nothing Then
                ' Command from mail, or empty.
                e.Command = chatData.Attributes("mail").Value
            Else
                e.Command = ""
            End If
            If Not chatData.Attributes("premium") Is Nothing Then
                ' For premium="1" the value is 1; absent gives 0.
                e.Premium = chatData.Attributes("premium").Value
            Else
                e.Premium = 0
            End If
            ' Message_Date from unixtogmt.
            e.Message_Date = unixtogmt(chatData.Attributes("date").Value)
            If Not chatData.Attributes("anonymity") Is Nothing Then
                ' True only for 1.
                If chatData.Attributes("anonymity").Value = 1 Then
                    e.anonymity = True
                End If
            Else
                e.anonymity = False
            End If


            ' Raised on room G's reader thread.
            RaiseEvent StadingG_Received(Me, e)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub StadingH_Receive_Start()
        Dim currentLiveid As String = LIVEID
        ' Ends at once when no server is recorded for room H.
        If StadingH_Messagesever = "" Then
            Exit Sub
        End If
        ' Request for StadingH_thread.
        Dim Message As String = String.Format("<thread thread=""{0}"" version=""20061206"" res_from=""-1"" /> ", StadingH_thread)
        Dim tcp As New TcpClient
        StadingH_tcp = tcp

        Try
            ' A connection failure ends room H only.
            tcp.Connect(StadingH_Messagesever, StadingH_Messageport)
            Dim ns As NetworkStream = tcp.GetStream()
            Dim sendBytes As Byte() = Encoding.UTF8.GetBytes(Message)
            ' NUL terminator in place of the trailing space.
            sendBytes(sendBytes.Length - 1) = 0
            ' MessageServerに通信
            ns.Write(sendBytes, 0, sendBytes.Length)
            ' Empty at the start of each connection.
            Dim leftText As String = ""
            ' Decoder kept across reads.
            Dim dec As Decoder = Encoding.UTF8.GetDecoder()
            While True
                Dim data As Byte() = New Byte(BUFFER_SIZE) {}
                ' Up to 2049 bytes per read.
                Dim dataSize As Integer = ns.Read(data, 0, data.Length)
                ' The server closed the connection.
                If dataSize = 0 Then
                    Exit While
                End If
                ' Only the bytes read are decoded, and the decoder carries a split character over.
                Dim nowString As String = decodeutf8(dec, data, dataSize)
                ' The pending tail is joined to the new text.
                nowString = leftText & nowString
                leftText = ""
                ' \0を区切りとし、取得したデータを分割する
                Dim chatMessages As String() = nowString.Split(New [String]() {ControlChars.NullChar}, StringSplitOptions.RemoveEmptyEntries)
                ' 一番最後のスレッド取得時のデータであるかを調べる
                If InStr(1, nowString, "<thread resultcode=") >= 1 Then
                    ' Thread reply handling for room H.
                    Dim Xml_Doc = New System.Xml.XmlDocument()
                    Xml_Doc.XmlResolver = Nothing
                    Xml_Doc.LoadXml(chatMessages.First(Function(m) m.StartsWith("<thread resultcode=")))
                    Dim nd As Xml.XmlNode = Xml_Doc("thread")
                    ' Without last_res text, StadingH_comment_no keeps its earlier value; no
                    ' ticket is stored.
                    If InStr(1, nowString, "last_res") <> Nothing Then
                        StadingH_comment_no = nd.Attributes("last_res").Value
                    End If

                End If
                ' 分割された文字列を処理する
                For Each chatMessage As String In chatMessages
                    ' コメントの場合
                    If chatMessage.StartsWith(CHAT_DATA_SYMBOL) AndAlso chatMessage.EndsWith("</chat>") Then
                        ' Complete chats go to StadingH_OnReceiveChat.
                        StadingH_OnReceiveChat(chatMessage)
                    Else

                        ' スレッド取得時のコメントであるかを調べる
                        If Not chatMessage.StartsWith("<thread resultcode=") Then
                            ' Incomplete text is kept.
                            leftText = chatMessage
                        End If
                    End If
                Next
                Application.DoEvents()
                Application.DoEvents()
                ' Reading stops once the stream cannot be read.
                If Not ns.CanRead Then
                    Exit While
                End If
            End While
            ' Normal close.
            tcp.Close()

        Catch ex As Exception
            ' On the .NET Framework an abort from Recive_Start also arrives here, so the client is
            ' closed before the thread ends.
            tcp.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Parses one room H chat into StadingH_EventArgs and raises StadingH_Received; failures drop
    ''' it silently.
    ''' </summary>
    Private Sub StadingH_OnReceiveChat(ByVal receiveData As String)

        ' Trims just after the first </chat>.
        receiveData = Mid(receiveData, 1, InStr(1, receiveData, "</chat>") + Len("</chat>"))

        Dim chatXMLDocument As New System.Xml.XmlDocument
        ' Thread reply text is ignored here.
        If InStr(1, receiveData, "<thread resultcode") >= 1 Then
            'スレッド取得時のコメントなので無視する
            Exit Sub
        End If
        Try
            chatXMLDocument.XmlResolver = Nothing
            ' Malformed text throws into the Catch.
            chatXMLDocument.LoadXml(receiveData)
            Dim chatData As System.Xml.XmlNode = chatXMLDocument("chat")
            Dim e As StadingH_EventArgs = New StadingH_EventArgs()

            If Not chatData.Attributes("no") Is Nothing Then
                ' The chat number updates both the argument and StadingH_comment_no.
                e.No = chatData.Attributes("no").Value
                StadingH_comment_no = chatData.Attributes("no").Value
            Else
                e.No = 0
            End If
            e.Message = chatData.InnerText
            ' user_id, vpos and date are required.
            e.ID = chatData.Attributes("user_id").Value
            e.Vpos = CType(chatData.Attributes("vpos").Value, Long)
            If Not chatData.Attributes("mail") Is Nothing Then
                ' Command from mail, or empty.
                e.Command = chatData.Attributes("mail").Value
            Else
                e.Command = ""
            End If
            If Not chatData.Attributes("premium") Is Nothing Then
                ' Premium from premium, or 0.
                e.Premium = chatData.Attributes("premium").Value
            Else
                e.Premium = 0
            End If
            ' Message_Date from unixtogmt.
            e.Message_Date = unixtogmt(chatData.Attributes("date").Value)
            If Not chatData.Attributes("anonymity") Is Nothing Then
                ' True only for 1.
                If chatData.Attributes("anonymity").Value = 1 Then
                    e.anonymity = True
                End If
            Else
                e.anonymity = False
            End If


            ' Raised on room H's reader thread.
            RaiseEvent StadingH_Received(Me, e)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub StadingI_Receive_Start()
        Dim currentLiveid As String = LIVEID
        ' Ends at once when no server is recorded for room I.
        If StadingI_Messagesever = "" Then
            Exit Sub
        End If
        ' Request for StadingI_thread.
        Dim Message As String = String.Format("<thread thread=""{0}"" version=""20061206"" res_from=""-1"" /> ", StadingI_thread)
        Dim tcp As New TcpClient
        ' Shared so Recive_Start can close it.
        StadingI_tcp = tcp

        Try
            tcp.Connect(StadingI_Messagesever, StadingI_Messageport)
            Dim ns As NetworkStream = tcp.GetStream()
            Dim sendBytes As Byte() = Encoding.UTF8.GetBytes(Message)
            ' NUL terminator in place of the trailing space.
            sendBytes(sendBytes.Length - 1) = 0
            ' MessageServerに通信
            ns.Write(sendBytes, 0, sendBytes.Length)
            ' Empty at the start of each connection.
            Dim leftText As String = ""
            ' Decoder kept across reads.
            Dim dec As Decoder = Encoding.UTF8.GetDecoder()
            While True
                Dim data As Byte() = New Byte(BUFFER_SIZE) {}
                ' Up to 2049 bytes per read.
                Dim dataSize As Integer = ns.Read(data, 0, data.Length)
                ' The server closed the connection.
                If dataSize = 0 Then
                    Exit While
                End If
                ' Only the bytes read are decoded, and the decoder carries a split character over.
                Dim nowString As String = decodeutf8(dec, data, dataSize)
                ' The pending tail is joined to the new text.
                nowString = leftText & nowString
                leftText = ""
                ' \0を区切りとし、取得したデータを分割する
                Dim chatMessages As String() = nowString.Split(New [String]() {ControlChars.NullChar}, StringSplitOptions.RemoveEmptyEntries)
                ' 一番最後のスレッド取得時のデータであるかを調べる
                If InStr(1, nowString, "<thread resultcode=") >= 1 Then
                    ' Thread reply handling for room I.
                    Dim Xml_Doc = New System.Xml.XmlDocument()
                    Xml_Doc.XmlResolver = Nothing
                    Xml_Doc.LoadXml(chatMessages.First(Function(m) m.StartsWith("<thread resultcode=")))
                    Dim nd As Xml.XmlNode = Xml_Doc("thread")
                    ' Without last_res text, StadingI_comment_no keeps its earlier value; no
                    ' ticket is stored.
                    If InStr(1, nowString, "last_res") <> Nothing Then
                        StadingI_comment_no = nd.Attributes("last_res").Value
                    End If

                End If
                ' 分割された文字列を処理する
                For Each chatMessage As String In chatMessages
                    ' コメントの場合
                    If chatMessage.StartsWith(CHAT_DATA_SYMBOL) AndAlso chatMessage.EndsWith("</chat>") Then
                        ' Complete chats go to StadingI_OnReceiveChat.
                        StadingI_OnReceiveChat(chatMessage)
                    Else

                        ' スレッド取得時のコメントであるかを調べる
                        If Not chatMessage.StartsWith("<thread resultcode=") Then
                            ' Incomplete text is kept.
                            leftText = chatMessage
                        End If
                    End If
                Next
                Application.DoEvents()
                Application.DoEvents()
                ' Reading stops once the stream cannot be read.
                If Not ns.CanRead Then
                    Exit While
                End If
            End While
            ' Normal close.
            tcp.Close()

        Catch ex As Exception
            ' Failure close.
            tcp.Close()
        End Try
    End Sub
    Private Sub StadingI_OnReceiveChat(ByVal receiveData As String)

        ' Trims just after the first </chat>.
        receiveData = Mid(receiveData, 1, InStr(1, receiveData, "</chat>") + Len("</chat>"))

        Dim chatXMLDocument As New System.Xml.XmlDocument
        ' Thread reply text is ignored here.
        If InStr(1, receiveData, "<thread resultcode") >= 1 Then
            'スレッド取得時のコメントなので無視する
            Exit Sub
        End If
        Try
            chatXMLDocument.XmlResolver = Nothing
            ' Malformed text throws into the Catch.
            chatXMLDocument.LoadXml(receiveData)
            Dim chatData As System.Xml.XmlNode = chatXMLDocument("chat")
            Dim e As StadingI_EventArgs = New StadingI_EventArgs()

            If Not chatData.Attributes("no") Is Nothing Then
                ' The chat number updates both the argument and StadingI_comment_no.
                e.No = chatData.Attributes("no").Value
                StadingI_comment_no = chatData.Attributes("no").Value
            Else
                e.No = 0
            End If
            e.Message = chatData.InnerText
            ' user_id, vpos and date are required.
            e.ID = chatData.Attributes("user_id").Value
            ' For vpos="1500" Vpos becomes 1500; text that is not a whole number drops the chat.
            e.Vpos = CType(chatData.Attributes("vpos").Value, Long)
            If Not chatData.Attributes("mail") Is Nothing Then
                ' Command from mail, or empty.
                e.Command = chatData.Attributes("mail").Value
            Else
                e.Command = ""
            End If
            If Not chatData.Attributes("premium") Is Nothing Then
                ' Premium from premium, or 0.
                e.Premium = chatData.Attributes("premium").Value
            Else
                e.Premium = 0
            End If
            ' Message_Date from unixtogmt.
            e.Message_Date = unixtogmt(chatData.Attributes("date").Value)
            If Not chatData.Attributes("anonymity") Is Nothing Then
                ' True only for 1.
                If chatData.Attributes("anonymity").Value = 1 Then
                    e.anonymity = True
                End If
            Else
                e.anonymity = False
            End If


            ' Raised on room I's reader thread.
            RaiseEvent StadingI_Received(Me, e)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Restarts the readers for the number of rooms chosen by ConnectFlag. With Status True every
    ''' stored client is closed first, which makes blocked reads in the old readers fail so those
    ''' threads end. Rooms outside the chosen count are not restarted: a reader already running for
    ''' them keeps running unless its client was just closed.
    ''' </summary>
    Public Sub Recive_Start(ByVal Liveid As String, ByVal Status As Boolean)
        ' With Status True all ten clients are closed, whatever ConnectFlag selects.
        If Status = True Then
            Try
                Arena_tcp.Close()
                StadingA_tcp.Close()
                StadingB_tcp.Close()
                StadingC_tcp.Close()
                StadingD_tcp.Close()
                StadingE_tcp.Close()
                StadingF_tcp.Close()
                StadingG_tcp.Close()
                StadingH_tcp.Close()
                StadingI_tcp.Close()
            Catch ex As Exception
                ' The error is only written to the console; the restart below runs either way.
                Console.WriteLine(ex.Message)
            End Try
        End If
        Select Case ConnectFlag
            Case 1
                ' A running arena reader is aborted before a new thread replaces it; on the .NET
                ' Framework the abort raises ThreadAbortException inside the reader, whose Catch
                ' closes its own client.
                If Arena.IsAlive = True Then
                    Arena.Abort()
                    Arena = New Threading.Thread(AddressOf Arena_Receive_Start)
                    Arena.Start()
                Else
                    ' A reader that has ended, or was never started, is simply replaced by a new
                    ' thread.
                    Arena = New Threading.Thread(AddressOf Arena_Receive_Start)
                    Arena.Start()
                End If
                ' The same replacement for room A, with the test written the other way round;
                ' either branch leaves a freshly started thread in StadingA.
                If StadingA.IsAlive = False Then
                    StadingA = New Threading.Thread(AddressOf StadingA_Receive_Start)
                    StadingA.Start()
                Else
                    StadingA.Abort()
                    StadingA = New Threading.Thread(AddressOf StadingA_Receive_Start)
                    StadingA.Start()
                End If
                ' Background threads do not keep the process alive when the forms close; the flag
                ' is set just after Start.
                Arena.IsBackground = True
                StadingA.IsBackground = True
            ' Case 2: arena plus rooms A and B, three readers.
            Case 2
                If Arena.IsAlive = True Then
                    Arena.Abort()
                    Arena = New Threading.Thread(AddressOf Arena_Receive_Start)
                    Arena.Start()
                Else
                    Arena = New Threading.Thread(AddressOf Arena_Receive_Start)
                    Arena.Start()
                End If
                If StadingA.IsAlive = False Then
                    StadingA = New Threading.Thread(AddressOf StadingA_Receive_Start)
                    StadingA.Start()
                Else
                    StadingA.Abort()
                    StadingA = New Threading.Thread(AddressOf StadingA_Receive_Start)
                    StadingA.Start()
                End If
                ' Room B is restarted for every ConnectFlag from 2 to 8.
                If StadingB.IsAlive = False Then
                    StadingB = New Threading.Thread(AddressOf StadingB_Receive_Start)
                    StadingB.Start()
                Else
                    StadingB.Abort()
                    StadingB = New Threading.Thread(AddressOf StadingB_Receive_Start)
                    StadingB.Start()
                End If
                Arena.IsBackground = True
                StadingA.IsBackground = True
                StadingB.IsBackground = True
            ' Case 3 adds room C: four readers.
            Case 3
                If Arena.IsAlive = True Then
                    Arena.Abort()
                    Arena = New Threading.Thread(AddressOf Arena_Receive_Start)
                    Arena.Start()
                Else
                    Arena = New Threading.Thread(AddressOf Arena_Receive_Start)
                    Arena.Start()
                End If
                If StadingA.IsAlive = False Then
                    StadingA = New Threading.Thread(AddressOf StadingA_Receive_Start)
                    StadingA.Start()
                Else
                    StadingA.Abort()
                    StadingA = New Threading.Thread(AddressOf StadingA_Receive_Start)
                    StadingA.Start()
                End If
                If StadingB.IsAlive = False Then
                    StadingB = New Threading.Thread(AddressOf StadingB_Receive_Start)
                    StadingB.Start()
                Else
                    StadingB.Abort()
                    StadingB = New Threading.Thread(AddressOf StadingB_Receive_Start)
                    StadingB.Start()
                End If

                ' Room C gets the same abort-and-replace step.
                If StadingC.IsAlive = False Then
                    StadingC = New Threading.Thread(AddressOf StadingC_Receive_Start)
                    StadingC.Start()
                Else
                    StadingC.Abort()
                    StadingC = New Threading.Thread(AddressOf StadingC_Receive_Start)
                    StadingC.Start()
                End If
                Arena.IsBackground = True
                StadingA.IsBackground = True
                StadingB.IsBackground = True
                StadingC.IsBackground = True
            ' Case 4 adds room D: five readers.
            Case 4
                If Arena.IsAlive = True Then
                    Arena.Abort()
                    Arena = New Threading.Thread(AddressOf Arena_Receive_Start)
                    Arena.Start()
                Else
                    Arena = New Threading.Thread(AddressOf Arena_Receive_Start)
                    Arena.Start()
                End If
                If StadingA.IsAlive = False Then
                    StadingA = New Threading.Thread(AddressOf StadingA_Receive_Start)
                    StadingA.Start()
                Else
                    StadingA.Abort()
                    StadingA = New Threading.Thread(AddressOf StadingA_Receive_Start)
                    StadingA.Start()
                End If
                If StadingB.IsAlive = False Then
                    StadingB = New Threading.Thread(AddressOf StadingB_Receive_Start)
                    StadingB.Start()
                Else
                    StadingB.Abort()
                    StadingB = New Threading.Thread(AddressOf StadingB_Receive_Start)
                    StadingB.Start()
                End If
                If StadingC.IsAlive = False Then
                    StadingC = New Threading.Thread(AddressOf StadingC_Receive_Start)
                    StadingC.Start()
                Else
                    StadingC.Abort()
                    StadingC = New Threading.Thread(AddressOf StadingC_Receive_Start)
                    StadingC.Start()
                End If
                ' Room D is restarted only for ConnectFlag 4 and higher.
                If StadingD.IsAlive = False Then
                    StadingD = New Threading.Thread(AddressOf StadingD_Receive_Start)
                    StadingD.Start()
                Else
                    StadingD.Abort()
                    StadingD = New Threading.Thread(AddressOf StadingD_Receive_Start)
                    StadingD.Start()
                End If
                Arena.IsBackground = True
                StadingA.IsBackground = True
                StadingB.IsBackground = True
                StadingC.IsBackground = True
                StadingD.IsBackground = True
            ' Case 5 adds room E: six readers.
            Case 5
                If Arena.IsAlive = True Then
                    Arena.Abort()
                    Arena = New Threading.Thread(AddressOf Arena_Receive_Start)
                    Arena.Start()
                Else
                    Arena = New Threading.Thread(AddressOf Arena_Receive_Start)
                    Arena.Start()
                End If
                If StadingA.IsAlive = False Then
                    StadingA = New Threading.Thread(AddressOf StadingA_Receive_Start)
                    StadingA.Start()
                Else
                    StadingA.Abort()
                    StadingA = New Threading.Thread(AddressOf StadingA_Receive_Start)
                    StadingA.Start()
                End If
                If StadingB.IsAlive = False Then
                    StadingB = New Threading.Thread(AddressOf StadingB_Receive_Start)
                    StadingB.Start()
                Else
                    StadingB.Abort()
                    StadingB = New Threading.Thread(AddressOf StadingB_Receive_Start)
                    StadingB.Start()
                End If
                If StadingC.IsAlive = False Then
                    StadingC = New Threading.Thread(AddressOf StadingC_Receive_Start)
                    StadingC.Start()
                Else
                    StadingC.Abort()
                    StadingC = New Threading.Thread(AddressOf StadingC_Receive_Start)
                    StadingC.Start()
                End If
                If StadingD.IsAlive = False Then
                    StadingD = New Threading.Thread(AddressOf StadingD_Receive_Start)
                    StadingD.Start()
                Else
                    StadingD.Abort()
                    StadingD = New Threading.Thread(AddressOf StadingD_Receive_Start)
                    StadingD.Start()
                End If
                ' Room E is restarted only for ConnectFlag 5 and higher.
                If StadingE.IsAlive = False Then
                    StadingE = New Threading.Thread(AddressOf StadingE_Receive_Start)
                    StadingE.Start()
                Else
                    StadingE.Abort()
                    StadingE = New Threading.Thread(AddressOf StadingE_Receive_Start)
                    StadingE.Start()
                End If
                Arena.IsBackground = True
                StadingA.IsBackground = True
                StadingB.IsBackground = True
                StadingC.IsBackground = True
                StadingD.IsBackground = True
                StadingE.IsBackground = True
            ' Case 6 adds room F: seven readers.
            Case 6
                If Arena.IsAlive = True Then
                    Arena.Abort()
                    Arena = New Threading.Thread(AddressOf Arena_Receive_Start)
                    Arena.Start()
                Else
                    Arena = New Threading.Thread(AddressOf Arena_Receive_Start)
                    Arena.Start()
                End If
                If StadingA.IsAlive = False Then
                    StadingA = New Threading.Thread(AddressOf StadingA_Receive_Start)
                    StadingA.Start()
                Else
                    StadingA.Abort()
                    StadingA = New Threading.Thread(AddressOf StadingA_Receive_Start)
                    StadingA.Start()
                End If
                If StadingB.IsAlive = False Then
                    StadingB = New Threading.Thread(AddressOf StadingB_Receive_Start)
                    StadingB.Start()
                Else
                    StadingB.Abort()
                    StadingB = New Threading.Thread(AddressOf StadingB_Receive_Start)
                    StadingB.Start()
                End If
                If StadingC.IsAlive = False Then
                    StadingC = New Threading.Thread(AddressOf StadingC_Receive_Start)
                    StadingC.Start()
                Else
                    StadingC.Abort()
                    StadingC = New Threading.Thread(AddressOf StadingC_Receive_Start)
                    StadingC.Start()
                End If
                If StadingD.IsAlive = False Then
                    StadingD = New Threading.Thread(AddressOf StadingD_Receive_Start)
                    StadingD.Start()
                Else
                    StadingD.Abort()
                    StadingD = New Threading.Thread(AddressOf StadingD_Receive_Start)
                    StadingD.Start()
                End If
                If StadingE.IsAlive = False Then
                    StadingE = New Threading.Thread(AddressOf StadingE_Receive_Start)
                    StadingE.Start()
                Else
                    StadingE.Abort()
                    StadingE = New Threading.Thread(AddressOf StadingE_Receive_Start)
                    StadingE.Start()
                End If
                ' Room F is restarted only for ConnectFlag 6 and higher.
                If StadingF.IsAlive = False Then
                    StadingF = New Threading.Thread(AddressOf StadingF_Receive_Start)
                    StadingF.Start()
                Else
                    StadingF.Abort()
                    StadingF = New Threading.Thread(AddressOf StadingF_Receive_Start)
                    StadingF.Start()
                End If
                Arena.IsBackground = True
                StadingA.IsBackground = True
                StadingB.IsBackground = True
                StadingC.IsBackground = True
                StadingD.IsBackground = True
                StadingE.IsBackground = True
                StadingF.IsBackground = True
            ' Case 7 adds room G: eight readers.
            Case 7
                If Arena.IsAlive = True Then
                    Arena.Abort()
                    Arena = New Threading.Thread(AddressOf Arena_Receive_Start)
                    Arena.Start()
                Else
                    Arena = New Threading.Thread(AddressOf Arena_Receive_Start)
                    Arena.Start()
                End If
                If StadingA.IsAlive = False Then
                    StadingA = New Threading.Thread(AddressOf StadingA_Receive_Start)
                    StadingA.Start()
                Else
                    StadingA.Abort()
                    StadingA = New Threading.Thread(AddressOf StadingA_Receive_Start)
                    StadingA.Start()
                End If
                If StadingB.IsAlive = False Then
                    StadingB = New Threading.Thread(AddressOf StadingB_Receive_Start)
                    StadingB.Start()
                Else
                    StadingB.Abort()
                    StadingB = New Threading.Thread(AddressOf StadingB_Receive_Start)
                    StadingB.Start()
                End If
                If StadingC.IsAlive = False Then
                    StadingC = New Threading.Thread(AddressOf StadingC_Receive_Start)
                    StadingC.Start()
                Else
                    StadingC.Abort()
                    StadingC = New Threading.Thread(AddressOf StadingC_Receive_Start)
                    StadingC.Start()
                End If
                If StadingD.IsAlive = False Then
                    StadingD = New Threading.Thread(AddressOf StadingD_Receive_Start)
                    StadingD.Start()
                Else
                    StadingD.Abort()
                    StadingD = New Threading.Thread(AddressOf StadingD_Receive_Start)
                    StadingD.Start()
                End If
                If StadingE.IsAlive = False Then
                    StadingE = New Threading.Thread(AddressOf StadingE_Receive_Start)
                    StadingE.Start()
                Else
                    StadingE.Abort()
                    StadingE = New Threading.Thread(AddressOf StadingE_Receive_Start)
                    StadingE.Start()
                End If
                If StadingF.IsAlive = False Then
                    StadingF = New Threading.Thread(AddressOf StadingF_Receive_Start)
                    StadingF.Start()
                Else
                    StadingF.Abort()
                    StadingF = New Threading.Thread(AddressOf StadingF_Receive_Start)
                    StadingF.Start()
                End If
                ' Room G is restarted only for ConnectFlag 7 and 8.
                If StadingG.IsAlive = False Then
                    StadingG = New Threading.Thread(AddressOf StadingG_Receive_Start)
                    StadingG.Start()
                Else
                    StadingG.Abort()
                    StadingG = New Threading.Thread(AddressOf StadingG_Receive_Start)
                    StadingG.Start()
                End If
                Arena.IsBackground = True
                StadingA.IsBackground = True
                StadingB.IsBackground = True
                StadingC.IsBackground = True
                StadingD.IsBackground = True
                StadingE.IsBackground = True
                StadingF.IsBackground = True
                StadingG.IsBackground = True
            Case 8
                If Arena.IsAlive = True Then
                    Arena.Abort()
                    Arena = New Threading.Thread(AddressOf Arena_Receive_Start)
                    Arena.Start()
                Else
                    Arena = New Threading.Thread(AddressOf Arena_Receive_Start)
                    Arena.Start()
                End If
                If StadingA.IsAlive = False Then
                    StadingA = New Threading.Thread(AddressOf StadingA_Receive_Start)
                    StadingA.Start()
                Else
                    StadingA.Abort()
                    StadingA = New Threading.Thread(AddressOf StadingA_Receive_Start)
                    StadingA.Start()
                End If
                If StadingB.IsAlive = False Then
                    StadingB = New Threading.Thread(AddressOf StadingB_Receive_Start)
                    StadingB.Start()
                Else
                    StadingB.Abort()
                    StadingB = New Threading.Thread(AddressOf StadingB_Receive_Start)
                    StadingB.Start()
                End If
                If StadingC.IsAlive = False Then
                    StadingC = New Threading.Thread(AddressOf StadingC_Receive_Start)
                    StadingC.Start()
                Else
                    StadingC.Abort()
                    StadingC = New Threading.Thread(AddressOf StadingC_Receive_Start)
                    StadingC.Start()
                End If
                If StadingD.IsAlive = False Then
                    StadingD = New Threading.Thread(AddressOf StadingD_Receive_Start)
                    StadingD.Start()
                Else
                    StadingD.Abort()
                    StadingD = New Threading.Thread(AddressOf StadingD_Receive_Start)
                    StadingD.Start()
                End If
                If StadingE.IsAlive = False Then
                    StadingE = New Threading.Thread(AddressOf StadingE_Receive_Start)
                    StadingE.Start()
                Else
                    StadingE.Abort()
                    StadingE = New Threading.Thread(AddressOf StadingE_Receive_Start)
                    StadingE.Start()
                End If
                If StadingF.IsAlive = False Then
                    StadingF = New Threading.Thread(AddressOf StadingF_Receive_Start)
                    StadingF.Start()
                Else
                    StadingF.Abort()
                    StadingF = New Threading.Thread(AddressOf StadingF_Receive_Start)
                    StadingF.Start()
                End If
                If StadingG.IsAlive = False Then
                    StadingG = New Threading.Thread(AddressOf StadingG_Receive_Start)
                    StadingG.Start()
                Else
                    StadingG.Abort()
                    StadingG = New Threading.Thread(AddressOf StadingG_Receive_Start)
                    StadingG.Start()
                End If
                ' Room H is started only by case 8.
                If StadingH.IsAlive = False Then
                    StadingH = New Threading.Thread(AddressOf StadingH_Receive_Start)
                    StadingH.Start()
                Else
                    StadingH.Abort()
                    StadingH = New Threading.Thread(AddressOf StadingH_Receive_Start)
                    StadingH.Start()
                End If
                If StadingI.IsAlive = False Then
                    StadingI = New Threading.Thread(AddressOf StadingI_Receive_Start)
                    StadingI.Start()
                Else
                    StadingI.Abort()
                    StadingI = New Threading.Thread(AddressOf StadingI_Receive_Start)
                    StadingI.Start()
                End If
                ' All ten reader threads are marked background after their start.
                Arena.IsBackground = True
                StadingA.IsBackground = True
                StadingB.IsBackground = True
                StadingC.IsBackground = True
                StadingD.IsBackground = True
                StadingE.IsBackground = True
                StadingF.IsBackground = True
                StadingG.IsBackground = True
                StadingH.IsBackground = True
                StadingI.IsBackground = True
        End Select
    End Sub
    
    ''' <summary>
    ''' Empties all ten server fields. Running readers are not stopped; only readers started
    ''' afterwards see the empty value and exit before connecting, so calling this and then
    ''' Recive_Start leaves every selected room idle until the servers are set again.
    ''' </summary>
    Public Sub Severnewclear()
        Module1.Arena_Messagesever = ""
        Module1.StadingB_Messagesever = ""
        Module1.StadingC_Messagesever = ""
        Module1.StadingA_Messagesever = ""
        Module1.StadingE_Messagesever = ""
        Module1.StadingD_Messagesever = ""
        Module1.StadingF_Messagesever = ""
        Module1.StadingG_Messagesever = ""
        Module1.StadingH_Messagesever = ""
        Module1.StadingI_Messagesever = ""
    End Sub
    ' イベントハンドラーに渡すデータ
    Public Class Arena_EventArgs
        Inherits System.EventArgs
        ''' <summary>
        ''' The chat's no attribute, or 0 when the chat has none.
        ''' </summary>
        Public No As Long
        ''' <summary>
        ''' The element's InnerText, with entities decoded.
        ''' </summary>
        Public Message As String
        ''' <summary>
        ''' Whatever unixtogmt returns for the date attribute text.
        ''' </summary>
        Public Message_Date As Date
        ''' <summary>
        ''' The user_id attribute text; always set when the event is raised.
        ''' </summary>
        Public ID As String
        ''' <summary>
        ''' The mail attribute, or an empty string when absent.
        ''' </summary>
        Public Command As String
        ''' <summary>
        ''' The vpos attribute converted to Long.
        ''' </summary>
        Public Vpos As Long
        ''' <summary>
        ''' The premium attribute converted to Integer, or 0 when absent.
        ''' </summary>
        Public Premium As Integer
        ''' <summary>
        ''' True only when the anonymity attribute equals 1.
        ''' </summary>
        Public anonymity As Boolean

        ''' <summary>
        ''' Fields keep type defaults until Arena_OnReceiveChat assigns them; each field except
        ''' anonymity is assigned on every successful parse, and anonymity relies on this default
        ''' False.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    Public Class StadingA_EventArgs
        Inherits System.EventArgs
        ''' <summary>
        ''' Same fields and meanings as Arena_EventArgs, filled by StadingA_OnReceiveChat.
        ''' </summary>
        Public No As Long
        Public Message As String
        Public Message_Date As Date
        Public ID As String
        Public Command As String
        Public Vpos As Long
        Public Premium As Integer
        Public anonymity As Boolean

        Public Sub New()
            MyBase.New()
        End Sub
    End Class


    Public Class StadingB_EventArgs
        Inherits System.EventArgs
        ''' <summary>
        ''' Same fields as Arena_EventArgs, filled by StadingB_OnReceiveChat.
        ''' </summary>
        Public No As Long
        Public Message As String
        Public Message_Date As Date
        Public ID As String
        Public Command As String
        Public Vpos As Long
        Public Premium As Integer
        Public anonymity As Boolean

        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    Public Class StadingC_EventArgs
        Inherits System.EventArgs
        ''' <summary>
        ''' Same fields as Arena_EventArgs, filled by StadingC_OnReceiveChat.
        ''' </summary>
        Public No As Long
        Public Message As String
        Public Message_Date As Date
        Public ID As String
        Public Command As String
        Public Vpos As Long
        Public Premium As Integer
        Public anonymity As Boolean

        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    Public Class StadingD_EventArgs
        Inherits System.EventArgs
        ''' <summary>
        ''' Same fields as Arena_EventArgs, filled by StadingD_OnReceiveChat.
        ''' </summary>
        Public No As Long
        Public Message As String
        Public Message_Date As Date
        Public ID As String
        Public Command As String
        Public Vpos As Long
        Public Premium As Integer
        Public anonymity As Boolean


        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    Public Class StadingE_EventArgs
        Inherits System.EventArgs
        ''' <summary>
        ''' Same fields as Arena_EventArgs, filled by StadingE_OnReceiveChat.
        ''' </summary>
        Public No As Long
        Public Message As String
        Public Message_Date As Date
        Public ID As String
        Public Command As String
        Public Vpos As Long
        Public Premium As Integer
        Public anonymity As Boolean


        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    Public Class StadingF_EventArgs
        Inherits System.EventArgs
        ''' <summary>
        ''' Same fields as Arena_EventArgs, filled by StadingF_OnReceiveChat.
        ''' </summary>
        Public No As Long
        Public Message As String
        Public Message_Date As Date
        Public ID As String
        Public Command As String
        Public Vpos As Long
        Public Premium As Integer
        Public anonymity As Boolean
 
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    Public Class StadingG_EventArgs
        Inherits System.EventArgs
        ''' <summary>
        ''' Same fields as Arena_EventArgs, filled by StadingG_OnReceiveChat.
        ''' </summary>
        Public No As Long
        Public Message As String
        Public Message_Date As Date
        Public ID As String
        Public Command As String
        Public Vpos As Long
        Public Premium As Integer
        Public anonymity As Boolean


        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    Public Class StadingH_EventArgs
        Inherits System.EventArgs
        ''' <summary>
        ''' Same fields as Arena_EventArgs, filled by StadingH_OnReceiveChat.
        ''' </summary>
        Public No As Long
        Public Message As String
        Public Message_Date As Date
        Public ID As String
        Public Command As String
        Public Vpos As Long
        Public Premium As Integer
        Public anonymity As Boolean

        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    Public Class StadingI_EventArgs
        Inherits System.EventArgs
        ''' <summary>
        ''' Same fields as Arena_EventArgs, filled by StadingI_OnReceiveChat; StadingJ_Received and
        ''' StadingK_Received are declared with this type too.
        ''' </summary>
        Public No As Long
        Public Message As String
        Public Message_Date As Date
        Public ID As String
        Public Command As String
        Public Vpos As Long
        Public Premium As Integer
        Public anonymity As Boolean


        Public Sub New()
            MyBase.New()
        End Sub
    End Class
  
    Public Class StadingJ_EventArgs
        Inherits System.EventArgs
        ''' <summary>
        ''' Same field layout as Arena_EventArgs.
        ''' </summary>
        Public No As Long
        Public Message As String
        Public Message_Date As Date
        Public ID As String
        Public Command As String
        Public Vpos As Long
        Public Premium As Integer
        Public anonymity As Boolean


        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    Public Class StadingK_EventArgs
        Inherits System.EventArgs
        ''' <summary>
        ''' Same field layout as Arena_EventArgs.
        ''' </summary>
        Public No As Long
        Public Message As String
        Public Message_Date As Date
        Public ID As String
        Public Command As String
        Public Vpos As Long
        Public Premium As Integer
        Public anonymity As Boolean


        Public Sub New()
            MyBase.New()
        End Sub
    End Class
End Class
