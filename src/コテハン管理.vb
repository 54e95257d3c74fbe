' Manages a table named kote in test.db beside the executable, listing its rows in DataGridView1
' and editing them through buttons and a right-click menu. Button1_Click rebuilds the grid from
' the database, and every reload goes through it, including the one on load. Grid column 0 holds
' the table's id and column 1 holds its kote. The row background shows the color column, which is
' stored as "R,G,B" text. Edits change the grid row first and then write through the shared
' connection and command fields, which each helper opens and closes around its statement.
Option Explicit On

Imports System.Data.SQLite
Public Class コテハン管理
    ''' <summary>
    ''' Shared by Button2_Click and the helper methods, each of which opens it before use and closes
    ''' it when done.
    ''' </summary>
    Dim sql As New SQLiteConnection("Data Source=" & My.Application.Info.DirectoryPath & "\test.db")
    ''' <summary>
    ''' Reused by every helper, so Parameters.Clear runs before each statement to drop the previous
    ''' statement's parameters.
    ''' </summary>
    Dim cmd As SQLiteCommand = sql.CreateCommand
    Private Sub コテハン管理_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Restores Form1's TopMost setting when CheckBox7 is ticked there.
        If Form1.CheckBox7.Checked Then
            Form1.TopMost = True
        End If

    End Sub

    Private Sub コテハン管理_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form stays hidden while Button1_Click fills the grid, then is shown with the rows
        ' already in place.
        Visible = False
        Button1_Click(Nothing, Nothing)
        Icon = Form1.Icon
        Me.Visible = True
    End Sub
    ''' <summary>
    ''' Uses its own local connection rather than the shared field. Note that kote receives result
    ''' column 0 (the id) and userId receives column 1, matching grid columns 0 and 1.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        '表示クリア
        DataGridView1.Rows.Clear()
        Dim sql As New SQLiteConnection("Data Source=" & My.Application.Info.DirectoryPath & "\test.db")
        Dim cmd As SQLiteCommand
        Dim reader As SQLiteDataReader
        cmd = sql.CreateCommand
        sql.Open()
        'コテハン一覧を作成するコマンド
        cmd.CommandText = String.Format("SELECT * FROM kote ORDER BY id")
        reader = cmd.ExecuteReader()
        ' Any exception, such as a color with no comma or with a non-numeric part, ends the loop,
        ' and the rows added before it stay in the grid.
        Try
            Dim i As Integer = 1
            While reader.Read
                i += 1
                Dim colorText As String
                Dim kote As String = ""
                Dim userId As String = ""
                userId = reader.GetString(1)
                kote = reader.GetString(0)
                Me.DataGridView1.Rows.Add(New Object() {kote, userId})
                '色を脱出
                colorText = reader.GetString(2)
                If colorText <> "" Then
                    Dim r As String = ""
                    Dim b As String = ""
                    Dim g As String = ""
                    ' Splits "R,G,B" at the commas. For example, "255,128,0" has its first comma
                    ' at position 4, so r is "255" and g is "128,0". b then starts as "128,0", g
                    ' is cut to "128", and removing "128," from b leaves "0".
                    r = Mid$(colorText, 1, InStr(1, colorText, ",") - 1)
                    g = Mid$(colorText, InStr(1, colorText, ",") + 1, Len(colorText))
                    b = g
                    g = Mid$(g, 1, InStr(1, g, ",") - 1)
                    b = Replace(b, g & ",", "")
                    ' RGB packs the three parts into an OLE color, and FromOle turns it back into
                    ' a Color for the row just added at the end of the grid.
                    Me.DataGridView1.Rows(Me.DataGridView1.RowCount - 1).DefaultCellStyle.BackColor = Drawing.ColorTranslator.FromOle(RGB(CInt(r), CInt(g), CInt(b)))
                End If
            End While
            reader.Close()
        Catch
            reader.Close()
            sql.Close()
        End Try
        sql.Close()
    End Sub

    ''' <summary>
    ''' Reloads the grid, then deletes every record whose column 0 id is not numeric, and reloads
    ''' again to show what remains.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try

            'コテハン全一覧
            sql.Open()
            Button1_Click(Nothing, Nothing)  '視覚化
            Dim i As Integer

            Dim userId As String
            For i = 0 To DataGridView1.RowCount - 1
                userId = DataGridView1.Rows(i).Cells(0).Value.ToString
                ' IsNumeric accepts text such as "123" or "1.5", so only ids like "abc" are
                ' deleted.
                If IsNumeric(userId) = False Then
                    '削除
                    cmd.CommandText = "DELETE FROM kote WHERE id = @id"
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@id", userId)
                    cmd.ExecuteNonQuery()
                End If
            Next
            sql.Close()
        Catch
            sql.Close()
        End Try
        Call Button1_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Acts on the last row in SelectedRows. With nothing selected, selnum stays 0 and the first
    ''' row is used.
    ''' </summary>
    Private Sub 色を変えるToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 色を変えるToolStripMenuItem.Click
        Dim NC As Color
        Dim MeiroCOLORS As Color
        '色を変える
        Dim selnum As Integer
        With Me.DataGridView1
            Dim DGR As DataGridViewRow
            For Each DGR In Me.DataGridView1.SelectedRows
                selnum = DGR.Index
            Next
        End With
        '色確認
        If DataGridView1.Rows(selnum).DefaultCellStyle.BackColor = Nothing Then
            DataGridView1.Rows(selnum).DefaultCellStyle.BackColor = Color.White
        End If
        'デフォ
        Dim SItem As New ColorDialog
        SItem.Reset()
        MeiroCOLORS = DataGridView1.Rows(selnum).DefaultCellStyle.BackColor
        SItem.Color = MeiroCOLORS
        SItem.FullOpen = True
        If SItem.ShowDialog() = Windows.Forms.DialogResult.OK Then
            NC = SItem.Color
            '色表示
            DataGridView1.Rows(selnum).DefaultCellStyle.BackColor = NC
            '色挿入
            Dim colorText As String = NC.R.ToString & "," & NC.G.ToString & "," & NC.B.ToString
            Dim kote As String = DataGridView1.Rows(selnum).Cells(0).Value.ToString
            ' Passes both grid columns so the rewritten row keeps its name alongside the new
            ' color.
            Call colorinsert(kote, DataGridView1.Rows(selnum).Cells(1).Value.ToString, colorText)
            DataGridView1.CurrentCell = Nothing
        Else
            ' On cancel the row keeps its previous color, which may be the white set above.
            DataGridView1.Rows(selnum).DefaultCellStyle.BackColor = MeiroCOLORS
        End If
    End Sub


    ''' <summary>
    ''' Deletes the last selected row from the database by its column 0 id, then removes it from the
    ''' grid. With no selection it does nothing.
    ''' </summary>
    Private Sub 削除ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 削除ToolStripMenuItem.Click
        'コテ削除
        Dim selnum As Integer = -1
        With Me.DataGridView1
            Dim DGR As DataGridViewRow
            For Each DGR In Me.DataGridView1.SelectedRows
                selnum = DGR.Index
            Next
        End With
        If selnum = -1 Then
            Exit Sub
        End If
        'コテ色確認
        If DataGridView1.Rows(selnum).DefaultCellStyle.BackColor = Nothing Then
            DataGridView1.Rows(selnum).DefaultCellStyle.BackColor = Color.White
        End If
        Call userdelete(DataGridView1.Rows(selnum).Cells(0).Value.ToString)
        Me.DataGridView1.Rows.RemoveAt(selnum)
    End Sub

    ''' <summary>
    ''' A right click first selects only the clicked row, so the context menu items act on that row.
    ''' A header click (RowIndex -1) just clears the selection.
    ''' </summary>
    Private Sub DataGridView1_CellMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Me.DataGridView1.ClearSelection()
            If e.RowIndex >= 0 Then
                Me.DataGridView1.Rows(e.RowIndex).Selected = True
            End If
        End If
    End Sub


    ''' <summary>
    ''' Errors are swallowed: the connection is closed and the method returns without notice.
    ''' </summary>
    Private Sub userdelete(ByVal id As String)
        'コテ一覧から脱出
        Try
            sql.Open()
            '消す
            cmd.CommandText = "DELETE FROM kote WHERE id = @id"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@id", id)
            cmd.ExecuteNonQuery()
        Catch
            sql.Close()
            Exit Sub
        End Try
        sql.Close()
    End Sub
    ''' <summary>
    ''' INSERT OR REPLACE writes all three columns, so the caller must pass the current color to
    ''' keep it.
    ''' </summary>
    Private Sub KOTEINSERT(ByVal id As String, ByVal kote As String, ByVal color As String)
        Try
            sql.Open()
            cmd.CommandText = "INSERT OR REPLACE INTO kote (id,kote,color) VALUES (@id,@kote,@color)"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@id", id)
            cmd.Parameters.AddWithValue("@kote", kote)
            cmd.Parameters.AddWithValue("@color", color)
            cmd.ExecuteNonQuery()
        Finally
            sql.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Runs the same statement as KOTEINSERT and is called by the color menu.
    ''' </summary>
    Private Sub colorinsert(ByVal id As String, ByVal kote As String, ByVal color As String)
        Try
            sql.Open()
            cmd.CommandText = "INSERT OR REPLACE INTO kote (id,kote,color) VALUES (@id,@kote,@color)"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@id", id)
            cmd.Parameters.AddWithValue("@kote", kote)
            cmd.Parameters.AddWithValue("@color", color)
            cmd.ExecuteNonQuery()
        Finally
            sql.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Returns the color text of the last row matching id, or an empty string when none matches or
    ''' an error occurs.
    ''' </summary>
    Private Function colorselect(ByVal kote As String) As String
        Dim reader As SQLiteDataReader
        colorselect = ""
        Try
            sql.Open()
            cmd.CommandText = "SELECT color FROM kote WHERE id = @id"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@id", kote)
            reader = cmd.ExecuteReader()
            While reader.Read
                colorselect = reader.GetString(0)
            End While
        Catch
            sql.Close()
            Exit Function
        End Try
        reader.Close()
        sql.Close()
    End Function
    ''' <summary>
    ''' Returns the kote of the last row matching id, or an empty string. Errors while reading are
    ''' ignored, but errors while opening or querying reach the caller.
    ''' </summary>
    Private Function coteselect(ByVal kote As String) As String
        Dim reader As SQLiteDataReader
        coteselect = ""
        sql.Open()
        cmd.CommandText = "SELECT kote FROM kote WHERE id = @id"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@id", kote)
        reader = cmd.ExecuteReader()
        Try
            While reader.Read
                coteselect = reader.GetString(0)
            End While
        Catch

        End Try
        reader.Close()
        sql.Close()
    End Function

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Edits the kote (grid column 1) of the last selected row through Form2's modal text box.
    ''' </summary>
    Private Sub 名前を変えるToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 名前を変えるToolStripMenuItem.Click
        Dim selnum As Integer
        With Me.DataGridView1
            Dim DGR As DataGridViewRow
            For Each DGR In Me.DataGridView1.SelectedRows
                selnum = DGR.Index
            Next
        End With
        Form2.TextBox1.Text = DataGridView1.Rows(selnum).Cells(1).Value.ToString
        Form2.TextBox1.TabIndex = 0
        Form2.TextBox1.Focus()
        Form2.ShowDialog()
        ' Typing /delete/ deletes the row instead of renaming it. The text box is cleared on every
        ' path so the next edit starts from the row's value.
        If Form2.TextBox1.Text = "/delete/" Then
            Form2.TextBox1.Text = ""
            削除ToolStripMenuItem_Click(Nothing, Nothing)
            Exit Sub
        End If
        Dim 新コテ As String = Form2.TextBox1.Text
        Form2.TextBox1.Text = ""
        If 新コテ = "" Then
            Exit Sub '変更なし
        End If
        DataGridView1.Rows(selnum).Cells(1).Value = 新コテ
        Dim userId As String = DataGridView1.Rows(selnum).Cells(0).Value.ToString
        'コテ色確認
        If DataGridView1.Rows(selnum).DefaultCellStyle.BackColor = Nothing Then
            DataGridView1.Rows(selnum).DefaultCellStyle.BackColor = Color.White
        End If
        Dim colorText As String
        '色挿入
        Dim NC As Color = DataGridView1.Rows(selnum).DefaultCellStyle.BackColor
        colorText = NC.R.ToString & "," & NC.G.ToString & "," & NC.B.ToString
        KOTEINSERT(DataGridView1.Rows(selnum).Cells(0).Value.ToString, 新コテ, colorText)
    End Sub

    ''' <summary>
    ''' Suppresses the menu on an empty grid, where the handlers would have no row to index.
    ''' </summary>
    Private Sub ContextMenuStrip1_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        If DataGridView1.RowCount <= 0 Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' The handler does not set Handled, so the grid's default comparison is used.
    ''' </summary>
    Private Sub DataGridView1_SortCompare(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewSortCompareEventArgs) Handles DataGridView1.SortCompare

    End Sub

    Private Sub DataGridView1_Sorted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView1.Sorted

    End Sub
End Class
