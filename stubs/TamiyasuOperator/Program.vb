' TamiyasuOperator: a stand-in for the TamiyasuOperator speech program (民安オペレーター). Listens on
' 127.0.0.1:10300 for the talk lines the TamioreRemoting stand-in sends ("voice<TAB>text", UTF-8)
' and prints each line it would read.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Module Program
    Sub Main()
        Console.OutputEncoding = New UTF8Encoding(False)
        Dim listener As New TcpListener(IPAddress.Loopback, 10300)
        listener.Start()
        Console.WriteLine("TamiyasuOperator listening on 10300")
        While True
            Using client = listener.AcceptTcpClient(), r As New IO.StreamReader(client.GetStream(), Encoding.UTF8)
                Console.WriteLine(r.ReadToEnd().TrimEnd(ChrW(10)))
            End Using
        End While
    End Sub
End Module
