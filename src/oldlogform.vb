' Browses and manages saved comment logs kept as SQLite tables in comedata.db, with per-user names
' and colours looked up in the kote table of test.db. On load, every table name is listed in
' DataGridView1. Double-clicking a name makes BackgroundWorker1 read that table row by row, and
' each row is marshalled to the UI thread into tbl2 while the grid is unbound. When the read ends,
' tbl2 is bound to DataGridView2 and RowsAdded colours the rows. The datagridindex field is shared
' by both grids' right-click handlers, the copy and user menus, and the export buttons.
Imports System.IO
Imports System.Data
Imports System.Data.SQLite
Public Class oldlogform
    ''' <summary>
    ''' Holds one table per saved log; the Load, DoWork and delete handlers all run their SQL
    ''' through comecmd on this connection.
    ''' </summary>
    Dim comentsql As New SQLiteConnection("Data Source=" & My.Application.Info.DirectoryPath & "\comedata.db")
    ''' <summary>
    ''' Holds the kote table that coteselect and colorselect query by user id through cmd.
    ''' </summary>
    Dim sql As New SQLiteConnection("Data Source=" & My.Application.Info.DirectoryPath & "\test.db")
    Dim tbl2 As DataTable
    Dim comecmd As SQLiteCommand = comentsql.CreateCommand()
    Dim cmd As SQLiteCommand = sql.CreateCommand()
    ''' <summary>
    ''' Both grids' right-click handlers write this row index, and the export buttons overwrite it
    ''' with a list-row index, so the copy and user menus read whatever was stored last.
    ''' </summary>
    Dim datagridindex As Integer
    Private Sub oldlogform_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Form1.CheckBox7.Checked = True Then Form1.TopMost = True
    End Sub

    Private Sub oldlogform_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Both connections are opened in Load and stay open for the life of the form.
        comentsql.Close()
        sql.Close()
    End Sub

    Private Sub oldlogform_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = Form1.Icon
        Me.Location = New System.Drawing.Point(Form1.Location.X, Form1.Location.Y)
        BackgroundWorker1.WorkerSupportsCancellation = True
        ' DoubleBuffered is not public on DataGridView, so it is set through reflection.
        Dim type As Type = GetType(System.Windows.Forms.DataGridView)
        Dim pi As System.Reflection.PropertyInfo = type.GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        pi.SetValue(DataGridView2, True, Nothing)
        ' There are ten columns: No (Int32), Message, ID&NAME, TIME, Command, ID, Pre (Boolean),
        ' vpost, preindex and color. The indexes 7 to 9 hidden below and the indexes 8 and 9 read
        ' in RowsAdded depend on this order.
        tbl2 = New DataTable
        Dim dc As DataColumn = New DataColumn
        dc.DataType = System.Type.GetType("System.Int32")
        dc.ColumnName = "No"
        dc.AutoIncrement = False
        dc.Caption = "No"
        dc.ReadOnly = True
        dc.Unique = False
        tbl2.Columns.Add(dc)
        tbl2.Columns.Add("Message")
        tbl2.Columns.Add("ID&NAME")
        tbl2.Columns.Add("TIME")
        tbl2.Columns.Add("Command")
        tbl2.Columns.Add("ID")
        dc = New DataColumn
        dc.DataType = System.Type.GetType("System.Boolean")
        dc.ColumnName = "Pre"
        dc.AutoIncrement = False
        dc.Caption = "Pre"
        dc.ReadOnly = True
        dc.Unique = False
        tbl2.Columns.Add(dc)
        tbl2.Columns.Add("vpost")
        tbl2.Columns.Add("preindex")
        tbl2.Columns.Add("color")
        DataGridView2.AutoGenerateColumns = True
        DataGridView2.DataSource = tbl2
        DataGridView2.Columns(7).Visible = False
        DataGridView2.Columns(8).Visible = False
        DataGridView2.Columns(9).Visible = False
        comentsql.Open()
        sql.Open()
        ' Columns 0 to 6 take the widths of the main form's grid, so both views line up; addt
        ' repeats this after each rebind.
        DataGridView2.Columns(0).Width = Form1.DataGridView1.Columns(0).Width
        DataGridView2.Columns(1).Width = Form1.DataGridView1.Columns(1).Width
        DataGridView2.Columns(2).Width = Form1.DataGridView1.Columns(2).Width
        DataGridView2.Columns(3).Width = Form1.DataGridView1.Columns(3).Width
        DataGridView2.Columns(4).Width = Form1.DataGridView1.Columns(4).Width
        DataGridView2.Columns(5).Width = Form1.DataGridView1.Columns(5).Width
        DataGridView2.Columns(6).Width = Form1.DataGridView1.Columns(6).Width
        Dim comereader As SQLiteDataReader
        Try
            ' Each table name becomes one row of the list, and double-click and delete later use
            ' that row's text as the table to open or drop.
            comecmd.CommandText = String.Format("select name from sqlite_master where type='table' order by name")
            comereader = comecmd.ExecuteReader()
            While (comereader.Read())
                DataGridView1.Rows.Add(comereader.GetString(0))
            End While
            comereader.Close()
        Catch ex As Exception
            ' If listing fails, the handler returns silently with an empty list.
            Exit Sub
        End Try

        comereader.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Clears the loaded log and switches between the table list and the log grid.
        tbl2.Clear()
        If DataGridView2.Visible = False Then
            DataGridView2.Visible = True
            DataGridView1.SendToBack()
        Else
            DataGridView2.Visible = False
            DataGridView1.BringToFront()
        End If
    End Sub

    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        Dim index As Integer
        Try
            tbl2.Rows.Clear()
            DataGridView2.DataSource = Nothing
            ' The last selected row wins; if none is selected, index stays 0 and the first table
            ' is opened.
            For Each r As DataGridViewRow In DataGridView1.SelectedRows
                index = r.Index
            Next
            If tbl2.Rows.Count = 0 = False Then
                tbl2.Rows.Clear()
            End If
            If DataGridView2.Rows.Count = 0 = False Then
                DataGridView2.Rows.Clear()
            End If
            DataGridView2.Visible = True
            DataGridView1.SendToBack()
            ' The name is wrapped in single quotes with embedded quotes doubled, and DoWork pastes
            ' it into its SQL as is. For example, a table named ab'c becomes 'ab''c'.
            Dim tablename As String = "'" & CStr(DataGridView1.Rows(index).Cells(0).Value).Replace("'", "''") & "'"
            Me.Text = DataGridView1.Rows(index).Cells(0).Value
            ' While a load is running, a double-click only clears the grid and starts nothing.
            If BackgroundWorker1.IsBusy = True Then
            Else
                Me.Text = tablename
                For Each c As DataGridViewColumn In DataGridView2.Columns
                    c.SortMode = DataGridViewColumnSortMode.NotSortable
                Next
                BackgroundWorker1.RunWorkerAsync(tablename)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The parameters map onto tbl2 columns in dgto3: pre2 fills Pre, the raw pre value fills
    ''' preindex, vpost is always empty, and countup goes to the status bar.
    ''' </summary>
    Public Delegate Sub dgto(ByVal no2 As Object, ByVal comment As Object, ByVal name2 As Object, ByVal data As Object, ByVal mail As Object, ByVal id As Object, ByVal pre2 As Object, ByVal pre As Object, ByVal color As Object, ByVal countup As Object)
    Dim dgto2 As New dgto(AddressOf dgto3)
    Private Sub dgto3(ByVal no2 As Object, ByVal comment As Object, ByVal name2 As Object, ByVal data As Object, ByVal mail As Object, ByVal id As Object, ByVal pre2 As Object, ByVal pre As Object, ByVal color As Object, ByVal countup As Object)
        tbl2.Rows.Add(no2, comment, name2, data, mail, id, pre2, "", pre, color)
        StatusBar1.Text = countup
    End Sub
    ''' <summary>
    ''' Returns the last non-null colour string found for the id, or "" when there is no match or
    ''' the query fails. It runs on the worker thread and shares cmd with coteselect.
    ''' </summary>
    Private Function colorselect(ByVal kote As String) As String
        Dim reader As SQLiteDataReader
        Dim color As String = ""
        Try
            cmd.CommandText = "SELECT color FROM kote WHERE id = @id"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@id", kote)
            reader = cmd.ExecuteReader()
            While reader.Read()
                If reader.IsDBNull(0) = False Then
                    color = reader.GetString(0)
                End If
            End While
        Catch
            Return color
        End Try
        reader.Close()
        Return color
    End Function
    ''' <summary>
    ''' Same lookup as colorselect but reads the kote column; DoWork shows the result in ID&amp;NAME
    ''' and falls back to the id when it is empty.
    ''' </summary>
    Private Function coteselect(ByVal kote) As Object
        Dim reader As SQLiteDataReader
        Dim color = ""
        Try
            cmd.CommandText = "SELECT kote FROM kote WHERE id = @id"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@id", kote)
            reader = cmd.ExecuteReader()
            While reader.Read()
                If reader.IsDBNull(0) = False Then
                    color = reader.GetString(0)
                End If
            End While
        Catch ex As Exception

            Return color
        End Try
        reader.Close()
        Return color
    End Function
    Private Sub DataGridView2_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles DataGridView2.RowsAdded
        For index As Integer = e.RowIndex To e.RowIndex + e.RowCount - 1
            If DataGridView2.Rows(index).IsNewRow Then Continue For
            ' preindex holds the raw kote value from the log; a value of 3 or 6 paints the Message
            ' cell orange-red, and anything else paints it black.
            If CInt(DataGridView2.Rows(index).Cells(8).Value) = 3 Or CInt(DataGridView2.Rows(index).Cells(8).Value) = 6 Then
                DataGridView2.Item(1, index).Style.ForeColor = ColorTranslator.FromOle(RGB(255, 66, 0))
            Else
                DataGridView2.Item(1, index).Style.ForeColor = ColorTranslator.FromOle(RGB(0, 0, 0))
            End If
            ' color is expected as three comma-separated numbers. For "10,20,30": vp="10", g
            ' becomes "20,30" and r copies it; g is then cut to "20", and removing "20," from r
            ' leaves "30", giving RGB(10,20,30).
            Dim renbow As String = DataGridView2.Rows(index).Cells(9).Value


            Dim vp As String
            Dim r As String
            Dim g As String
            vp = Mid(renbow, 1, InStr(1, renbow, ",") - 1)
            g = Mid(renbow, InStr(1, renbow, ",") + 1, Len(renbow))
            r = g
            g = Mid(g, 1, InStr(1, g, ",") - 1)
            r = Replace(r, g + ",", "")
            ' RGB builds an OLE colour integer, which FromOle turns into a Color for the whole
            ' row's background.
            DataGridView2.Rows(index).DefaultCellStyle.BackColor = ColorTranslator.FromOle(RGB(vp, g, r))
        Next

    End Sub
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim tablename As String = e.Argument
        Dim reader As SQLiteDataReader
        Try
            ' tablename arrives already quoted by the double-click handler. The count is taken
            ' first so the progress text can show i/num.
            comecmd.CommandText = String.Format("select count(*) from " + tablename)
            Dim num As Integer = CInt(comecmd.ExecuteScalar())
            comecmd.CommandText = String.Format("select * from " + tablename)
            reader = comecmd.ExecuteReader()
            Dim i As Integer = 1
            While (reader.Read())
                Dim sw As String
                ' Column order in every log table is assumed: number (parsed to Int32), comment,
                ' id, name, time, kote.
                Dim no As Integer = CInt(reader.GetString(0))
                Dim comment As String = reader.GetString(1)
                Dim id As String = reader.GetString(2)
                Dim name As String = reader.GetString(3)
                Dim data As String = reader.GetString(4)
                Dim kote As String = reader.GetString(5)
                Dim pre As Boolean
                ' The string is compared with 0 through VB conversion; any nonzero kote marks the
                ' row as Pre.
                If kote = 0 Then
                    pre = False
                Else
                    pre = True
                End If
                Dim kote2 As String = coteselect(id)
                Dim color As String = colorselect(id)
                If color = "" Then
                    ' With no stored colour the row falls back to white, so RowsAdded always has
                    ' three parts to parse.
                    color = "255,255,255"
                End If
                If kote2 = "" Then
                    kote2 = id
                End If
                ' Row counts such as 3/3 get a different suffix on the last row than on earlier
                ' rows.
                If i = num Then
                    sw = i & "/" & num & "読み込み完了"
                Else
                    sw = i & "/" & num & "読み込み"
                End If
                ' Stops the load once the form is hidden; Finally still closes the reader, but
                ' addt is skipped, so the grid stays unbound.
                If Me.Visible = False Then Exit Sub
                ' tbl2 and the status bar are only touched on the UI thread through this Invoke;
                ' the name argument ends up in the Command column.
                Me.Invoke(Me.dgto2, no, comment, kote2, data, name, id, pre, kote, color, sw)
                i = i + 1
            End While
            reader.Close()
        Catch ex As Exception
        Finally
            If reader IsNot Nothing Then reader.Close()
        End Try
        ' Runs after the loop ends or an error is swallowed, so whatever rows were read are shown.
        Me.Invoke(Me.addt5)
    End Sub
    Private Delegate Sub addtble()
    Dim addt5 As New addtble(AddressOf addt)
    Private Sub addt()
        ' Rebinding regenerates the columns, so the hidden columns, widths and sort modes set in
        ' Load must be applied again here.
        DataGridView2.DataSource = tbl2
        DataGridView2.Columns(7).Visible = False
        DataGridView2.Columns(8).Visible = False
        DataGridView2.Columns(9).Visible = False
        For i As Integer = 0 To 6
            DataGridView2.Columns(i).Width = Form1.DataGridView1.Columns(i).Width
        Next
        For Each c As DataGridViewColumn In DataGridView2.Columns
            c.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
    End Sub

    Private Sub oldlogform_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Both grids are stretched down to the top of the status bar, and Button1 stays just above
        ' it.
        DataGridView2.Height() = StatusBar1.Location.Y - DataGridView2.Location.Y
        Button1.Location = New Point(Button1.Location.X, StatusBar1.Location.Y - Button1.Height)
        DataGridView1.Height = StatusBar1.Location.Y - DataGridView1.Location.Y
    End Sub
    Private Sub 削除ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 削除ToolStripMenuItem.Click
        ' Blocking the drop during a load keeps comecmd from being used by two threads at once.
        If BackgroundWorker1.IsBusy = True Then
            MsgBox("過去ログ読み込み中")
            Exit Sub
        End If
        Dim index As Integer
        For Each r As DataGridViewRow In DataGridView1.SelectedRows
            index = r.Index
        Next
        Dim tablename As String = "'" & CStr(DataGridView1.Rows(index).Cells(0).Value).Replace("'", "''") & "'"
        Try
            comecmd.CommandText = String.Format("DROP TABLE " + tablename)
            comecmd.ExecuteNonQuery()
            ' The list row is removed only after DROP TABLE succeeds; on failure the error message
            ' is shown and the list is left as it was.
            DataGridView1.Rows.RemoveAt(index)
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try
    End Sub

    Private Sub DataGridView1_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDown
        Try
            If (e.Button = Windows.Forms.MouseButtons.Right) Then
                DataGridView1.ClearSelection()
                ' Right-clicking a header row (RowIndex -1) leaves datagridindex unchanged.
                If e.RowIndex >= 0 Then
                    DataGridView1.Rows(e.RowIndex).Selected = True
                    DataGridView1.CurrentCell = DataGridView1.Rows(e.RowIndex).Cells(0)
                    datagridindex = DataGridView1.CurrentRow.Index
                Else
                    Exit Sub
                End If
            End If
        Catch

        End Try
    End Sub
    Private Sub DataGridView2_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView2.CellMouseDown
        If (e.Button = Windows.Forms.MouseButtons.Right) Then
            DataGridView2.ClearSelection()
            If e.RowIndex >= 0 Then
                DataGridView2.Rows(e.RowIndex).Selected = True
                DataGridView2.CurrentCell = DataGridView2.Rows(e.RowIndex).Cells(0)
                datagridindex = DataGridView2.CurrentRow.Index
            Else
                Exit Sub
            End If
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Nothing is written when no log is loaded or a load is still in progress.
        If tbl2.Rows.Count = 0 Then Exit Sub
        If BackgroundWorker1.IsBusy = True Then
            Me.ActivateMdiChild(Form1)
            MsgBox("過去ログ読み込み中")
            Me.ActivateMdiChild(Me)
            Exit Sub
        End If
        ' The path is relative to the process's current directory.
        Directory.CreateDirectory("Commentlogxml")

        ' XML export takes the current list row, as CSV export does.
        datagridindex = DataGridView1.CurrentRow.Index
        Dim filename As String
        Dim tablename As String = DataGridView1.Rows(datagridindex).Cells(0).Value
        filename = "Commentlogxml\" & FilenameEscape(tablename) & ".xml"
        ' The unquoted list name becomes the DataTable name, which WriteXml uses as the row
        ' element name; Button4 reads such files back.
        tbl2.TableName = tablename
        tbl2.WriteXml(filename)
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Directory.CreateDirectory("Commentlogcsv")
        If tbl2.Rows.Count = 0 Then Exit Sub
        If BackgroundWorker1.IsBusy = True Then
            Me.ActivateMdiChild(Form1)
            MsgBox("過去ログ読み込み中")
            Me.ActivateMdiChild(Me)
            Exit Sub
        End If
        datagridindex = DataGridView1.CurrentRow.Index
        Dim Tablename As String = DataGridView1.Rows(datagridindex).Cells(0).Value
        Dim filename As String = "Commentlogcsv\" & FilenameEscape(Tablename) & ".csv"
        ' Writes every tbl2 column, hidden ones included, with no header row.
        Dim sw = New StreamWriter(filename)
        For Each r As DataRow In tbl2.Rows
            Dim line = ""
            For i = 0 To tbl2.Columns.Count - 1
                If Len(line) > 0 Then
                    line = line & ","
                End If
                ' Each field is wrapped in quotes with inner quotes doubled. For example, He said
                ' "hi" is written as "He said ""hi""".
                line = line & """" & r(i).ToString.Replace("""", """""") & """"
            Next
            sw.WriteLine(line)
        Next
        sw.Close()
        sw.Dispose()
    End Sub
    Private Function FilenameEscape(ByVal filename As String) As String
        ' Removes these nine characters outright, so a:b/c becomes abc. Two names that differ only
        ' in them map to the same file.
        Dim escapechar = New String() {"\", "/", ":", "*", "?", """", "<", ">", "|"}
        For Each character In escapechar
            filename = filename.Replace(character, "")
        Next
        Return filename
    End Function

    Private Sub コメントをコピーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles コメントをコピーToolStripMenuItem.Click
        Try
            ' Cell 1 is Message; datagridindex is used as a row of DataGridView2, and any failure
            ' is reported in Msgboxform.
            Clipboard.SetText(DataGridView2.Rows(datagridindex).Cells(1).Value)
        Catch ex As Exception
            Msgboxform.Label1.Text = "コピーに失敗しました"
            Msgboxform.Text = "エラー"
            Msgboxform.Show()
            Console.Write(ex.Message)
        End Try
        DataGridView2.CurrentCell = Nothing
    End Sub

    Private Sub IDをコピーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IDをコピーToolStripMenuItem.Click
        Try
            ' Cell 5 is the user ID column.
            Clipboard.SetText(DataGridView2.Rows(datagridindex).Cells(5).Value)
        Catch ex As Exception
            Msgboxform.Label1.Text = "コピーに失敗しました"
            Msgboxform.Text = "エラー"
            Msgboxform.Show()
            Console.Write(ex.Message)
        End Try
        DataGridView2.CurrentCell = Nothing
    End Sub

    Private Sub このユーザーの枠内発言ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles このユーザーの枠内発言ToolStripMenuItem.Click
        If BackgroundWorker1.IsBusy = True Then
            MsgBox("過去ログ読み込み中")
            Exit Sub
        End If
        ' Collects every loaded row whose ID column matches the right-clicked row's ID, keeping
        ' only No and Message.
        Dim id As String = DataGridView2.Rows(datagridindex).Cells(5).Value
        Dim [friend] As String
        Dim usericomini As String
        Dim mer As DataTable = New DataTable
        Dim dc As DataColumn = New DataColumn
        dc.DataType = System.Type.GetType("System.Int32")
        dc.ColumnName = "No"
        dc.AutoIncrement = False
        dc.Caption = "No"
        dc.ReadOnly = True
        dc.Unique = False
        mer.Columns.Add(dc)
        mer.Columns.Add("Message")
        For i As Integer = 0 To tbl2.Rows.Count - 1
            If CStr(tbl2.Rows(i)(5)) = id Then
                mer.Rows.Add(tbl2.Rows(i)(0), tbl2.Rows(i)(1))
            End If
        Next
        Dim address As String = "http://www.nicovideo.jp/user/" + id + "/friend"
        Dim req As System.Net.HttpWebRequest = _
                    System.Net.WebRequest.Create(address)
        ' cookies supplies the session cookies for the page request.
        req.CookieContainer = cookies
        Try
            Using res As System.Net.HttpWebResponse = req.GetResponse()
                Using sr As New System.IO.StreamReader(res.GetResponseStream())
                    [friend] = sr.ReadToEnd() 'Cookie済のページのソースを取得
                End Using
            End Using
            ' Cuts from the first occurrence of the icon URL prefix up to the next double quote. A
            ' missing prefix or any network error lands in the empty Catch, leaving the picture
            ' unchanged.
            usericomini = Mid([friend], InStr(1, [friend], "http://usericon.nimg.jp/usericon/"), Len([friend]))
            usericomini = Mid(usericomini, 1, InStr(1, usericomini, """") - 1)
            NowcastUser.PictureBox1.Load(usericomini)
        Catch ex As Exception
        End Try
        NowcastUser.Label3.Text = id
        ' The user's stored name comes from the kote table; it is "" when none is stored.
        NowcastUser.Label4.Text = coteselect(id)
        NowcastUser.Label6.Text = mer.Rows.Count
        NowcastUser.Label7.Text = "main"
        NowcastUser.DataGridView1.AutoGenerateColumns = True
        NowcastUser.DataGridView1.DataSource = mer
        NowcastUser.Show()

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        DataGridView1.Visible = False
        ' Shows an exported XML file by binding its first table straight to DataGridView2,
        ' replacing the tbl2 binding.
        Dim OpenFileDialog1 As OpenFileDialog = New OpenFileDialog
        'Filterプロパティにより、表示するファイルを制限
        OpenFileDialog1.Filter = _
            "XMLファイル(*.xml)|*.xml"

        OpenFileDialog1.InitialDirectory = "commentlogxml"
        Dim ds As DataSet = New DataSet()
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The file is read as UTF-8; if the dialog is cancelled, the grid is still made
            ' visible with its previous contents.
            Dim sr = New StreamReader(OpenFileDialog1.FileName, System.Text.Encoding.GetEncoding("UTF-8"))
            ds.ReadXml(sr)
            Dim temp As DataTable = ds.Tables.Item(0)
            DataGridView2.DataSource = temp
            sr.Close()
        End If
        DataGridView2.Visible = True
    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub

    Private Sub ContextMenuStrip1_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        ' No context menu opens on an empty list.
        If DataGridView1.Rows.Count = 0 Then
            e.Cancel = True
        End If
    End Sub

    Private Sub ContextMenuStrip2_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip2.Opening
        ' No context menu opens on an empty log grid, so the copy and user menus always have rows
        ' to index.
        If DataGridView2.Rows.Count = 0 Then
            e.Cancel = True
        End If
    End Sub
End Class
