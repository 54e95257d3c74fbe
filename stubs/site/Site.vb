' NwaySite: a stand-in for the video site's web API and comment servers, for running and testing
' Nway on this machine. This file: start-up, the shared state (broadcasts, comment threads, log)
' and the control commands (stdin lines and http://nway.stub/... calls).
'
' Rules (fixed, so tests can rely on them):
' - The program's user is user 1000 ("ユーザー1000"), premium.
' - Broadcast lvN: N odd => owned by user 1000 in community co1 (is_owner 1);
'   N even => owned by user 2000 in community co2 (is_owner 0). Community coK is owned by user K*1000.
' - Arena thread of lvN = 1000000000 + (N mod 100000000) * 10; seat room k (A=1 ... I=9) = arena + k.
' - Arena server = slot (N mod 50) of the user-broadcast list in nicocomentsever.vb
'   (msg101:2805 ... msg105:2854); room k = slot + k, wrapping after 2854 to msg101:2805.
' - A broadcast is created when first named; it opened 6 minutes ago, started 5 minutes ago and
'   ends 30 minutes from then. It ends only by the "end" control (never by the clock).
' - The watch page shows the member-only notice when N is a multiple of 10.
' - Operator comments (POST watch.live.nicovideo.jp/api/broadcast/lvN) need token "tok<N>", the
'   one getpublishstatus hands out; otherwise, or once ended, the answer is status=error&error=0.
'
' Run: mono bin/Debug/net48/NwaySite.exe [proxy-port]  (or start.sh / stop.sh), then the program
' with http_proxy=http://127.0.0.1:8280. Control (through the proxy, or straight to the port):
'   GET http://nway.stub/post?thread=T&user=U&text=...&premium=0&mail=&name=&score=S (NG-share score)
'   GET http://nway.stub/post?lv=N[&room=k]&user=U&text=...     (room k: 0 arena, 1 = A ... 9 = I)
'   GET http://nway.stub/end?lv=N        /disconnect (premium 2) to arena and rooms; lvN is ended
'   GET http://nway.stub/alert?lv=N      "N,coK,owner" on the alert thread (getalertinfo)
'   GET http://nway.stub/log[?clear=1]   what the stand-in received, one line each
'   GET http://nway.stub/chats?thread=T  the stored chats of thread T
' stdin lines: post T U text | postlv N U text | end N | alert N | log
Imports System.Collections.Generic
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Class Broadcast
    Public N As Long
    Public Owner As Long
    Public Community As String
    Public OpenTime As Long
    Public StartTime As Long
    Public EndTime As Long
    Public Ended As Boolean
    Public Tags As New List(Of String) From {"一般(その他)"}

    Public ReadOnly Property Id As String
        Get
            Return "lv" & N
        End Get
    End Property
    Public ReadOnly Property ArenaThread As Long
        Get
            Return 1000000000L + (N Mod 100000000L) * 10
        End Get
    End Property
    Public ReadOnly Property Slot As Integer
        Get
            Return CInt(N Mod 50)
        End Get
    End Property
    Public ReadOnly Property Title As String
        Get
            Return "Broadcast lv" & N
        End Get
    End Property
    Public ReadOnly Property Token As String
        Get
            Return "tok" & N
        End Get
    End Property
    Public ReadOnly Property TagToken As String
        Get
            Return "tag" & N
        End Get
    End Property
End Class

Public Module Site
    Public ReadOnly Gate As New Object
    Public Const UserId As Long = 1000
    Public Const AlertThread As Long = 1
    Public Const BasePort As Integer = 2805
    Public Const PortCount As Integer = 50
    Public Broadcasts As New Dictionary(Of Long, Broadcast)
    Public ThreadOwner As New Dictionary(Of Long, Broadcast)
    Public LastAsked As Broadcast
    Private ReadOnly logLines As New List(Of String)

    Public Function Now() As Long
        Return DateTimeOffset.UtcNow.ToUnixTimeSeconds()
    End Function

    Public Function UserName(id As String) As String
        Return "ユーザー" & id
    End Function

    ''' <summary>Host and port of slot s (0-49, wrapping) of the user-broadcast server list.</summary>
    Public Function SlotHost(s As Integer) As String
        Return "msg10" & ((s Mod 50) \ 10 + 1) & ".live.nicovideo.jp"
    End Function
    Public Function SlotPort(s As Integer) As Integer
        Return BasePort + (s Mod 50)
    End Function

    ''' <summary>The broadcast lvN, created on first use.</summary>
    Public Function GetBroadcast(n As Long) As Broadcast
        SyncLock Gate
            Dim b As Broadcast = Nothing
            If Not Broadcasts.TryGetValue(n, b) Then
                b = New Broadcast With {.N = n}
                b.Owner = If(n Mod 2 = 1, UserId, 2000)
                b.Community = "co" & (b.Owner \ 1000)
                b.StartTime = Site.Now() - 300
                b.OpenTime = b.StartTime - 60
                b.EndTime = b.StartTime + 35 * 60
                Broadcasts(n) = b
                For k As Integer = 0 To 9
                    ThreadOwner(b.ArenaThread + k) = b
                Next
            End If
            Return b
        End SyncLock
    End Function

    ''' <summary>"lv1234", "1234" => broadcast; "coK" => its newest broadcast that has not ended.</summary>
    Public Function FindBroadcast(v As String) As Broadcast
        If v Is Nothing Then Return Nothing
        v = v.Trim()
        Dim n As Long
        If v.StartsWith("lv") AndAlso Long.TryParse(v.Substring(2), n) AndAlso n > 0 Then Return GetBroadcast(n)
        If Long.TryParse(v, n) AndAlso n > 0 Then Return GetBroadcast(n)
        If v.StartsWith("co") Then Return CurrentOf(v)
        Return Nothing
    End Function

    Public Function CurrentOf(community As String) As Broadcast
        SyncLock Gate
            Dim best As Broadcast = Nothing
            For Each b In Broadcasts.Values
                If b.Community = community AndAlso Not b.Ended AndAlso (best Is Nothing OrElse b.N > best.N) Then best = b
            Next
            Return best
        End SyncLock
    End Function

    Public Sub Log(line As String)
        Dim s As String = DateTime.Now.ToString("HH:mm:ss") & " " & line.Replace(vbCr, " ").Replace(vbLf, " ")
        SyncLock logLines
            logLines.Add(s)
        End SyncLock
        Console.WriteLine(s)
    End Sub

    Public Function LogText(clear As Boolean) As String
        SyncLock logLines
            Dim s As String = String.Join(vbLf, logLines) & If(logLines.Count > 0, vbLf, "")
            If clear Then logLines.Clear()
            Return s
        End SyncLock
    End Function

    ''' <summary>Control: a comment from another user (or the system) into thread t.</summary>
    Public Function ControlPost(t As Long, user As String, text As String, premium As String, mail As String, name As String, Optional score As String = Nothing) As Chat
        Dim c As New Chat With {.UserId = If(String.IsNullOrEmpty(user), "2001", user), .Text = If(text, ""),
                                .Premium = If(String.IsNullOrEmpty(premium), "0", premium), .Mail = If(mail, ""), .Name = name, .Score = score}
        Dim b As Broadcast = Nothing
        SyncLock Gate
            ThreadOwner.TryGetValue(t, b)
        End SyncLock
        c.Vpos = If(b Is Nothing, 0, (Site.Now() - b.OpenTime) * 100)
        Comments.Post(t, c)
        Log("CONTROL post thread=" & t & " no=" & c.No & " user=" & c.UserId & " premium=" & c.Premium & " mail=" & c.Mail & " text=" & c.Text)
        Return c
    End Function

    ''' <summary>Control: end lvN. Sends /disconnect (premium 2) to the arena and all nine rooms.</summary>
    Public Sub ControlEnd(b As Broadcast)
        SyncLock Gate
            If b.Ended Then Return
            b.Ended = True
        End SyncLock
        For k As Integer = 0 To 9
            Comments.Post(b.ArenaThread + k, New Chat With {.UserId = CStr(b.Owner), .Premium = "2", .Text = "/disconnect",
                                                             .Vpos = (Site.Now() - b.OpenTime) * 100})
        Next
        Log("CONTROL end " & b.Id)
    End Sub

    ''' <summary>Control: an alert "N,coK,owner" on the alert thread (getalertinfo).</summary>
    Public Sub ControlAlert(b As Broadcast)
        ControlPost(AlertThread, "0", b.N & "," & b.Community & "," & b.Owner, "0", "", Nothing)
    End Sub

    ''' <summary>One control line from stdin: post T U text | postlv N U text | end N | alert N | log.</summary>
    Public Function RunCommand(line As String) As String
        Dim p As String() = line.Trim().Split(New Char() {" "c}, 4, StringSplitOptions.RemoveEmptyEntries)
        If p.Length = 0 Then Return ""
        Try
            Select Case p(0)
                Case "post"
                    Dim c = ControlPost(CLng(p(1)), p(2), If(p.Length > 3, p(3), ""), "0", "", Nothing)
                    Return "ok no=" & c.No
                Case "postlv"
                    Dim c = ControlPost(FindBroadcast(p(1)).ArenaThread, p(2), If(p.Length > 3, p(3), ""), "0", "", Nothing)
                    Return "ok no=" & c.No
                Case "end"
                    ControlEnd(FindBroadcast(p(1)))
                    Return "ok"
                Case "alert"
                    ControlAlert(FindBroadcast(p(1)))
                    Return "ok"
                Case "log"
                    Return LogText(False)
            End Select
        Catch ex As Exception
            Return "error " & ex.Message
        End Try
        Return "unknown command (post T U text | postlv N U text | end N | alert N | log)"
    End Function
End Module

Public Module Program
    Public Sub Main(args As String())
        Dim port As Integer = 8280
        If args.Length > 0 Then port = CInt(args(0))
        For p As Integer = BasePort To BasePort + PortCount - 1
            Dim l As New TcpListener(IPAddress.Loopback, p)
            l.Start()
            Dim t As New Thread(Sub() Comments.AcceptLoop(l)) With {.IsBackground = True}
            t.Start()
        Next
        Dim h As New TcpListener(IPAddress.Loopback, port)
        h.Start()
        Dim ht As New Thread(Sub() WebApi.AcceptLoop(h)) With {.IsBackground = True}
        ht.Start()
        Console.WriteLine("NwaySite: proxy on 127.0.0.1:" & port & ", comment servers on 127.0.0.1:" &
                          BasePort & "-" & (BasePort + PortCount - 1))
        ' Control lines from stdin; at EOF (e.g. </dev/null) the server keeps running.
        Dim line As String = Console.ReadLine()
        Do While line IsNot Nothing
            Dim r As String = RunCommand(line)
            If r <> "" Then Console.WriteLine(r)
            line = Console.ReadLine()
        Loop
        Thread.Sleep(Timeout.Infinite)
    End Sub
End Module
