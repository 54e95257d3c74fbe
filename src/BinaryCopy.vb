Class BinaryCopy
    Sub cp(ByVal args1 As String, ByVal args2 As String)

        Dim SourceFilePath As String = args1
        Dim DestinationFilePath As String = args2
        Dim bufferSize As Integer = 2 * 1024

        ' VB sizes an array by its upper bound, so this holds 2049 bytes; only the first 2048 are
        ' read or written.
        Dim buffer(bufferSize) As Byte

        ' Never filled, so it stays all zeros and stands in for any block that cannot be read.
        Dim buffer1(bufferSize) As Byte

        Dim readSize As Integer

        Using Sfile As New IO.FileStream(SourceFilePath, IO.FileMode.Open, IO.FileAccess.Read)


            Using Dfile As New IO.FileStream(DestinationFilePath, IO.FileMode.Create, IO.FileAccess.Write)
                Do

                    Try

                        readSize = Sfile.Read(buffer, 0, bufferSize)

                    Catch

                        Console.WriteLine("read error at " & Sfile.Position)

                        ' Near the end the failed block is shorter: with 1000 bytes left, 1000
                        ' zeros are written, not 2048.
                        If Sfile.Length - Sfile.Position < bufferSize Then
                            readSize = CInt(Sfile.Length - Sfile.Position)
                        Else
                            readSize = bufferSize
                        End If

                        ' Skipping the failed block keeps the next read and the output at the same
                        ' offset as the source.
                        Sfile.Seek(readSize, IO.SeekOrigin.Current)

                        Dfile.Write(buffer1, 0, readSize)

                        Continue Do

                    End Try
                    If readSize = 0 Then Exit Do

                    Dfile.Write(buffer, 0, readSize)
                Loop

            End Using
        End Using
    End Sub
End Class
