' Reads and writes rows of a kote table in test.db keyed by id, keeping a kote text and a color
' text for each id. Every method reuses the one shared cmd on the sql connection and resets its
' text and parameters first. Calls must therefore not overlap, and each reader must be closed
' before the next call. Nothing here opens either connection, so sql must be opened before any
' method runs. comentsql and comecmd are not used by these methods.
Imports System.Data.SQLite
Public Class SQL
    Public filepath As String = My.Application.Info.DirectoryPath
    Public cotefilepath As String = "Data Source=" & filepath & "\test.db"
    Public comefilepath As String = "Data Source=" & filepath & "\comedata.db"
    Public sql As New SQLiteConnection(cotefilepath)
    Public comentsql As New SQLiteConnection(comefilepath)
    Public cmd As SQLiteCommand = sql.CreateCommand()
    Public comecmd As SQLiteCommand = comentsql.CreateCommand()

    Public Function coteselect(ByVal kote As String) As String
        ' Stays "" when no row matches or the stored value is NULL; if several rows matched, the
        ' last non-null one wins.
        coteselect = ""
        cmd.CommandText = "SELECT kote FROM kote WHERE id = @id"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@id", kote)
        ' ExecuteReader sits outside the Try, so a failure here reaches the caller instead of
        ' being logged.
        Dim dr As SQLiteDataReader = cmd.ExecuteReader()
        Try
            While dr.Read()

                If Not dr.IsDBNull(0) = True Then

                    coteselect = dr.GetString(0)

                End If

            End While
        Catch ex As Exception
            Console.WriteLine("coteselect" & ex.Message)
        Finally
            dr.Close()
        End Try
    End Function

    Public Sub KOTEINSERT(ByVal id As String, ByVal kote As String, ByVal color As String)
        Try
            ' When id collides with a uniqueness constraint, SQLite deletes the old row and
            ' inserts this one, so all three columns are overwritten.
            cmd.CommandText = "INSERT OR REPLACE INTO kote (id,kote,color) VALUES (@id,@kote,@color)"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@id", id)
            cmd.Parameters.AddWithValue("@kote", kote)
            cmd.Parameters.AddWithValue("@color", color)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Console.WriteLine("koteinsert" & ex.Message)
        End Try
    End Sub

    Public Sub colorinsert(ByVal id As String, ByVal kote As String, ByVal color As String)
        Try
            ' Writes kote as well as color, so callers must pass the current kote to keep it.
            cmd.CommandText = "INSERT OR REPLACE INTO kote (id,kote,color) VALUES (@id,@kote,@color)"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@id", id)
            cmd.Parameters.AddWithValue("@kote", kote)
            cmd.Parameters.AddWithValue("@color", color)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Console.WriteLine("colorinsert" & ex.Message)
        End Try
    End Sub

    Public Function colorselect(ByVal kote As String) As String
        colorselect = ""
        cmd.CommandText = "SELECT color FROM kote WHERE id = @id"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@id", kote)
        Dim dr As SQLiteDataReader = cmd.ExecuteReader()
        Try
            While dr.Read()

                If Not dr.IsDBNull(0) = True Then

                    colorselect = dr.GetString(0)

                End If

            End While
        Catch ex As Exception
            Console.WriteLine("colorinsert" & ex.Message)
        End Try

        dr.Close()
    End Function

End Class
