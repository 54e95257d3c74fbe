Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' BouyomiChan client: hands text to BouyomiChan over its socket interface (TCP 50001).
''' </summary>
Public Class Bouyomi
    Public Sub Mozi(ByVal name As String, ByVal text As String)
        Dim body As Byte() = Encoding.UTF8.GetBytes(name & text)
        Using client As New TcpClient("127.0.0.1", 50001), w As New System.IO.BinaryWriter(client.GetStream())
            ' command 1 (talk), speed, tone, volume, voice (-1/0: BouyomiChan's own), encoding 0 (UTF-8), length, text
            w.Write(CShort(1))
            w.Write(CShort(-1))
            w.Write(CShort(-1))
            w.Write(CShort(-1))
            w.Write(CShort(0))
            w.Write(CByte(0))
            w.Write(body.Length)
            w.Write(body)
        End Using
    End Sub
End Class
