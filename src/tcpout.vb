''' <summary>
''' Sends one UTF-8 string per call to a TCP listener on localhost port 20890. Each call opens a new
''' connection and closes it after the write.
''' </summary>
Public Class tcpout

    Public Sub New()

    End Sub

    Public Sub postdata(ByVal str As String)
        Try
            'UTF-8エンコーディングオブジェクトを作成する
            Dim enc As System.Text.Encoding = System.Text.Encoding.UTF8
            'TcpClientを作成し、サーバーと接続する
            Using tcp As New System.Net.Sockets.TcpClient("localhost", 20890)

            'NetworkStreamを取得する
            Dim ns As System.Net.Sockets.NetworkStream = tcp.GetStream()

            'サーバーにデータを送信する
            Dim sendBytes As Byte()
            ' An empty string still opens the connection, then closes it without sending anything.
            Select Case str
                Case ""
                    tcp.Close()
                    Return
            End Select
            '文字列をByte型配列に変換
            sendBytes = enc.GetBytes(str)
            'データを送信する
            ns.Write(sendBytes, 0, sendBytes.Length)
            '閉じる
            tcp.Close()
            End Using

            Console.ReadLine()
        Catch ex As Exception
            ' A refused connection or a failed write is only printed here; the caller never learns
            ' of it.
            Console.WriteLine(ex.Message)
        End Try
    End Sub

End Class
