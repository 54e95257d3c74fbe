Imports System.Net
Imports System.Net.Sockets
Imports WindowsApplication1

''' <summary>
''' Checks that getLiveInfo finds a broadcast's comment server and that the returned thread can be
''' joined over TCP.
''' </summary>
<Collection("Form1")>
Public Class SiteTests
    Inherits Form1Test

    <Fact>
    Public Sub LiveinfoReadsTheCommentServerOfABroadcast()
        Dim info = New Liveinfo().getLiveInfo("lv1234", New CookieContainer)
        Assert.Equal("msg104.live.nicovideo.jp", info.MessageServerAddress)
        ' Fifty ports, from 2805 to 2854, are accepted.
        Assert.InRange(info.MessageServerPort, 2805, 2854)
        Using client As New TcpClient(info.MessageServerAddress, info.MessageServerPort)
            ' The request is one XML element ended by a null character. resultcode 0 in the first
            ' read of the reply marks it as accepted.
            Dim data = Text.Encoding.UTF8.GetBytes("<thread thread=""" & info.ThreadId & """ version=""20061206"" res_from=""-1""/>" & vbNullChar)
            client.GetStream().Write(data, 0, data.Length)
            Dim buffer(4095) As Byte
            Dim n = client.GetStream().Read(buffer, 0, buffer.Length)
            Assert.Contains("resultcode=""0""", Text.Encoding.UTF8.GetString(buffer, 0, n))
        End Using
    End Sub
End Class
