' Talks to the live-streaming site's HTTP APIs and comment server on behalf of Form1. livepic
' loads a broadcast's player status into shared form fields (thread id, message server address and
' port, community, title, times) and sets buttons and labels. getapi refreshes the times and the
' post token for the current LIVEID, which mastercoment then sends with an operator comment.
' getlastlesno connects over TCP to the message server that livepic found, reads the last comment
' number, and hands off to getpostkey. The mylist routines scrape an item id and token from a
' video page before requesting the add, and every HTTP request carries a user agent built from
' mever and uauser.
Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports System.Xml
Imports System.Xml.XPath
Imports System.Data.SQLite
Imports System.Net
Imports System.Threading
Imports WMPLib
Imports System.IO.Compression
Imports CookieGetterSharp
Imports System.Web

Partial Public Class Form1
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Used by livepic to show the tab page whose index is held in anketab.
    ''' </summary>
    Dim _tabPageManager As TabPageManager
    Dim anketab As Integer
    Dim owner_id As String
    Dim usersex As String
    Dim sex As Boolean
    ''' <summary>
    ''' Copy of ThreadId taken when livepic reads the player status.
    ''' </summary>
    Dim nowthridid As Long
    ''' <summary>
    ''' Room label from the player status; livepic passes it to getstadingadd.
    ''' </summary>
    Dim seet As String
    Dim zaseki As String
    ''' <summary>
    ''' The trailing space after "/&gt;" is deliberate: getlastlesno overwrites the last encoded
    ''' byte with NUL as the message terminator, so that space is the byte sacrificed.
    ''' </summary>
    Const THREAD_MESSAGE_FORMAT As String = _
    "<thread thread=""{0}"" version=""20061206"" res_from=""{1}"" /> "
    ''' <summary>
    ''' Display name for an operator comment; mastercoment URL-encodes it into the post and then
    ''' clears it.
    ''' </summary>
    Dim uneiname As String
    ''' <summary>
    ''' Fetches the sale list for broadcast lv as XML and returns the text of the "item" child
    ''' inside the first "item" element. For example,
    ''' &lt;item&gt;&lt;item&gt;X&lt;/item&gt;&lt;/item&gt; gives "X". Any failure, whether network,
    ''' malformed XML or a missing element, returns an empty string.
    ''' </summary>
    Private Function getenchocode(lv)
        Try
            Dim mode As System.Xml.XmlNodeList
            Dim modetext As String

            Dim addquestion As System.Xml.XmlNodeList
            Dim addquestiontxt As String

            Dim additem As System.Xml.XmlNodeList

            Dim view As System.Xml.XmlNodeList
            Dim viewtxt As String

            Dim label As System.Xml.XmlNodeList
            Dim labeltxt As String

            Dim checkjson As String = "http://watch.live.nicovideo.jp/api/getsalelist?v=" & lv
            Dim request = CType(WebRequest.Create(checkjson), HttpWebRequest)
            request.CookieContainer = cookies
            request.UserAgent = mever & "/co1234567/userid:" & uauser
            Dim jsontext As String
            Using response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)
                Using reader = New StreamReader(response.GetResponseStream())
                    jsontext = reader.ReadToEnd()
                End Using
            End Using
            Dim Document As New XmlDocument
            Document.LoadXml(jsontext)
            label = Document.GetElementsByTagName("label")
            view = Document.GetElementsByTagName("price")
            mode = Document.GetElementsByTagName("num")
            addquestion = Document.GetElementsByTagName("code")
            additem = Document.GetElementsByTagName("item")
            ' The first label, price, num and code elements must all exist: Item(0) on an empty
            ' list is Nothing, and the resulting NullReferenceException sends control to the
            ' Catch, which returns "".
            labeltxt = label.Item(0).InnerText
            viewtxt = view.Item(0).InnerText
            modetext = mode.Item(0).InnerText
            addquestiontxt = addquestion.Item(0).InnerText
            Dim add As String = additem.Item(0).Item("item").InnerText
            Return add
        Catch ex As System.Exception
            Return ""
        End Try

    End Function
    ''' <summary>
    ''' Posts an operator comment to the broadcast API as a form body. The token field comes from
    ''' getapi, so getapi must have run for the same broadcast first. Any exception shows a message
    ''' box instead of propagating.
    ''' </summary>
    Public Sub mastercoment(ByVal lv As String, ByVal cmd As String, ByVal come As String, ByVal cookies As CookieContainer)
        Try
            Dim send As String
            Dim send2 As Byte()
            Dim stre As Stream
            Dim args As WebResponse
            Dim stream As Stream
            Dim reader As StreamReader
            Dim event1 As String
            Dim e0 As Encoding = System.Text.Encoding.GetEncoding("UTF-8")
            event1 = HttpUtility.UrlEncode(come, e0)

            Dim uneiname1 = HttpUtility.UrlEncode(uneiname, e0)
            cmd = HttpUtility.UrlEncode(cmd, e0)

            Dim e As Encoding = System.Text.Encoding.GetEncoding("UTF-8")
            ' cmd, name and body are UTF-8 URL-encoded above, so the multi-byte text survives the
            ' ASCII conversion below; is184 and the token are sent as they are.
            send = "is184=1&mail=" & cmd & "&name=" & uneiname1 & "&body=" & event1 & "&token=" & token
            ' The pending name and comment fields are cleared before the request is sent, so they
            ' stay empty even when the POST fails.
            uneiname = ""
            uneicome = ""
            uneicmd = ""
            send2 = System.Text.Encoding.ASCII.GetBytes(send)
            Dim comment2 = "http://watch.live.nicovideo.jp/api/broadcast/" & lv
            Dim movie1 = CType(WebRequest.Create(comment2), HttpWebRequest)
            movie1.CookieContainer = cookies
            movie1.UserAgent = mever & "/co1234567/userid:" & uauser
            movie1.Method = "POST"
            movie1.ContentType = "application/x-www-form-urlencoded"
            movie1.ContentLength = send2.Length
            movie1.CookieContainer = cookies

            stre = movie1.GetRequestStream()
            stre.Write(send2, 0, send2.Length)
            stre.Close()
            args = movie1.GetResponse()
            stream = args.GetResponseStream()
            reader = New StreamReader(stream, e)
            Dim text2 As String = reader.ReadToEnd()
            reader.Close()
            args.Close()
            If text2.Contains("status=error&error=0") Then
            End If

        Catch
            MessageBox.Show("運営コメントを送信できませんでした")
        End Try
    End Sub
    ''' <summary>
    ''' Reads the player status XML for broadcast lv and fills the form's shared fields, including
    ''' the message server address, port and thread that getlastlesno uses. It enables buttons and
    ''' sets ConnectFlag for channel or special-owner broadcasts and updates the title and community
    ''' labels. Errors go to the console.
    ''' </summary>
    Public Sub livepic(ByVal lv As String, ByVal cookies As CookieContainer)
        Try

            Dim json As String
            Dim text As String


            Dim lvurl As String = "http://live.nicovideo.jp/api/getplayerstatus?v=" & lv
            Dim request = CType(WebRequest.Create(lvurl), HttpWebRequest)
            request.CookieContainer = cookies
            request.UserAgent = mever & "/co1234567/userid:" & uauser
            Using response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)
                Using reader = New StreamReader(response.GetResponseStream())
                    json = reader.ReadToEnd()
                End Using
            End Using
            Dim Document As New XmlDocument
            Document.LoadXml(json)

            Dim liveq As XmlNode = Document.Item("getplayerstatus")

            text = ""
            ' When the status is not "ok", every field keeps its previous value, yet getstadingadd
            ' below still runs with those old values.
            If liveq.Attributes("status").Value = "ok" Then
                ' A missing element or a non-numeric value throws here and aborts the rest of the
                ' method through the Catch.
                ThreadId = Integer.Parse(liveq.Item("ms").Item("thread").InnerText)
                nowthridid = ThreadId
                MessageServerPort = Integer.Parse(liveq.Item("ms").Item("port").InnerText)
                MessageServerAddress = liveq.Item("ms").Item("addr").InnerText

                is_premium = (liveq.Item("user").Item("is_premium").InnerText)
                userid = liveq.Item("user").Item("user_id").InnerText
                default_community = liveq.Item("stream").Item("default_community").InnerText
                title = liveq.Item("stream").Item("title").InnerText
                archive = (liveq.Item("stream").Item("archive").InnerText)
                zaseki = liveq.Item("user").Item("room_seetno").InnerText
                seet = liveq.Item("user").Item("room_label").InnerText
                livestatus = liveq.Attributes("status").Value
                usersex = liveq.Item("user").Item("userSex").InnerText
                locale = liveq.Item("user").Item("userDomain").InnerText
                twitterhashtag = liveq.Item("stream").Item("twitter_tag").InnerText
                twittertoken = liveq.Item("user").Item("twitter_info").Item("tweet_token").InnerText
                userLanguage = liveq.Item("user").Item("userLanguage").InnerText
                use_vip_mode = (liveq.Item("user").Item("twitter_info").Item("is_vip").InnerText)
                sex = False
                Dim end_time1 As String = liveq.Item("stream").Item("end_time").InnerText
                Dim start_time1 As String = liveq.Item("stream").Item("start_time").InnerText
                end_time = info.unixtogmt(end_time1)
                start_time = info.unixtogmt(start_time1)
                Dim owner1 As String = liveq.Item("stream").Item("owner_id").InnerText
                Dim isowner As Integer = (liveq.Item("stream").Item("is_owner").InnerText)
                owner_id = liveq.Item("stream").Item("owner_id").InnerText
                provider_type = liveq.Item("stream").Item("provider_type").InnerText
                ' This check runs before the owner check below, which can replace
                ' default_community with provider_type and overwrite ConnectFlag 5 with 8. Both
                ' the label and coname then see the replaced value.
                If default_community.Contains("ch") Then
                    Button53.Enabled = True 'マスコメント
                    Button54.Enabled = True 'マスコメント
                    Button55.Enabled = True 'マスコメント
                    Button56.Enabled = True 'マスコメント
                    Button15.Enabled = True 'マスコメント
                    Button70.Enabled = True
                    Button71.Enabled = True
                    Button72.Enabled = False
                    Button73.Enabled = False
                    Button74.Enabled = False
                    Button75.Enabled = False

                    ConnectFlag = 5
                End If
                If owner1 = "394" Then
                    default_community = provider_type
                    Button53.Enabled = True 'マスコメント
                    Button54.Enabled = True 'マスコメント
                    Button55.Enabled = True 'マスコメント
                    Button56.Enabled = True 'マスコメント
                    Button15.Enabled = True 'マスコメント
                    Button70.Enabled = True
                    Button71.Enabled = True
                    Button72.Enabled = True
                    Button73.Enabled = True
                    Button74.Enabled = True
                    Button75.Enabled = True
                    ConnectFlag = 8
                End If

                If userid = owner1 Then
                    nusi = True
                Else
                    nusi = False
                End If
                ' This check runs last, so the is_owner value decides what nusi ends up holding.
                If isowner = 1 Then
                    nusi = True
                Else
                    nusi = False
                End If
                Label16.Text = "放送名：" & title
                maintitle = title
                comentdataCREAT()
                ' An empty community id is treated as an official broadcast, and no community page
                ' is fetched.
                If default_community <> "" Then
                    Dim name As String = coname(default_community)

                    ' coname returns Nothing for official provider types, and VB string comparison
                    ' treats Nothing as equal to "", so that case also takes this branch.
                    If name = "" Then
                        Label17.Text = "closeコミュのためタイトル取得できませんでした"

                    Else
                        Label17.Text = "コミュ名：" & name
                    End If
                Else
                    Label17.Text = "公式放送"
                End If
            End If
            getstadingadd(seet, MessageServerAddress, MessageServerPort, ThreadId, default_community)
            If provider_type <> "official" Then
            End If

            If provider_type.Contains("ch") Or provider_type.Contains("official") Then
                _tabPageManager.ChangeTabPageVisible(anketab, True)

            End If
        Catch ex As Exception
            Console.Write(ex.Message)
            If ex.Message.Contains("ルート レベルのデータが無効です。 行 1、位置 1 です。") Then
                MessageBox.Show("有料放送などの対応していない放送です")
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Downloads the community or channel page and cuts the title out of the raw HTML by string
    ''' positions. As a side effect it stores the owner's user id in coowner. A failed download
    ''' returns ""; for an official provider_type nothing is assigned and the result is Nothing.
    ''' </summary>
    Private Function coname(ByVal co)
        Dim text0 As String
        If provider_type <> "official" Then

            Dim url1 As String = "http://com.nicovideo.jp/community/" & co
            ' Ids containing "ch" are fetched from the channel site instead of the community site.
            If co.ToString.Contains("ch") Then
                url1 = "http://ch.nicovideo.jp/channel/" & co
            End If
            Dim request1 = CType(WebRequest.Create(url1), HttpWebRequest)

            request1.CookieContainer = cookies
            request1.Timeout = 3000
            request1.UserAgent = mever + "/co1234567/userid:" + uauser

            ' Only the download is covered by this handler; a network error or the 3-second
            ' timeout jumps to err_Renamed and returns "".
            On Error GoTo err_Renamed
            Using response As HttpWebResponse = CType(request1.GetResponse(), HttpWebResponse)
                Using sr2 As StreamReader = New StreamReader(response.GetResponseStream())
                    text0 = sr2.ReadToEnd()
                End Using
            End Using
            On Error GoTo 0

            ' From here on, parse errors are skipped line by line, so a page without the expected
            ' markers yields partial or empty strings rather than an exception.
            On Error Resume Next
            text0 = Replace(text0, "\n", "")

            ' Adding 8 skips the 7-character "<title>" plus one more character, and the next line
            ' cuts two characters before "</", dropping one trailing character. For
            ' "<title>xFooy</title>" the result is "Foo".
            coname = Mid(text0, InStr(1, text0, "<title>", vbBinaryCompare) + 8, Len(text0))
            coname = Mid(coname, 1, InStr(1, coname, "</", vbBinaryCompare) - 2)
            coname = Replace(coname, "<title>", "")
            coname = Replace(coname, "<", "")
            coname = Replace(coname, "-ニコニコミュニティ", "")
            coname = Replace(coname, ",", "")
            coname = arunsanitizing(coname)
            Dim owner2 As String = ""
            Dim owner3 As String = """ style"
            ' Takes the text from the owner link marker, then from "http:" up to the quote before
            ' " style", and finally strips the user URL prefix so that only the id remains.
            owner2 = Mid(text0, InStr(1, text0, "オーナー：<a href=", vbBinaryCompare), Len(text0))
            owner2 = Mid(owner2, InStr(1, owner2, "http:", vbBinaryCompare), Len(owner2))
            owner2 = Mid(owner2, 1, InStr(1, owner2, owner3, vbBinaryCompare) - 1)
            owner2 = owner2.Replace("http://www.nicovideo.jp/user/", "")
            coowner = owner2
            coowner = arunsanitizing(coowner)

            On Error Resume Next
            On Error GoTo 0

        Else
        End If
        Exit Function
err_Renamed:
        coname = ""
    End Function
    ''' <summary>
    ''' Reads the publish status and sets nowtime from its time attribute. Only when the reported
    ''' stream id equals LIVEID does it update the start and end times and the token that
    ''' mastercoment posts. All errors are swallowed, which leaves the previous token in place.
    ''' </summary>
    Public Sub getapi(ByVal lv As String, ByVal cookies As CookieContainer)
        Try
            Dim json As String


            Dim lvurl As String = "http://live.nicovideo.jp/api/getpublishstatus"
            Dim request = CType(WebRequest.Create(lvurl), HttpWebRequest)
            request.CookieContainer = cookies
            request.UserAgent = mever & "/co1234567/userid:" & uauser
            Using response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)
                Using reader = New StreamReader(response.GetResponseStream())
                    json = reader.ReadToEnd()
                End Using
            End Using
            Dim Document As New XmlDocument
            Document.LoadXml(json)

            Dim liveq As XmlNode = Document.Item("getpublishstatus")

            nowtime = info.unixtogmt(liveq.Attributes("time").Value)


            If liveq.Attributes("status").Value = "ok" Then
                Dim nowliveid As String = liveq.Item("stream").Item("id").InnerText
                If nowliveid = LIVEID Then

                    Dim end_time1 As String = liveq.Item("stream").Item("end_time").InnerText
                    Dim start_time1 As String = liveq.Item("stream").Item("start_time").InnerText
                    end_time = info.unixtogmt(end_time1)
                    start_time = info.unixtogmt(start_time1)
                    token = liveq.Item("stream").Item("token").InnerText
                Else
                End If

            End If


        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Fallback mylist path: re-downloads the video's mylist page, slices out the item id and the
    ''' page token, and posts them through addmylist2. A parse failure shows a message box.
    ''' </summary>
    Private Sub gettoken2(ByVal sm)


        Dim request As HttpWebRequest
        Dim response As HttpWebResponse = Nothing
        Dim reader As StreamReader
        Dim e As Encoding
        Dim resStream As Stream
        Dim usertext As String
        Dim usertext2 As String
        Dim usertext3 As String
        request = DirectCast(WebRequest.Create("http://www.nicovideo.jp/mylist_add/video/" & sm), HttpWebRequest)
        request.CookieContainer = cookies
        request.UserAgent = mever + "/co1234567/userid:" + uauser
        response = DirectCast(request.GetResponse(), HttpWebResponse)

        e = System.Text.Encoding.GetEncoding("utf-8")
        resStream = response.GetResponseStream()
        reader = New StreamReader(resStream, e)
        usertext = reader.ReadToEnd()
        reader.Close()
        response.Close()
        Try
            ' Slicing example: for markup like item_id" value="1234">, "=" is found, +2 skips it
            ' and the opening quote, and cutting two before ">" drops the closing quote, giving
            ' "1234".
            usertext2 = Mid(usertext, InStr(1, usertext, "item_id", vbBinaryCompare), 30)
            usertext2 = Mid(usertext2, InStr(1, usertext2, "=", vbBinaryCompare) + 2, 15)
            usertext2 = Mid(usertext2, 1, InStr(1, usertext2, ">", vbBinaryCompare) - 2)
            '続いてtoken
            usertext3 = Mid(usertext, InStr(1, usertext, "NicoAPI.token = ", vbBinaryCompare) + Len("NicoAPI.token = "), 80)
            ' Starting at the second character skips the opening quote, and the length of
            ' InStr(";") - 3 drops the closing quote. For "abc"; this gives abc.
            usertext3 = Mid(usertext3, 2, InStr(1, usertext3, ";", vbBinaryCompare) - 3)

            addmylist2(usertext2, usertext3)
        Catch
            'マイ登録
            MessageBox.Show("マイリストに登録できませんでした")
            Exit Sub

        End Try
    End Sub
    ''' <summary>
    ''' Posts the item id and token to the default-list add API. id and token are inserted without
    ''' URL encoding, so they must already be form-safe ASCII.
    ''' </summary>
    Private Sub addmylist2(ByVal id, ByVal token)
        Dim e As Encoding = Encoding.GetEncoding("utf-8")
        Dim text As String
        text = "item_type=0&item_id=" & id & "&description=&token=" & token
        Dim send As Byte() = System.Text.Encoding.ASCII.GetBytes(text)
        Dim stream As Stream
        Dim response As WebResponse
        Dim stream2 As Stream
        Dim reader As StreamReader
        Dim text2 As String
        Dim request = CType(WebRequest.Create("http://www.nicovideo.jp/api/deflist/add"), HttpWebRequest)
        request.CookieContainer = cookies

        request.Method = "POST"
        request.ContentType = "application/x-www-form-urlencoded"
        request.ContentLength = send.Length
        request.CookieContainer = cookies
        request.UserAgent = mever + "/co1234567/userid:" + uauser

        stream = request.GetRequestStream()
        stream.Write(send, 0, send.Length)
        stream.Close()
        response = request.GetResponse()
        stream2 = response.GetResponseStream()
        reader = New StreamReader(stream2, e)
        text2 = reader.ReadToEnd()
        reader.Close()
        response.Close()
        ' Success is a case-sensitive "ok" appearing anywhere in the reply; anything else is
        ' reported as a failure or a possible duplicate.
        If InStr(1, text2, "ok", vbBinaryCompare) >= 1 Then
            MessageBox.Show("マイリストに登録しました", "")
        Else
            MessageBox.Show("マイリストに登録できませんでした" + vbCrLf + "すでに登録済みの可能性があります", "")
        End If


    End Sub
    ''' <summary>
    ''' Primary mylist path for the video id held in the sm field: it scrapes the item id from the
    ''' mylist page and asks the live API to add it through qaddmylist.
    ''' </summary>
    Private Sub gettoken()


        Dim request As HttpWebRequest
        Dim response As HttpWebResponse = Nothing
        Dim reader As StreamReader
        Dim e As Encoding
        Dim resStream As Stream
        Dim usertext As String
        Dim usertext2 As String
        Dim usertext3 As String
        request = DirectCast(WebRequest.Create("http://www.nicovideo.jp/mylist_add/video/" & sm), HttpWebRequest)
        request.CookieContainer = cookies
        request.UserAgent = mever + "/co1234567/userid:" + uauser
        response = DirectCast(request.GetResponse(), HttpWebResponse)

        e = System.Text.Encoding.GetEncoding("utf-8")
        resStream = response.GetResponseStream()
        reader = New StreamReader(resStream, e)
        usertext = reader.ReadToEnd()
        reader.Close()
        response.Close()

        ' If the slicing throws, control falls back to gettoken2, which fetches the same page
        ' again and uses the default-list API instead.
        Try
            usertext2 = Mid(usertext, InStr(1, usertext, "item_id", vbBinaryCompare), 30)
            usertext2 = Mid(usertext2, InStr(1, usertext2, "=", vbBinaryCompare) + 2, 15)
            usertext2 = Mid(usertext2, 1, InStr(1, usertext2, ">", vbBinaryCompare) - 2)
            '続いてtoken
            usertext3 = Mid(usertext, InStr(1, usertext, "NicoAPI.token = ", vbBinaryCompare) + Len("NicoAPI.token = "), 80)
            usertext3 = Mid(usertext3, 2, InStr(1, usertext3, ";", vbBinaryCompare) - 3)

            qaddmylist(usertext2, sm)
        Catch
            'マイ登録
            gettoken2(sm)
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Requests the add through the live API, passing the scraped item id as thread_id, LIVEID as v
    ''' and sm as smile_id. The XML reply's status attribute is checked for "ok", and any exception
    ''' shows the failure message.
    ''' </summary>
    Private Sub qaddmylist(ByVal id As String, ByVal sm As String)

        Try
            Dim json As String
            Dim status1 As String = ""

            Dim lvurl As String = String.Format("http://live.nicovideo.jp/api/addmylist?thread_id={0}&v={1}&&lang=ja-jp&smile_id={2}&locale=GLOBAL", id, LIVEID, sm)
            Dim request = CType(WebRequest.Create(lvurl), HttpWebRequest)
            request.CookieContainer = cookies
            request.UserAgent = mever & "/co1234567/userid:" & uauser
            Using response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)
                Using reader = New StreamReader(response.GetResponseStream())
                    json = reader.ReadToEnd()
                End Using
            End Using
            Dim Document As New XmlDocument
            Document.LoadXml(json)

            Dim liveq As XmlNode = Document.Item("addmylist")

            status1 = liveq.Attributes("status").Value
            If InStr(1, status1, "ok", vbBinaryCompare) >= 1 Then
                MessageBox.Show("マイリストに登録しました", "")
            Else
                MessageBox.Show("マイリストに登録できませんでした" + vbCrLf + "すでに登録済みの可能性があります", "")
            End If


        Catch ex As Exception
            MessageBox.Show("マイリストに登録できませんでした")
        End Try
    End Sub
    ''' <summary>
    ''' Same form body as addmylist2, but posted to the mylist page URL rather than the default-list
    ''' API; success is judged by the same "ok" substring test.
    ''' </summary>
    Private Sub addmylist(ByVal id, ByVal token)
        Dim e As Encoding = Encoding.GetEncoding("utf-8")
        Dim text As String
        text = "item_type=0&item_id=" & id & "&description=&token=" & token
        Dim send As Byte() = System.Text.Encoding.ASCII.GetBytes(text)
        Dim stream As Stream
        Dim response As WebResponse
        Dim stream2 As Stream
        Dim reader As StreamReader
        Dim text2 As String
        Dim request = CType(WebRequest.Create("http://www.nicovideo.jp/mylist_add/video/"), HttpWebRequest)
        request.CookieContainer = cookies
        request.UserAgent = mever + "/co1234567/userid:" + uauser
        request.Method = "POST"
        request.ContentType = "application/x-www-form-urlencoded"
        request.ContentLength = send.Length
        request.CookieContainer = cookies

        stream = request.GetRequestStream()
        stream.Write(send, 0, send.Length)
        stream.Close()
        response = request.GetResponse()
        stream2 = response.GetResponseStream()
        reader = New StreamReader(stream2, e)
        text2 = reader.ReadToEnd()
        reader.Close()
        response.Close()
        If InStr(1, text2, "ok", vbBinaryCompare) >= 1 Then
            MessageBox.Show("マイリストに登録しました", "")
        Else
            MessageBox.Show("マイリストに登録できませんでした" + vbCrLf + "すでに登録済みの可能性があります", "")
        End If


    End Sub

    Public Sub postmastarcoment()
        ' mastercoment handles its own errors, so these fields are cleared whether or not the
        ' post succeeded.
        mastercoment(LIVEID, uneicmd, uneicome, cookies)
        uneicmd = ""
        uneicome = ""

    End Sub
    ''' <summary>
    ''' The general comment fields are cleared after postcome returns, so the next post starts from
    ''' empty values.
    ''' </summary>
    Public Sub postippancome()
        postcome(ippancmd, ippancome)

        ippancmd = ""
        ippancome = ""

    End Sub
    ''' <summary>
    ''' Asks the message server for thread ThreadId and parses last_res into comecount, then calls
    ''' getpostkey. It needs MessageServerAddress, MessageServerPort and ThreadId from livepic, and
    ''' every failure is swallowed silently.
    ''' </summary>
    Private Sub getlastlesno()
        Try

            Dim decoder As Encoding = System.Text.Encoding.UTF8

            Using Client = New TcpClient(MessageServerAddress, MessageServerPort)
            Using Stream As NetworkStream = Client.GetStream()
                'XMLメッセージを送信する
                Dim Message As String = String.Format(THREAD_MESSAGE_FORMAT, ThreadId, -1)

                'メッセージ終端にNULL文字を追加
                Dim Data As Byte() = System.Text.Encoding.UTF8.GetBytes(Message)
                ' This replaces the trailing space from THREAD_MESSAGE_FORMAT with the NUL
                ' terminator, leaving the message length unchanged.
                Data(Data.Length - 1) = 0

                Stream.Write(Data, 0, Data.Length)


                Dim byt(4095) As Byte
                ' Only this single read of up to 4096 bytes is examined, so last_res must arrive
                ' in the first chunk the server sends.
                Dim read_num As Integer = Stream.Read(byt, 0, byt.Length)
                Dim result As String = decoder.GetString(byt)
                If result.Contains("last_res=") Then
                    Try
                        Dim res10 = Mid(result, InStr(1, result, "last_res=", vbBinaryCompare), Len(result))
                        ' The length InStr(" ") - 1 runs past the value. For last_res="123"
                        ' ticket="x" this takes "123" ticket=", and the replacements below strip
                        ' the quotes and "ticket=" before CInt.
                        res10 = Mid(res10, 10, InStr(1, res10, " ", vbBinaryCompare) - 1)
                        res10 = res10.Replace(Chr(34), "")
                        res10 = res10.Replace("ticket=", "")

                        ' If the conversion fails, the inner Catch leaves comecount unchanged and
                        ' getpostkey is not called.
                        comecount = CInt(res10)
                        getpostkey(LIVEID, cookies)
                    Catch ex As Exception

                    End Try
                End If
                Client.Close()
            End Using
            End Using
        Catch ex As SocketException
        Catch ez As Exception
        End Try
    End Sub
End Class
