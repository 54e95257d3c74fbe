' Receives live comments over a TCP socket, passes each chat element to OnReceiveChat, hands
' selected comment text to a Bouyomi object, and handles the comment grid's colouring and context
' menu. startReceiveChat sends a thread request that ends in a NUL byte. It then splits the
' incoming bytes on NUL separators and parses each piece as XML. A receive timeout sets restart
' and reconnects, this time asking only for the newest comment. When the read loop ends,
' disconnectsyori runs on the UI thread through Invoke, and grid updates also go through Invoke
' with delegates held in fields such as comeh and __givethcolor.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.ControlChars
Imports System.Threading
Imports System.Diagnostics
Imports System.Text.RegularExpressions
Imports TamioreRemoting
Imports System.Runtime.Remoting
Imports System.Net.Sockets
Imports System.Xml
Imports System.Text
Imports System.Runtime.Remoting.Channels.Tcp
Imports System.IO
Imports System.Xml.Serialization
Imports AxWMPLib
Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Imports System.Net
Imports System.Runtime.CompilerServices

Partial Public Class Form1
    Inherits System.Windows.Forms.Form
#Disable Warning BC42105 ' 関数は、すべてのコード パスに値を返しません
#Disable Warning BC42105 ' 関数は、すべてのコード パスに値を返しません
    ''' <summary>
    ''' When bouyomicancel is True, bouyomichan drops any message that begins with bouyomicancelstr.
    ''' </summary>
    Dim bouyomicancelstr As String
    Dim bouyomicancel As Boolean
    ''' <summary>
    ''' Holds the absolute difference between last_res and getkakocome. For example, last_res 1000
    ''' and getkakocome 300 give 700, and last_res 1000 and getkakocome 1200 give 200.
    ''' </summary>
    Dim kousikicomecount As Long
    Dim thread As System.Threading.Thread
    ''' <summary>
    ''' Count of past comments requested through res_from when kakocom is True; it is also compared
    ''' with last_res when the thread element arrives.
    ''' </summary>
    Dim getkakocome As Integer
    Dim bou As New Bouyomi
    Dim comecount As Integer
    Private Const CHAT_DATA_SYMBOL As String = "<chat thread="
    ''' <summary>
    ''' Fixed size of the one-shot buffer used by startReceiveChat2 and readmessages.
    ''' </summary>
    Private Const BUFFER_SIZE2 As Integer = 161840
    Dim postkey As String
    Dim ticket As String
    Dim kakocom As Boolean
    Dim nlestart As Boolean
    ''' <summary>
    ''' Delegate to adddatagrid, invoked by cometodatagrid so that rows are added on the UI thread.
    ''' </summary>
    Public comeh As New come(AddressOf adddatagrid)
    ''' <summary>
    ''' Text handed from bouyomichan's thread to bouyomi2; it is written and read only while
    ''' forboulock is held.
    ''' </summary>
    Private forboumsg As String
    Private ReadOnly forboulock As New Object
    ''' <summary>
    ''' The thread is only built here and started in one of the branches below, so every filter that
    ''' exits first keeps the message from being passed on. The method does nothing when no process
    ''' with the checked name is running.
    ''' </summary>
    Private Sub bouyomichan(ByVal msg, prepre)
        If Process.GetProcessesByName("BouyomiChan").Length = 0 Then
            Exit Sub
        End If
        Dim vo As New System.Threading.Thread(Sub()
                                                  SyncLock forboulock
                                                      forboumsg = msg
                                                      bouyomi2()
                                                  End SyncLock
                                              End Sub)
        ' The cancel prefix must match at position 1, so "xabc" with the prefix "abc" is still
        ' passed on.
        If bouyomicancel = True And InStr(1, msg, bouyomicancelstr) = 1 Then Exit Sub
        ' CheckBox1 enables the whole feature, and messages are skipped while kako is True.
        If CheckBox1.Checked = True And kako = False Then
            ' For prepre 3, CheckBox14 suppresses the message outright. For prepre 2 or 3,
            ' CheckBox12 suppresses messages that start with "/" or "<".
            If prepre = 3 And CheckBox14.Checked = True Then Exit Sub
            If prepre = 3 And (InStr(1, msg, "/", 1) = 1 Or InStr(1, msg, "<", 1) = 1) And CheckBox12.Checked = True Then Exit Sub
            If prepre = 2 And (InStr(1, msg, "/", 1) = 1 Or InStr(1, msg, "<", 1) = 1) And CheckBox12.Checked = True Then Exit Sub
            If InStr(1, msg, "/press", 1) = 1 Or InStr(1, msg, "/disc", 1) = 1 Then
                If CheckBox12.Checked = True Then Exit Sub
                ' Each thread sets forboumsg and calls bouyomi2 while holding forboulock, so
                ' concurrent calls do not share the text.
                vo.Start()
            Else
                If prepre = 3 And Not CheckBox14.Checked = True Then
                    vo.Start()
                Else
                    If prepre <> 3 And Not InStr(1, msg, "/press", 1) = 1 Or Not InStr(1, msg, "/disc", 1) = 1 And CheckBox12.Checked = True Then
                        vo.Start()
                    Else
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Exceptions from Mozi are swallowed, so a failed hand-off leaves forboumsg unchanged until
    ''' the next message overwrites it.
    ''' </summary>
    Private Sub bouyomi2()
        Try
            bou.Mozi("", forboumsg)
            forboumsg = ""
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Unpacks a view record, derives premium and the display name, then marshals everything to
    ''' adddatagrid through comeh on the UI thread.
    ''' </summary>
    Public Sub cometodatagrid(ByVal view As view)
        Dim no As Integer = view.no
        Dim message As String = view.message
        Dim command As String = view.command
        Dim velocityS As String = view.time
        Dim name As String = view.name
        Dim id As String = view.id
        Dim pre As Integer = view.pre
        Dim vpost As String = view.vpost
        Dim premium As Boolean
        If pre = 0 Then
            premium = False
        Else
            premium = True
        End If
        ' coteselect returns a stored name for the id; an empty result falls back to showing the
        ' id itself.
        Dim seikei As String = coteselect(id)
        If seikei = "" Then seikei = id
        ' Option Strict Off lets the string vpost be divided as a number. For example, "12345"
        ' becomes 123.45 before it is formatted by hhmmss.
        vpost = hhmmss((vpost / 100))
        ' The argument order must match the come delegate's signature, because Invoke passes the
        ' arguments positionally.
        Invoke(comeh, no, message, command, velocityS, seikei, id, premium, pre, vpost)
    End Sub
    ''' <summary>
    ''' Reads into buffer, after the first Read, while more data is waiting or the last message is
    ''' not yet terminated by a NUL, until the buffer is full. Returns the number of bytes read.
    ''' </summary>
    Private Function readmessages(ByVal stream As NetworkStream, ByVal buffer As Byte()) As Integer
        ' The first Read blocks until some data arrives. A result of 0 means the peer closed, and
        ' the loop is then skipped.
        Dim size As Integer = stream.Read(buffer, 0, buffer.Length)
        ' Reading continues while bytes are still queued or the last byte read is not the NUL
        ' separator. This keeps a message that was cut across reads from being left partial, and
        ' the buffer length caps the total.
        Do While size > 0 AndAlso size < buffer.Length AndAlso (stream.DataAvailable OrElse buffer(size - 1) <> 0)
            Dim n As Integer = stream.Read(buffer, size, buffer.Length - size)
            If n = 0 Then Exit Do
            size += n
        Loop
        Return size
    End Function
    Private Sub startReceiveChat2(ByVal liveInfo As Liveinfo)
        Try
            Dim utf8 As Encoding = Encoding.UTF8
            Using client As New System.Net.Sockets.TcpClient(liveInfo.MessageServerAddress, liveInfo.MessageServerPort)
                Using stream As System.Net.Sockets.NetworkStream = client.GetStream()
                    ' res_from -500 asks the server for up to the 500 most recent comments in this
                    ' single fetch.
                    Dim threadMsg As String = String.Format(THREAD_MESSAGE_FORMAT, liveInfo.ThreadId, -500)
                    Dim sendBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(threadMsg)
                    ' The last byte of the encoded text is overwritten with 0, so the server sees
                    ' a NUL-terminated message.
                    sendBytes(sendBytes.Length - 1) = 0
                    stream.Write(sendBytes, 0, sendBytes.Length)
                    ' Exactly BUFFER_SIZE2 bytes.
                    Dim readBytes As Byte() = New Byte(BUFFER_SIZE2 - 1) {}
                    Dim size As Integer = readmessages(stream, readBytes)
                    ' The whole buffer is decoded, including its zero-filled tail. After the
                    ' split, that tail becomes the final element, which the loop never reaches.
                    Dim receiveData As String = utf8.GetString(readBytes)
                    Dim receiveList As String() = receiveData.Split(ControlChars.NullChar)
                    ' Starting at 1 skips the first NUL-delimited piece, and only pieces that
                    ' begin with CHAT_DATA_SYMBOL are parsed as comments.
                    Dim i As Integer = 1
                    Do While i <> receiveList.Count - 1
                        If receiveList(i).StartsWith(CHAT_DATA_SYMBOL) Then
                            'コメント解析
                            OnReceiveChat(receiveList(i).ToString())
                        End If
                        i += 1
                    Loop
                    client.Close()
                End Using
            End Using
        Catch ex As SocketException
            MsgBox(ex.Message)
        Catch e As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Opens a long-lived connection to the message server and loops until the stream ends or a
    ''' disconnect condition is met. Each NUL-terminated XML message is dispatched by its root
    ''' element.
    ''' </summary>
    Private Sub startReceiveChat(ByVal liveInfo As Liveinfo)
        '放送で使用されているサーバーのIPとポート番号に接続する
        Dim senddata As String
        Try
            ' Returns silently when the server address is missing, or when reading it throws
            ' because liveInfo is not usable.
            If liveInfo.MessageServerAddress = Nothing Then
                Exit Sub
            End If
        Catch ex As Exception
            Exit Sub
        End Try
        Dim liveid As String = Module1.LIVEID
        ' A reconnect after a timeout requests only res_from -1, the latest comment, and jumps
        ' past the kakocom choice so that old comments are not fetched again.
        If restart = True Then
            senddata = String.Format("<thread thread=""{0}"" version=""20061206"" res_from=""-1""  scores=""1"" /> ", liveInfo.ThreadId)
            GoTo 100
        End If
        ' With kakocom, res_from is -getkakocome, so a value of 200 asks for the last 200
        ' comments. Each request string ends in a space, which the NUL overwrite below replaces
        ' without touching the XML.
        If kakocom = True Then
            Try
                senddata = String.Format("<thread thread=""{0}"" version=""20061206"" res_from=""-{1}"" scores=""1"" /> ", liveInfo.ThreadId, getkakocome)
            Catch
                Invoke(_timerend)
                Exit Sub
            End Try
        Else
            Try
                senddata = String.Format("<thread thread=""{0}"" version=""20061206"" res_from=""-1""  scores=""1"" /> ", liveInfo.ThreadId)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
                If senddata = Nothing Then Exit Sub
            End Try
        End If
100:
        ' tcp is a field, so the timeout handler and the recursive reconnect close the same client
        ' object.
        tcp = New System.Net.Sockets.TcpClient(liveInfo.MessageServerAddress, Integer.Parse(liveInfo.MessageServerPort))
        ' With no data for keepalivetime plus 2 seconds, Read throws, and the Catch below treats
        ' that as a cue to reconnect.
        tcp.Client.ReceiveTimeout = keepalivetime + 2000
        Try
            '切断されるまでループ
            '一気に受信するときに分けるためのバッファ
            Dim ns As NetworkStream = tcp.GetStream()
            '「スレッドID、取得したい最新コメ番（最新から）」を送り、視聴開始
            Dim sendBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(senddata)
            sendBytes(sendBytes.Length - 1) = 0
            ns.Write(sendBytes, 0, sendBytes.Length)
            Dim buff As New List(Of Byte)()
            Dim mestr As String = ""
            Dim readBytes As Byte()
            Dim size As Integer
            Do
                ' New Byte(10240) allocates 10241 bytes, because VB array bounds are inclusive.
                readBytes = New Byte(10240) {} '10240バイト（10KB）ずつ受信
                '受信
                size = ns.Read(readBytes, 0, readBytes.Length)
                mestr = ""

                ' buff carries bytes across reads, so a message split between two Read calls is
                ' decoded only once its NUL separator arrives.
                For si As Integer = 0 To size - 1
                    If readBytes(si) = 0 Then 'データの区切り \0 なら
                        mestr = System.Text.Encoding.UTF8.GetString(buff.ToArray())

                        '解析
                        Dim Doc As New XmlDocument
                        Doc.XmlResolver = Nothing
                        ' Each complete piece must be well-formed XML. Otherwise LoadXml throws,
                        ' and the outer Catch ends or restarts the session.
                        Doc.LoadXml(mestr)
                        Dim root As Xml.XmlElement = Doc.DocumentElement
                        ' Chat messages go to OnReceiveChat, and a thread message carries the
                        ' session's comment count and ticket.
                        Select Case root.Name
                            Case "chat"
                                OnReceiveChat(mestr)
                            Case "thread"
                                ' On a reconnect the thread reply is ignored, so the counts,
                                ' ticket and postkey from the first connection are kept.
                                If restart = True Then
                                    Exit Select
                                End If
                                Dim xml As New XmlDocument
                                xml.XmlResolver = Nothing
                                xml.LoadXml(mestr)
                                '属性にアクセス
                                Dim item As XmlNode = xml.Item("thread")
                                '属性の値を取得
                                If InStr(1, mestr, "last_res") <> 0 Then
                                    ' last_res is the newest comment number reported by the
                                    ' server. Without the attribute, both counts reset to 0.
                                    comecount = CInt(item.Attributes("last_res").Value)
                                    last_res = comecount
                                    '古いデータ取得
                                    If getkakocome < last_res Then
                                        kousikicomecount = last_res - getkakocome
                                    Else
                                        kousikicomecount = getkakocome - last_res
                                    End If
                                Else
                                    comecount = 0
                                    last_res = 0
                                End If
                                ngcount2 = last_res
                                ticket = item.Attributes("ticket").Value
                                ' The post key is fetched both on a separate thread through
                                ' liveInfo and directly through getpostkey. The ban notice depends
                                ' only on the postkey field set by the direct call.
                                Dim postkeyThr As New Threading.Thread(AddressOf liveInfo.getpostkeyl)
                                postkeyThr.Start()
                                getpostkey(LIVEID, cookies)
                                ' A postkey containing "mute=sumod" adds a notice row to tbl
                                ' warning that comments may be banned.
                                If postkey <> Nothing AndAlso postkey.Contains("mute=sumod") Then
                                    tbl.Rows.Add({"0", "コメントBANされている可能性があります"})
                                End If


                                Console.WriteLine(mestr)

                        End Select
                        ' The buffer is cleared only after a separator, so bytes that follow it in
                        ' the same read start the next message.
                        buff.Clear() '一度データを処理したら配列をリセット
                    Else
                        buff.Add(readBytes(si)) 'データの終端に達してないなら保持つづける
                    End If
                Next
                If thread.IsAlive = False Then
                    'キャンセルされた
                End If
                ' A Read of 0 bytes means the server closed the connection, and the loop exits to
                ' the disconnect handling.
                If size = 0 Then Exit Do
                Dim parray As String() = mestr.Split(New String() {vbNullChar}, StringSplitOptions.RemoveEmptyEntries)
                ' mestr holds the last message completed in this read. A "/disconnect" there leads
                ' to checking whether the broadcast has really ended.
                If InStr(1, mestr, "/disconnect") >= 1 And InStr(1, mestr, "thread resultcode=") <> 1 Then
                    Dim xmlt As XmlDocument = New XmlDocument
                    xmlt.XmlResolver = Nothing
                    For Each strline As String In parray
                        If strline.Contains("/disconnect") Then
                            xmlt.LoadXml(strline)
                            Exit For
                        End If
                    Next
                    Dim attr = xmlt.Item("chat")
                    If mestr.StartsWith("<thread resultcode") = False Then
                        ' Only a "/disconnect" chat whose premium attribute is 2 is acted on;
                        ' other senders' "/disconnect" text is ignored.
                        If attr.Attributes("premium").Value = 2 Then
                            livestatus = info.livest()
                            If livestatus = "ok" Then
                                Exit Do
                            Else
                                Try
                                    Dim lv As String = "http://live.nicovideo.jp/watch/" & LIVEID
                                    Dim req As HttpWebRequest = CType(HttpWebRequest.Create(lv), HttpWebRequest)
                                    req.CookieContainer = cookies
                                    Using resp As HttpWebResponse = CType(req.GetResponse(), HttpWebResponse), _
                                  sr As New System.IO.StreamReader(resp.GetResponseStream())

                                        Dim bunretu As String = sr.ReadToEnd()

                                        ' The watch page is fetched with the session cookies. The
                                        ' loop ends only if the page contains the ended notice,
                                        ' and the NLE process is also stopped when running as the
                                        ' owner with nlestart set.
                                        If InStr(1, bunretu, "終了いたしました。") >= 1 Then

                                            If Process.GetProcessesByName("VHMultiWriterExt2").Length > 0 And nusi = True And nlestart = True Then
                                                Dim nless As New NLE
                                                nless.nlestartstop()
                                            End If
                                            Exit Do
                                        End If
                                    End Using
                                Catch ex As Exception

                                End Try
                            End If
                        End If
                    End If
                End If
                Application.DoEvents()
                Application.DoEvents()
            Loop Until ns.CanRead = False
            tcp.Close()
        Catch ex As Exception
            ' A receive timeout (keepalivetime + 2000 ms with no data) reconnects: TimedOut on
            ' Windows, WouldBlock under Mono. Any other exception ends the session.
            Dim se As SocketException = TryCast(ex.InnerException, SocketException)
            If TypeOf ex Is IOException AndAlso se IsNot Nothing AndAlso (se.SocketErrorCode = SocketError.TimedOut Or se.SocketErrorCode = SocketError.WouldBlock) Then
                ' Setting restart before recursing makes the new call skip the history request and
                ' ignore the thread reply.
                restart = True
                tcp.Close()
                ' The recursive call takes over the session, and the Exit Sub keeps this frame
                ' from also invoking _dis.
                startReceiveChat(liveInfo)
                Exit Sub
            Else
                Console.WriteLine(ex.Message)
                Try
                    tcp.Close()
                Catch
                    ' These loops pump the UI message queue until the socket reports it is no
                    ' longer connected.
                    Do While tcp.Connected
                        Application.DoEvents()
                    Loop
                End Try
                Do While tcp.Connected
                    Application.DoEvents()
                Loop
            End If
        End Try

        ' _dis runs disconnectsyori on the UI thread, because this method may run on a worker
        ' thread.
        Invoke(_dis)

        Try
            VLCsetting.vlckill()
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Resets the UI after the session ends by closing the standing windows, disabling buttons that
    ''' need a live connection and setting the button text back to connect.
    ''' </summary>
    Private Sub disconnectsyori()
        Label15.Visible = False
        TabControl1.Enabled = True

        nusi = False
        Button1.Text = "接続"
        NwaystadingArena.Close()
        NwayStandingA.Close()
        NwayStandingB.Close()
        NwayStandingC.Close()
        NwayStandingD.Close()
        NwayStandingE.Close()
        NwayStandingF.Close()
        NwayStandingG.Close()
        NwayStandingH.Close()
        NwayStandingI.Close()
        Nwayallcomment.Close()
        Button53.Enabled = False
        Button54.Enabled = False
        Button55.Enabled = False
        Button56.Enabled = False
        Button15.Enabled = False
        Button70.Enabled = False
        Button72.Enabled = False
        Button73.Enabled = False
        Button74.Enabled = False
        Button75.Enabled = False
        ' Clearing restart lets the next connection send the full history request again.
        restart = False
    End Sub
    ''' <summary>
    ''' The pattern captures the text after the first "&gt;" up to the next "&lt;" or "&gt;". For
    ''' example, &lt;chat no="1"&gt;hi&lt;/chat&gt; yields "hi", which unsanitizing then decodes;
    ''' with no match the result is "".
    ''' </summary>
    Private Function getChatMessage(ByVal chatStr As String) As String
        '<chat>～</chat>のcontentを取得する
        Dim pattern As String = ">([^<>]*)"
        '正規表現オブジェクトを作成。
        Dim match As Match = Regex.Match(chatStr, pattern)
        If match.Success = True Then
            Return unsanitizing(match.Groups(1).Value)
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Returns unsanitizing of group 0, the whole match including its leading "&gt;", because the
    ''' loop returns on its first pass. With no match it returns "".
    ''' </summary>
    Private Function getChatMessage2(ByVal chatStr As String) As String
        '<chat>～</chat>のcontentを取得する
        Dim pattern As String = ">([^<>]*)"
        '正規表現オブジェクトを作成。
        Dim match As Match = Regex.Match(chatStr, pattern)
        For i As Integer = 0 To match.Groups.Count - 1
            If match.Success = True Then
                Return unsanitizing(match.Groups(i).Value)
            End If
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Decodes the common HTML entities in src.
    ''' </summary>
    Private Function arunsanitizing(ByVal src As String) As String
        If src = Nothing Then
        Else
            src = src.Replace("&lt;", "<")
            src = src.Replace("&gt;", ">")
            src = src.Replace("&quot;", """")
            src = src.Replace("&#39;", "'")
            src = src.Replace("&#039;", "'")
            ' &amp; is decoded last so that "&amp;lt;" turns into "&lt;" and not "<".
            src = src.Replace("&amp;", "&")
            Return src
        End If
    End Function
    ''' <summary>
    ''' Set by the timeout handler and cleared by disconnectsyori; while True, startReceiveChat asks
    ''' only for the newest comment and skips thread processing.
    ''' </summary>
    Dim restart As Boolean
    Private Sub ユーザーページを開くToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ユーザーページを開くToolStripMenuItem.Click
        With DataGridView1
            Dim line As Integer
            For Each row As DataGridViewRow In DataGridView1.SelectedRows
                line = row.Index
            Next
            ' The row from SelectedRows is replaced by CurrentRow. The right-click handler sets
            ' CurrentRow, so the menu acts on the clicked row.
            line = DataGridView1.CurrentRow.Index
            Dim idh As String = DataGridView1.CurrentRow.Cells(6).Value
            ' Quotes in the cell value are encoded as %22 so they cannot close the quoted URL
            ' argument passed to the browser at bropath.
            Shell(bropath & " ""http://www.nicovideo.jp/user/" & Replace(idh, """", "%22") & """", AppWinStyle.NormalFocus)
        End With
    End Sub
    Private Sub 色をつけるToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 色をつけるToolStripMenuItem.Click
        If ColorDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim c As Color = ColorDialog1.Color
        ' The colour is stored as "R,G,B" text, for example "255,128,0", the same format written
        ' to column 10 elsewhere.
        Dim rgbstr As String = c.R & "," & c.G & "," & c.B
        givecolor(DataGridView1.CurrentRow.Cells(6).Value, c, rgbstr)
        colorinsert(DataGridView1.CurrentRow.Cells(6).Value, DataGridView1.CurrentRow.Cells(5).Value, rgbstr)
    End Sub
    Private Sub コメントをコピーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles コメントをコピーToolStripMenuItem.Click
        Clipboard.SetText(DataGridView1.CurrentRow.Cells(1).Value)
    End Sub
    Private Sub IDをコピーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IDをコピーToolStripMenuItem.Click
        Clipboard.SetText(DataGridView1.CurrentRow.Cells(6).Value)
    End Sub
    ''' <summary>
    ''' Double-clicking a row opens a URL found in its comment when CheckBox89 is set; otherwise it
    ''' toggles the row between a random colour and white, unless CheckBox90 blocks colouring.
    ''' </summary>
    Private Sub DataGridView1_CellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDoubleClick
        Try
            Dim sw As New Stopwatch
            sw.Start()
            Dim siro As System.Drawing.Color
            With DataGridView1
                Dim line As Integer
                For Each row As DataGridViewRow In DataGridView1.SelectedRows
                    line = row.Index
                Next
                ' A RowIndex of -1 is the header row, which has no comment to act on.
                If e.RowIndex = -1 Then
                    Exit Sub
                End If
                If CheckBox89.Checked = True Then
                    Dim url As String = urlnuki(DataGridView1.Rows(line).Cells(1).Value)
                    If url <> "" Then
                        Shell(bropath & " """ & url.Replace("""", "%22") & """")
                        Exit Sub
                    End If
                End If
                If CheckBox90.Checked = True Then Exit Sub
                Dim rgbstr As String
                If DataGridView1.Rows.Count = 0 Then Exit Sub
                ' siro is the default Color, which equals the back colour of a row that has never
                ' been coloured. Such rows and white rows get a colour, and any other row is reset
                ' to white.
                If DataGridView1.Rows(line).DefaultCellStyle.BackColor = siro Or DataGridView1.Rows(line).DefaultCellStyle.BackColor = System.Drawing.Color.White Then
                    ' Next(255) returns 0 to 254 for each channel.
                    Dim rnd As New System.Random()
                    Dim R As Integer = rnd.Next(255)
                    Dim G As Integer = rnd.Next(255)
                    Dim B As Integer = rnd.Next(255)
                    ' RGB packs the channels into an OLE colour, which FromOle converts back to a
                    ' System.Drawing.Color.
                    Dim mysystemcolor As System.Drawing.Color = System.Drawing.ColorTranslator.FromOle(RGB(R, G, B))
                    rgbstr = R & "," & G & "," & B
                    DataGridView1.Rows(line).Cells(10).Value = rgbstr
                    DataGridView1.Rows(line).DefaultCellStyle.BackColor = mysystemcolor
                    givecolor(.Rows(line).Cells(6).Value, mysystemcolor, rgbstr)
                    colorinsert(.Rows(line).Cells(6).Value, .Rows(line).Cells(5).Value, rgbstr)
                Else
                    ' Resetting stores "255,255,255", so a cleared colour is saved like any other
                    ' colour.
                    DataGridView1.Rows(line).DefaultCellStyle.BackColor = System.Drawing.Color.White
                    Dim set_ As System.Drawing.Color = DataGridView1.Rows(line).DefaultCellStyle.BackColor
                    rgbstr = set_.R.ToString + "," + set_.G.ToString + "," + set_.B.ToString
                    givecolor(.Rows(line).Cells(6).Value, set_, rgbstr)
                    colorinsert(.Rows(line).Cells(6).Value, .Rows(line).Cells(5).Value, rgbstr)
                End If
                ' Clearing the current cell removes the selection highlight so the new back colour
                ' is visible.
                DataGridView1.CurrentCell = Nothing
            End With
            sw.Stop()
            Console.WriteLine(sw.Elapsed)
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' givecolorid, givecolorcolor and givergb are inputs for givecolorth and are cleared once it
    ''' has finished.
    ''' </summary>
    Dim givecolorid As String
    Dim givecolorcolor As Color
    Dim givergb As String
    ''' <summary>
    ''' Finds every tbl row whose column 6 equals givecolorid, stores the RGB text in column 10, and
    ''' paints the matching grid row through Invoke. This relies on tbl rows lining up index for
    ''' index with DataGridView1 rows.
    ''' </summary>
    Private Sub givecolorth()
        Dim sw As New Stopwatch
        sw.Start()
        Dim dt As DataTable = tbl
        Dim colorcome As String
        For cline As Integer = 0 To DataGridView1.Rows.Count - 1
            colorcome = dt.Rows(cline)(6).ToString
            If colorcome = givecolorid Then
                dt.Rows(cline)(10) = givergb
                Invoke(__givethcolor, cline, givecolorcolor)
            End If
        Next
        dt = Nothing
        givecolorcolor = Nothing
        givergb = ""
        givecolorid = ""
        sw.Stop()
        Console.WriteLine(sw.Elapsed)
    End Sub

    ''' <summary>
    ''' Target of __givethcolor, which runs on the UI thread through Invoke.
    ''' </summary>
    Private Sub givecolortodatagridview(ByVal row As Integer, ByVal color As Color)
        DataGridView1.Rows(row).DefaultCellStyle.BackColor = color
    End Sub
    Private __givethcolor As New _givethcolor(AddressOf givecolortodatagridview)
    Dim _timerend As New timerend(AddressOf __timerend)
    Dim _dis As New dis(AddressOf disconnectsyori)
    ''' <summary>
    ''' A right-click selects the row under the pointer and makes it current. The context menu
    ''' handlers read CurrentRow, so they then act on that row.
    ''' </summary>
    Private Sub DataGridView1_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDown
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                DataGridView1.ClearSelection()
                If e.RowIndex < 0 Then Exit Sub
                If e.RowIndex = -1 Then Exit Sub
                DataGridView1.Rows(e.RowIndex).Selected = True
                With Me.DataGridView1
                    .CurrentCell = .Rows(e.RowIndex).Cells(0)
                End With
            End If
        Catch
        End Try
    End Sub
#Enable Warning BC42105 ' 関数は、すべてのコード パスに値を返しません
#Enable Warning BC42105 ' 関数は、すべてのコード パスに値を返しません

End Class
