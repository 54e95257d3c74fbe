' Shows the live comment stream of an arena seat in a grid window and lets the viewer name,
' colour, copy, look up and block the users who post. A background thread reads NUL-separated chat
' XML from a TCP comment server, and OnReceiveChat parses each chat. OnReceiveChat looks up the
' stored name and colour for the poster and marshals the row to the UI thread, where
' adddatagridview appends it to tbl. The formatting handler then paints each row from its hidden
' colour and premium columns. Context-menu actions read the row picked by a right-click and write
' names and colours back to both the grid and the SQL store. Layout and font settings are saved to
' an XML file on close and restored on the next load.
Imports System
Imports System.IO
Imports System.Text
Imports System.Web
Imports System.Net
Imports System.Net.Sockets
Imports System.Xml
Imports System.Windows.Forms


''' <summary>
''' The grid is bound to tbl with seven columns in this order: No, Message, display name, an empty
''' TIME, an "r,g,b" colour string, the premium value and the raw user id. Many handlers read these
''' columns by index, so that order must stay fixed.
''' </summary>
Public Class NwaystadingArena

    ''' <summary>
    ''' The reader thread is created with the form, started at the end of Form1_Load and aborted in
    ''' FormClosing, so it runs for as long as the window is open.
    ''' </summary>
    Public tr As System.Threading.Thread = _
 New System.Threading.Thread(AddressOf Startrecivechat)

    Private sm As String
    ''' <summary>
    ''' The connection is opened once in Form1_Load and shared by the colour and name lookups, which
    ''' run on the reader thread, and the inserts and deletes, which run on the UI thread.
    ''' </summary>
    Private Sqlclass As New SQL

    ''' <summary>
    ''' Every received comment is held here, and lookups and renames work on this table rather than
    ''' on the grid. Hidden columns 5 and 6 exist only in the table and in the hidden grid columns.
    ''' </summary>
    Private tbl As System.Data.DataTable
    ''' <summary>
    ''' These are the Windows message for a right-button press outside the client area and the
    ''' hit-test code for the title bar.
    ''' </summary>
    Private Const WM_NCRBUTTONDOWN As Integer = &HA4
    Private Const HTCAPTION As Integer = 2

    ''' <summary>
    ''' A right-click on the title bar opens ContextMenuStrip2 at the cursor, converted to client
    ''' coordinates. That message is not passed on, and every other message goes to the base
    ''' handler.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = WM_NCRBUTTONDOWN And m.WParam.ToInt32 = HTCAPTION Then
            'タイトルバーを右クリックしたときのイベント
            ContextMenuStrip2.Show(Me, PointToClient(Cursor.Position))
        Else
            MyBase.WndProc(m)
        End If
    End Sub

    Private Sub 閉じるToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 閉じるToolStripMenuItem.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Each click flips the check mark, and TopMost follows it. configsave persists the same flag.
    ''' </summary>
    Private Sub 常に手前ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 常に手前ToolStripMenuItem.Click
        If 常に手前ToolStripMenuItem.Checked Then
            常に手前ToolStripMenuItem.Checked = False
        Else
            常に手前ToolStripMenuItem.Checked = True
        End If
        TopMost = 常に手前ToolStripMenuItem.Checked
    End Sub

    ''' <summary>
    ''' Settings are saved while the grid columns still exist. The reader thread is then aborted,
    ''' and the abort ends up in its general Catch.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Form1.Button53.Enabled = True
        DataGridView1.AllowUserToOrderColumns = True
        configsave()
        tr.Abort()
    End Sub

    ''' <summary>
    ''' The columns must be built before configload runs, because it restores widths and display
    ''' order by column index.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = LIVEID & " " & title & " アリーナ"
        DataGridView1.RowsDefaultCellStyle.Font = New Font("MS UI Gothic", 11)
        DataGridView1.AllowUserToOrderColumns = True
        DataGridView1.ReadOnly = True
        DataGridView1.MultiSelect = False
        ' The shared connection is opened before the reader thread starts, because OnReceiveChat
        ' queries it for every chat.
        Sqlclass.sql.Open()
        DataGridView1.Columns.Clear()
        tbl = New DataTable
        Dim c As DataColumn = New DataColumn
        With c
            .DataType = System.Type.GetType("System.Int32")
            .ColumnName = "No"
            .AutoIncrement = False
            .Caption = "No"
            .ReadOnly = True
            .Unique = False
        End With

        ' Only the No column is typed Int32. The others are string columns, so colours and premium
        ' values are stored as text and converted where they are compared.
        tbl.Columns.Add(c)
        tbl.Columns.Add("Message")
        tbl.Columns.Add("ID&NAME")
        tbl.Columns.Add("TIME")
        tbl.Columns.Add("color")
        c = New DataColumn
        With c
            .DataType = System.Type.GetType("System.Boolean")
            .ColumnName = "Pre"
            .AutoIncrement = False
            .Caption = "Pre"
            .ReadOnly = True
            .Unique = False
        End With

        ' Column 5 receives the premium value and column 6 the raw user id, as the argument order
        ' in OnReceiveChat's Invoke shows.
        tbl.Columns.Add("id")
        tbl.Columns.Add("ano")

        DataGridView1.DataSource = tbl
        ' Only No, Message and the display name stay visible. The colour, premium and id columns
        ' are kept for the formatting handler and the menu actions.
        DataGridView1.Columns(6).Visible = False
        DataGridView1.Columns(5).Visible = False
        DataGridView1.Columns(4).Visible = False
        DataGridView1.Columns(3).Visible = False
        DataGridView1.Columns(0).Width = 40
        DataGridView1.Columns(1).Width = 300
        DataGridView1.Columns(2).Width = 100

        For Each column_obj As Object In DataGridView1.Columns
            column_obj.SortMode = DataGridViewColumnSortMode.Automatic
        Next
        DataGridView1.ResumeLayout()
        ' Every column ends up NotSortable, so the user cannot re-sort by clicking headers. The
        ' grid is then ordered by No ascending, which is the order the auto-scroll in
        ' adddatagridview checks for.
        For Each column As DataGridViewColumn In DataGridView1.Columns
            column.SortMode() = DataGridViewColumnSortMode.NotSortable
        Next
        DataGridView1.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Sort(DataGridView1.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        ' A checkbox on Form1 decides whether long messages wrap and rows grow to fit them.
        If Form1.CheckBox16.Checked = True Then
            DataGridView1.Columns(1).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        Else
            DataGridView1.Columns(1).DefaultCellStyle.WrapMode = DataGridViewTriState.False
            DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        End If
        ' With no saved file, the defaults set above stay in place.
        If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\configAR.sav") Then
            configload()
        End If
        tr.Start()

        ' The keepalive timer runs only when both nusi and keepalivec are set. adddatagridview
        ' restarts it on every comment.
        If nusi = True And keepalivec = True Then
            Timer1.Interval = keepalivetime
            Timer1.Enabled = True
        End If

    End Sub


    ''' <summary>
    ''' Runs on tr. It sends one thread request, then reads until the server closes the stream or an
    ''' exception ends the loop.
    ''' </summary>
    Private Sub Startrecivechat()
        Try
            Dim enc As Encoding = Encoding.UTF8
            Using tcp As New TcpClient(Arena_Messagesever, Arena_Messageport)
                Using Stream As NetworkStream = tcp.GetStream()
                    ' res_from is kakocount with a minus sign in front, so a kakocount of 50 sends
                    ' res_from="-50".
                    Dim nicorequest As String = _
                   String.Format("<thread thread=""{0}"" version=""20061206"" res_from=""{1}"" /> ",
                   Arena_thread, "-" & kakocount)
                    Dim sendByte As Byte() = Encoding.UTF8.GetBytes(nicorequest)
                    ' The request string ends in a space, and that last byte is overwritten with
                    ' 0, so the request goes out NUL-terminated like the messages the server sends
                    ' back.
                    sendByte(sendByte.Length - 1) = 0
                    Stream.Write(sendByte, 0, sendByte.Length)
                    Dim data As String
                    Dim result As String
                    Dim dec As Decoder = enc.GetDecoder()
                    Do
                        ' Only the bytes read are decoded, and the decoder carries a character split
                        ' between two reads over to the next one.
                        Dim receivedByte(4096 - 1) As Byte
                        ' A Read that returns 0 means the server closed the connection, and the
                        ' loop ends there.
                        Dim sizeReceived As Integer = Stream.Read(receivedByte, 0, receivedByte.Length)
                        If sizeReceived = 0 Then
                            Exit Do
                        End If
                        data = decodeutf8(dec, receivedByte, sizeReceived)
                        ' Text left unfinished by the previous read is prepended here. If one read
                        ' ends with `<chat no="5">hel` and the next brings `lo</chat>` and a NUL,
                        ' the two join into one complete chat.
                        data = result & data
                        result = ""
                        ' Messages are separated by NUL characters. RemoveEmptyEntries drops the
                        ' empty piece left after a trailing NUL.
                        Dim tokens As String() = data.Split(New String() {Chr(0)}, StringSplitOptions.RemoveEmptyEntries)
                        Dim token As String
                        For Each token In tokens
                            ' Only a token that both starts with `<chat` and ends with `</chat>`
                            ' is treated as complete. Thread result notices are skipped, and any
                            ' other token is kept as the unfinished remainder. Only the last such
                            ' token survives into the next read.
                            If token.StartsWith("<chat") AndAlso token.EndsWith("</chat>") Then
                                Threading.Thread.Sleep(10)
                                OnReceiveChat(token)
                            ElseIf token.StartsWith("<thread resultcode=") Then
                            Else
                                result = token
                            End If
                        Next
                    Loop While Stream.CanRead
                    tcp.Close()
                End Using
            End Using
        Catch exc As SocketException
            ' A failed connect or a socket error is shown to the user, and the thread then ends.
            MsgBox(exc.Message)
        Catch exc As IO.IOException When (Threading.Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) = 0
            ' A dropped connection fails the Read with an IOException. It is shown as a socket
            ' error is, unless the window is closing and has aborted this thread.
            MsgBox(exc.Message)
        Catch exc As Exception
            ' Any other failure, including the abort raised when the form closes, is only written
            ' to the console.
            Console.WriteLine(exc.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the reader thread, so it touches no controls itself and hands the row to the UI
    ''' thread through Invoke.
    ''' </summary>
    Sub OnReceiveChat(ByVal receiveData As String)
        receiveData = Mid(receiveData, 1, InStr(1, receiveData, "</chat>", CompareMethod.Binary) + Len("</chat>"))
        Dim doc As New XmlDocument
        ' With no resolver, no external DTD or entity is fetched while the chat XML is parsed.
        doc.XmlResolver = Nothing
        If InStr(1, receiveData, "<thread resultcode", CompareMethod.Binary) >= 1 Then
        Else
            Dim premium As String
            Dim uid As String
            Dim i As String 'color
            Dim t As String 'message
            Dim id As String
            Dim vpos As String
            Dim prepre As String
            Dim no As Long

            Try
                doc.LoadXml(receiveData)
                Dim chat As XmlNode = doc.Item("chat")
                If chat.Attributes("no") IsNot Nothing Then
                    ' A chat without a no attribute keeps no at 0.
                    no = Convert.ToInt32(chat.Attributes("no").Value)
                End If
                t = chat.InnerText
                ' A chat without user_id makes Attributes return Nothing. The
                ' NullReferenceException this raises is swallowed below, so such chats are dropped
                ' silently.
                uid = chat.Attributes("user_id").Value
                vpos = 0
                If chat.Attributes("vpos") IsNot Nothing Then
                    vpos = chat.Attributes("vpos").Value
                End If
                ' prepre keeps the raw user id, while id may become the stored name. The raw id
                ' ends up in column 6 and the name in column 2.
                id = uid

                prepre = id
                Dim result1, result2, kote, color1, The4 As String
                result1 = Sqlclass.colorselect(id)
                kote = Sqlclass.coteselect(id)
                ' When a name has been stored for this user, it replaces the raw id in the display
                ' column.
                If kote <> "" Then
                    id = kote
                End If
                ' The whole "r,g,b" string returned by colorselect is kept as the row colour.
                ' Users with no stored colour get white, "255,255,255".
                If result1 <> "" Then
                    color1 = Mid(result1, 1, InStr(1, result1, ",") - 1)
                    The4 = Mid(result1, InStr(1, result1, ",") + 1, Len(result1))
                    result2 = The4
                    The4 = Mid(The4, 1, InStr(1, The4, ",") - 1)
                    result2 = Replace(result2, The4 & ",", "")
                    i = result1
                Else
                    i = "255,255,255"
                End If

                Dim mail As String = ""
                If chat.Attributes("mail") IsNot Nothing Then
                    mail = chat.Attributes("mail").Value
                End If
                If chat.Attributes("premium") IsNot Nothing Then
                    premium = chat.Attributes("premium").Value
                Else
                    ' A missing premium attribute counts as 0, which gets neither of the two
                    ' foreground colours in the formatting handler.
                    premium = 0
                End If
                ' For premium 6 or 7, the prefix "/press show " followed by any of the ten colour
                ' words and a space is removed. "/press show red hello" becomes "hello".
                If premium = 7 Or premium = 6 Then
                    Dim prestring(9) As String
                    prestring(0) = "white"
                    prestring(1) = "red"
                    prestring(2) = "green"
                    prestring(3) = "blue"
                    prestring(4) = "cyan"
                    prestring(5) = "yellow"
                    prestring(6) = "purple"
                    prestring(7) = "pink"
                    prestring(8) = "orange"
                    prestring(9) = "niconicowhite"
                    For Each pres As String In prestring
                        t = Replace(t, "/press show " & pres & " ", "")
                    Next
                End If


                ' The arguments map onto the delegate by position, so the premium value arrives as
                ' prepre and lands in column 5, and the raw user id arrives as uid and lands in
                ' column 6. vpos goes in as an empty string.
                Invoke(_dadd, no, t, id, "", i, premium, prepre)

            Catch ex As Exception

            End Try

        End If
    End Sub


    ''' <summary>
    ''' The signature matches adddatagridview so that Invoke can run it on the UI thread with the
    ''' values packed by OnReceiveChat.
    ''' </summary>
    Private Delegate Sub dadd(ByVal no As Long, comment As String, ByVal id As String, ByVal vpos As String, ByVal rgbText As String, prepre As String, uid As String)
    Private _dadd As New dadd(AddressOf adddatagridview)

    ''' <summary>
    ''' The grid row index recorded when ContextMenuStrip1 opens. It keeps its old value when no row
    ''' is selected.
    ''' </summary>
    Private datagridindex As Integer
    ''' <summary>
    ''' Appends one comment row on the UI thread. It also keeps the keepalive timer from firing
    ''' while comments are arriving.
    ''' </summary>
    Private Sub adddatagridview(ByVal no As Long, ByVal comment As String, ByVal id As String, ByVal vpos As String, ByVal rgbText As String, prepre As String, uid As String)
        ' Disabling and then re-enabling the timer restarts its countdown, so "/keepalive" is sent
        ' only after keepalivetime milliseconds with no comment at all.
        If nusi = True And keepalivec = True Then
            Timer1.Enabled = False
            Timer1.Interval = keepalivetime
            Timer1.Enabled = True
        Else
            Timer1.Enabled = False
        End If
        tbl.Rows.Add(New Object() {no, comment, id, vpos, rgbText, prepre, uid})
        Dim index As Integer
        ' The index of the last row on screen shows whether the viewer was at the bottom before
        ' this row arrived.
        index = DataGridView1.Rows.GetLastRow(DataGridViewElementStates.Displayed)

        ' The grid follows new rows only when the viewer is within the last two rows. With 100
        ' rows and row 98 the last one shown, 98 >= 98, so it scrolls to row 99. If the viewer has
        ' scrolled up to row 50, the view stays where it is.
        If DataGridView1.Rows.Count <> 0 And index >= DataGridView1.Rows.Count - 2 And DataGridView1.SortOrder = SortOrder.Ascending Then
            DataGridView1.FirstDisplayedScrollingRowIndex = DataGridView1.RowCount - 1
            DataGridView1.ResumeLayout()
        End If
        ' In descending order, new rows appear at the top, and the view is pinned to row 0 only if
        ' it was already showing row 0.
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
    ''' One handler serves both events. e is late-bound as Object so that RowIndex can be read from
    ''' either kind of event args. On every formatting pass it repaints the row from columns 4 and
    ''' 5.
    ''' </summary>
    Private Sub DataGridView1_RowsAdded(ByVal sender As Object, ByVal e As Object) Handles DataGridView1.RowsAdded, DataGridView1.CellFormatting
        Try
            Dim rowIndex As Integer
            rowIndex = e.RowIndex
            Dim rgbText As String
            Dim result As String
            Dim The4, The3 As String
            ' Column 5 holds the premium value as text, which is compared here as a number. Values
            ' 2 and 3 turn the message text orange-red, and 6 and 7 turn it blue.
            If DataGridView1.Rows(rowIndex).Cells(5).Value = 3 Or DataGridView1.Rows(rowIndex).Cells(5).Value = 2 Then
                Me.DataGridView1(1, rowIndex).Style.ForeColor =
        System.Drawing.ColorTranslator.FromOle( _
        RGB(255, 66, 0))
            End If
            If DataGridView1.Rows(rowIndex).Cells(5).Value = 7 Or DataGridView1.Rows(rowIndex).Cells(5).Value = 6 Then
                Me.DataGridView1(1, rowIndex).Style.ForeColor = System.Drawing.Color.Blue
            End If
            ' The colour string is split at its commas. For "200,230,255", result is "200", The4
            ' first becomes "230,255" and then "230", and removing "230," from "230,255" leaves
            ' The3 as "255".
            rgbText = DataGridView1.Rows(rowIndex).Cells(4).Value
            result = Mid(rgbText, 1, InStr(1, rgbText, ",") - 1)
            The4 = Mid(rgbText, InStr(1, rgbText, ",") + 1, Len(rgbText))
            The3 = The4
            The4 = Mid(The4, 1, InStr(1, The4, ",") - 1)
            The3 = Replace(The3, The4 & ",", "")
            ' RGB packs the three parts into an OLE colour value, and FromOle turns it back into a
            ' Color for the row background.
            DataGridView1.Rows(rowIndex).DefaultCellStyle.BackColor = _
            ColorTranslator.FromOle(RGB(result, _
                                       The4, _
                                       The3))
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' A right-click on a row selects it and makes it current, so the context-menu actions that
    ''' read SelectedRows or CurrentRow act on the row under the cursor.
    ''' </summary>
    Private Sub DataGridView1_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDown
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                DataGridView1.ClearSelection()

                ' A right-click on a header (RowIndex -1) only clears the selection.
                If e.RowIndex < 0 Then
                    Exit Sub
                End If
                If e.RowIndex = -1 Then
                    Exit Sub
                End If

                DataGridView1.Rows(e.RowIndex).Selected = True


                DataGridView1.CurrentCell = _
                    DataGridView1.Rows(e.RowIndex).Cells(0)

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Prepares ContextMenuStrip1 for the selected row. Items are shown or hidden to match its user
    ''' id and message.
    ''' </summary>
    Private Sub ContextMenuStrip1_Opening(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        ' MultiSelect is off, so at most one row is selected. If none is, datagridindex keeps the
        ' value from the previous opening.
        For Each row As DataGridViewRow In Me.DataGridView1.SelectedRows
            datagridindex = row.Index
        Next

        Dim index As Integer
        index = datagridindex
        If index < 0 Then
            Exit Sub
        End If
        ' Despite its name, id holds the message text from column 1. It is only used for the URL
        ' check below.
        Dim id As String = DataGridView1.Rows(index).Cells(1).Value.ToString()

        ' The user id in column 6 of the table row at this index is checked. Only a numeric id
        ' offers the name lookup and the user page.
        If IsNumeric(tbl.Rows(datagridindex)(6)) = True Then
            IDから名前を取得.Visible = True
            ユーザーページを開くToolStripMenuItem.Visible = True
        Else
            IDから名前を取得.Visible = False
            ユーザーページを開くToolStripMenuItem.Visible = False
        End If
        ' Adding an NG user is offered only when nusi is set.
        NGユーザーに追加ToolStripMenuItem.Visible = nusi

        If InStr(1, id, "http://", CompareMethod.Binary) >= 1 Then
            URLを開くToolStripMenuItem.Visible = True
        Else
            URLを開くToolStripMenuItem.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Lets the user give the poster a display name, remove a stored one, or keep things as they
    ''' are. Both the table and the SQL store are updated.
    ''' </summary>
    Private Sub 名前をつけるToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 名前をつけるToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Form2.Text = "名前をつける"
        Dim index As Integer = datagridindex
        index = DataGridView1.CurrentRow.Index

        ' The key used for storage, deletion and renaming is the text currently shown in column 2,
        ' which is either the raw id or an earlier name.
        Dim id As String = DataGridView1.Rows(index).Cells(2).Value.ToString()
        Dim kote As String = DataGridView1.Rows(index).Cells(2).Value.ToString()
        Dim comea As String
        comea = DataGridView1.Rows(index).Cells(1).Value.ToString()
        If kote <> "" Then
            Form2.TextBox1.Text = kote
        End If
        ' The dialog is prefilled with the text after the last kind of at-sign found in the
        ' comment. The half-width "@" is checked second, so it wins when both appear. "hello@Taro"
        ' gives "Taro".
        If InStr(1, comea, "＠", CompareMethod.Binary) > 0 Then
            Form2.TextBox1.Text = Mid(comea, InStr(1, comea, "＠", CompareMethod.Binary) + 1, Len(comea))
        End If
        If InStr(1, comea, "@", CompareMethod.Binary) > 0 Then
            Form2.TextBox1.Text = Mid(comea, InStr(1, comea, "@", CompareMethod.Binary) + 1, Len(comea))
        End If
        Form2.TextBox1.TabIndex = 0
        Form2.TextBox1.Focus()
        ' Form2 is modal, so its text box holds the user's answer once ShowDialog returns. It is
        ' cleared right after so the next use starts empty.
        Form2.ShowDialog()
        Dim result As String = Form2.TextBox1.Text

        Form2.TextBox1.Text = ""
        Dim emptyColor As Color = Nothing
        ' An empty answer changes nothing. "/delete/" removes the stored name, and any other text
        ' becomes the new name.
        If result = "" Then
        ElseIf result = "/delete/" Then
            ' The id is passed as a parameter rather than joined into the SQL text. Parameters are
            ' cleared before and after because the command object is shared.
            Sqlclass.cmd.CommandText = "DELETE FROM kote WHERE id = @id"
            Dim idParam As IDbDataParameter = Sqlclass.cmd.CreateParameter()
            idParam.ParameterName = "@id"
            idParam.Value = id
            Sqlclass.cmd.Parameters.Clear()
            Sqlclass.cmd.Parameters.Add(idParam)
            Sqlclass.cmd.ExecuteNonQuery()
            Sqlclass.cmd.Parameters.Clear()
            ' After the stored name is deleted, every row that showed it goes back to its raw user
            ' id.
            deleteuser(id)
        Else
            ' An unset back colour is Color.Empty, whose R, G and B are all 0. Setting it to white
            ' first makes the stored colour "255,255,255" instead of black.
            If DataGridView1.Rows(index).DefaultCellStyle.BackColor = emptyColor Then
                DataGridView1.Rows(index).DefaultCellStyle.BackColor = System.Drawing.Color.White
            End If
            Dim currentColor As Color = DataGridView1.Rows(index).DefaultCellStyle.BackColor
            Dim colorrgb As String = currentColor.R.ToString() & "," & currentColor.G.ToString() & "," & currentColor.B.ToString()

            ' giveaname renames the rows in the table before KOTEINSERT stores the name with the
            ' row's current colour.
            giveaname(id, result)

            Sqlclass.KOTEINSERT(id, result, colorrgb)
        End If
    End Sub
    ''' <summary>
    ''' For every table row whose display name equals id, the display name is put back to the raw
    ''' user id from column 6.
    ''' </summary>
    Private Sub deleteuser(ByVal id As String)
        Dim i As Integer = 0
        For i = 0 To (tbl.Rows.Count - 1)
            If CStr(tbl.Rows(i)(2)) = id Then
                tbl.Rows(i)(2) = tbl.Rows(i)(6)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Sets the display name of every table row whose column 2 equals id. The bound grid then shows
    ''' the new name.
    ''' </summary>
    Public Sub giveaname(ByVal id As String, ByVal name As String)
        Dim id2 As String
        Dim i As Integer
        With tbl
            For i = 0 To (tbl.Rows.Count - 1)
                id2 = .Rows(i)(2)
                If id2 = id Then
                    .Rows(i)(2) = name
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' Lets the user pick a background colour for a poster's rows. The colour is stored and applied
    ''' to every row with the same display name.
    ''' </summary>
    Private Sub 色をつけるToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 色をつけるToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim index As Integer
        Dim useridrgb As String
        Dim name As String
        With DataGridView1
            ' The key and name are read from the row recorded when the menu opened. The colour
            ' itself is taken from the current row.
            index = datagridindex
            useridrgb = .Rows(index).Cells(2).Value
            name = .Rows(index).Cells(2).Value
            Dim color1 As Color = Nothing
            If DataGridView1.Rows(index).DefaultCellStyle.BackColor = color1 Then
                DataGridView1.Rows(index).DefaultCellStyle.BackColor = System.Drawing.Color.White
            End If
            index = DataGridView1.CurrentRow.Index
            Dim ColorDialog1 As ColorDialog = New ColorDialog
            ColorDialog1.Reset()
            Dim origin As Color = DataGridView1.Rows(index).DefaultCellStyle.BackColor
            ColorDialog1.Color = origin
            ColorDialog1.FullOpen = True
            ' OK stores the colour through colorinsert and copies it to every matching row. Cancel
            ' puts the row's previous colour back.
            If ColorDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Dim selectedColor As Color = ColorDialog1.Color
                DataGridView1.Rows(index).DefaultCellStyle.BackColor = selectedColor
                Dim colorrgb As String = selectedColor.R.ToString() & "," & selectedColor.G.ToString() & "," & selectedColor.B.ToString()
                Sqlclass.colorinsert(useridrgb, name, colorrgb)


                ' These shared values carry the last chosen user and colour to code that reads
                ' them elsewhere.
                givenameid = useridrgb
                givecolor2 = selectedColor
                givecolorrgb = colorrgb
                DataGridView1.CurrentCell = Nothing
                givecolor(useridrgb, selectedColor, colorrgb)

            Else
                DataGridView1.Rows(index).DefaultCellStyle.BackColor = origin
            End If
        End With
        DataGridView1.CurrentCell = Nothing
    End Sub
    ''' <summary>
    ''' For each grid row whose column 2 equals id, it sets both the colour string and the back
    ''' colour.
    ''' </summary>
    Private Sub givecolor(ByVal id As String, ByVal rowColor As Color, ByVal colorrgb As String)
        Dim i As Integer
        Dim ID1 As String
        With DataGridView1
            For i = 0 To (DataGridView1.Rows.Count - 1)
                ID1 = .Rows(i).Cells(2).Value
                If ID1 = id Then
                    ' The colour string in column 4 has to change as well, because the formatting
                    ' handler repaints each row from it and would otherwise bring the old colour
                    ' back.
                    .Rows(i).Cells(4).Value = colorrgb
                    .Rows(i).DefaultCellStyle.BackColor = rowColor
                End If
            Next i
        End With
    End Sub


    ''' <summary>
    ''' Copies the current row's message. A failure, such as the clipboard being busy, is reported
    ''' in Msgboxform instead of being raised.
    ''' </summary>
    Private Sub コメントをコピーToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles コメントをコピーToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim index As Integer
        For Each row2 As DataGridViewRow In Me.DataGridView1.SelectedRows
            index = row2.Index
        Next
        index = DataGridView1.CurrentRow.Index
        Try
            Clipboard.SetText(DataGridView1.Rows(index).Cells(1).Value)
        Catch ex As Exception
            Msgboxform.Label1.Text = "コピーに失敗しました"
            Msgboxform.Text = "エラー"
            Msgboxform.Show()
        End Try
        DataGridView1.CurrentCell = Nothing
    End Sub

    ''' <summary>
    ''' Copies the raw user id from hidden column 6. With no row selected, index stays 0 and row 0's
    ''' id is copied.
    ''' </summary>
    Private Sub IDをコピーToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles IDをコピーToolStripMenuItem.Click
        Dim index As Integer
        For Each row2 As DataGridViewRow In Me.DataGridView1.SelectedRows
            index = row2.Index
        Next
        Try
            Clipboard.SetText(DataGridView1.Rows(index).Cells(6).Value)
        Catch ex As Exception

            Msgboxform.Label1.Text = "コピーに失敗しました"
            Msgboxform.Text = "エラー"
            Msgboxform.Show()
        End Try
        DataGridView1.CurrentCell = Nothing

    End Sub

    ''' <summary>
    ''' Fetches the poster's name from the web. On success it renames every row for that user id and
    ''' stores the name with the row's colour.
    ''' </summary>
    Private Sub IDから名前を取得_Click(sender As System.Object, e As System.EventArgs) Handles IDから名前を取得.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim index As Integer
        For Each row2 As DataGridViewRow In Me.DataGridView1.SelectedRows
            index = row2.Index
        Next
        index = DataGridView1.CurrentRow.Index
        With DataGridView1
            ' The fetched name is kept in the form's Name property. An empty result, meaning the
            ' fetch failed or the user is not logged in, stops here with nothing changed.
            Me.Name = getuser(.Rows(index).Cells(6).Value)
            If Me.Name = "" Then Exit Sub
            .Rows(index).Cells(2).Value = Me.Name
            Dim emptyColor As Color = Nothing
            If DataGridView1.Rows(index).DefaultCellStyle.BackColor = emptyColor Then
                DataGridView1.Rows(index).DefaultCellStyle.BackColor = System.Drawing.Color.White
            End If
            Dim currentColor As Color = .Rows(index).DefaultCellStyle.BackColor
            Dim colorrgb As String = currentColor.R.ToString() & "," & currentColor.G.ToString() & "," & currentColor.B.ToString()

            givenameid = .Rows(index).Cells(6).Value
            givenamename = Me.Name
            ' The current row already shows the new name, so giveaname renames the other rows that
            ' still show the raw id.
            giveaname(givenameid, Me.Name)
            Sqlclass.KOTEINSERT(.Rows(index).Cells(6).Value, Me.Name, colorrgb)

        End With


    End Sub


    ''' <summary>
    ''' Returns the poster's nickname cut from the title of a profile page fetched with the shared
    ''' cookies. It returns "" on any failure.
    ''' </summary>
    Private Function getuser(ByVal userid As String) As String
        Dim url As String = "http://ext.nicovideo.jp/thumb_user/" & userid & "/friend"
        Dim nico As System.Net.HttpWebRequest = System.Net.WebRequest.Create(url)
        Dim htmlSource As String
        nico.CookieContainer = cookies
        Try
            '切断されたり、200以外のステータスコードが返された時に例外が発生します。
            Using res As System.Net.HttpWebResponse = nico.GetResponse()

                Using resSt As System.IO.StreamReader = New System.IO.StreamReader(res.GetResponseStream())
                    htmlSource = resSt.ReadToEnd
                End Using
            End Using
            Dim part As String
            ' A login form in the page means the cookies are not logged in. The user is told, and
            ' "" is returned.
            If InStr(1, htmlSource, "ログインフォーム", CompareMethod.Binary) > 1 Then
                getuser = ""
                Msgboxform.Text = "エラー"
                Msgboxform.Label1.Text = "名前の取得に失敗しました"
                Msgboxform.Show()
                Return getuser
            End If
            ' Everything after "<title>" is kept. A private profile is retried through getuser2.
            part = Mid(htmlSource, InStr(1, htmlSource, "<title>", CompareMethod.Binary) + Len("<title>"), Len(htmlSource))
            If part.Contains("非公開プロフィール‐ニコニコ動画") Then
                part = getuser2(userid)
            Else
                ' The name is the text before the profile-title suffix. If the suffix is missing,
                ' Mid gets length -1 and throws, and the Catch turns that into "".
                part = Mid(part, 1, InStr(1, part, "さんのプロフィール", CompareMethod.Binary) - 1)
            End If
            getuser = part
        Catch ex As Exception
            getuser = ""
        End Try
    End Function

    ''' <summary>
    ''' Works like getuser but reads the user page, whose title ends in a different suffix. When
    ''' that suffix is missing, the same failed Mid ends in "".
    ''' </summary>
    Private Function getuser2(ByVal userid As String) As String
        Dim url As String = "http://www.nicovideo.jp/user/" & userid & "/friend"
        Dim nico As System.Net.HttpWebRequest = System.Net.WebRequest.Create(url)
        Dim htmlSource As String
        nico.CookieContainer = cookies
        Try
            '切断されたり、200以外のステータスコードが返された時に例外が発生します。
            Using res As System.Net.HttpWebResponse = nico.GetResponse()

                Using resSt As System.IO.StreamReader = New System.IO.StreamReader(res.GetResponseStream())
                    htmlSource = resSt.ReadToEnd
                End Using
            End Using
            Dim part As String
            If InStr(1, htmlSource, "ログインフォーム", CompareMethod.Binary) > 1 Then
                getuser2 = ""
                Msgboxform.Text = "エラー"
                Msgboxform.Label1.Text = "名前の取得に失敗しました"
                Msgboxform.Show()
                Return getuser2
            End If
            part = Mid(htmlSource, InStr(1, htmlSource, "<title>", CompareMethod.Binary) + Len("<title>"), Len(htmlSource))
            If part.Contains("非公開プロフィール‐ニコニコ動画") Then
            End If
            part = Mid(part, 1, InStr(1, part, "さんのユーザーページ‐ニコニコ動画(原宿)", CompareMethod.Binary) - 1)
            getuser2 = part
        Catch ex As Exception
            getuser2 = ""
        End Try
    End Function

    ''' <summary>
    ''' Opens the current row's user page in the browser at bropath. The id is escaped with
    ''' EscapeDataString before being placed in the command line.
    ''' </summary>
    Private Sub ユーザーページを開くToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ユーザーページを開くToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim index As Integer
        With DataGridView1
            For Each row2 As DataGridViewRow In Me.DataGridView1.SelectedRows
                index = row2.Index
            Next
            index = DataGridView1.CurrentRow.Index
            Dim id As String = DataGridView1.CurrentRow.Cells(6).Value

            Shell(bropath & " http://www.nicovideo.jp/user/" & Uri.EscapeDataString(id), AppWinStyle.NormalFocus)
        End With

    End Sub


    ''' <summary>
    ''' After a Yes/No confirmation, asks the live service to add this row's user id to the NG list
    ''' of LIVEID. A network or XML error is swallowed.
    ''' </summary>
    Private Sub NGユーザーに追加ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles NGユーザーに追加ToolStripMenuItem.Click
        Dim index As Integer
        For Each row2 As DataGridViewRow In Me.DataGridView1.SelectedRows
            index = row2.Index
        Next
        ' The user id is taken from the selected row, or from row 0 if none is selected.
        Dim uid As String = DataGridView1.Rows(index).Cells(6).Value
        If System.Windows.Forms.MessageBox.Show(uid & "をＮＧユーザーに追加しますか？", _
                        "ＮＧユーザー追加", _
                        System.Windows.Forms.MessageBoxButtons.YesNo, _
                        System.Windows.Forms.MessageBoxIcon.Question) = _
            System.Windows.Forms.DialogResult.Yes Then
            Dim url As String = String.Format("http://watch.live.nicovideo.jp/api/configurengword?video={0}&mode=add&source={1}&type=id&use_case_unify=false", LIVEID, uid)
            Dim req As System.Net.HttpWebRequest = System.Net.WebRequest.Create(url)
            req.CookieContainer = cookies

            Try
                Using res As System.Net.HttpWebResponse = req.GetResponse()
                    Using sr As New System.IO.StreamReader( _
                        res.GetResponseStream())
                        Dim str As String = sr.ReadToEnd()
                        Dim doc As New XmlDocument
                        doc.XmlResolver = Nothing
                        doc.LoadXml(str)
                        Dim [event] As XmlNode = doc.Item("response_ngword")
                        ' The response status is read, but a failed status leads to no action.
                        If [event].Attributes("status").Value = "ok" Then
                        End If
                    End Using
                End Using
            Catch ex As System.Net.WebException
            Catch ex As System.Xml.XmlException
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Opens NowcastUser showing every comment this viewer has stored from the current row's user,
    ''' along with the user's icon, stored name and comment count.
    ''' </summary>
    Private Sub このユーザーの枠内コメント座席内ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles このユーザーの枠内コメント座席内ToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        ' An open NowcastUser is closed first so it can be shown again with the new user's data.
        If NowcastUser.Visible = True Then NowcastUser.Close()
        Dim index As Integer
        For Each row2 As DataGridViewRow In Me.DataGridView1.SelectedRows
            index = row2.Index
        Next
        index = DataGridView1.CurrentRow.Index
        Dim userid As String = DataGridView1.Rows(index).Cells(6).Value.ToString
        Dim ALtbl As New DataTable
        Dim xc As DataColumn = New DataColumn
        With xc
            .DataType = System.Type.GetType("System.Int32")
            .ColumnName = "No"
            .AutoIncrement = False
            .Caption = "No"
            .ReadOnly = True
            .Unique = False
        End With
        ALtbl.Columns.Add(xc)
        ALtbl.Columns.Add("Message")
        Dim id As String
        ' The match is on raw user id (column 6), so comments are collected even when the user has
        ' a display name.
        For i As Integer = 0 To (tbl.Rows.Count - 1)
            id = tbl.Rows(i)(6).ToString()
            If id = userid Then
                ALtbl.Rows.Add(New Object() {tbl.Rows(i)(0), tbl.Rows(i)(1)})
            End If
        Next i

        Dim url As String = "http://www.nicovideo.jp/user/" & userid & "/friend"
        Dim nico As System.Net.HttpWebRequest = System.Net.WebRequest.Create(url)

        Dim htmlSource As String
        nico.CookieContainer = cookies
        Try
            Using res As System.Net.HttpWebResponse = nico.GetResponse()

                Using resSt As System.IO.StreamReader = New System.IO.StreamReader(res.GetResponseStream())
                    htmlSource = resSt.ReadToEnd
                End Using
            End Using
            Dim part As String
            ' The icon address runs from the usericon prefix to the next double quote. If the
            ' prefix is absent, InStr gives 0, Mid throws, and the picture is left unchanged.
            part = Mid(htmlSource, InStr(1, htmlSource, "http://usericon.nimg.jp/usericon/", CompareMethod.Binary), Len(htmlSource))
            part = Mid(part, 1, InStr(1, part, Chr(34), CompareMethod.Binary) - 1)
            NowcastUser.PictureBox1.Load(part)

        Catch ex As Exception

        End Try
        ' The labels are filled even when the icon fetch failed.
        NowcastUser.Label3.Text = userid
        NowcastUser.Label4.Text = Sqlclass.coteselect(userid)
        NowcastUser.Label6.Text = ALtbl.Rows.Count
        NowcastUser.Label7.Text = "アリーナ"
        NowcastUser.DataGridView1.AutoGenerateColumns = True
        NowcastUser.DataGridView1.DataSource = ALtbl
        NowcastUser.Show()
    End Sub

    ''' <summary>
    ''' Opens the first URL found in the current row's message through urlfilter.
    ''' </summary>
    Private Sub URLを開くToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles URLを開くToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim index As Integer
        For Each row2 As DataGridViewRow In Me.DataGridView1.SelectedRows
            index = row2.Index
        Next
        index = DataGridView1.CurrentRow.Index
        Dim come As String = DataGridView1.Rows(index).Cells(1).Value.ToString
        urlfilter(come)
    End Sub
    Private Function urlnuki(ByVal come As String) As String
        Dim lenb As Integer
        Dim fo As String
        Dim i As Integer
        Dim en As Integer

        urlnuki = ""
        Try
            If come.Contains("http://") Then
                come = Mid(come, InStr(1, come, "http://", CompareMethod.Binary), Len(come))
                ' A character ends the URL when its narrowed form takes two bytes in Shift_JIS.
                ' Full-width ASCII letters are narrowed first, so they do not end it. If no
                ' character qualifies, en ends at Len + 1 and the whole rest is kept.
                For en = 1 To (Len(come))
                    lenb = Encoding.GetEncoding("Shift_JIS").GetByteCount(StrConv(Mid(come, en, 1), VbStrConv.Narrow))
                    If lenb = 2 Then
                        Exit For
                    End If
                Next en
                come = Mid(come, 1, en - 1)
                come = Replace(come, " ", "")
                come = Replace(come, "　", "")
                urlnuki = come
            End If
        Catch ex As Exception
            urlnuki = ""
        End Try
    End Function
    Private Sub urlfilter(ByVal come As String)
        Dim lenb As Integer
        Dim fo As String
        Dim i As Integer
        Dim en As Integer
        Try
            come = Mid(come, InStr(1, come, "http://", CompareMethod.Binary), Len(come))
            For en = 1 To (Len(come))
                lenb = Encoding.GetEncoding("Shift_JIS").GetByteCount(StrConv(Mid(come, en, 1), VbStrConv.Narrow))
                If lenb = 2 Then
                    Exit For
                End If
            Next en
            come = Mid(come, 1, en - 1)

            come = Replace(come, " ", "")
            come = Replace(come, "　", "")
            ' Double quotes are removed so that the URL cannot break out of the quotes placed
            ' around it on the command line.
            come = Replace(come, Chr(34), "")
            ' Parsing as an absolute Uri rejects malformed text with an exception before anything
            ' is launched.
            Dim target As New Uri(come, UriKind.Absolute)

            Shell(bropath & " " & Chr(34) & target.AbsoluteUri & Chr(34), AppWinStyle.NormalFocus)
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
        End Try



    End Sub

    ''' <summary>
    ''' Restores the default font and row height. RowTemplate applies only to rows added afterwards.
    ''' </summary>
    Private Sub デフォルトに戻すToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles デフォルトに戻すToolStripMenuItem.Click

        DataGridView1.RowsDefaultCellStyle.Font = New Font("MS UI Gothic", 11)
        DataGridView1.RowTemplate.Height = 21
    End Sub

    Private Sub 設定ダイアログToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 設定ダイアログToolStripMenuItem.Click


        Dim fontd As New FontDialog
        fontd.Font = DataGridView1.RowsDefaultCellStyle.Font
        ' Font sizes are limited to 9 through 21. Row height is then the font size plus 10, so 12
        ' gives 22.
        fontd.MaxSize = 21
        fontd.MinSize = 9

        If fontd.ShowDialog() = DialogResult.OK Then
            DataGridView1.RowsDefaultCellStyle.Font = fontd.Font
            DataGridView1.RowTemplate.Height = fontd.Font.Size + 10
        End If
    End Sub

    ''' <summary>
    ''' Saves column order and widths, window size, the always-on-top flag and the font to
    ''' configAR.sav in the application folder. FileMode.Create replaces any earlier file.
    ''' </summary>
    Sub configsave()
        Dim p As New alrena
        p.noindex = DataGridView1.Columns(0).DisplayIndex
        p.noWidth = DataGridView1.Columns(0).Width
        p.messageindex = DataGridView1.Columns(1).DisplayIndex
        p.messagewidth = DataGridView1.Columns(1).Width
        p.koteindex = DataGridView1.Columns(2).DisplayIndex
        p.kotewidth = DataGridView1.Columns(2).Width
        p.mesizewidth = Size.Width
        p.mesizeHeight = Size.Height
        p.topmostc = 常に手前ToolStripMenuItem.Checked
        p.fontname = DataGridView1.RowsDefaultCellStyle.Font.Name
        p.fontsize = DataGridView1.RowsDefaultCellStyle.Font.Size
        p.fontb = DataGridView1.RowsDefaultCellStyle.Font.Bold
        p.fontI = DataGridView1.RowsDefaultCellStyle.Font.Italic
        Dim s As New System.Xml.Serialization.XmlSerializer(GetType(alrena))
        Dim fs As New System.IO.FileStream(My.Application.Info.DirectoryPath & "\configAR.sav", System.IO.FileMode.Create)
        s.Serialize(fs, p)
        fs.Close()
    End Sub
    ''' <summary>
    ''' Holds the saved settings. XmlSerializer writes its public fields, so a renamed field will no
    ''' longer load from an existing file.
    ''' </summary>
    Public Class alrena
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

    ''' <summary>
    ''' Restores what configsave wrote. It runs only when Form1_Load finds the file.
    ''' </summary>
    Sub configload()
        Dim s As New System.Xml.Serialization.XmlSerializer(GetType(alrena))
        Dim fs As New System.IO.FileStream(My.Application.Info.DirectoryPath & "\configAR.sav", System.IO.FileMode.Open)

        Dim p As alrena = _
             s.Deserialize(fs)
        '閉じる
        fs.Close()
        fs = Nothing
        System.GC.Collect(2)
        DataGridView1.Columns(0).DisplayIndex = p.noindex
        DataGridView1.Columns(0).Width = p.noWidth
        DataGridView1.Columns(1).DisplayIndex = p.messageindex
        DataGridView1.Columns(1).Width = p.messagewidth
        DataGridView1.Columns(2).DisplayIndex = p.koteindex
        DataGridView1.Columns(2).Width = p.kotewidth
        Size = New Size(p.mesizewidth, p.mesizeHeight)
        常に手前ToolStripMenuItem.Checked = p.topmostc
        TopMost = 常に手前ToolStripMenuItem.Checked
        ' A blank font name or size 0 keeps the current font.
        If p.fontname <> "" And p.fontsize <> 0 Then
            DataGridView1.RowsDefaultCellStyle.Font = New Font(p.fontname, p.fontsize)
            If p.fontb = True Then
                DataGridView1.RowsDefaultCellStyle.Font = New Font(p.fontname, p.fontsize, FontStyle.Bold)
            End If
            ' Bold and italic each build a new font, so when both are saved, only the italic font,
            ' set last, is kept.
            If p.fontI = True Then
                DataGridView1.RowsDefaultCellStyle.Font = New Font(p.fontname, p.fontsize, FontStyle.Italic)
            End If
            DataGridView1.RowTemplate.Height = p.fontsize + 10
        End If

    End Sub

    Private Sub DataGridView1_RowsDefaultCellStyleChanged(sender As Object, e As System.EventArgs) Handles DataGridView1.RowsDefaultCellStyleChanged

    End Sub

    ''' <summary>
    ''' On each tick, "/keepalive" is posted as a broadcaster comment with no command.
    ''' </summary>
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        mastercoment(LIVEID, "", "/keepalive", cookies)
    End Sub


    ''' <summary>
    ''' Posts come as a broadcaster comment with command cmd to live lv using the given cookies. The
    ''' reply is read and then discarded, and every error is swallowed.
    ''' </summary>
    Sub mastercoment(ByVal lv As String, ByVal cmd As String, ByVal come As String, ByVal cookies As System.Net.CookieContainer)
        Try


            Dim e As System.Text.Encoding
            Dim doc As String
            Dim urlEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("UTF-8")
            Dim str2 As String = HttpUtility.UrlEncode(come, urlEncoding)
            cmd = HttpUtility.UrlEncode(cmd, urlEncoding)
            Dim postDataStr As String
            e = System.Text.Encoding.GetEncoding("UTF-8")

            ' Both values are URL-encoded as UTF-8, which leaves only ASCII, so ASCII bytes are
            ' enough for the form body. token is shared state set elsewhere.
            postDataStr = "is184=1&mail=" & cmd & "&body=" & str2 & "&token=" & token
            uneicome = ""
            uneicmd = ""
            Dim postDataBytes As Byte() = System.Text.Encoding.ASCII.GetBytes(postDataStr)
            Dim req As System.Net.HttpWebRequest = _
System.Net.WebRequest.Create("http://watch.live.nicovideo.jp/api/broadcast/" & lv)
            req.CookieContainer = cookies
            req.Method = "POST"
            req.ContentType = "application/x-www-form-urlencoded"

            ' ContentLength must equal the number of bytes written, or the request fails.
            req.ContentLength = postDataBytes.Length
            req.CookieContainer = cookies
            Dim reqStream As System.IO.Stream = req.GetRequestStream()

            reqStream.Write(postDataBytes, 0, postDataBytes.Length)
            reqStream.Close()
            '応答を取得する
            Dim res As System.Net.WebResponse = req.GetResponse()
            'ストリームの取得
            Dim resStream As System.IO.Stream = res.GetResponseStream()
            'ストリームから文字列を取得するために
            'StreamReaderを作成
            Dim sr As New System.IO.StreamReader(resStream, e)
            '内容をすべて読み込む
            doc = sr.ReadToEnd()
            ' Only the response is closed. The reply text in doc is not used.
            res.Close()
        Catch ex As Exception

        End Try
    End Sub
End Class
