Imports System
Imports System.IO
Imports System.Net
Imports System.Xml
Imports System.Web
''' <summary>
''' 放送情報を扱うクラスです。
''' </summary>
Public Class Liveinfo
    ''' <summary>
    ''' スレッドIDです。
    ''' </summary>
    Public ThreadId As Integer
    ''' <summary>
    ''' コメントサーバーのポートです。
    ''' </summary>
    Public MessageServerPort As Integer
    ''' <summary>
    ''' コメントサーバーのアドレスです。
    ''' </summary>
    Public MessageServerAddress As String

    Private Const LOGIN_PAGE_URL As String = "https://secure.nicovideo.jp/secure/login?site=niconico"
    Private Const LOGIN_POSTDATA_FORMAT As String = "mail={0}&password={1}"
    Private Const LOGIN_ERROR_SYMBOL As String = "<h1>ログインエラー</h1>"
    Private Const GETPLAYERSTATUS_FORMAT As String = "http://live.nicovideo.jp/api/getplayerstatus?v={0}"
    ''' <summary>
    ''' Template for the thread request. String.Format fills {0} with a thread id and {1} with the
    ''' res_from value, and the resulting text ends in a trailing space.
    ''' </summary>
    Private Const THREAD_MESSAGE_FORMAT As String = "<thread thread=""{0}"" res_from=""{1}"" version=""20061206"" /> "
    Private Const CHAT_DATA_SYMBOL As String = "<chat"
    Private Const BUFFER_SIZE As Integer = 8192
    'ニコファミコンのソースを参考に。
    Public Const ippanvlccommand As String = " -vr ""{0}"" -C S:""{1}"" -N ""{2}"" -m 10 -o - | {3} -"
    ''' <summary>
    ''' Variant that joins {0} and {1} with ? into one unquoted -vr argument and quotes {2} after
    ''' -p, while {3} still receives the piped output. A caller passing fewer than four values makes
    ''' String.Format throw a FormatException.
    ''' </summary>
    Public Const officialvlccommand As String = " -vr {0}?{1} -p ""{2}"" -m 10 -o -| {3} -"
    ''' <summary>
    ''' Fetches the player status for LIVEID with the shared cookies and returns only the status
    ''' attribute of the getplayerstatus root, such as "ok". Any exception returns "fail", whether
    ''' it comes from a failed request, unparsable XML or a missing root or attribute.
    ''' </summary>
    Public Function livest() As String

        Dim getplayerurl As String = String.Format(GETPLAYERSTATUS_FORMAT, LIVEID)
        Dim getplayer As HttpWebRequest = HttpWebRequest.Create(getplayerurl)
        getplayer.CookieContainer = cookies
        getplayer.UserAgent = mever & "/co1000001/userid:" & uauser
        Try
            Using res As HttpWebResponse = getplayer.GetResponse()
                Using strm As StreamReader = New StreamReader(res.GetResponseStream)
                    Dim sst As String = strm.ReadToEnd
                    Dim xmln As XmlNode
                    Dim xml As New XmlDocument
                    xml.LoadXml(sst)
                    xmln = xml("getplayerstatus")
                    Return xmln.Attributes("status").Value

                End Using
            End Using
        Catch ex As Exception
            Return "fail"
        End Try
    End Function
    ''' <summary>
    ''' Queries the player status for liveID and, only when status is "ok", builds a new Liveinfo
    ''' from the thread, port and addr children of the ms element, leaving this instance's own
    ''' fields unchanged. As side effects it stores the stream open and base times, the server time
    ''' and the user domain in the shared fields. A non-ok status, a WebException or an XmlException
    ''' returns Nothing, while other exceptions, such as one raised by a missing element, reach the
    ''' caller.
    ''' </summary>
    Public Function getLiveInfo(ByVal liveID As String, _
            ByVal cookies As CookieContainer) As Liveinfo
        Dim getplayerurl As String = String.Format(GETPLAYERSTATUS_FORMAT, liveID)
        Dim getplayer As HttpWebRequest = HttpWebRequest.Create(getplayerurl)
        getplayer.CookieContainer = cookies
        getplayer.UserAgent = mever & "/co1000001/userid:" & uauser
        Try
            Using res As HttpWebResponse = getplayer.GetResponse()
                Using strm As StreamReader = New StreamReader(res.GetResponseStream)
                    Dim sst As String = strm.ReadToEnd
                    Dim xmln As XmlNode
                    Dim xml As New XmlDocument
                    xml.LoadXml(sst)
                    xmln = xml("getplayerstatus")
                    If xmln.Attributes("status").Value = "ok" Then
                        Dim info As New Liveinfo
                        ' InnerText is a string, so storing it in the Integer fields relies on
                        ' implicit conversion, which throws InvalidCastException for non-numeric
                        ' text.
                        info.ThreadId = xmln("ms")("thread").InnerText
                        info.MessageServerPort = xmln("ms")("port").InnerText
                        info.MessageServerAddress = xmln("ms")("addr").InnerText
                        open_time = unixtogmt(xmln("stream")("open_time").InnerText)
                        base_Time = unixtogmt(xmln("stream")("base_time").InnerText)
                        nowtime = unixtogmt(xmln.Attributes("time").Value)
                        userdomein = xmln("user")("userDomain").InnerText
                        Return info

                    End If
                End Using
            End Using
        Catch ex As WebException
        Catch ex As System.Xml.XmlException
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Converts Unix seconds to local time by adding them to 1970-01-01, which ToLocalTime treats
    ''' as UTC because its Kind is Unspecified. For example, 3600 gives 01:00 UTC on 1970-01-01,
    ''' shown as 10:00 in a UTC+9 zone. Callers pass attribute strings, which are converted to
    ''' Integer on the way in.
    ''' </summary>
    Function unixtogmt(ByVal unixtime As Integer) As DateTime
        Try
            Dim send = unixtime
            Dim dt As DateTime = New DateTime(1970, 1, 1)
            Dim res As DateTime = dt.AddSeconds(send).ToLocalTime()
            Return res
        Catch
            Return "00:00"
        End Try
    End Function

    ''' <summary>
    ''' Polls the heartbeat API for lv with a 5-second timeout and returns its status attribute
    ''' after storing the server time in nowtime. On "ok" it writes the visitor and comment counts
    ''' to raijyou: watchCount 120 and commentCount 45 give "来場者数120人 コメント数45". Any other status
    ''' clears raijyou. Any exception is printed to the console and yields an empty string, leaving
    ''' raijyou as it was.
    ''' </summary>
    Function firstgethartbeat(ByVal lv As String, ByVal cookie As CookieContainer) As String

        Try

            Dim heartbeaturl As String = "http://watch.live.nicovideo.jp/api/heartbeat?v=" & lv
            Dim heartbeatreq As HttpWebRequest = DirectCast(HttpWebRequest.Create(heartbeaturl), HttpWebRequest)
            heartbeatreq.CookieContainer = cookies
            heartbeatreq.Timeout = 5000
            Using res As HttpWebResponse = heartbeatreq.GetResponse
                Using strm As StreamReader = New StreamReader(res.GetResponseStream)
                    Dim sst As String = strm.ReadToEnd
                    Dim xmln As XmlNode
                    Dim xml As New XmlDocument
                    xml.LoadXml(sst)
                    xmln = xml("heartbeat")
                    nowtime = unixtogmt(xmln.Attributes("time").Value)
                    ' Assigning to the function name sets the return value without leaving the
                    ' method, so raijyou is still updated below before the method returns.
                    firstgethartbeat = xmln.Attributes("status").Value

                    If xmln.Attributes("status").Value = "ok" Then
                        Dim watch As String = xmln("watchCount").InnerText
                        Dim comment As String = xmln("commentCount").InnerText
                        raijyou = "来場者数" & watch & "人" & " コメント数" & comment
                    Else
                        raijyou = ""
                    End If
                End Using
            End Using
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Follows the same steps as firstgethartbeat with the same timeout, except that an exception
    ''' returns an empty string without writing anything to the console.
    ''' </summary>
    Function gethartbeat(ByVal lv As String, ByVal cookie As CookieContainer) As String

        Try

            Dim heartbeaturl As String = "http://watch.live.nicovideo.jp/api/heartbeat?v=" & lv
            Dim heartbeatreq As HttpWebRequest = DirectCast(HttpWebRequest.Create(heartbeaturl), HttpWebRequest)
            heartbeatreq.CookieContainer = cookies
            heartbeatreq.Timeout = 5000
            Using res As HttpWebResponse = heartbeatreq.GetResponse
                Using strm As StreamReader = New StreamReader(res.GetResponseStream)
                    Dim sst As String = strm.ReadToEnd
                    Dim xmln As XmlNode
                    Dim xml As New XmlDocument
                    xml.LoadXml(sst)
                    xmln = xml("heartbeat")
                    nowtime = unixtogmt(xmln.Attributes("time").Value)
                    gethartbeat = xmln.Attributes("status").Value

                    If xmln.Attributes("status").Value = "ok" Then
                        Dim watch As String = xmln("watchCount").InnerText
                        Dim comment As String = xmln("commentCount").InnerText
                        raijyou = "来場者数" & watch & "人" & " コメント数" & comment
                    Else
                        raijyou = ""
                    End If
                End Using
            End Using
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Parameterless form that polls LIVEID with the shared cookies and a shorter 3-second timeout;
    ''' being Overridable, a derived class may replace it. It returns the status string and updates
    ''' nowtime and raijyou like the other overloads, or returns an empty string on any exception.
    ''' </summary>
    Overridable Function gethartbeat() As String
        Try

            Dim heartbeaturl As String = String.Format("http://watch.live.nicovideo.jp/api/heartbeat?v=" & LIVEID)
            Dim heartbeatreq As HttpWebRequest = DirectCast(HttpWebRequest.Create(heartbeaturl), HttpWebRequest)
            heartbeatreq.CookieContainer = cookies
            heartbeatreq.Timeout = 3000

            Using res As HttpWebResponse = heartbeatreq.GetResponse
                Using strm As StreamReader = New StreamReader(res.GetResponseStream)
                    Dim sst As String = strm.ReadToEnd
                    Dim xmln As XmlNode
                    Dim xml As New XmlDocument
                    xml.LoadXml(sst)
                    xmln = xml("heartbeat")
                    nowtime = unixtogmt(xmln.Attributes("time").Value)
                    gethartbeat = xmln.Attributes("status").Value


                    If xmln.Attributes("status").Value = "ok" Then
                        Dim watch As String = xmln("watchCount").InnerText
                        Dim comment As String = xmln("commentCount").InnerText
                        raijyou = "来場者数" & watch & "人" & " コメント数" & comment
                    Else
                        raijyou = ""

                    End If
                End Using
            End Using
        Catch
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Unlike the other heartbeat methods, this returns the count text itself instead of the
    ''' status, leaves raijyou untouched and sends the same user agent as the player-status
    ''' requests. A non-ok status or any exception returns an empty string, and nowtime is updated
    ''' only on success.
    ''' </summary>
    Function gethartbeat2(ByVal lv As String, ByVal cookie As CookieContainer) As String
        Try

            Dim heartbeaturl As String = String.Format("http://watch.live.nicovideo.jp/api/heartbeat?v=" & lv)
            Dim heartbeatreq As HttpWebRequest = DirectCast(HttpWebRequest.Create(heartbeaturl), HttpWebRequest)
            heartbeatreq.CookieContainer = cookies
            heartbeatreq.Timeout = 5000
            heartbeatreq.UserAgent = mever & "/co1000001/userid:" & uauser
            Using res As HttpWebResponse = heartbeatreq.GetResponse
                Using strm As StreamReader = New StreamReader(res.GetResponseStream)
                    Dim sst As String = strm.ReadToEnd
                    Dim xmln As XmlNode
                    Dim xml As New XmlDocument
                    xml.LoadXml(sst)
                    xmln = xml("heartbeat")
                    If xmln.Attributes("status").Value = "ok" Then
                        Dim watch As String = xmln("watchCount").InnerText
                        Dim comment As String = xmln("commentCount").InnerText
                        gethartbeat2 = "来場者数" & watch & "人" & " コメント数" & comment
                        nowtime = unixtogmt(xmln.Attributes("time").Value)
                    Else
                        Return ""
                    End If
                End Using
            End Using
        Catch
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Fetches the player status for lv and copies the message server's thread, port and address
    ''' into this instance, and the premium flag, user id and user domain into the shared fields.
    ''' Every path through the loop body ends in Exit Do, so the request is made once. Nothing here
    ''' catches exceptions, so a timeout after 3 seconds or another WebException, bad XML, or a
    ''' non-numeric thread or port reaches the caller.
    ''' </summary>
    Public Sub liveapi(ByVal lv As String, _
                    ByVal cookies As CookieContainer)
        Do
            Dim getplayerurl As String = "http://live.nicovideo.jp/api/getplayerstatus?v=" & lv
            Dim getplayer As HttpWebRequest = DirectCast(HttpWebRequest.Create(getplayerurl), HttpWebRequest)
            getplayer.CookieContainer = cookies
            getplayer.Timeout = 3000
            getplayer.UserAgent = mever & "/co1000001/userid:" & uauser
            Dim xmlstr As String
            Dim xmldoc As XmlDocument
            Dim xmlnode As XmlNode
            Dim status As String
            Using res As HttpWebResponse = getplayer.GetResponse
                Using strm As StreamReader = New StreamReader(res.GetResponseStream)
                    xmlstr = strm.ReadToEnd
                End Using
            End Using

            ' The raw response is scanned as plain text, so "closed" anywhere in it, not only in
            ' the status attribute, ends the method before parsing and leaves every field
            ' unchanged.
            If InStr(1, xmlstr, "closed") >= 1 Then
                Exit Do
            End If
            xmldoc = New XmlDocument
            xmldoc.LoadXml(xmlstr)
            xmlnode = xmldoc("getplayerstatus")
            status = ""
            ' A status other than "ok" also leaves all fields unchanged.
            If xmlnode.Attributes("status").Value = "ok" Then
                Me.ThreadId = Integer.Parse(xmlnode("ms")("thread").InnerText)
                Me.MessageServerPort = Integer.Parse(xmlnode("ms")("port").InnerText)
                Me.MessageServerAddress = xmlnode("ms")("addr").InnerText
                is_premium = xmlnode("user")("is_premium").InnerText
                userid = xmlnode("user")("user_id").InnerText
                userdomein = xmlnode("user")("userDomain").InnerText
                Exit Do
            Else
                Exit Do
            End If

        Loop
    End Sub
    ''' <summary>
    ''' Requests a post key for each block number from 0 to 100 inclusive, 101 requests in all,
    ''' using the current ThreadId, so ThreadId must be set first, for example by liveapi. Each
    ''' response has "postkey=" removed, so "postkey=abc" is stored as "abc" at postkeylist(block).
    ''' A WebException skips that block and keeps its old entry, and postkeylist needs at least 101
    ''' slots.
    ''' </summary>
    Public Sub getpostkeyl()
        Dim avst As Integer = 0
        Do While avst <= 100
            Dim postkeyurl As String = String.Format("http://live.nicovideo.jp/api/getpostkey?thread={0}&block_no={1}", ThreadId, avst)
            Dim postkeyreq As HttpWebRequest = DirectCast(HttpWebRequest.Create(postkeyurl), HttpWebRequest)
            postkeyreq.CookieContainer = Module1.cookies
            Try
                Using res As HttpWebResponse = postkeyreq.GetResponse
                    Using strm As StreamReader = New StreamReader(res.GetResponseStream)
                        Dim s11 As String = strm.ReadToEnd
                        postkeylist(avst) = Replace(s11, "postkey=", "")
                    End Using
                End Using
            Catch exz As WebException
            Catch exx As XmlException
            End Try
            avst = avst + 1
        Loop
    End Sub
End Class
