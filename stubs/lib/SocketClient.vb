' Stand-in for the client library of the TamiyasuOperator speech program (TamioreRemoting), which can't be had here.
' AddTalkTask sends the text, UTF-8, to host:port in one connection.
Imports System.Net.Sockets
Imports System.Text

Namespace TamioreRemoting.Remote

    Public Enum IpVersion
        IPv4
        IPv6
    End Enum

    Namespace Socket
        Public Class SocketClient
            Private ReadOnly host As String
            Private ReadOnly port As Integer
            Private ReadOnly timeout As Integer

            Public Sub New(name As String, host As String, port As Integer, timeout As Integer, ipVersion As IpVersion)
                Me.host = host
                Me.port = port
                Me.timeout = timeout
            End Sub

            Public Sub AddTalkTask(text As String, voice As Integer, x As Integer)
                Using client As New TcpClient(host, port)
                    client.SendTimeout = timeout
                    Dim data = Encoding.UTF8.GetBytes(voice & vbTab & text & vbLf)
                    client.GetStream().Write(data, 0, data.Length)
                End Using
            End Sub
        End Class
    End Namespace

End Namespace
