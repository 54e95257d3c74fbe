Imports System.Runtime.InteropServices
Imports System.Collections.Concurrent
Imports Microsoft.VisualBasic
Imports System.Drawing
Imports TamioreRemoting
Imports System.Text
Imports System.Drawing.Font
Imports System.Data.SQLite
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Media
Partial Public Class Form1

    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Win32 FlashWindowEx flag value: flash the window until it comes to the foreground.
    ''' </summary>
    Const FLASHW_TIMERNOFG As Integer = &HC
    Dim maintitle As String
    Dim sql As New SQLiteConnection("Data Source=" & My.Application.Info.DirectoryPath & "\test.db")
    ''' <summary>
    ''' Kept apart from cmd for the per-broadcast comment table.
    ''' </summary>
    Dim comecmd As SQLiteCommand

    Private Sub urlfilter(come)
        Try
            Dim b, i As Integer
            If come.ToString.Contains("http://") Then
                come = Mid(come, InStr(1, come, "http://"), Len(come))
                ' The scan stops at a character for which LenB reports 2, or at a half-width or
                ' full-width space. If nothing stops it, i ends at Len + 1 and the whole remainder
                ' is kept.
                For i = 1 To Len(come)
                    b = LenB(StrConv(Mid(come, i, 1), VbStrConv.Narrow))

                    If b = 2 Or Mid(come, i, 1) = " " Or Mid(come, i, 1) = "　" Then
                        Exit For
                    End If
                Next
            End If
            If come.ToString.Contains("https://") Then

                come = Mid(come, InStr(1, come, "https://"), Len(come))
                For i = 1 To Len(come)
                    b = LenB(StrConv(Mid(come, i, 1), VbStrConv.Narrow))

                    If b = 2 Or Mid(come, i, 1) = " " Or Mid(come, i, 1) = "　" Then
                        Exit For
                    End If
                Next
            End If
            ' With neither scheme present i is still 0, so Mid gets a length of -1 and raises, and
            ' the empty Catch ends the sub without opening anything.
            come = Mid(come, 1, i - 1)
            come = Replace(come, " ", "")
            come = Replace(come, "　", "")
            come = Replace(come, """", "")
            come = makemoto(come)
            Shell(Module1.bropath & " " & urlargument(come), AppWinStyle.NormalFocus)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Builds one quoted command-line argument. Quotes, whitespace and control characters are
    ''' dropped so the value cannot leave its quotes.
    ''' </summary>
    Private Function urlargument(url As String) As String
        Dim sb As New StringBuilder
        For Each ch As Char In CStr(url)
            If ch <> """"c AndAlso Not Char.IsWhiteSpace(ch) AndAlso Not Char.IsControl(ch) Then
                sb.Append(ch)
            End If
        Next
        Dim s As String = sb.ToString()
        Dim n As Integer = s.Length - s.TrimEnd("\"c).Length
        Return """" & s & New String("\"c, n) & """"
    End Function


    Private Sub デフォルトに戻すToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles デフォルトに戻すToolStripMenuItem.Click
        DataGridView1.RowsDefaultCellStyle.Font = New System.Drawing.Font("MS UI Gothic", 11)
        DataGridView1.RowTemplate.Height = 21
    End Sub

    Private Sub 設定ダイアログToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 設定ダイアログToolStripMenuItem.Click

        Dim g As New FontDialog
        g.Font = DataGridView1.RowsDefaultCellStyle.Font
        'フォントのスタイルやサイズを設定する
        g.MaxSize = 48
        g.MinSize = 9

        'ダイアログを表示する
        If g.ShowDialog() = DialogResult.OK Then
            DataGridView1.RowsDefaultCellStyle.Font = g.Font
            ' Row height follows the chosen size; a 12 pt font gives 22.
            DataGridView1.RowTemplate.Height = g.Font.Size + 10
        End If

    End Sub

    Private Sub MEMO1ToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles MEMO1ToolStripMenuItem1.Click
        Form2.Text = "MEMO１を追加"
        Dim i As Long
        i = datagridindex
        i = DataGridView1.CurrentRow.Index
        Dim com, memo, memotext As String
        ' Column 6 holds the viewer id that keys etcmemo; columns 12 and 13 hold memo1 and memo2.
        com = DataGridView1.Rows(i).Cells(6).Value
        memo = DataGridView1.Rows(i).Cells(12).Value
        If memo <> "" Then
            Form2.TextBox1.Text = memo
        End If
        Form2.TextBox1.TabIndex = 0
        Form2.TextBox1.Focus()
        Form2.ShowDialog()
        memotext = Form2.TextBox1.Text
        ' Form2 is reused, so its text box is emptied for the next dialog.
        Form2.TextBox1.Text = ""

        ' An empty entry leaves the memo unchanged; "/delete/" is the way to clear it.
        If memotext = "" Then
            Exit Sub
        End If
        If memotext = "/delete/" Then
            memotext = ""
        End If

        Try

            memo1insert(com, memotext)

            givememo1(com, memotext)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub MEMO2ToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles MEMO2ToolStripMenuItem1.Click
        Form2.Text = "MEMO２を追加"
        Dim com, memo2, memotext As String
        Dim i As Long
        i = datagridindex
        i = DataGridView1.CurrentRow.Index
        com = DataGridView1.Rows(i).Cells(6).Value
        memo2 = DataGridView1.Rows(i).Cells(13).Value
        If memo2 <> "" Then
            Form2.TextBox1.Text = memo2
        End If
        memotext = ""
        Form2.TextBox1.TabIndex = 0
        Form2.TextBox1.Focus()
        Form2.ShowDialog()
        memotext = Form2.TextBox1.Text
        Form2.TextBox1.Text = ""

        If memotext = "" Then
            Exit Sub
        End If
        If memotext = "/delete/" Then
            memotext = ""
        End If

        Try
            givememo2(com, memotext)
            memo2insert(com, memotext)
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Runs only right after the flag column is added: every existing auto-reply is rewritten with
    ''' the exact-match flag.
    ''' </summary>
    Private Sub kaesiupdate()
        Dim kaesidt As New DataTable
        Dim sdr As SQLiteDataReader
        kaesidt.Columns.Add("come")
        kaesidt.Columns.Add("kaesi")
        kaesidt.Columns.Add("flag")
        cmd.CommandText = String.Format("SELECT * FROM kaesi")
        sdr = cmd.ExecuteReader()

        Try
            While sdr.Read()
                kaesidt.Rows.Add(sdr.GetValue(0), sdr.GetValue(1), "完全一致")
            End While
            ' The reader is closed before the writes because they reuse the same command object.
            sdr.Close()

            Dim tra As SQLiteTransaction = sql.BeginTransaction()
            For s As Integer = 0 To kaesidt.Rows.Count - 1
                cmd.CommandText = "INSERT OR REPLACE INTO kaesi (coment,kaesi,flag) VALUES (@coment,@kaesi,@flag)"
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@coment", kaesidt.Rows(s)(0))
                cmd.Parameters.AddWithValue("@kaesi", kaesidt.Rows(s)(1))
                cmd.Parameters.AddWithValue("@flag", kaesidt.Rows(s)(2))
                cmd.ExecuteNonQuery()
            Next
            tra.Commit()
            tra.Dispose()
        Catch ex As Exception
            sdr.Close()
        End Try
    End Sub
    Private Sub CREAT()
        ' Each table is checked and created in its own Try, so one failure does not stop the rest.
        Try
            cmd.CommandText = "select count(*) from sqlite_master where type='table' and name='etcmemo'"

            Dim c As Integer = cmd.ExecuteScalar
            If c = 0 Then
                cmd.CommandText = "CREATE TABLE etcmemo (id TEXT UNIQUE,memo1 TEXT,memo2 TEXT)"
                cmd.ExecuteNonQuery()
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
        Try
            cmd.CommandText = "select count(*) from sqlite_master where type='table' and name='kote'"

            Dim c As Integer = cmd.ExecuteScalar
            If c = 0 Then
                cmd.CommandText = "CREATE TABLE kote (id TEXT UNIQUE,kote TEXT,color TEXT)"
                cmd.ExecuteNonQuery()
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            cmd.CommandText = "select count(*) from sqlite_master where type='table' and name='NGtag'"

            Dim c As Integer = cmd.ExecuteScalar
            If c = 0 Then
                cmd.CommandText = "CREATE TABLE NGtag (ngword TEXT UNIQUE,flag TEXT)"
                cmd.ExecuteNonQuery()
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
        Try
            cmd.CommandText = "select count(*) from sqlite_master where type='table' and name='kaesi'"

            Dim c As Integer = cmd.ExecuteScalar
            If c = 0 Then
                cmd.CommandText = "CREATE TABLE kaesi (coment TEXT UNIQUE,kaesi TEXT,flag TEXT)"
                cmd.ExecuteNonQuery()
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            ' This succeeds only while kaesi lacks the flag column; afterwards it raises, which
            ' also skips kaesiupdate.
            cmd.CommandText = "ALTER TABLE kaesi ADD COLUMN 'flag' TEXT"
            cmd.ExecuteNonQuery()
            kaesiupdate()
        Catch

        End Try
        cmd.CommandText = "CREATE TABLE IF NOT EXISTS localnguser (id TEXT UNIQUE)"
        cmd.ExecuteNonQuery()

    End Sub
    Private Sub comentdataCREAT()
        Try
            ' The title is also used by comentINSERT, so this escaped form must be set before any
            ' insert and must keep the same value for the broadcast.
            maintitle = Replace(maintitle, "'", "''")
            If InStr(1, maintitle, "-") <> 0 Then

                maintitle = "[" & maintitle & "]"
            End If
            ' One table per broadcast, named from LIVEID and the title. If it already exists the
            ' error is swallowed and later comments go into the existing table.
            comecmd.CommandText = "CREATE TABLE '" & Module1.LIVEID & "_" & maintitle & "' (no TEXT UNIQUE,come TEXT,id TEXT,mail TEXT,data TEXT,prepre TEXT)"

            comecmd.ExecuteNonQuery()

        Catch ex As Exception

        End Try

    End Sub
    Private Sub comentINSERT(no2, comment, id, mail, data, prepre)
        Try
            ' no is UNIQUE, so a comment number seen again replaces its row instead of adding one.
            comecmd.CommandText = "INSERT OR REPLACE INTO '" & Module1.LIVEID & "_" & maintitle & "'" & " (no,come,id,mail,data,prepre) VALUES (@no,@come,@id,@mail,@data,@prepre)"
            comecmd.Parameters.Clear()
            comecmd.Parameters.AddWithValue("@no", no2)
            comecmd.Parameters.AddWithValue("@come", comment)
            comecmd.Parameters.AddWithValue("@id", id)
            comecmd.Parameters.AddWithValue("@mail", mail)
            comecmd.Parameters.AddWithValue("@data", data)
            comecmd.Parameters.AddWithValue("@prepre", prepre)

            comecmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' INSERT OR REPLACE rewrites the whole row, so the stored memo2 is read first and written back
    ''' unchanged.
    ''' </summary>
    Private Sub memo1insert(id As String, come As String)
        Try
            Dim memo2 As String
            memo2 = memo2select(id)
            cmd.CommandText = "INSERT OR REPLACE INTO etcmemo (id,memo1,memo2) VALUES (@id,@memo1,@memo2)"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@id", id)
            cmd.Parameters.AddWithValue("@memo1", come)
            cmd.Parameters.AddWithValue("@memo2", memo2)
            cmd.ExecuteNonQuery()

        Catch ex As Exception
            Console.WriteLine("memo1insert" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Same as memo1insert with the roles swapped: memo1 is read first so it survives the replace.
    ''' </summary>
    Private Sub memo2insert(id As String, come As String)
        Try
            Dim memo1 As String
            memo1 = memo1select(id)
            cmd.CommandText = "INSERT OR REPLACE INTO etcmemo (id,memo1,memo2) VALUES (@id,@memo1,@memo2)"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@id", id)
            cmd.Parameters.AddWithValue("@memo1", memo1)
            cmd.Parameters.AddWithValue("@memo2", come)
            cmd.ExecuteNonQuery()

        Catch ex As Exception
            Console.WriteLine("memo2insert" & ex.Message)
        End Try
    End Sub
    Private Function memo1select(id As String) As String
        memo1select = ""
        Dim sdr As SQLiteDataReader
        Try
            cmd.CommandText = "SELECT memo1 FROM etcmemo WHERE id = @id"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@id", id)
            sdr = cmd.ExecuteReader()
            If sdr.HasRows Then
                While sdr.Read()
                    ' id is UNIQUE, so at most one row is read.
                    memo1select = sdr.GetString(0)
                End While
            End If
        Catch ex As Exception
            Console.WriteLine("memo1select" & ex.Message)
        End Try
        sdr.Close()
    End Function
    ''' <summary>
    ''' Returns True when the insert ran, False when it raised.
    ''' </summary>
    Private Function localnginsert(id As String)

        Try
            cmd.CommandText = "INSERT OR REPLACE INTO localnguser (id) VALUES (@id)"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@id", id)
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Console.WriteLine("localnginsert" & ex.Message)
            Return False
        End Try

    End Function
    Private Function memo2select(id As String) As String
        memo2select = ""
        Dim sdr As SQLiteDataReader
        Try
            cmd.CommandText = "SELECT memo2 FROM etcmemo WHERE id = @id"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@id", id)
            sdr = cmd.ExecuteReader()
            If sdr.HasRows Then
                While sdr.Read()
                    memo2select = sdr.GetString(0)
                End While
            End If
        Catch ex As Exception
            Console.WriteLine("memo2select" & ex.Message)
        End Try
        sdr.Close()
    End Function
    ''' <summary>
    ''' Returns {memo1, memo2}; a missing row or NULL column gives "".
    ''' </summary>
    Private Function memoselect(id As String) As String()
        Dim sdr As SQLiteDataReader
        memoselect = {"", ""}

        Try
            cmd.CommandText = "SELECT * FROM etcmemo WHERE id = @id"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@id", id)
            sdr = cmd.ExecuteReader()
            If sdr.HasRows Then
                While sdr.Read()
                    Dim m1, m2 As String
                    m1 = "" : m2 = ""
                    If Not sdr.IsDBNull(1) Then m1 = sdr.GetString(1)
                    If Not sdr.IsDBNull(2) Then m2 = sdr.GetString(2)
                    memoselect = {m1, m2}
                End While
            End If
        Catch ex As Exception
            Console.WriteLine("memoselect" & ex.Message)

        Finally
            sdr.Close()
        End Try
    End Function
    ''' <summary>
    ''' Both this and colorinsert write name and colour together, so a caller changing only one must
    ''' pass the current value of the other.
    ''' </summary>
    Private Sub KOTEINSERT(id, kote, color)
        Try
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
    Private Sub colorinsert(id, kote, color)
        Try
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
    ''' <summary>
    ''' The argument is the viewer id, not a name.
    ''' </summary>
    Private Function colorselect(kote)
        Dim sdr As SQLiteDataReader
        colorselect = ""
        Try
            cmd.CommandText = "SELECT color FROM kote WHERE id = @id"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@id", kote)
            sdr = cmd.ExecuteReader()
            If sdr.HasRows Then
                While sdr.Read()
                    colorselect = sdr.GetString(0)
                End While
            End If
        Catch ex As Exception
            Console.WriteLine("colorinsert" & ex.Message)
        Finally
            sdr.Close()
        End Try
    End Function
    Private Function coteselect(kote As String) As String
        Dim sdr As SQLiteDataReader
        coteselect = ""
        cmd.CommandText = "SELECT kote FROM kote WHERE id = @id"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@id", kote)
        Try
            sdr = cmd.ExecuteReader()
            If sdr.HasRows Then
                While sdr.Read()
                    coteselect = sdr.GetString(0)
                End While
            End If
        Catch ex As Exception
            Console.WriteLine("coteselect" & ex.Message)
        Finally
            sdr.Close()
        End Try
    End Function
    ''' <summary>
    ''' Returns {name, colour}; a missing row or NULL column gives "".
    ''' </summary>
    Private Function coteselect2(kote As String) As String()
        Dim sdr As SQLiteDataReader
        coteselect2 = {"", ""}

        cmd.CommandText = "SELECT * FROM kote WHERE id = @id"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@id", kote)
        Try
            sdr = cmd.ExecuteReader()
            If sdr.HasRows Then
                While sdr.Read()
                    Dim k1, c1 As String
                    k1 = "" : c1 = ""
                    If Not sdr.IsDBNull(1) Then
                        k1 = sdr.GetString(1)
                    End If
                    If Not sdr.IsDBNull(2) Then
                        c1 = sdr.GetString(2)
                    End If
                    coteselect2 = {k1, c1}
                End While
            End If
        Catch ex As Exception
            Console.WriteLine("coteselect" & ex.Message)
        Finally
            sdr.Close()
        End Try
    End Function
    ''' <summary>
    ''' Builds a WHERE clause over ngword from the comment with spaces removed: each segment, each
    ''' adjacent pair of segments, and the whole text. Segments A|B|C give A, B, AB, C, BC, ABC.
    ''' </summary>
    Private Function NGtagwakati(keycome As String)
        keycome = Replace(keycome, " ", "")
        keycome = Replace(keycome, "　", "")
        Dim s As New TinySegmenterVbDotNet.TinySegmenter
        Dim ary As String() = s.Segment(keycome)
        Console.WriteLine(String.Join("|", ary))
        Dim w As String = ""
        Dim c2, c3 As String
        c2 = "" : c3 = ""
        For Each sen As String In ary
            If w = "" Then
                ' Single quotes are doubled because values are placed inside SQL literals.
                w = "WHERE ngword = '" & Replace(sen, "'", "''") & "'"
            Else
                w = w & " OR ngword = '" & Replace(sen, "'", "''") & "'"
            End If
            c2 = c2 & sen
            If c3 <> "" Then
                c3 = c3 & sen
                w = w & " OR ngword = '" & Replace(c3, "'", "''") & "'"
            End If
            c3 = sen

        Next
        w = w & " OR ngword = '" & Replace(keycome, "'", "''") & "'"
        NGtagwakati = w
    End Function
    ''' <summary>
    ''' Same clause as NGtagwakati but over the coment column of kaesi.
    ''' </summary>
    Private Function wakati(keycome As String)
        keycome = Replace(keycome, " ", "")
        keycome = Replace(keycome, "　", "")
        Dim s As New TinySegmenterVbDotNet.TinySegmenter
        Dim ary As String() = s.Segment(keycome)
        Console.WriteLine(String.Join("|", ary))
        Dim w As String = ""
        Dim c2, c3 As String
        c2 = "" : c3 = ""
        For Each sen As String In ary
            If w = "" Then
                w = "WHERE coment = '" & Replace(sen, "'", "''") & "'"
            Else
                w = w & " OR coment = '" & Replace(sen, "'", "''") & "'"
            End If
            c2 = c2 & sen
            If c3 <> "" Then
                c3 = c3 & sen
                w = w & " OR coment = '" & Replace(c3, "'", "''") & "'"
            End If
            c3 = sen

        Next
        w = w & " OR coment = '" & Replace(keycome, "'", "''") & "'"
        wakati = w
    End Function

    ''' <summary>
    ''' Returns the reply of the first matching auto-reply row, or "" when none matches or the query
    ''' fails.
    ''' </summary>
    Private Function kaeshiselect(keycome As String) As String

        kaeshiselect = ""
        Dim sdr As SQLiteDataReader
        Try
            ' wakati gets its own copy of keycome, so the exact-match test below still sees the
            ' comment with its spaces.
            cmd.CommandText = String.Format("SELECT * FROM kaesi {0}", wakati(keycome))
            sdr = cmd.ExecuteReader()

            While sdr.Read()
                If Not sdr.IsDBNull(0) Then
                    Dim d1, d2, d3 As String
                    d1 = sdr.GetString(0)
                    d2 = sdr.GetString(1)
                    d3 = sdr.GetString(2)
                    ' An exact-match row replies only when the whole comment equals its key. Any
                    ' other flag replies when the key equals a segment, an adjacent pair or the
                    ' whole text. With no ORDER BY, the row that wins among several matches
                    ' depends on the order SQLite returns them.
                    If d3 = "完全一致" Then
                        If keycome = d1 Then
                            kaeshiselect = sdr.GetString(1)
                            Exit While
                        End If

                    Else
                        kaeshiselect = sdr.GetString(1)
                        Exit While
                    End If
                End If
            End While
        Catch ex As Exception
            Exit Function
        End Try
        sdr.Close()
    End Function
End Class
