' NwaySite: a stand-in for the video site's web API and comment servers, for running and testing
' Nway on this machine. This file: the comment servers (TCP, NUL-framed UTF-8 XML).
'
' A client sends <thread thread="T" res_from="-N" .../>\0 and gets
' <thread resultcode="0" thread="T" last_res="L" ticket="0x.." server_time=".."/>\0, then the last
' N chats of T (res_from > 0: from that number on; with when= and waybackkey=: only chats dated up
' to when), and from then on every new chat of T. A client sends <chat thread="T" ...>text</chat>\0
' to post: it gets <chat_result thread="T" status="0" no="n"/>\0 and the chat goes to every
' connection listening to T. Threads are keyed by number and served on every port.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.Xml

''' <summary>
''' One stored comment; ToXml writes the attributes in a fixed order and leaves out anonymity, name,
''' locale and score when they are unset or empty.
''' </summary>
Public Class Chat
    Public Thread As Long
    Public No As Long
    Public Vpos As Long
    Public [Date] As Long
    Public Mail As String = ""
    Public UserId As String = ""
    Public Premium As String = "0"
    Public Text As String = ""
    Public Name As String
    Public Locale As String
    Public Anonymity As Boolean
    Public Score As String

    Public Function ToXml() As String
        Dim sb As New StringBuilder()
        sb.Append("<chat thread=""").Append(Thread).Append(""" no=""").Append(No).Append(""" vpos=""").Append(Vpos)
        sb.Append(""" date=""").Append([Date]).Append(""" mail=""").Append(Esc(Mail)).Append(""" user_id=""").Append(Esc(UserId))
        sb.Append(""" premium=""").Append(Esc(Premium)).Append("""")
        If Anonymity Then sb.Append(" anonymity=""1""")
        If Not String.IsNullOrEmpty(Name) Then sb.Append(" name=""").Append(Esc(Name)).Append("""")
        If Not String.IsNullOrEmpty(Locale) Then sb.Append(" locale=""").Append(Esc(Locale)).Append("""")
        If Not String.IsNullOrEmpty(Score) Then sb.Append(" score=""").Append(Esc(Score)).Append("""")
        sb.Append(">").Append(Esc(Text)).Append("</chat>")
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Nothing gives an empty string. The apostrophe is not escaped, which works because every
    ''' attribute is written in double quotes. Other characters below 32 are dropped, so a 1 between
    ''' "a" and "b" yields "ab".
    ''' </summary>
    Public Shared Function Esc(s As String) As String
        If s Is Nothing Then Return ""
        Dim sb As New StringBuilder()
        For Each ch As Char In s
            Select Case ch
                Case "&"c : sb.Append("&amp;")
                Case "<"c : sb.Append("&lt;")
                Case ">"c : sb.Append("&gt;")
                Case """"c : sb.Append("&quot;")
                Case Else
                    ' Characters XML 1.0 does not allow would make the client's parse fail.
                    If AscW(ch) >= 32 OrElse ch = vbTab OrElse ch = vbLf OrElse ch = vbCr Then sb.Append(ch)
            End Select
        Next
        Return sb.ToString()
    End Function
End Class

''' <summary>
''' Per-thread state shared by all connections. Chats stay in number order with No equal to index +
''' 1, because Post numbers by count and nothing removes chats.
''' </summary>
Public Class ChatThread
    Public Id As Long
    Public ReadOnly Lock As New Object          ' held while numbering, storing and delivering
    Public ReadOnly Chats As New List(Of Chat)
    Public ReadOnly Listeners As New List(Of Client)

    Public ReadOnly Property Ticket As String
        Get
            ' Only Id goes into this, so a thread always reports the same ticket; Id 1 gives
            ' 1*31+7 = 38, written "0x00000026". The mask keeps the low 32 bits and x8 pads the
            ' result to eight hex digits.
            Return "0x" & ((Id * 31 + 7) And &HFFFFFFFFL).ToString("x8")
        End Get
    End Property
End Class

''' <summary>
''' One TCP connection. WriteLock serialises writes, so a delivery from another connection's post
''' can't interleave bytes with this client's own replies.
''' </summary>
Public Class Client
    Public ReadOnly Tcp As TcpClient
    Public ReadOnly Stream As NetworkStream
    Public ReadOnly WriteLock As New Object
    Public ReadOnly Threads As New List(Of Long)
    ''' <summary>
    ''' Set when a write fails or Serve ends; later Sends then throw at once instead of writing.
    ''' </summary>
    Public Dead As Boolean

    Public Sub New(tcp As TcpClient)
        Me.Tcp = tcp
        ' NoDelay sends each short message without waiting to batch it. With the 5000 ms timeout a
        ' stalled reader makes Send fail rather than block; Post holds th.Lock while sending, so
        ' that stall can delay other posters on the thread.
        tcp.NoDelay = True
        tcp.SendTimeout = 5000
        Stream = tcp.GetStream()
    End Sub

    ''' <summary>Writes each message followed by NUL. paced: in writes of at most ~4 KB with a short
    ''' pause between them, because some of the program's readers take 4096 bytes at a time and drop
    ''' a message cut at the end of a read.</summary>
    Public Sub Send(msgs As IList(Of String), Optional paced As Boolean = False)
        SyncLock WriteLock
            If Dead Then Throw New SocketException(10054)
            Try
                Dim buf As New List(Of Byte)
                For Each m In msgs
                    Dim b As Byte() = Encoding.UTF8.GetBytes(m)
                    ' The buffer is flushed before a message that would take it past 4000 bytes,
                    ' NUL included: 3900 buffered plus a 150-byte message gives 4051, so the 3900
                    ' go first. Because of buf.Count > 0, a single message over 4000 bytes still
                    ' goes out whole.
                    If paced AndAlso buf.Count > 0 AndAlso buf.Count + b.Length + 1 > 4000 Then
                        Stream.Write(buf.ToArray(), 0, buf.Count)
                        buf.Clear()
                        Thread.Sleep(20)
                    End If
                    buf.AddRange(b)
                    buf.Add(0)
                Next
                If buf.Count > 0 Then Stream.Write(buf.ToArray(), 0, buf.Count)
            Catch
                ' Marking the client dead and rethrowing lets Post or OnThread decide whether to
                ' drop it.
                Dead = True
                Throw
            End Try
        End SyncLock
    End Sub
End Class

Public Module Comments
    ''' <summary>
    ''' Threads are created on first mention, never removed, and guarded by Site.Gate.
    ''' </summary>
    Private ReadOnly threadsById As New Dictionary(Of Long, ChatThread)

    ''' <summary>
    ''' Any number, including 0 from a missing attribute, gets a thread on demand.
    ''' </summary>
    Public Function GetThread(t As Long) As ChatThread
        SyncLock Site.Gate
            Dim th As ChatThread = Nothing
            If Not threadsById.TryGetValue(t, th) Then
                th = New ChatThread With {.Id = t}
                threadsById(t) = th
            End If
            Return th
        End SyncLock
    End Function

    Public Function CountChats(t As Long) As Integer
        Dim th = GetThread(t)
        SyncLock th.Lock
            Return th.Chats.Count
        End SyncLock
    End Function

    Public Function CountListeners(t As Long) As Integer
        Dim th = GetThread(t)
        SyncLock th.Lock
            Return th.Listeners.Count
        End SyncLock
    End Function

    ''' <summary>Numbers and stores c in thread t, calls beforeDeliver (the poster's chat_result),
    ''' then sends the chat to every listener of t, in number order.</summary>
    Public Sub Post(t As Long, c As Chat, Optional beforeDeliver As Action = Nothing)
        ' Numbering uses Chats.Count + 1, so numbers stay dense only because chats are never
        ' removed. Delivery happens under the same lock as numbering, which keeps listeners in
        ' number order.
        Dim th = GetThread(t)
        SyncLock th.Lock
            c.Thread = t
            c.No = th.Chats.Count + 1
            c.Date = Site.Now()
            th.Chats.Add(c)
            If beforeDeliver IsNot Nothing Then beforeDeliver()
            Dim x As String() = {c.ToXml()}
            ' ToArray copies the list because failing listeners are removed inside the loop. A
            ' closed listener's own Serve read then fails, and its cleanup runs.
            For Each cl In th.Listeners.ToArray()
                Try
                    cl.Send(x)
                Catch
                    th.Listeners.Remove(cl)
                    Try : cl.Tcp.Close() : Catch : End Try
                End Try
            Next
        End SyncLock
    End Sub

    ''' <summary>
    ''' The loop never ends; each connection gets a background thread, so open connections don't
    ''' keep the process alive. An accept error is logged and retried after 100 ms.
    ''' </summary>
    Public Sub AcceptLoop(l As TcpListener)
        Do
            Try
                Dim c As TcpClient = l.AcceptTcpClient()
                Dim t As New Thread(Sub() Serve(c)) With {.IsBackground = True}
                t.Start()
            Catch ex As Exception
                Site.Log("TCP accept error: " & ex.Message)
                Thread.Sleep(100)
            End Try
        Loop
    End Sub

    Private Sub Serve(tcp As TcpClient)
        Dim cl As Client = Nothing
        Try
            cl = New Client(tcp)
            ' Bytes are collected until a NUL and decoded only then, so a UTF-8 character split
            ' across two reads stays whole. A final message without a NUL is dropped when the peer
            ' closes.
            Dim buf(8191) As Byte
            Dim acc As New List(Of Byte)
            Do
                Dim n As Integer = cl.Stream.Read(buf, 0, buf.Length)
                If n <= 0 Then Exit Do
                For i As Integer = 0 To n - 1
                    If buf(i) = 0 Then
                        Dim msg As String = Encoding.UTF8.GetString(acc.ToArray())
                        acc.Clear()
                        Handle(cl, msg)
                    Else
                        acc.Add(buf(i))
                    End If
                Next
            Loop
        Catch
            ' the client vanished
        Finally
            ' Dead is set before the client is removed from its threads, so a Post racing with
            ' this cleanup throws instead of writing, and later posts skip it.
            If cl IsNot Nothing Then
                cl.Dead = True
                For Each t In cl.Threads.ToArray()
                    Dim th = GetThread(t)
                    SyncLock th.Lock
                        th.Listeners.Remove(cl)
                    End SyncLock
                Next
            End If
            Try : tcp.Close() : Catch : End Try
        End Try
    End Sub

    Private Sub Handle(cl As Client, msg As String)
        msg = msg.Trim()
        If msg = "" Then Return
        Dim el As XmlElement
        Try
            ' With no resolver, LoadXml does not fetch external resources. A message that fails to
            ' parse is logged and skipped, and the connection stays open.
            Dim doc As New XmlDocument With {.XmlResolver = Nothing}
            doc.LoadXml(msg)
            el = doc.DocumentElement
        Catch ex As Exception
            Site.Log("TCP bad message: " & msg)
            Return
        End Try
        Select Case el.Name
            Case "thread" : OnThread(cl, el)
            Case "chat" : OnChat(cl, el)
            Case Else : Site.Log("TCP unknown message: " & msg)
        End Select
    End Sub

    ''' <summary>
    ''' A missing attribute gives "" from GetAttribute, which fails to parse and yields dflt. For
    ''' example, " 42 " gives 42 after Trim, while "x" gives dflt.
    ''' </summary>
    Private Function NumAttr(el As XmlElement, name As String, dflt As Long) As Long
        Dim v As Long
        If Long.TryParse(el.GetAttribute(name).Trim(), v) Then Return v
        Return dflt
    End Function

    Private Sub OnThread(cl As Client, el As XmlElement)
        Dim t As Long = NumAttr(el, "thread", 0)
        Dim resFrom As Long = NumAttr(el, "res_from", 0)
        ' Date filtering needs both when and waybackkey; when alone has no effect, because whenT
        ' is used only in wayback mode.
        Dim wayback As Boolean = el.HasAttribute("when") AndAlso el.HasAttribute("waybackkey")
        Dim whenT As Long = NumAttr(el, "when", Long.MaxValue)
        Dim th = GetThread(t)
        SyncLock th.Lock
            Dim pool As List(Of Chat) = If(wayback, th.Chats.Where(Function(c) c.Date <= whenT).ToList(), th.Chats)
            Dim picked As IEnumerable(Of Chat)
            ' A negative res_from means the last N chats, at most 1000: with 250 chats, -100 skips
            ' 150 and sends 151 to 250. Capping before CInt keeps large N within Integer.
            If resFrom < 0 Then
                picked = pool.Skip(Math.Max(0, pool.Count - CInt(Math.Min(-resFrom, 1000))))
            ElseIf resFrom > 0 Then
                ' A positive N sends chats numbered N and up, at most 1000. A res_from of 0 or
                ' none sends no backlog, only the header and later live chats.
                picked = pool.Where(Function(c) c.No >= resFrom).Take(1000)
            Else
                picked = New Chat() {}
            End If
            Dim msgs As New List(Of String)
            ' last_res counts every chat in the thread, even when the backlog is filtered by date.
            msgs.Add(String.Format("<thread resultcode=""0"" thread=""{0}"" last_res=""{1}"" ticket=""{2}"" revision=""1"" server_time=""{3}""/>",
                                   t, th.Chats.Count, th.Ticket, Site.Now()))
            msgs.AddRange(picked.Select(Function(c) c.ToXml()))
            Site.Log("TCP thread=" & t & " res_from=" & resFrom & If(wayback, " when=" & whenT & " waybackkey=" & el.GetAttribute("waybackkey"), "") &
                     " sent=" & (msgs.Count - 1))
            ' The backlog is sent and the client registered while th.Lock is held, and Post needs
            ' that lock, so no chat is missed or sent twice. If the send fails, the client is not
            ' registered.
            Try
                cl.Send(msgs, True)
                If Not th.Listeners.Contains(cl) Then th.Listeners.Add(cl)
                SyncLock cl.WriteLock
                    If Not cl.Threads.Contains(t) Then cl.Threads.Add(t)
                End SyncLock
            Catch
            End Try
        End SyncLock
    End Sub

    Private Sub OnChat(cl As Client, el As XmlElement)
        Dim t As Long = NumAttr(el, "thread", 0)
        ' Thread, number and date are set by Post. A missing premium becomes "0" and a missing
        ' vpos becomes 0.
        Dim c As New Chat With {.UserId = el.GetAttribute("user_id"), .Mail = el.GetAttribute("mail"), .Text = el.InnerText,
                                .Premium = If(el.HasAttribute("premium"), el.GetAttribute("premium"), "0"),
                                .Locale = el.GetAttribute("locale"), .Vpos = NumAttr(el, "vpos", 0)}
        ' mail "184" (among the space-separated commands) posts anonymously.
        If c.Mail.Split(" "c).Contains("184") Then
            c.Anonymity = True
            ' The low 24 bits of the user ID's hash are XORed with the thread's low 24 bits, so
            ' one user gets a different anonymous ID in each thread. x6 pads the result to six hex
            ' digits.
            c.UserId = "anon" & ((CLng(c.UserId.GetHashCode()) And &HFFFFFFL) Xor (t And &HFFFFFFL)).ToString("x6") & "Nw"
        End If
        ' A thread with no entry in Site.ThreadOwner has no broadcast, so its posts are accepted.
        Dim b As Broadcast = Nothing
        SyncLock Site.Gate
            Site.ThreadOwner.TryGetValue(t, b)
        End SyncLock
        Site.Log("TCP chat thread=" & t & " user=" & el.GetAttribute("user_id") & " mail=" & c.Mail & " premium=" & c.Premium &
                 " ticket=" & el.GetAttribute("ticket") & " postkey=" & el.GetAttribute("postkey") & " text=" & c.Text &
                 If(b IsNot Nothing AndAlso b.Ended, " (ended: refused)", ""))
        ' Send errors are swallowed here, so a poster that has gone away doesn't stop its chat
        ' from reaching the others.
        Dim result = Sub(status As Integer, no As Long)
                         Try
                             cl.Send({String.Format("<chat_result thread=""{0}"" status=""{1}"" no=""{2}""/>", t, status, no)})
                         Catch
                         End Try
                     End Sub
        ' A chat sent to an ended broadcast gets status 1 with number 0 and is not stored.
        If b IsNot Nothing AndAlso b.Ended Then
            result(1, 0)
            Return
        End If
        ' Post sets c.No before it calls the lambda and before it delivers, so the poster receives
        ' its number ahead of its own chat.
        Post(t, c, Sub() result(0, c.No))
    End Sub
End Module
