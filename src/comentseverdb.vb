Imports System.Data.SQLite
Public Class comentseverdb

    ''' <summary>
    ''' Returns the lv if a row exists, and "" when none does or on any error, so both cases look
    ''' the same to callers.
    ''' </summary>
    Private Function selcet(ByVal lv As String) As String

        Dim db_dir As String = My.Application.Info.DirectoryPath

        ' The database file sits in the application's own folder.
        Dim connection_string As String = "Data Source=" & db_dir & "\comentsever.db"

        Dim con As New SQLiteConnection(connection_string)
        Dim com As SQLiteCommand = con.CreateCommand()


        con.Open()

        Try
            com.CommandText = "SELECT lv FROM comentsever WHERE lv = @lv"
            ' The value is bound as a parameter, not joined into the SQL text.
            com.Parameters.AddWithValue("@lv", lv)
            ' データベースからデータを読み込む処理
            Using reader As SQLiteDataReader = com.ExecuteReader

                If reader.HasRows Then
                    Do While reader.Read()

                        Dim lva As String = reader.GetString(0)

                        con.Close()
                        Return lva
                    Loop
                End If
            End Using

            con.Close()
            Return ""

        Catch ex As System.Exception

            Return ""
        Finally
            com.Dispose()
            con.Dispose()
        End Try

    End Function

    '' データベースを作る処理
    Private Sub creat()

        Dim db_dir As String = My.Application.Info.DirectoryPath
        Dim connection_string As String = "Data Source=" & db_dir & "\comentsever.db"
        Dim con As New SQLiteConnection(connection_string)
        Dim com As SQLiteCommand = con.CreateCommand()
        con.Open()


        Try
            ' lv is UNIQUE, so at most one row per broadcast; a second insert of the same lv
            ' fails.
            com.CommandText = "CREATE TABLE comentsever " & "(title TEXT" & ",lv TEXT UNIQUE" & ",userid NUMERIC" & ",co TEXT" & ",ms TEXT" & ",port NUMERIC" & ",thread  NUMERIC" & ",start_time TEXT" & ")"
            ' Fails once the table exists; the error is swallowed, so this can run at every start.
            com.ExecuteNonQuery()
        Catch ex As System.Exception

        End Try

        con.Close()
    End Sub

End Class
