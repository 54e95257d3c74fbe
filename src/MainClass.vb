Imports System
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Public Class MainClass

    ''' <summary>
    ''' Serializes a TestClass built from mee and p to config.bin in the application directory,
    ''' overwriting any existing file. It then reads the file back into a new object, prints its
    ''' Message and Number, and waits for Enter.
    ''' </summary>
    Sub hozon(ByVal mee As String, ByVal p As String)

        ' 一般的なTestClassのシリアライズ & デシリアライズ
        Dim path As String = My.Application.Info.DirectoryPath & "\config.bin"
        Dim tsto As New TestClass(mee, p)

        SaveToBinaryFile(tsto, path)
        Dim cls As TestClass = CType(LoadFromBinaryFile(path), TestClass)
        Console.WriteLine(cls.Message)
        Console.WriteLine(cls.Number)
        'キー入力待ち
        Console.ReadLine()

    End Sub
    ''' <summary>
    ''' Entry point; Application.Run blocks until Form1 closes.
    ''' </summary>
    Shared Sub Main()
        Application.Run(Form1)
    End Sub

    ' オブジェクト読込処理
    Public Function LoadFromBinaryFile(ByVal path As String) As Object

        ' FileMode.Open throws FileNotFoundException when the file is absent, and the caller must
        ' cast the returned Object to the expected type.
        Using strm As New FileStream(path, FileMode.Open, FileAccess.Read)

            With New BinaryFormatter

                Dim obj As Object = .Deserialize(strm)
                strm.Close()

                Return obj

            End With
        End Using

    End Function

    ' オブジェクト保存処理
    Public Sub SaveToBinaryFile(ByVal obj As Object, ByVal path As String)

        ' FileMode.Create truncates an existing file, so each save replaces the previous contents.
        Using strm As New FileStream(path, FileMode.Create, FileAccess.Write)

            With New BinaryFormatter

                .Serialize(strm, obj)
                strm.Close()

            End With
        End Using

    End Sub

End Class
