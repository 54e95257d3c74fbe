' BouyomiChan: a stand-in for the BouyomiChan speech program. Listens on 127.0.0.1:50001 for its
' socket talk command (Int16 command, speed, tone, volume, voice; Byte encoding 0=UTF-8, 1=Unicode,
' 2=Shift_JIS; Int32 length; text) and prints each text it would read, one line each.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Module Program
    Sub Main()
        Console.OutputEncoding = New UTF8Encoding(False)
        Dim listener As New TcpListener(IPAddress.Loopback, 50001)
        listener.Start()
        Console.WriteLine("BouyomiChan listening on 50001")
        While True
            Using client = listener.AcceptTcpClient(), r As New IO.BinaryReader(client.GetStream())
                r.ReadBytes(10)
                Dim code = r.ReadByte()
                Dim body = r.ReadBytes(r.ReadInt32())
                Dim enc = If(code = 1, Encoding.Unicode, If(code = 2, Encoding.GetEncoding("shift_jis"), Encoding.UTF8))
                Console.WriteLine(enc.GetString(body))
            End Using
        End While
    End Sub
End Module
