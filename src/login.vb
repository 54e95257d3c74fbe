Option Strict On
Option Explicit On

Imports System
Imports System.Text
Imports System.IO
Imports System.Net
Imports System.Web


Public Class login

    Private Const LOGIN_PAGE_URL As String = "https://secure.nicovideo.jp/secure/login?site=niconico"
    Private Const LOGIN_POSTDATA_FORMAT As String = "mail={0}&password={1}"
    Private Const LOGIN_ERROR_SYMBOL As String = "<h1>ログインエラー</h1>"
    Private Const GETPLAYERSTATUS_FORMAT As String = "http://live.nicovideo.jp/api/getplayerstatus?v={0}"
    Private Const THREAD_MESSAGE_FORMAT As String = "<thread thread=""{0}"" res_from=""{1}"" version=""20061206"" /> "
    Private Const CHAT_DATA_SYMBOL As String = "<chat"
    Private Const BUFFER_SIZE As Integer = 10240
    ''' <summary>
    ''' Template for a comment post with seven placeholders, {0} to {6}; the mail attribute value
    ''' begins with a space before {4}.
    ''' </summary>
    Private Const POST_MESSAGE_FORMAT As String = "<chat thread=""{0}"" ticket=""{1}"" vpos=""{2}"" postkey=""{3}"" mail="" {4}"" user_id=""{5}"" premium=""{6}"">"
    ''' <summary>
    ''' {0} is the broadcast id and {1} the id passed to the vote API.
    ''' </summary>
    Private Const ANKA_POST As String = "http://live.nicovideo.jp/api/vote?v={0}&id={1}"

    ''' <summary>
    ''' Logs in by posting mail and pass to the login page, and any cookies the server sets stay in
    ''' cookies for later requests that share the container. Returns False when the post fails with
    ''' a WebException or the page contains the wrong-address-or-password message, and True
    ''' otherwise.
    ''' </summary>
    Public Function t(ByVal mail As String, ByVal pass As String, ByVal cookies As CookieContainer) As Boolean

        ' Both values are URL-encoded so characters such as & or = cannot split the form fields; a
        ' password a&b is sent as a%26b.
        Dim postData As String = _
            String.Format(LOGIN_POSTDATA_FORMAT, HttpUtility.UrlEncode(mail), HttpUtility.UrlEncode(pass))

        Dim recvData As String = sendPostData(LOGIN_PAGE_URL, postData, cookies)

        Return Not (recvData Is Nothing OrElse recvData.Contains("入力したメールアドレスまたはパスワードが間違っています"))
    End Function

    Private Function sendPostData(ByVal url As String, ByVal postData As String, _
             ByVal cookies As CookieContainer) As String
        ' ContentLength is set from the UTF-8 byte count rather than the character count, so
        ' multi-byte characters are measured correctly.
        Dim data As Byte() = Encoding.UTF8.GetBytes(postData)
        Dim request As HttpWebRequest = DirectCast(WebRequest.Create(url), HttpWebRequest)
        request.Method = "POST"
        request.ContentType = "application/x-www-form-urlencoded"
        request.ContentLength = data.Length
        request.CookieContainer = cookies
        Try
            ' The body must be written and its stream closed before GetResponse completes the
            ' request.
            Using stream As Stream = request.GetRequestStream
                stream.Write(data, 0, data.Length)
            End Using
            Using response As HttpWebResponse = DirectCast(request.GetResponse, HttpWebResponse)
                Using reader As New StreamReader(response.GetResponseStream)
                    Return reader.ReadToEnd
                End Using
            End Using
        Catch ex As WebException
            ' Only a WebException, such as an error status or a failed connection, becomes
            ' Nothing; other exceptions reach the caller.
            Return Nothing
        End Try
    End Function

End Class
