Imports System.Data.SQLite
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Xml
Public Class NwayStandingA
    ''' <summary>
    ''' Receives comments on a background thread. The thread is created with the form, started once
    ''' at the end of Form1_Load and aborted in FormClosing. A Thread object cannot be started a
    ''' second time.
    ''' </summary>
    Public tr As New Threading.Thread(AddressOf Startrecivechat)
    Private Sqlclass As New SQL
    Private tbl As DataTable
    Private Const WM_NCRBUTTONDOWN As Integer = &HA4
    Private Const HTCAPTION As Integer = &H2
    ''' <summary>
    ''' Delegate instance handed to Me.Invoke in OnReceiveChat, so rows built on the receive thread
    ''' are added to tbl on the UI thread.
    ''' </summary>
    Private _dadd As New dadd(AddressOf adddatagridview)
    ''' <summary>
    ''' Index of the last row that was selected when ContextMenuStrip1 opened. It keeps its previous
    ''' value, initially 0, when no row is selected. The color and NG handlers read it.
    ''' </summary>
    Private datagridindex As Integer
    ''' <summary>
    ''' The parameter order matches the first seven tbl columns: No, Message, ID&amp;NAME, TIME,
    ''' color, pre, id. The eighth column, ano, is left empty.
    ''' </summary>
    Private Delegate Sub dadd(ByVal no As Long, ByVal message As String, ByVal id As String, ByVal time As String, ByVal color As String, ByVal prepre As String, ByVal uid As String)

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Re-enables Form1.Button54 when this window closes. configsave runs before the thread is
        ' aborted, while the grid columns still exist to be read.
        Form1.Button54.Enabled = True
        DataGridView1.AllowUserToOrderColumns = True
        configsave()
        ' Aborting the thread makes Startrecivechat leave through its Catch blocks. The
        ' IOException filter checks AbortRequested so that a read broken by this abort shows no
        ' message box.
        tr.Abort()
        DataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Exit Sub
    End Sub


    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        'タイトルバーで右クリックされたときは、独自メニューを表示する
        If m.Msg = WM_NCRBUTTONDOWN And m.WParam.ToInt32 = HTCAPTION Then
            ' Shows the custom menu at the cursor, converted to client coordinates. This message
            ' is not forwarded to the base class; every other message is.
            ContextMenuStrip2.Show(Me, Me.PointToClient(Windows.Forms.Cursor.Position))
        Else
            MyBase.WndProc(m)
        End If
    End Sub

    Private Sub 閉じるToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 閉じるToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub 常に手前ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 常に手前ToolStripMenuItem.Click
        ' Flips the check mark by hand and then applies it to TopMost. configsave stores the check
        ' state, and configload restores it.
        If 常に手前ToolStripMenuItem.Checked = True Then
            常に手前ToolStripMenuItem.Checked = False
        Else
            常に手前ToolStripMenuItem.Checked = True
        End If
        TopMost = 常に手前ToolStripMenuItem.Checked
    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' LIVEID and title come from shared state set elsewhere in the program.
        Text = LIVEID & " " & title & " 立ち見A"
        DataGridView1.RowsDefaultCellStyle.Font = New Font("MS UI Gothic", 11)
        DataGridView1.AllowUserToOrderColumns = True
        DataGridView1.ReadOnly = True
        DataGridView1.MultiSelect = False
        ' Opens the database connection inside Sqlclass before tr.Start below. OnReceiveChat calls
        ' colorselect and coteselect for each comment and expects the connection to be open.
        Sqlclass.sql.Open()
        DataGridView1.Columns.Clear()
        ' tbl is the grid's only data store. Each received comment becomes one row. Other handlers
        ' address its columns by index: 0 No, 1 Message, 2 ID&NAME (display name), 3 TIME, 4 color
        ' as "r,g,b", 5 pre, 6 id (raw user id), 7 ano.
        tbl = New DataTable
        Dim col As New DataColumn
        col.DataType = System.Type.GetType("System.Int32")
        col.ColumnName = "No"
        col.AutoIncrement = False
        col.Caption = "No"
        col.ReadOnly = True
        col.Unique = False
        tbl.Columns.Add(col)
        tbl.Columns.Add("Message")
        tbl.Columns.Add("ID&NAME")
        tbl.Columns.Add("TIME")
        tbl.Columns.Add("color")
        tbl.Columns.Add("pre") ' not "ID": Mono binds one column per name, case-insensitively, and "id" follows

        ' This Boolean column is built but never added to tbl, so the columns stay the eight plain
        ' ones.
        col = New DataColumn
        col.DataType = System.Type.GetType("System.Boolean")
        col.ColumnName = "Pre"
        col.AutoIncrement = False
        col.Caption = "Pre"
        col.ReadOnly = True
        col.Unique = False
        tbl.Columns.Add("id")
        tbl.Columns.Add("ano")

        ' Binding generates the grid columns in tbl's order, so the column indexes used throughout
        ' the form equal the tbl indexes above. Only No, Message and ID&NAME stay visible.
        DataGridView1.DataSource = tbl
        DataGridView1.Columns(7).Visible = False
        DataGridView1.Columns(6).Visible = False
        DataGridView1.Columns(5).Visible = False
        DataGridView1.Columns(4).Visible = False
        DataGridView1.Columns(3).Visible = False

        DataGridView1.Columns(0).Width = 40
        DataGridView1.Columns(1).Width = 300
        DataGridView1.Columns(2).Width = 100

        ' The loop below then makes every column NotSortable, so users cannot re-sort by clicking
        ' a header. The programmatic Sort on No still applies. It sets SortOrder to Ascending,
        ' which adddatagridview tests before auto-scrolling.
        For Each i In DataGridView1.Columns

            i.SortMode = DataGridViewColumnSortMode.Automatic
        Next
        DataGridView1.ResumeLayout()
        For Each ci As DataGridViewColumn In DataGridView1.Columns
            ci.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        DataGridView1.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Sort(DataGridView1.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        ' The checkbox on Form1 decides whether long messages wrap, with rows growing to fit, or
        ' stay on one line at fixed height.
        If Form1.CheckBox16.Checked = True Then
            DataGridView1.Columns(1).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        Else
            DataGridView1.Columns(1).DefaultCellStyle.WrapMode = DataGridViewTriState.False
            DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        End If
        ' configload indexes Columns(0) to Columns(2). It must therefore run after the binding
        ' above has created them. When the file is absent, the widths set above remain.
        If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\configA.sav") = True Then
            configload()
        End If
        tr.Start()
        ' The keepalive timer runs only when both nusi and keepalivec are set. keepalivetime is in
        ' milliseconds, since that is the unit of Timer.Interval.
        If nusi = True And keepalivec = True Then
            Timer1.Interval = keepalivetime
            Timer1.Enabled = True
        End If

    End Sub
    Private Sub Startrecivechat()
        Try
            Dim enc As Encoding = Encoding.UTF8
            ' One TCP connection serves the whole life of the window. Records in both directions
            ' are terminated by a NUL byte.
            Using tcp As New TcpClient(StadingA_Messagesever, StadingA_Messageport)
                Using ns As NetworkStream = tcp.GetStream()
                    ' The thread element carries StadingA_thread and a res_from value of "-"
                    ' followed by kakocount.
                    Dim stream As String = String.Format("<thread thread=""{0}"" version=""20061206"" res_from=""{1}"" /> ", StadingA_thread, "-" & CStr(kakocount))
                    Dim SeedByte As Byte() = Encoding.UTF8.GetBytes(stream)
                    ' The format string ends in a space. Overwriting that last byte with 0 turns
                    ' it into the NUL terminator the server expects.
                    SeedByte(SeedByte.Length - 1) = 0
                    ns.Write(SeedByte, 0, SeedByte.Length)
                    Dim prerecord As String = ""
                    ' The same Decoder is passed for every read. A .NET Decoder can hold the bytes
                    ' of a character split across two reads until the rest arrives.
                    Dim dec As Decoder = enc.GetDecoder()
                    Do
                        Dim checkByteString(4095) As Byte
                        Dim checkReadSize As Int32 = ns.Read(checkByteString, 0, checkByteString.Length)
                        ' Read returns 0 when the server closes the connection, which ends the
                        ' loop.
                        If checkReadSize = 0 Then
                            Exit Do
                        End If
                        Dim checkString As String = decodeutf8(dec, checkByteString, checkReadSize)
                        ' A record cut by the end of the previous read was kept in prerecord and
                        ' is rejoined here. For example, a read ending in "<chat no=""5"">he" is
                        ' stored, and the next read's "llo</chat>" completes it.
                        checkString = prerecord & checkString
                        prerecord = ""
                        ' Splitting on NUL with RemoveEmptyEntries yields whole records. A
                        ' trailing partial record has neither the opening nor the closing tag in
                        ' full, so it falls to the Else branch below.
                        Dim checks As String() = checkString.Split(New [String]() {ChrW(0)}, StringSplitOptions.RemoveEmptyEntries)
                        For Each check As String In checks
                            ' Only complete chat elements are parsed. Thread result records are
                            ' ignored. Anything else is held as prerecord, and a later fragment in
                            ' the same read overwrites an earlier one.
                            If check.StartsWith("<chat") AndAlso check.EndsWith("</chat>") Then
                                System.Threading.Thread.Sleep(10)
                                ' Runs on this receive thread. OnReceiveChat uses Invoke, which
                                ' blocks until the UI thread has added the row.
                                OnReceiveChat(check)
                            ElseIf check.StartsWith("<thread resultcode=") Then
                            Else
                                prerecord = check
                            End If
                        Next
                    Loop While (ns.CanRead)
                    tcp.Close()
                End Using
            End Using
        Catch ex1 As SocketException
            MsgBox(ex1.Message)
        Catch ex1 As IO.IOException When (Threading.Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) = 0
            ' A dropped connection fails the Read with an IOException. It is shown as a socket
            ' error is, unless the window is closing and has aborted this thread.
            MsgBox(ex1.Message)
        Catch ex As Exception
            ' Any other failure ends the receive loop with only a console line. This includes a
            ' ThreadAbortException, which the runtime re-raises after this block. No reconnect is
            ' attempted.
            Console.WriteLine(ex.Message)
        End Try
    End Sub


    Public Sub OnReceiveChat(ByVal receiveData As String)
        ' Drops anything after the first closing chat tag before parsing.
        receiveData = Mid(receiveData, 1, InStr(1, receiveData, "</chat>") + Len("</chat>"))
        Dim xmlIn As XmlDocument = New XmlDocument
        ' Thread result records are skipped here as well. Only chat elements reach the parser
        ' below.
        If InStr(1, receiveData, "<thread resultcode") >= 1 Then
        Else
            Dim no As Long
            Dim vpos As String
            Try
                xmlIn.LoadXml(receiveData)
                Dim chatNode As XmlNode = xmlIn.Item("chat")
                ' A missing no attribute leaves no at 0.
                If Not chatNode.Attributes("no") Is Nothing Then
                    no = Convert.ToInt32(chatNode.Attributes("no").Value)
                End If
                Dim coment As String = chatNode.InnerText
                ' user_id is read without a null check. A chat lacking it throws, and the empty
                ' Catch drops the comment silently.
                Dim uid As String = chatNode.Attributes("user_id").Value
                vpos = 0
                If Not chatNode.Attributes("vpos") Is Nothing Then
                    vpos = chatNode.Attributes("vpos").Value
                End If
                Dim id As String
                Dim id2 As String
                id = uid
                ' id2 keeps the raw user id for column 6. id may be replaced by the stored name
                ' for column 2.
                id2 = id
                ' colorselect returns the stored color for this user as "r,g,b", or an empty
                ' string when none is stored. coteselect likewise returns the stored name or an
                ' empty string.
                Dim color As String = Sqlclass.colorselect(id)
                Dim kotename As String = Sqlclass.coteselect(id)
                If kotename <> "" Then
                    id = kotename
                End If
                Dim colorrgb As String
                ' A stored color is passed through as it is. With none, the row gets
                ' "255,255,255", which DataGridView1_RowsAdded later paints as white.
                If color <> "" Then
                    Dim r As String = Mid(color, 1, InStr(1, color, ",") - 1)
                    Dim prometcolor As String
                    prometcolor = Mid(color, InStr(1, color, ",") + 1, Len(color))
                    Dim g As String = Mid(prometcolor, 1, InStr(1, prometcolor, ",") - 1)
                    Dim b As String = Replace(prometcolor, g & ",", "", 1, -1)
                    colorrgb = color
                Else
                    colorrgb = "255,255,255"
                End If
                Dim mail As String = ""
                If Not chatNode.Attributes("mail") Is Nothing Then
                    mail = chatNode.Attributes("mail").Value
                End If
                Dim pre As String
                Dim prepre As String
                ' premium arrives as text. A missing attribute becomes 0. VB converts the string
                ' for the numeric comparisons with 7 and 6 below.
                If Not chatNode.Attributes("premium") Is Nothing Then
                    prepre = chatNode.Attributes("premium").Value
                Else
                    prepre = 0
                End If
                ' For premium 6 or 7, every "/press show <color> " prefix in the list is removed.
                ' For example, "/press show red hello" becomes "hello".
                If prepre = 7 Or prepre = 6 Then
                    Dim preword() As String = {"white", "red", "green", "blue", "cyan", "yellow", "purple", "pink", "orange", "niconicowhite"}
                    For Each i In preword
                        coment = Replace(coment, "/press show " & i & " ", "", 1, -1)
                    Next
                End If
                ' Invoke is synchronous and runs adddatagridview on the UI thread. If the form is
                ' already gone, it throws, and the Catch drops the comment.
                Me.Invoke(_dadd, no, coment, id, "", colorrgb, prepre, id2)

            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub adddatagridview(ByVal no As Long, ByVal message As String, ByVal id As String, ByVal time As String, ByVal color As String, ByVal prepre As String, ByVal uid As String)
        ' Each received comment restarts the keepalive countdown, so /keepalive is sent only after
        ' keepalivetime passes with no comment. For example, with 60000 ms and a comment every 30
        ' seconds, Timer1_Tick never fires.
        If nusi = True And keepalivec = True Then
            Timer1.Enabled = False
            Timer1.Interval = keepalivetime
            Timer1.Enabled = True

        Else
            Timer1.Enabled = False
        End If
        ' Adding to the bound table creates the grid row and raises RowsAdded, which applies the
        ' colors.
        tbl.Rows.Add(no, message, id, time, color, prepre, uid)

        Dim lastrow As Integer
        ' Auto-scroll happens only when the last displayed row is one of the final two. For
        ' example, with 100 rows and row 98 displayed, the view jumps to row 99. A user who has
        ' scrolled up to row 50 is left there.
        lastrow = DataGridView1.Rows.GetLastRow(DataGridViewElementStates.Displayed)

        If DataGridView1.Rows.Count <> 0 And lastrow >= DataGridView1.Rows.Count - 2 And DataGridView1.SortOrder = SortOrder.Ascending Then
            DataGridView1.FirstDisplayedScrollingRowIndex = DataGridView1.RowCount - 1
            DataGridView1.ResumeLayout()
        End If

        ' In descending order, new rows appear at the top. The view is held at row 0 only if it
        ' was already there.
        If DataGridView1.SortOrder = SortOrder.Descending Then
            Console.WriteLine(DataGridView1.Rows.GetFirstRow(DataGridViewElementStates.Displayed))
            If DataGridView1.Rows.GetFirstRow(DataGridViewElementStates.Displayed) = 0 Then
                DataGridView1.FirstDisplayedScrollingRowIndex = 0
            End If
        Else
            DataGridView1.ResumeLayout()
        End If
    End Sub
    ''' <summary>
    ''' One handler serves RowsAdded and CellFormatting. e is taken as Object and read late-bound,
    ''' since both argument types have RowIndex. CellFormatting fires for each painted cell, so the
    ''' colors are reapplied from columns 4 and 5 on every repaint.
    ''' </summary>
    Private Sub DataGridView1_RowsAdded(ByVal sender As Object, ByVal e As Object) Handles DataGridView1.RowsAdded, DataGridView1.CellFormatting
        Try
            Dim index As Integer

            index = e.RowIndex
            Dim prepre As String
            Dim colorvalue As String
            ' A pre value of 2 or 3 colors the message text orange-red, and 6 or 7 colors it blue.
            ' Other values keep the default text color.
            If CDbl(DataGridView1.Rows(index).Cells(5).Value) = 3 Or CDbl(DataGridView1.Rows(index).Cells(5).Value) = 2 Then
                DataGridView1.Item(1, index).Style.ForeColor = System.Drawing.ColorTranslator.FromOle(RGB(255, 66, 0))
            End If
            If CDbl(DataGridView1.Rows(index).Cells(5).Value) = 7 Or CDbl(DataGridView1.Rows(index).Cells(5).Value) = 6 Then
                DataGridView1.Item(1, index).Style.ForeColor = System.Drawing.Color.Blue
            End If
            colorvalue = DataGridView1.Rows(index).Cells(4).Value
            ' Parses "r,g,b" from column 4. For "200,100,50", r is "200", the remainder is
            ' "100,50", g is "100", and removing "100," leaves b as "50". An empty or malformed
            ' value throws, and the empty Catch leaves the row uncolored.
            Dim r As String = Mid(colorvalue, 1, InStr(1, colorvalue, ",") - 1)
            prepre = Mid(colorvalue, InStr(1, colorvalue, ",") + 1, Len(colorvalue))
            Dim g As String = Mid(prepre, 1, InStr(1, prepre, ",") - 1)
            Dim b As String = Replace(prepre, g & ",", "", 1, -1)
            DataGridView1.Rows(index).DefaultCellStyle.BackColor = ColorTranslator.FromOle(RGB(r, g, b))


        Catch ex As Exception


        End Try
    End Sub

    Private Sub DataGridView1_CellMouseDown(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDown
        Try
            ' A right-click selects the row under the pointer and makes it current before
            ' ContextMenuStrip1 opens. The menu handlers then act on the clicked row rather than
            ' an earlier selection.
            If e.Button = Windows.Forms.MouseButtons.Right Then
                DataGridView1.ClearSelection()
                ' A click on a header row, where RowIndex is -1, only clears the selection.
                If e.RowIndex < 0 Then
                    Exit Sub
                End If
                If e.RowIndex = -1 Then
                    Exit Sub
                End If
                DataGridView1.Rows(e.RowIndex).Selected = True
                DataGridView1.CurrentCell = DataGridView1.Rows(e.RowIndex).Cells(0)
            End If

        Catch
        End Try
    End Sub

    Private Sub ContextMenuStrip1_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        ' Keeps the index of the last selected row. With none selected, datagridindex keeps its
        ' previous value.
        For Each r As DataGridViewRow In DataGridView1.SelectedRows
            datagridindex = r.Index

        Next
        Dim selectedrowindex As Integer
        selectedrowindex = datagridindex
        If selectedrowindex < 0 Then
            Exit Sub
        End If
        Dim message As String = DataGridView1.Rows(selectedrowindex).Cells(1).Value.ToString

        ' The ID-based items are shown only when column 6 of the table row at that index is
        ' numeric.
        If IsNumeric(tbl.Rows(datagridindex)(6)) = True Then
            IDから名前を取得.Visible = True
            ユーザーページを開くToolStripMenuItem.Visible = True
        Else
            IDから名前を取得.Visible = False
            ユーザーページを開くToolStripMenuItem.Visible = False
        End If
        ' Adding an NG user is offered only when nusi is set.
        If nusi = True Then
            NGユーザーに追加ToolStripMenuItem.Visible = True
        Else
            NGユーザーに追加ToolStripMenuItem.Visible = False
        End If


        If InStr(1, message, "http://", CompareMethod.Binary) >= 1 Then
            URLを開くToolStripMenuItem.Visible = True
        Else
            URLを開くToolStripMenuItem.Visible = False
        End If

    End Sub

    Private Sub 名前をつけるToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 名前をつけるToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Form2.Text = "名前をつける"
        Dim selectedrowindex As Integer = datagridindex
        selectedrowindex = DataGridView1.CurrentRow.Index
        Dim id As String
        ' Uses CurrentRow, which CellMouseDown set to the right-clicked row. Column 6 is the raw
        ' id, and column 2 is the name now shown.
        id = DataGridView1.Rows(selectedrowindex).Cells(6).Value.ToString
        Dim username As String
        username = DataGridView1.Rows(selectedrowindex).Cells(2).Value.ToString
        Dim commentonce As String
        commentonce = DataGridView1.Rows(selectedrowindex).Cells(1).Value.ToString
        ' The prefill is the shown name. Text after a full-width "＠" replaces it, and text after a
        ' half-width "@" replaces that. For example, "hi@taro" prefills "taro".
        If username <> "" Then
            Form2.TextBox1.Text = username
        End If
        If InStr(1, commentonce, "＠", CompareMethod.Binary) > 0 Then
            Form2.TextBox1.Text = Mid(commentonce, InStr(1, commentonce, "＠", CompareMethod.Binary) + 1, Len(commentonce))
        End If
        If InStr(1, commentonce, "@", CompareMethod.Binary) > 0 Then
            Form2.TextBox1.Text = Mid(commentonce, InStr(1, commentonce, "@", CompareMethod.Binary) + 1, Len(commentonce))
        End If
        Form2.TextBox1.TabIndex = 0
        Form2.TextBox1.Focus()
        Form2.ShowDialog()
        Dim ryaku As String
        ryaku = Form2.TextBox1.Text
        Form2.TextBox1.Text = ""
        ' An empty entry changes nothing. "/delete/" removes this id's stored name and restores
        ' raw ids in the name column. Any other text becomes the name.
        If ryaku = "" Then
        ElseIf ryaku = "/delete/" Then
            Sqlclass.cmd.CommandText = "DELETE FROM kote WHERE id = @id"
            Sqlclass.cmd.Parameters.Clear()
            Sqlclass.cmd.Parameters.AddWithValue("@id", id)
            Sqlclass.cmd.ExecuteNonQuery()
            Sqlclass.cmd.Parameters.Clear()
            deleteuser(id)

        Else
            ' A row that has never been colored has an empty BackColor. It is set to white so the
            ' stored color string is "255,255,255" rather than zeros.
            If DataGridView1.Rows(selectedrowindex).DefaultCellStyle.BackColor = Nothing Then
                DataGridView1.Rows(selectedrowindex).DefaultCellStyle.BackColor = System.Drawing.Color.White
            End If
            Dim colorback As Color
            colorback = DataGridView1.Rows(selectedrowindex).DefaultCellStyle.BackColor
            Dim colorry As String
            colorry = colorback.R.ToString & "," & colorback.G.ToString & "," & colorback.B.ToString
            ' Renames every row of this user in the table. KOTEINSERT stores the id, the name and
            ' the row's current color.
            giveaname(id, ryaku)
            Sqlclass.KOTEINSERT(id, ryaku, colorry)
        End If
    End Sub
    Private Sub deleteuser(ByVal id As String)
        Dim i As Integer
        For i = 0 To tbl.Rows.Count - 1
            ' Restores the raw id from column 6 into the name column for every row of this user.
            If CStr(tbl.Rows(i)(6)) = id Then
                tbl.Rows(i)(2) = tbl.Rows(i)(6)
            End If
        Next
    End Sub
    Public Sub giveaname(ByVal id As String, ByVal name As String)
        Dim uid As String
        ' Sets the display name on every row whose column 6 equals id. Nothing is written to the
        ' database here.
        For Each r As DataRow In tbl.Rows
            uid = r(6)
            If uid = id Then
                r(2) = name
            End If
        Next
    End Sub

    Private Sub 色をつけるToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 色をつけるToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim vpos As String
        Dim pickcolor As Color
        Dim colorr As Color
        With DataGridView1

            ' The id and name come from the row saved when the menu opened, while the color is
            ' read from and written to CurrentRow. Both are normally the right-clicked row.
            vpos = .Rows(datagridindex).Cells(6).Value.ToString
            Dim uname As String
            uname = .Rows(datagridindex).Cells(2).Value.ToString
            If DataGridView1.Rows(datagridindex).DefaultCellStyle.BackColor = Nothing Then
                DataGridView1.Rows(datagridindex).DefaultCellStyle.BackColor = System.Drawing.Color.White
            End If
            Dim selectedrowindex As Integer
            selectedrowindex = DataGridView1.CurrentRow.Index
            Dim cdg As ColorDialog
            cdg = New ColorDialog
            cdg.Reset()
            colorr = DataGridView1.Rows(selectedrowindex).DefaultCellStyle.BackColor
            cdg.Color = colorr
            cdg.FullOpen = True
            ' Cancelling restores the original color. OK stores the color for this id through
            ' colorinsert and fills the shared givenameid, givecolor2 and givecolorrgb values. It
            ' then recolors all of the user's rows.
            If cdg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                pickcolor = cdg.Color
                DataGridView1.Rows(selectedrowindex).DefaultCellStyle.BackColor = pickcolor
                Dim colorrgb As String
                colorrgb = pickcolor.R.ToString & "," & pickcolor.G.ToString & "," & pickcolor.B.ToString
                Sqlclass.colorinsert(vpos, uname, colorrgb)
                givenameid = vpos
                givecolor2 = pickcolor
                givecolorrgb = colorrgb
                DataGridView1.CurrentCell = Nothing
                givecolor(vpos, pickcolor, colorrgb)
            Else
                DataGridView1.Rows(selectedrowindex).DefaultCellStyle.BackColor = colorr

            End If
        End With
        DataGridView1.CurrentCell = Nothing
    End Sub
    ''' <summary>
    ''' Updates both the hidden color column and the row style for every row of this id.
    ''' CellFormatting repaints BackColor from column 4, so the color lasts only because column 4 is
    ''' changed too.
    ''' </summary>
    Private Sub givecolor(ByVal id As String, ByVal color As Color, ByVal colorrgb As String)
        Dim eachid As String
        With DataGridView1
            For indexnumber = 0 To DataGridView1.Rows.Count - 1
                eachid = .Rows(indexnumber).Cells(6).Value.ToString
                If eachid = id Then

                    .Rows(indexnumber).Cells(4).Value = colorrgb
                    .Rows(indexnumber).DefaultCellStyle.BackColor = color
                End If
            Next
        End With
    End Sub

    Private Sub コメントをコピーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles コメントをコピーToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim selectedrowindex1 As Integer

        For Each r As DataGridViewRow In DataGridView1.SelectedRows
            selectedrowindex1 = r.Index
        Next
        selectedrowindex1 = DataGridView1.CurrentRow.Index
        Try
            ' A clipboard failure, for example while another process holds the clipboard, shows
            ' the error form instead of throwing.
            Clipboard.SetText(DataGridView1.Rows(selectedrowindex1).Cells(1).Value.ToString)
        Catch
            Msgboxform.Label1.Text = "コピーに失敗しました"
            Msgboxform.Text = "エラー"
            Msgboxform.Show()
        End Try
        DataGridView1.CurrentCell = Nothing
    End Sub

    Private Sub IDをコピーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IDをコピーToolStripMenuItem.Click
        Dim selectedrowindex1 As Integer

        ' Copies from the last selected row. With none selected, row 0 is used.
        For Each r As DataGridViewRow In DataGridView1.SelectedRows
            selectedrowindex1 = r.Index
        Next
        Try
            Clipboard.SetText(DataGridView1.Rows(selectedrowindex1).Cells(6).Value.ToString)
        Catch
            Msgboxform.Label1.Text = "コピーに失敗しました"
            Msgboxform.Text = "エラー"
            Msgboxform.Show()
        End Try
        DataGridView1.CurrentCell = Nothing
    End Sub

    Private Sub IDから名前を取得_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IDから名前を取得.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim selectedrowindex As Integer
        For Each r As DataGridViewRow In DataGridView1.SelectedRows
            selectedrowindex = r.Index
        Next
        selectedrowindex = DataGridView1.CurrentRow.Index
        With DataGridView1
            ' The fetched name is held in the form's own Name property. It is read back as Me.Name
            ' when the name is stored below.
            Name = getuser(.Rows(selectedrowindex).Cells(6).Value.ToString)
            ' An empty result means the lookup failed, and nothing changes.
            If Name = "" Then
            Else
                DataGridView1.Rows(selectedrowindex).Cells(2).Value = Name
                If DataGridView1.Rows(selectedrowindex).DefaultCellStyle.BackColor = Nothing Then
                    DataGridView1.Rows(selectedrowindex).DefaultCellStyle.BackColor = System.Drawing.Color.White
                End If
                Dim colorback As Color
                colorback = .Rows(selectedrowindex).DefaultCellStyle.BackColor
                Dim colorry As String
                colorry = colorback.R.ToString & "," & colorback.G.ToString & "," & colorback.B.ToString
                givenameid = DataGridView1.Rows(selectedrowindex).Cells(6).Value.ToString
                givenamename = Name
                giveaname(givenameid, Name)
                ' Stores the name with the row's current color, set to white first if the row was
                ' uncolored, in the same way as 名前をつける.
                Sqlclass.KOTEINSERT(.Rows(selectedrowindex).Cells(6).Value, Me.Name, colorry)
            End If
        End With
    End Sub
    Private Function getuser(ByVal userid As String) As String
        ' Fetches a user page with the program's shared cookies, so the request carries the
        ' logged-in session.
        Dim url As String = "http://ext.nicovideo.jp/thumb_user/" & userid & "/friend"
        Dim req As HttpWebRequest = HttpWebRequest.Create(url)
        req.CookieContainer = cookies


        Try
            Dim source As String
            Dim reg As String
            Using res As HttpWebResponse = DirectCast(req.GetResponse(), HttpWebResponse), _
                s As StreamReader = New System.IO.StreamReader(res.GetResponseStream())
                source = s.ReadToEnd()

            End Using
            ' A page containing the marker text is treated as failure: an error form is shown and
            ' an empty name returned.
            If InStr(1, source, "ログインフォーム") > 1 Then
                getuser = ""
                Msgboxform.Text = "エラー"
                Msgboxform.Label1.Text = "名前の取得に失敗しました"
                Msgboxform.Show()
                Exit Function
            Else
                ' The name is the text after "<title>" up to the profile suffix. If the suffix is
                ' missing, InStr gives 0, and Mid with length -1 throws. The Catch then returns an
                ' empty string.
                reg = Mid(source, InStr(1, source, "<title>") + Len("<title>"), Len(source))
                ' Pages with the private-profile title fall back to getuser2, which reads a
                ' different page.
                If reg.Contains("非公開プロフィール‐ニコニコ動画") Then
                    reg = getuser2(userid)
                Else
                    reg = Mid(reg, 1, InStr(1, reg, "さんのプロフィール") - 1)
                End If
                getuser = reg
            End If

        Catch ex As Exception
            ' Network errors, HTTP error codes and parse failures all give an empty name.
            getuser = ""
        End Try

    End Function
    ''' <summary>
    ''' Same procedure as getuser on the user page, cutting the title before that page's own suffix.
    ''' A missing suffix or any failure again returns an empty string.
    ''' </summary>
    Private Function getuser2(ByVal userid As String) As String
        Dim url As String = "http://www.nicovideo.jp/user/" & userid & "/friend"
        Dim req As HttpWebRequest = HttpWebRequest.Create(url)
        req.CookieContainer = cookies
        Try
            Dim source As String
            Dim reg As String
            Using res As HttpWebResponse = DirectCast(req.GetResponse(), HttpWebResponse), _
                s As StreamReader = New System.IO.StreamReader(res.GetResponseStream())
                source = s.ReadToEnd()

            End Using
            If InStr(1, source, "ログインフォーム") > 1 Then
                getuser2 = ""
                Msgboxform.Text = "エラー"
                Msgboxform.Label1.Text = "名前の取得に失敗しました"
                Msgboxform.Show()
                Exit Function
            Else
                reg = Mid(source, InStr(1, source, "<title>") + Len("<title>"), Len(source))
                If reg.Contains("非公開プロフィール‐ニコニコ動画") Then

                End If
                reg = Mid(reg, 1, InStr(1, reg, "さんのユーザーページ‐ニコニコ動画(原宿)") - 1)
                getuser2 = reg
            End If
        Catch ex As Exception
            getuser2 = ""
        End Try

    End Function

    Private Sub ユーザーページを開くToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ユーザーページを開くToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim selectedrowindex As Integer
        With DataGridView1
            For Each r As DataGridViewRow In DataGridView1.SelectedRows
                selectedrowindex = r.Index
            Next
            selectedrowindex = DataGridView1.CurrentRow.Index
            Dim uid As String
            uid = DataGridView1.CurrentRow.Cells(6).Value
            ' Starts the browser at bropath with the user page as one quoted argument. Double
            ' quotes are stripped from the URL so it stays inside that quoting.
            Shell(bropath & " """ & Replace("http://www.nicovideo.jp/user/" & uid, """", "") & """", AppWinStyle.NormalFocus)
        End With
    End Sub

    Private Sub NGユーザーに追加ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NGユーザーに追加ToolStripMenuItem.Click
        Dim selectedrowindex As Integer

        For Each r As DataGridViewRow In DataGridView1.SelectedRows
            selectedrowindex = r.Index
        Next
        Dim id As String
        id = DataGridView1.Rows(selectedrowindex).Cells(6).Value
        Dim str As String = id & "をＮＧユーザーに追加しますか？"
        If MessageBox.Show( _
            str, _
            "ＮＧユーザー追加", _
            MessageBoxButtons.YesNo, _
            MessageBoxIcon.Question) = _
            Windows.Forms.DialogResult.Yes Then

            ' After confirmation, sends one GET request with LIVEID, the user id and mode=add. The
            ' status in the response element is read, but neither outcome changes the form. Web
            ' and XML errors are ignored.
            Dim url As String = String.Format("http://watch.live.nicovideo.jp/api/configurengword?video={0}" & _
                 "&mode=add" & _
                 "&source={1}" & _
                 "&type=id" & _
                 "&use_case_unify=false", LIVEID, id)
            Dim req As HttpWebRequest = HttpWebRequest.Create(url)
            req.CookieContainer = cookies
            Try
                Using res As HttpWebResponse = DirectCast(req.GetResponse(), HttpWebResponse), _
                        s As StreamReader = New System.IO.StreamReader(res.GetResponseStream())

                    Dim source As String = s.ReadToEnd()
                    Dim xmlIn As XmlDocument = New XmlDocument
                    xmlIn.LoadXml(source)
                    Dim chatNode As XmlNode = xmlIn.Item("response_ngword")
                    If chatNode.Attributes("status").Value = "ok" Then
                    End If

                End Using
            Catch ex As WebException

            Catch ex As XmlException

            End Try
        End If
    End Sub

    Private Sub このユーザーの枠内コメント座席内ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles このユーザーの枠内コメント座席内ToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        ' Closes an open NowcastUser window before refilling it for the newly chosen user.
        If NowcastUser.Visible = True Then
            NowcastUser.Close()
        End If
        Dim selectedrowindex As Integer
        For Each r As DataGridViewRow In DataGridView1.SelectedRows
            selectedrowindex = r.Index
        Next
        selectedrowindex = DataGridView1.CurrentRow.Index
        Dim userid As String
        userid = DataGridView1.Rows(selectedrowindex).Cells(6).Value.ToString

        Dim usertbl As DataTable
        usertbl = New DataTable
        Dim col As New DataColumn
        col.DataType = System.Type.GetType("System.Int32")
        col.ColumnName = "No"
        col.AutoIncrement = False
        col.Caption = "No"
        col.ReadOnly = True
        col.Unique = False
        usertbl.Columns.Add(col)
        usertbl.Columns.Add("Message")
        ' Collects No and Message of every row in tbl whose raw id matches, in the table's own
        ' order.
        For i As Integer = 0 To (tbl.Rows.Count - 1)
            If tbl.Rows(i)(6).ToString = userid Then
                usertbl.Rows.Add(tbl.Rows(i)(0), tbl.Rows(i)(1))
            End If

        Next
        Dim url As String = "http://www.nicovideo.jp/user/" & userid & "/friend"

        Dim req As HttpWebRequest = HttpWebRequest.Create(url)
        req.CookieContainer = cookies
        Dim sourceuser As String
        Try
            Using res As HttpWebResponse = DirectCast(req.GetResponse(), HttpWebResponse), _
        s As StreamReader = New System.IO.StreamReader(res.GetResponseStream())
                sourceuser = s.ReadToEnd()

            End Using
            Dim sb As String
            ' The icon address runs from the icon prefix to the next double quote. If the prefix
            ' is absent, InStr gives 0, Mid with start 0 throws, and the window opens without a
            ' picture.
            sb = Mid(sourceuser, InStr(1, sourceuser, "http://usericon.nimg.jp/usericon/"), Len(sourceuser))
            sb = Mid(sb, 1, InStr(1, sb, Chr(34)) - 1)
            NowcastUser.PictureBox1.Load(sb)
        Catch
        End Try

        NowcastUser.Label3.Text = userid
        ' Shows the id, its stored name from coteselect (empty if none), the number of comments
        ' collected above, and the 立ち見A label.
        NowcastUser.Label4.Text = Sqlclass.coteselect(userid)
        NowcastUser.Label6.Text = CStr(usertbl.Rows.Count)
        NowcastUser.Label7.Text = "立ち見A"
        NowcastUser.DataGridView1.AutoGenerateColumns = True
        NowcastUser.DataGridView1.DataSource = usertbl

        NowcastUser.Show()

    End Sub

    Private Sub URLを開くToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles URLを開くToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim selectedrowindex As Integer
        For Each r As DataGridViewRow In DataGridView1.SelectedRows
            selectedrowindex = r.Index
        Next
        selectedrowindex = DataGridView1.CurrentRow.Index
        Dim come As String
        come = DataGridView1.Rows(selectedrowindex).Cells(1).Value.ToString
        urlfilter(come)
        Exit Sub
    End Sub

    Private Function urlnuki(ByVal come As String) As String
        urlnuki = ""
        Try
            If come.Contains("http://") = False Then

                Exit Function
            End If
            come = Mid(come, InStr(1, come, "http://", CompareMethod.Binary), Len(come))
            Dim chrlen As Integer
            Dim i As Integer
            Dim bool As Boolean
            bool = False
            For i = 1 To Len(come)
                Dim moji As String
                moji = Mid(come, i, 1)
                chrlen = LenB(StrConv(moji, VbStrConv.Narrow))
                If chrlen = 2 Then
                    bool = True
                    Exit For
                End If

            Next
            ' If no character stops the loop, i ends at Len(come) + 1, so the whole remainder is
            ' kept.
            come = Mid(come, 1, i - 1)
            come = Replace(come, " ", "")
            come = Replace(come, "　", "")
            urlnuki = come
        Catch
            urlnuki = ""
        End Try
    End Function
    Private Sub urlfilter(ByVal come As String)
        Dim bytelen As Integer
        Try
            come = Mid(come, InStr(1, come, "http://", CompareMethod.Binary), Len(come))
            Dim i As Integer
            Dim bool As Boolean = False
            For i = 1 To Len(come)
                Dim moji As String = Mid(come, i, 1)
                bytelen = LenB(StrConv(moji, VbStrConv.Narrow))
                If bytelen = 2 Then
                    bool = True
                    Exit For
                End If

            Next

            come = Mid(come, 1, i - 1)
            come = Replace(come, " ", "")
            come = Replace(come, "　", "")
            Dim cometwo As String
            cometwo = come
            Shell(bropath & " """ & Replace(cometwo, """", "") & """", AppWinStyle.NormalFocus)

        Catch ex1 As Exception
            MsgBox(ex1.Message)
        Finally
        End Try
    End Sub

    Private Sub デフォルトに戻すToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles デフォルトに戻すToolStripMenuItem.Click
        ' Restores the default font and row height. RowTemplate applies only to rows created
        ' afterwards.
        DataGridView1.RowsDefaultCellStyle.Font = New Font("MS UI Gothic", 11)
        DataGridView1.RowTemplate.Height = 21
    End Sub

    Private Sub 設定ダイアログToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 設定ダイアログToolStripMenuItem.Click
        Dim fontdi As FontDialog
        fontdi = New FontDialog
        fontdi.Font = DataGridView1.RowsDefaultCellStyle.Font
        ' Font sizes are limited to 9 through 21. The row template is made 10 pixels taller than
        ' the font size, so 11 gives 21, the same as the default.
        fontdi.MaxSize = 21
        fontdi.MinSize = 9
        If fontdi.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            DataGridView1.RowsDefaultCellStyle.Font = fontdi.Font
            DataGridView1.RowTemplate.Height = fontdi.Font.Size + 10
        End If
    End Sub


    ''' <summary>
    ''' Saves column order, column widths, window size, the topmost state and the font to
    ''' configA.sav in the application folder. FileMode.Create overwrites the previous file.
    ''' </summary>
    Private Sub configsave()

        Dim keepdata As New tatimia
        keepdata.noindex = DataGridView1.Columns(0).DisplayIndex
        keepdata.noWidth = DataGridView1.Columns(0).Width

        keepdata.messageindex = DataGridView1.Columns(1).DisplayIndex
        keepdata.messagewidth = DataGridView1.Columns(1).Width
        keepdata.koteindex = DataGridView1.Columns(2).DisplayIndex
        keepdata.kotewidth = DataGridView1.Columns(2).Width
        keepdata.mesizewidth = Size.Width
        keepdata.mesizeHeight = Size.Height
        keepdata.topmostc = 常に手前ToolStripMenuItem.Checked
        keepdata.fontname = DataGridView1.RowsDefaultCellStyle.Font.Name
        keepdata.fontsize = DataGridView1.RowsDefaultCellStyle.Font.Size
        keepdata.fontb = DataGridView1.RowsDefaultCellStyle.Font.Bold
        keepdata.fontI = DataGridView1.RowsDefaultCellStyle.Font.Italic
        Dim XMLDoc As System.Xml.Serialization.XmlSerializer
        XMLDoc = New System.Xml.Serialization.XmlSerializer(GetType(tatimia))
        Dim myfs As IO.FileStream

        myfs = New IO.FileStream(My.Application.Info.DirectoryPath & "\configA.sav", IO.FileMode.Create)
        XMLDoc.Serialize(myfs, keepdata)
        myfs.Close()
    End Sub
    Private Sub configload()
        Dim XMLDoc As System.Xml.Serialization.XmlSerializer
        XMLDoc = New System.Xml.Serialization.XmlSerializer(GetType(tatimia))

        Dim myfs As IO.FileStream
        myfs = New IO.FileStream(My.Application.Info.DirectoryPath & "\configA.sav", IO.FileMode.Open)
        Dim keepdata As tatimia
        ' Fails on a missing or unreadable file. Form1_Load calls this only after checking that
        ' the file exists.
        keepdata = XMLDoc.Deserialize(myfs)
        myfs.Close()
        myfs = Nothing
        GC.Collect(2)
        DataGridView1.Columns(0).DisplayIndex = keepdata.noindex
        DataGridView1.Columns(0).Width = keepdata.noWidth
        DataGridView1.Columns(1).DisplayIndex = keepdata.messageindex
        DataGridView1.Columns(1).Width = keepdata.messagewidth
        DataGridView1.Columns(2).DisplayIndex = keepdata.koteindex
        DataGridView1.Columns(2).Width = keepdata.kotewidth
        Size = New Size(keepdata.mesizewidth, keepdata.mesizeHeight)
        常に手前ToolStripMenuItem.Checked = keepdata.topmostc
        TopMost = 常に手前ToolStripMenuItem.Checked
        ' The font is applied only when a name and a non-zero size were saved. The row height
        ' again follows size plus 10.
        If keepdata.fontname <> "" And keepdata.fontsize <> 0 Then
            DataGridView1.RowsDefaultCellStyle.Font = New Font(keepdata.fontname, keepdata.fontsize)
            If keepdata.fontb = True Then
                DataGridView1.RowsDefaultCellStyle.Font = New Font(keepdata.fontname, keepdata.fontsize, FontStyle.Bold)
            End If
            If keepdata.fontI = True Then
                DataGridView1.RowsDefaultCellStyle.Font = New Font(keepdata.fontname, keepdata.fontsize, FontStyle.Italic)
            End If
            DataGridView1.RowTemplate.Height = keepdata.fontsize + 10
        End If
    End Sub
    ''' <summary>
    ''' Settings record written and read by XmlSerializer. Its public fields become the XML element
    ''' names, so renaming a field stops old configA.sav files from filling it.
    ''' </summary>
    Public Class tatimia
        Public noindex As Integer
        Public messageindex As Integer
        Public koteindex As Integer
        Public noWidth As Integer
        Public messagewidth As Integer
        Public kotewidth As Integer
        Public mesizewidth As Integer
        Public mesizeHeight As Integer
        Public topmostc As Boolean
        Public fontname As String
        Public fontsize As Single
        Public fontb As Boolean
        Public fontI As Boolean
    End Class


    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Sends "/keepalive" as a comment with no mail command. adddatagridview restarts the timer
        ' whenever a comment arrives.
        mastercoment(LIVEID, "", "/keepalive", cookies)
    End Sub

    Public Sub mastercoment(ByVal lv As String, ByVal cmd As String, ByVal come As String, ByVal cookies As CookieContainer)
        Try
            Dim encoding As Encoding = System.Text.Encoding.GetEncoding("UTF-8")
            ' The body and the mail command are URL-encoded as UTF-8. The resulting form string is
            ' pure ASCII, so the ASCII byte conversion below loses nothing.
            Dim newcoment As String = Web.HttpUtility.UrlEncode(come, encoding)
            cmd = Web.HttpUtility.UrlEncode(cmd, encoding)
            Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("UTF-8")
            ' is184, mail, body and the shared token make up the form fields.
            Dim postString As String = "is184=1&mail=" & cmd & "&body=" & newcoment & "&token=" & token
            ' The shared uneicome and uneicmd values are cleared before each send.
            uneicome = ""
            uneicmd = ""
            Dim ResultString As String
            Dim postDataBytes As Byte() = System.Text.Encoding.ASCII.GetBytes(postString)

            Dim req As System.Net.HttpWebRequest = DirectCast(WebRequest.Create( _
                "http://watch.live.nicovideo.jp/api/broadcast/" & lv _
                ), HttpWebRequest)

            req.CookieContainer = cookies
            req.Method = "POST"
            req.ContentType = "application/x-www-form-urlencoded"
            ' ContentLength must equal the number of bytes written below, or the request fails.
            req.ContentLength = postDataBytes.Length
            req.CookieContainer = cookies
            Dim reqStream As System.IO.Stream = req.GetRequestStream()
            reqStream.Write(postDataBytes, 0, postDataBytes.Length)
            reqStream.Close()
            Dim gsr As System.Net.WebResponse = (req.GetResponse())
            Dim res As System.IO.Stream = gsr.GetResponseStream()
            Dim gsrd As System.IO.StreamReader = New System.IO.StreamReader(res, enc)
            ' The response is read and discarded. Any failure in the request is swallowed by the
            ' empty Catch.
            ResultString = gsrd.ReadToEnd()
            gsr.Close()
        Catch
        End Try
    End Sub
End Class
