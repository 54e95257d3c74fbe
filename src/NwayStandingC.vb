' Shows one live chat feed in a grid: a background thread reads chat messages from a TCP message
' server, parses each one as XML and hands it to the UI thread, which adds it as a row to a
' DataTable bound to DataGridView1. Nicknames and row colours are looked up by user id through the
' SQL helper when a message arrives, and context-menu actions can rename, recolour, copy, look up
' names over HTTP, open pages or NG-list the user of a row. Load must finish building the table
' before it starts the reader thread, and closing saves the layout before aborting that thread.
' Grid layout, window size and font are kept in configC.sav through XmlSerializer, and an optional
' timer posts a keepalive comment after a quiet period.
Imports System.Net.Sockets
Imports System.Text
Imports System.Data.SQLite
Imports System.Xml
Imports System.Threading
Imports System.Net
Imports System.IO
Imports System.Web


Public Class NwayStandingC
    ''' <summary>
    ''' Reader thread, created with the form; Form1_Load starts it and Form1_FormClosing aborts it.
    ''' </summary>
    Public tr As New Thread(AddressOf Startrecivechat)
    ''' <summary>
    ''' Its connection is opened in Form1_Load and then used from both threads: colour and nickname
    ''' lookups run on the reader thread, while inserts and deletes run on the UI thread.
    ''' </summary>
    Private Sqlclass As New SQL
    ''' <summary>
    ''' Data source of DataGridView1. Rows are added only through adddatagridview, which runs on the
    ''' UI thread. Column 6 holds the raw user id that every per-user action matches on.
    ''' </summary>
    Dim tbl As DataTable


    ''' <summary>
    ''' Settings are written before the thread is aborted, so a closed window always leaves
    ''' configC.sav with its last layout.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Form1.Button56.Enabled = True
        configsave()
        tr.Abort()
    End Sub

    ''' <summary>
    ''' Windows non-client right-button message; with HTCAPTION in WParam it means a right click on
    ''' the title bar.
    ''' </summary>
    Const WM_NCRBUTTONDOWN As Integer = &HA4S
    Const HTCAPTION As Integer = 2
    ''' <summary>
    ''' A right click on the caption opens ContextMenuStrip2 at the pointer instead of the system
    ''' menu. Every other message takes the default path.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = WM_NCRBUTTONDOWN And m.WParam.ToInt32() = HTCAPTION Then
            ContextMenuStrip2.Show(Me, Me.PointToClient(Cursor.Position))
        Else
            MyBase.WndProc(m)
        End If
    End Sub

    Private Sub 閉じるToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 閉じるToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Flips the check mark, then makes the window's TopMost follow it, so the menu state and the
    ''' window state never differ.
    ''' </summary>
    Private Sub 常に手前ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 常に手前ToolStripMenuItem.Click
        If 常に手前ToolStripMenuItem.Checked Then
            常に手前ToolStripMenuItem.Checked = False
        Else
            常に手前ToolStripMenuItem.Checked = True
        End If
        Me.TopMost = 常に手前ToolStripMenuItem.Checked
    End Sub


    ''' <summary>
    ''' Order matters here: the table and columns must exist before configload sets their
    ''' DisplayIndex and width, and before the reader thread starts pushing rows into tbl.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = LIVEID & " " & title & " 立ち見C"
        DataGridView1.RowsDefaultCellStyle.Font = New Font("MS UI Gothic", 11)
        DataGridView1.AllowUserToOrderColumns = True
        DataGridView1.ReadOnly = True
        DataGridView1.MultiSelect = False
        ' Opened once for the life of the window; OnReceiveChat and the menu handlers all use this
        ' connection.
        Sqlclass.sql.Open()
        DataGridView1.Columns.Clear()
        tbl = New DataTable

        ' Column 0 is typed Int32 so that sorting by No is numeric, e.g. 10 after 9, not text
        ' order.
        Dim id As New DataColumn
        ' numberカラムを定義
        id.DataType = System.Type.GetType("System.Int32")
        id.ColumnName = "No"
        id.AutoIncrement = False
        id.Caption = "No"
        id.ReadOnly = True
        id.Unique = False

        ' 定義したカラムをColumnsに追加
        tbl.Columns.Add(id)

        'あとはプロパティ指定のないものをスタティックな定義で追加
        tbl.Columns.Add("Message")
        tbl.Columns.Add("ID&NAME")
        tbl.Columns.Add("TIME")
        tbl.Columns.Add("color")
        tbl.Columns.Add("ID")

        '次は真偽値のカラムを作成
        '変数idを再利用
        id = New DataColumn

        'DataType を Boolean型に指定
        id.DataType = System.Type.GetType("System.Boolean")
        id.ColumnName = "Pre"
        id.AutoIncrement = False
        id.Caption = "Pre"
        id.ReadOnly = True
        id.Unique = False
        tbl.Columns.Add("ano")

        ' Binding creates the grid columns in table order: 0 No, 1 Message, 2 ID&NAME, 3 TIME, 4
        ' color, 5 ID, 6 ano. Columns 3 to 6 are hidden and serve only as per-row data.
        DataGridView1.DataSource = tbl
        DataGridView1.Columns(6).Visible = False
        DataGridView1.Columns(5).Visible = False
        DataGridView1.Columns(4).Visible = False
        DataGridView1.Columns(3).Visible = False
        DataGridView1.Columns(0).Width = 40
        DataGridView1.Columns(1).Width = 300
        DataGridView1.Columns(2).Width = 100
        For Each column As Object In DataGridView1.Columns
            column.SortMode = DataGridViewColumnSortMode.Automatic
        Next
        DataGridView1.ResumeLayout()

        ' This second loop runs last, so every column ends up NotSortable and header clicks do not
        ' re-sort the grid.
        For Each column As DataGridViewColumn In DataGridView1.Columns
            column.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        DataGridView1.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
        ' Puts the grid in ascending No order; adddatagridview reads SortOrder to decide how to
        ' auto-scroll.
        DataGridView1.Sort(DataGridView1.Columns(0), System.ComponentModel.ListSortDirection.Ascending)

        ' Form1's CheckBox16 decides whether long messages wrap and rows grow to fit, or stay on
        ' one line.
        If Form1.CheckBox16.Checked Then
            DataGridView1.Columns(1).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        Else
            DataGridView1.Columns(1).DefaultCellStyle.WrapMode = DataGridViewTriState.False
            DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        End If

        ' With no saved file the defaults set above are kept.
        If System.IO.File.Exists(My.Application.Info.DirectoryPath + "\configC.sav") Then
            configload()
        End If
        ' Started only after tbl is bound, since each parsed message is invoked straight into
        ' adddatagridview.
        tr.Start()

        ' The keepalive timer runs only when both shared flags are set; adddatagridview restarts
        ' it on every message.
        If nusi = True And keepalivec = True Then
            Timer1.Interval = keepalivetime
            Timer1.Enabled = True
        End If

    End Sub


    ''' <summary>
    ''' Runs on the reader thread. Messages arrive null-terminated, and one read can hold several of
    ''' them or end in the middle of one.
    ''' </summary>
    Private Sub Startrecivechat()
        Try
            Dim encode As Encoding = Encoding.UTF8
            ' Server and port come from shared settings; the Using blocks close the stream and
            ' socket on every exit path.
            Using tc As New TcpClient(StadingC_Messagesever, StadingC_Messageport)
                Using ns As NetworkStream = tc.GetStream
                    ' Requests the chat thread StadingC_thread with res_from set to -10.
                    Dim threadtext As String = String.Format("<thread thread=""{0}"" version=""20061206"" res_from=""{1}"" /> ", StadingC_thread, -10)
                    Dim msgBytes As Byte() = Encoding.UTF8.GetBytes(threadtext)
                    ' The last byte of the request is its trailing space; overwriting it with 0
                    ' ends the request with the same null terminator the server uses.
                    msgBytes(msgBytes.Length - 1) = 0
                    ns.Write(msgBytes, 0, msgBytes.Length)
                    Dim serverData As String
                    Dim RowData2 As String
                    Dim splitReceiveData As String()
                    Dim dec As Decoder = encode.GetDecoder()
                    Do

                        Dim resBytes As Byte() = New Byte(4095) {}
                        ' Read returns 0 only when the server closes the connection, which ends
                        ' the loop and the thread.
                        Dim resSize As Integer = ns.Read(resBytes, 0, resBytes.Length)
                        If (resSize = 0) Then
                            Exit Do
                        End If
                        ' Only the bytes read are decoded, and the decoder carries a character split
                        ' between two reads over to the next one.
                        serverData = decodeutf8(dec, resBytes, resSize)
                        ' RowData2 holds the incomplete tail of the previous read. Example: one
                        ' read ends with "<chat no=""5"">hi</ch" and the next begins "at>";
                        ' joined, they give a full element.
                        serverData = RowData2 + serverData
                        RowData2 = ""
                        ' Splitting on the null character gives one element per piece, and empty
                        ' pieces from adjacent terminators are dropped.
                        splitReceiveData = serverData.Split(New [String]() {vbNullChar}, StringSplitOptions.RemoveEmptyEntries)
                        For Each receiveData As String In splitReceiveData
                            ' Only pieces that both start with "<chat" and end with "</chat>"
                            ' count as complete; they are parsed on this thread.
                            If receiveData.StartsWith("<chat") AndAlso receiveData.EndsWith("</chat>") Then
                                Threading.Thread.Sleep(10)
                                OnReceiveChat(receiveData)
                            Else
                                If receiveData.StartsWith("<thread resultcode=") Then
                                Else
                                    ' Anything else is taken to be a cut-off element and is kept
                                    ' to be joined to the next read. Only the last such piece of a
                                    ' read is kept.
                                    RowData2 = receiveData
                                End If
                            End If
                        Next receiveData
                    Loop While ns.CanRead
                    tc.Close()
                End Using
            End Using
        Catch ex As SocketException
            ' A failed connect or socket error is reported and ends the thread; no reconnect is
            ' attempted.
            MsgBox(ex.Message)
            Exit Sub
        Catch ex As IO.IOException When (Threading.Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) = 0
            ' A dropped connection fails the Read with an IOException. It is shown as a socket
            ' error is, unless the window is closing and has aborted this thread.
            MsgBox(ex.Message)
        Catch ex As Exception
            ' Any other error ends the reader silently.
            Return
        End Try
    End Sub

    ''' <summary>
    ''' Called on the reader thread. Every parse error is swallowed, so a malformed message is
    ''' simply not shown.
    ''' </summary>
    Public Sub OnReceiveChat(ByVal receiveData As String)
        ' Cuts the text after the first "</chat>". Callers pass strings that already end with that
        ' tag, so normally the whole string is kept.
        receiveData = Mid(receiveData, 1, InStr(1, receiveData, "</chat>") + Len("</chat>"))
        Dim doc As New XmlDocument()
        ' Thread result lines carry no chat and are ignored.
        If InStr(1, receiveData, "<thread resultcode") >= 1 Then
        Else

            Try
                Dim pre As String
                doc.LoadXml(receiveData)
                Dim chat As XmlNode = doc("chat")
                Dim no As Long
                ' A chat without a no attribute gets No 0.
                If chat.Attributes("no") IsNot Nothing Then
                    no = Convert.ToInt32(chat.Attributes("no").Value)
                End If
                Dim msg As String = chat.InnerText
                ' user_id is required: without it the indexer returns Nothing, the access throws,
                ' and the message is dropped by the Catch.
                Dim id As String = chat.Attributes("user_id").Value
                Dim vpos As String = 0
                If chat.Attributes("vpos") IsNot Nothing Then
                    vpos = chat.Attributes("vpos").Value
                End If
                Dim prepre As String
                Dim color As String
                Dim colorrgb As String
                Dim idsave As String
                idsave = id
                prepre = id
                ' Both lookups are keyed by the raw id. prepre becomes the text for the name
                ' column: the nickname when one is stored, otherwise the raw id. idsave keeps the
                ' raw id for column 6.
                color = Sqlclass.colorselect(prepre)
                id = Sqlclass.coteselect(prepre)
                If id <> "" Then
                    prepre = id
                End If
                Dim red As String
                Dim blue As String
                Dim green As String
                ' A stored colour is a "r,g,b" string and is passed through unchanged. Users
                ' without one get white.
                If color <> "" Then
                    red = Mid(color, 1, InStr(1, color, ",") - 1)
                    green = Mid(color, InStr(1, color, ",") + 1, Len(color))
                    blue = green
                    green = Mid(green, 1, InStr(1, green, ",") - 1)
                    blue = Replace(blue, green + ",", "", 1, -1)
                    colorrgb = color

                Else
                    colorrgb = "255,255,255"
                End If
                Dim mail As String = ""
                Dim prem As String
                If chat.Attributes("mail") IsNot Nothing Then
                    mail = chat.Attributes("mail").Value
                End If
                ' A missing premium attribute is taken as 0. The comparison below converts the
                ' string to a number, so "7" and "6" both match.
                If chat.Attributes("premium") IsNot Nothing Then
                    prem = chat.Attributes("premium").Value
                Else
                    prem = 0
                End If
                ' For premium 6 or 7 every "/press show <colour> " prefix in the list is stripped
                ' from the text, e.g. "/press show red hello" becomes "hello".
                If prem = 7 Or prem = 6 Then
                    Dim command() As String = New String() {"white", "red", "green", "blue", "cyan", "yellow", "purple", "pink", "orange", "niconicowhite"}

                    For Each comments As String In command
                        msg = Replace(msg, "/press show " + comments + " ", "", 1, -1)
                    Next
                End If
                ' Invoke blocks the reader thread until the row is added on the UI thread. The
                ' arguments fill the table columns in order; TIME gets an empty string, column 5
                ' gets the premium value and column 6 the raw user id.
                Invoke(_dadd, no, msg, prepre, "", colorrgb, prem, idsave)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Signature shared with adddatagridview so that OnReceiveChat can marshal a row onto the UI
    ''' thread.
    ''' </summary>
    Private Delegate Sub dadd(ByVal no As Long, ByVal message As String, ByVal id As String, ByVal time As String, ByVal color As String, ByVal prepre As String, ByVal uid As String)
    Dim _dadd As New dadd(AddressOf adddatagridview)
    ''' <summary>
    ''' Adds one row on the UI thread and keeps the view at the newest end if the user was already
    ''' there.
    ''' </summary>
    Private Sub adddatagridview(ByVal no As Long, ByVal message As String, ByVal id As String, ByVal time As String, ByVal color As String, ByVal prepre As String, ByVal uid As String)

        ' Disabling and re-enabling restarts the countdown, so the keepalive is sent only after
        ' keepalivetime ms with no incoming message.
        If nusi = True And keepalivec = True Then
            Timer1.Enabled = False
            Timer1.Interval = keepalivetime
            Timer1.Enabled = True
        Else
            Timer1.Enabled = False
        End If
        ' Values are given in table column order, so column 5 gets the premium value passed in
        ' prepre and column 6 the uid.
        tbl.Rows.Add(no, message, id, time, color, prepre, uid)
        Dim last As Integer = DataGridView1.Rows.GetLastRow(DataGridViewElementStates.Displayed)
        If DataGridView1.Rows.Count = 0 Then
        Else
            ' After the add the new row is Count - 1. If the last displayed row was at least Count
            ' - 2, the user was viewing the previous bottom row, so the view scrolls to the new
            ' row. Otherwise the scroll position is left alone.
            If last >= DataGridView1.Rows.Count - 2 And DataGridView1.SortOrder = SortOrder.Ascending Then
                DataGridView1.FirstDisplayedScrollingRowIndex = DataGridView1.RowCount - 1
                DataGridView1.ResumeLayout()
            End If
        End If
        ' With a descending sort the newest rows are at the top, so the view is kept pinned to row
        ' 0 only when it already shows row 0.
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
    ''' Handles both RowsAdded and CellFormatting; e is late bound so RowIndex can be read from
    ''' either argument type. Because CellFormatting runs on every repaint, the colours are
    ''' reapplied whenever rows are drawn.
    ''' </summary>
    Private Sub DataGridView1_RowsAdded(ByVal sender As Object, ByVal e As Object) Handles DataGridView1.RowsAdded, DataGridView1.CellFormatting
        Try
            Dim selectrowid As Integer = e.RowIndex
            ' Column 5 holds the premium value: 2 or 3 gives orange-red message text, 6 or 7 gives
            ' blue.
            If CDbl(DataGridView1.Rows(selectrowid).Cells(5).Value) = 3 Or CDbl(DataGridView1.Rows(selectrowid).Cells(5).Value) = 2 Then
                DataGridView1(1, selectrowid).Style.ForeColor = ColorTranslator.FromOle(RGB(255, 66, 0))
            End If

            If CDbl(DataGridView1.Rows(selectrowid).Cells(5).Value) = 7 Or CDbl(DataGridView1.Rows(selectrowid).Cells(5).Value) = 6 Then
                DataGridView1(1, selectrowid).Style.ForeColor = Drawing.Color.Blue
            End If

            Dim selectedIndex As Integer = e.RowIndex
            ' Parses the "r,g,b" string in column 4. Example "12,34,56": red "12", then green
            ' "34", and removing "34," from "34,56" leaves blue "56". RGB builds an OLE colour,
            ' which FromOle turns back into a Color.
            Dim rgbtext As String = DataGridView1.Rows(selectedIndex).Cells(4).Value
            Dim red As String = Mid(rgbtext, 1, InStr(1, rgbtext, ",") - 1)
            Dim green As String = Mid(rgbtext, InStr(1, rgbtext, ",") + 1, Len(rgbtext))
            Dim blue As String = green
            green = Mid(green, 1, InStr(1, green, ",") - 1)
            blue = Replace(blue, green + ",", "", 1, -1)
            ' A malformed or empty colour string throws and is swallowed, leaving the row's
            ' previous background.
            DataGridView1.Rows(selectedIndex).DefaultCellStyle.BackColor = ColorTranslator.FromOle(RGB(red, green, blue))
        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' A right click selects the row under the pointer and makes it current, so the context-menu
    ''' actions work on that row.
    ''' </summary>
    Private Sub DataGridView1_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDown
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                DataGridView1.ClearSelection()
                ' Header clicks have row index -1; they only clear the selection.
                If e.RowIndex < 0 Then Return
                If e.RowIndex = -1 Then Return
                DataGridView1.Rows(e.RowIndex).Selected = True
                DataGridView1.CurrentCell = DataGridView1.Rows(e.RowIndex).Cells(0)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Index of the row the context menu was opened for; set in ContextMenuStrip1_Opening and read
    ''' by the colour action.
    ''' </summary>
    Dim datagridindex As Integer

    ''' <summary>
    ''' With no selected row the loop does not run and datagridindex keeps its previous value.
    ''' </summary>
    Private Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        For Each row As DataGridViewRow In DataGridView1.SelectedRows
            datagridindex = row.Index
        Next
        Dim i As Integer = datagridindex
        If i < 0 Then Return
        Dim msg As String
        msg = DataGridView1.Rows(i).Cells(1).Value
        ' Name lookup and the user page are offered only when the raw id in column 6 is numeric.
        If IsNumeric(tbl.Rows(datagridindex)(6)) Then
            IDから名前を取得.Visible = True
            ユーザーページを開くToolStripMenuItem.Visible = True
        Else
            IDから名前を取得.Visible = False
            ユーザーページを開くToolStripMenuItem.Visible = False
        End If
        ' Adding an NG user is shown only when the shared nusi flag is set.
        NGユーザーに追加ToolStripMenuItem.Visible = nusi
        If InStr(1, msg, "http://") >= 1 Then
            URLを開くToolStripMenuItem.Visible = True
        Else
            URLを開くToolStripMenuItem.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Form2 is the shared input dialog; its text box is cleared after use so the next caller
    ''' starts empty.
    ''' </summary>
    Private Sub 名前をつけるToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 名前をつけるToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Form2.Text = "名前をつける"

        Dim i As Integer = datagridindex
        i = DataGridView1.CurrentRow.Index
        Dim v As String 'ユーザーが打った名前
        Dim uid As String = DataGridView1.Rows(i).Cells(6).Value
        Dim kname As String = DataGridView1.Rows(i).Cells(2).Value
        Dim msg As String = DataGridView1.Rows(i).Cells(1).Value
        If kname <> "" Then
            Form2.TextBox1.Text = kname
        End If
        ' Text after a full-width at sign, then after an ASCII at sign, replaces the suggestion;
        ' when both appear the ASCII one wins. Example: "hello@Taro" suggests "Taro".
        If InStr(1, msg, "＠") > 0 Then
            Form2.TextBox1.Text = Mid(msg, InStr(1, msg, "＠") + 1, Len(msg))
        End If
        If InStr(1, msg, "@") > 0 Then
            Form2.TextBox1.Text = Mid(msg, InStr(1, msg, "@") + 1, Len(msg))
        End If
        Form2.TextBox1.TabIndex = 0
        Form2.TextBox1.Focus()
        Form2.ShowDialog()
        v = Form2.TextBox1.Text
        Form2.TextBox1.Text = ""
        ' An empty entry, or a closed dialog that leaves the box empty, cancels without changes.
        If v = "" Then
            Exit Sub
        End If
        ' The entry "/delete/" removes the stored nickname instead of setting one.
        If v = "/delete/" Then
            'もし削除なら
            Sqlclass.cmd.CommandText = String.Format("DELETE FROM kote WHERE id = '{0}'", Replace(uid, "'", "''"))
            Sqlclass.cmd.ExecuteNonQuery()
            deleteuser(uid)
        Else
            Dim edit As Color
            ' A row whose background was never set holds an empty Color, whose channels are all 0.
            ' Switching it to white first makes "255,255,255" the colour that is stored.
            If DataGridView1.Rows(i).DefaultCellStyle.BackColor = edit Then
                DataGridView1.Rows(i).DefaultCellStyle.BackColor = Drawing.Color.White
            End If
            Dim rowcolor As Color = DataGridView1.Rows(i).DefaultCellStyle.BackColor
            Dim r As Byte = rowcolor.R
            Dim g As Byte = rowcolor.G
            Dim b As Byte = rowcolor.B
            Dim colorrgb As String = r.ToString & "," & g.ToString & "," & b.ToString
            ' The new name is shown on every row of this user and then saved with the row's
            ' current colour.
            giveaname(uid, v)
            Sqlclass.KOTEINSERT(uid, v, colorrgb)
        End If

    End Sub

    ''' <summary>
    ''' Puts the raw id back in the name column of every row of the user, as for users without a
    ''' nickname.
    ''' </summary>
    Private Sub deleteuser(ByVal id As String)
        For i As Integer = 0 To tbl.Rows.Count - 1
            If CStr(tbl.Rows(i).Item(6)) = id Then
                tbl.Rows(i).Item(2) = tbl.Rows(i).Item(6)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Renames every row whose column 6 matches id. Rows added later get their name from
    ''' coteselect.
    ''' </summary>
    Public Sub giveaname(ByVal id As String, ByVal name As String)

        With tbl
            Dim uid As String
            For i As Integer = 0 To tbl.Rows.Count - 1
                uid = .Rows(i).Item(6)

                If uid = id Then
                    .Rows(i).Item(2) = name
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' uid and kname come from the row remembered when the menu opened, while the colour is applied
    ''' to the current row; CellMouseDown makes these the same for right clicks.
    ''' </summary>
    Private Sub 色をつけるToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 色をつけるToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        With DataGridView1
            Dim i As Integer = datagridindex
            Dim uid As String = .Rows(i).Cells(6).Value
            Dim kname As String = .Rows(i).Cells(2).Value

            Dim edit As Color
            If DataGridView1.Rows(i).DefaultCellStyle.BackColor = edit Then
                DataGridView1.Rows(i).DefaultCellStyle.BackColor = Drawing.Color.White
            End If
            ' i is switched from the remembered row to the current row for the dialog and the
            ' colour change.
            i = DataGridView1.CurrentRow.Index
            Dim cd As New ColorDialog
            cd.Reset()
            Dim oldcolor As Color = DataGridView1.Rows(i).DefaultCellStyle.BackColor
            cd.Color = oldcolor
            cd.FullOpen = True
            ' OK saves the colour under the user id, publishes it through the shared give* fields,
            ' and recolours every row of that user.
            If cd.ShowDialog() = DialogResult.OK Then
                'OKボタンがクリックされたとき、選択された色を取得する  
                Dim c As Color = cd.Color

                DataGridView1.Rows(i).DefaultCellStyle.BackColor = c
                Dim r As Byte = c.R
                Dim g As Byte = c.G
                Dim b As Byte = c.B
                Dim colorrgb As String = r.ToString & "," & g.ToString & "," & b.ToString

                ' Persisted so that colorselect in OnReceiveChat gives new messages from this user
                ' the same colour.
                Sqlclass.colorinsert(uid, kname, colorrgb)
                givenameid = uid
                givecolor2 = c
                givecolorrgb = colorrgb
                DataGridView1.CurrentCell = Nothing
                givecolor(uid, c, colorrgb)
            Else
                'キャンセルされたとき  
                DataGridView1.Rows(i).DefaultCellStyle.BackColor = oldcolor
            End If
        End With

        DataGridView1.CurrentCell = Nothing
    End Sub

    ''' <summary>
    ''' Writes both the column 4 string, which CellFormatting reapplies, and the row background at
    ''' once, so the colour survives repaints.
    ''' </summary>
    Private Sub givecolor(ByVal id As String, ByVal color As Color, ByVal colorrgb As String)
        With DataGridView1
            Dim uid As String
            For i As Integer = 0 To DataGridView1.Rows.Count - 1

                uid = .Rows(i).Cells(6).Value.ToString
                If uid = id Then
                    .Rows(i).Cells(4).Value = colorrgb
                    .Rows(i).DefaultCellStyle.BackColor = color
                End If
            Next
        End With

    End Sub

    ''' <summary>
    ''' The loop over SelectedRows is overridden by the current row on the next line. Clipboard
    ''' errors are shown in Msgboxform instead of being raised.
    ''' </summary>
    Private Sub コメントをコピーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles コメントをコピーToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim i As Integer
        For Each row As DataGridViewRow In DataGridView1.SelectedRows
            i = row.Index()
        Next
        i = DataGridView1.CurrentRow.Index
        Try
            Clipboard.SetText(DataGridView1.Rows(i).Cells(1).Value)
        Catch
            Msgboxform.Label1.Text = "コピーに失敗しました"
            Msgboxform.Text = "エラー"
            Msgboxform.Show()
        End Try
        DataGridView1.CurrentCell = Nothing
    End Sub

    ''' <summary>
    ''' Uses the last selected row; with no selected row i stays 0 and row 0's id is copied.
    ''' </summary>
    Private Sub IDをコピーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IDをコピーToolStripMenuItem.Click
        Dim i As Integer
        For Each row As DataGridViewRow In DataGridView1.SelectedRows
            i = row.Index()
        Next
        Try
            Clipboard.SetText(DataGridView1.Rows(i).Cells(6).Value)
        Catch
            Msgboxform.Label1.Text = "コピーに失敗しました"
            Msgboxform.Text = "エラー"
            Msgboxform.Show()
        End Try
        DataGridView1.CurrentCell = Nothing
    End Sub

    ''' <summary>
    ''' Fetches the user's name over HTTP, shows it on every row of that user and saves it as a
    ''' nickname together with the row's colour.
    ''' </summary>
    Private Sub IDから名前を取得_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IDから名前を取得.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim i As Integer
        For Each row As DataGridViewRow In DataGridView1.SelectedRows
            i = row.Index()
        Next
        i = DataGridView1.CurrentRow.Index
        With DataGridView1
            ' The result is kept in the form's Name property; an empty result, returned for every
            ' failure, stops here.
            Me.Name = getuser(.Rows(i).Cells(6).Value)
            If Me.Name = "" Then
                Exit Sub
            End If
            .Rows(i).Cells(2).Value = Me.Name
            Dim edit As Color
            If DataGridView1.Rows(i).DefaultCellStyle.BackColor = edit Then
                DataGridView1.Rows(i).DefaultCellStyle.BackColor = Drawing.Color.White
            End If

            Dim rowcolor As Color = .Rows(i).DefaultCellStyle.BackColor
            Dim r As Byte = rowcolor.R
            Dim g As Byte = rowcolor.G
            Dim b As Byte = rowcolor.B
            Dim colorrgb As String = r.ToString & "," & g.ToString & "," & b.ToString
            ' The shared givenameid and givenamename fields receive the id and the fetched name.
            givenameid = .Rows(i).Cells(6).Value
            givenamename = Name
            giveaname(givenameid, Me.Name)
            Sqlclass.KOTEINSERT(.Rows(i).Cells(6).Value, Me.Name, colorrgb)
        End With
    End Sub


    ''' <summary>
    ''' Reads the name from the title of a profile page with the shared cookies. Every failure
    ''' returns an empty string.
    ''' </summary>
    Private Function getuser(ByVal userid As String) As String
        Dim url As String = "http://ext.nicovideo.jp/thumb_user/" + userid + "/friend"
        Dim req As HttpWebRequest = WebRequest.Create(url)
        req.CookieContainer = cookies
        Try
            Dim html As String
            Using res As HttpWebResponse = req.GetResponse()
                Using stream As New System.IO.StreamReader(res.GetResponseStream())
                    html = stream.ReadToEnd()
                End Using
            End Using
            ' A page that contains the login-form text means the cookies are not logged in; an
            ' error window is shown.
            If InStr(1, html, "ログインフォーム") > 1 Then
                Msgboxform.Text = "エラー"
                Msgboxform.Label1.Text = "名前の取得に失敗しました"
                Msgboxform.Show()
                Return ""
            Else
            End If
            ' Takes the text after "<title>". A private profile is retried on the other page
            ' through getuser2; otherwise the text before the profile suffix is the name.
            Dim z As String = Mid(html, InStr(1, html, "<title>") + Len("<title>"), Len(html))
            If z.Contains("非公開プロフィール‐ニコニコ動画") Then
                z = getuser2(userid)
            Else
                ' When the suffix is missing, InStr gives 0 and Mid gets a length of -1, which
                ' throws and makes the function return "".
                z = Mid(z, 1, InStr(1, z, "さんのプロフィール") - 1)
            End If
            Return z
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Same steps as getuser but on the user page, whose title ends in a different suffix.
    ''' </summary>
    Private Function getuser2(ByVal userid As String) As String
        Dim url As String = "http://www.nicovideo.jp/user/" + userid + "/friend"
        Dim req As HttpWebRequest = WebRequest.Create(url)
        req.CookieContainer = cookies
        Try
            Dim html As String
            Using res As HttpWebResponse = req.GetResponse()
                Using stream As New System.IO.StreamReader(res.GetResponseStream())
                    html = stream.ReadToEnd()
                End Using
            End Using
            If InStr(1, html, "ログインフォーム") > 1 Then
                Msgboxform.Text = "エラー"
                Msgboxform.Label1.Text = "名前の取得に失敗しました"
                Msgboxform.Show()
                Return ""
            Else
            End If
            Dim z As String = Mid(html, InStr(1, html, "<title>") + Len("<title>"), Len(html))
            If z.Contains("非公開プロフィール‐ニコニコ動画") Then
            Else
            End If
            ' As in getuser, a missing suffix leads to a negative length, an exception and an
            ' empty result.
            z = Mid(z, 1, InStr(1, z, "さんのユーザーページ‐ニコニコ動画(原宿)") - 1)
            Return z
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Opens the current row's user page with the configured browser.
    ''' </summary>
    Private Sub ユーザーページを開くToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ユーザーページを開くToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim i As Integer
        With DataGridView1
            For Each row As DataGridViewRow In .SelectedRows
                i = row.Index()
            Next
            i = DataGridView1.CurrentRow.Index
            Dim no As String = DataGridView1.CurrentRow.Cells(6).Value

            ' The id is percent-escaped and the URL quoted, so it reaches the browser as one
            ' argument.
            Shell(bropath & " """ & "http://www.nicovideo.jp/user/" & Uri.EscapeDataString(no) & """", vbNormalFocus)
        End With
    End Sub

    ''' <summary>
    ''' Uses the last selected row after a yes/no confirmation.
    ''' </summary>
    Private Sub NGユーザーに追加ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NGユーザーに追加ToolStripMenuItem.Click
        Dim i As Integer
        For Each row As DataGridViewRow In DataGridView1.SelectedRows
            i = row.Index()
        Next
        Dim uid As String = DataGridView1.Rows(i).Cells(6).Value
        Dim rslt As DialogResult = MessageBox.Show(uid & "をＮＧユーザーに追加しますか？", "ＮＧユーザー追加", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If rslt = DialogResult.Yes Then
            '「はい」が選択された時
        Else
            Return
        End If
        ' Sent as a GET with the live id and user id in the query and the shared cookies.
        Dim url As String = String.Format("http://watch.live.nicovideo.jp/api/configurengword?video={0}&mode=add&source={1}&type=id&use_case_unify=false", LIVEID, uid)
        Dim req As HttpWebRequest = WebRequest.Create(url)
        req.CookieContainer = cookies
        Try
            Using res As HttpWebResponse = req.GetResponse()
                Using stream As New System.IO.StreamReader(res.GetResponseStream())
                    Dim xml As String = stream.ReadToEnd()
                    Dim _xml As New XmlDocument
                    Dim _root As XmlNode
                    _xml.LoadXml(xml)
                    _root = _xml("response_ngword")
                    If _root.Attributes("status").Value = "ok" Then
                    End If
                End Using
            End Using
        Catch ex As System.Net.WebException
        Catch ex As System.Xml.XmlException
        End Try

    End Sub

    ''' <summary>
    ''' Collects every loaded message of the current row's user into a new No/Message table and
    ''' shows it in NowcastUser along with the user's icon, nickname and message count.
    ''' </summary>
    Private Sub このユーザーの枠内コメント座席内ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles このユーザーの枠内コメント座席内ToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        If NowcastUser.Visible Then
            NowcastUser.Close()
        End If
        Dim i As Integer
        For Each row As DataGridViewRow In DataGridView1.SelectedRows
            i = row.Index()
        Next
        i = DataGridView1.CurrentRow.Index
        Dim uid As String = DataGridView1.Rows(i).Cells(6).Value.ToString()
        ' A separate table, so the NowcastUser grid never shares rows with tbl.
        Dim tmp As New DataTable
        Dim id As New DataColumn
        ' numberカラムを定義
        id.DataType = System.Type.GetType("System.Int32")
        id.ColumnName = "No"
        id.AutoIncrement = False
        id.Caption = "No"
        id.ReadOnly = True
        id.Unique = False

        ' 定義したカラムをColumnsに追加
        tmp.Columns.Add(id)
        tmp.Columns.Add("Message")
        ' Matches on the raw id in column 6, so renamed users are still found.
        For r As Integer = 0 To tbl.Rows.Count - 1
            If tbl.Rows(r).Item(6).ToString() = uid Then
                tmp.Rows.Add(tbl.Rows(r).Item(0), tbl.Rows(r).Item(1))
            End If

        Next
        Dim url As String = "http://www.nicovideo.jp/user/" + uid + "/friend"
        Dim req As HttpWebRequest = WebRequest.Create(url)
        req.CookieContainer = cookies
        Try
            Dim html As String
            Using res As HttpWebResponse = req.GetResponse()
                Using stream As New System.IO.StreamReader(res.GetResponseStream())
                    html = stream.ReadToEnd()
                End Using
            End Using

            ' Cuts the icon URL from its known prefix up to the next double quote. If the prefix
            ' is missing, Mid gets start 0 and throws, and the picture is left unchanged.
            Dim z As String = Mid(html, InStr(1, html, "http://usericon.nimg.jp/usericon/"), Len(html))
            z = Mid(z, 1, InStr(1, z, """") - 1)
            NowcastUser.PictureBox1.Load(z)
        Catch ex As Exception
        End Try
        ' Labels are filled even when the page fetch failed.
        NowcastUser.Label3.Text = uid
        NowcastUser.Label4.Text = Sqlclass.coteselect(uid)
        NowcastUser.Label6.Text = tmp.Rows.Count
        NowcastUser.Label7.Text = "立ち見C"
        NowcastUser.DataGridView1.AutoGenerateColumns = True
        NowcastUser.DataGridView1.DataSource = tmp
        NowcastUser.Show()
    End Sub

    ''' <summary>
    ''' Opens the first URL found in the current row's message.
    ''' </summary>
    Private Sub URLを開くToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles URLを開くToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim i As Integer
        For Each row As DataGridViewRow In DataGridView1.SelectedRows
            i = row.Index()
        Next
        i = DataGridView1.CurrentRow.Index
        Dim v As String
        v = DataGridView1.Rows(i).Cells(1).Value
        urlfilter(v)
    End Sub

    Private Function urlnuki(ByVal come As String) As String
        Dim moji As Integer
        Dim n As Integer
        Try
            If come.Contains("http://") = False Then
                Return ""
            End If
            come = Mid(come, InStr(1, come, "http://"), Len(come))
            ' If no character stops the loop, n ends at Len + 1 and the Mid below keeps the whole
            ' string.
            For n = 1 To Len(come)
                moji = LenB(StrConv(Mid(come, n, 1), vbNarrow))
                If moji = 2 Then
                    Exit For
                End If
            Next n
            ' Keeps the n - 1 characters before the stopping character.
            come = Mid(come, 1, n - 1)
            come = Replace(come, " ", "")
            come = Replace(come, "　", "")
            Return come
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Same extraction as urlnuki, but the result is opened in the browser.
    ''' </summary>
    Private Sub urlfilter(ByVal come As String)
        Dim moji As Integer
        Dim n As Integer
        Try
            come = Mid(come, InStr(1, come, "http://"), Len(come))
            For n = 1 To Len(come)
                moji = LenB(StrConv(Mid(come, n, 1), vbNarrow))
                If moji = 2 Then
                    Exit For
                End If
            Next n
            come = Mid(come, 1, n - 1)
            come = Replace(come, " ", "")
            come = Replace(come, "　", "")
            come = come
            ' Double quotes become %22 so the URL cannot end the quoted argument early.
            Shell(bropath & " """ & Replace(come, """", "%22") & """", vbNormalFocus)
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Restores the 11-point font and a row height of 21, the same 10-pixel margin the font dialog
    ''' uses.
    ''' </summary>
    Private Sub デフォルトに戻すToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles デフォルトに戻すToolStripMenuItem.Click
        DataGridView1.RowsDefaultCellStyle.Font = New Font("MS UI Gothic", 11)
        DataGridView1.RowTemplate.Height = 21
    End Sub

    ''' <summary>
    ''' The font dialog allows 9 to 21 points.
    ''' </summary>
    Private Sub 設定ダイアログToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 設定ダイアログToolStripMenuItem.Click
        Dim fd As New FontDialog
        'FontDialogの初期のフォントを設定する  
        fd.Font = DataGridView1.RowsDefaultCellStyle.Font
        fd.MaxSize = 21
        fd.MinSize = 9
        If fd.ShowDialog() = DialogResult.OK Then
            DataGridView1.RowsDefaultCellStyle.Font = fd.Font
            ' Row height is font size plus 10, e.g. 12 pt gives 22.
            DataGridView1.RowTemplate.Height = fd.Font.Size + 10
        End If
    End Sub


    ''' <summary>
    ''' Settings written by configsave and read by configload through XmlSerializer, which uses
    ''' these public fields and the default constructor.
    ''' </summary>
    Public Class tatimic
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
    ''' Stores display order and width of the No, Message and name columns, window size, the
    ''' always-on-top state and the grid font.
    ''' </summary>
    Private Sub configsave()

        Dim tatimic As New tatimic
        tatimic.noindex = DataGridView1.Columns(0).DisplayIndex
        tatimic.noWidth = DataGridView1.Columns(0).Width
        tatimic.messageindex = DataGridView1.Columns(1).DisplayIndex
        tatimic.messagewidth = DataGridView1.Columns(1).Width
        tatimic.koteindex = DataGridView1.Columns(2).DisplayIndex
        tatimic.kotewidth = DataGridView1.Columns(2).Width
        tatimic.mesizewidth = Size.Width
        tatimic.mesizeHeight = Size.Height
        tatimic.topmostc = 常に手前ToolStripMenuItem.Checked

        tatimic.fontname = DataGridView1.RowsDefaultCellStyle.Font.Name
        tatimic.fontsize = DataGridView1.RowsDefaultCellStyle.Font.Size
        tatimic.fontb = DataGridView1.RowsDefaultCellStyle.Font.Bold
        tatimic.fontI = DataGridView1.RowsDefaultCellStyle.Font.Italic

        Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(tatimic))
        ' FileMode.Create replaces any earlier file.
        Dim syl As New FileStream(My.Application.Info.DirectoryPath + "\configC.sav", FileMode.Create)
        serializer.Serialize(syl, tatimic)
        syl.Close()
    End Sub

    ''' <summary>
    ''' Called from Form1_Load only when configC.sav exists, and after the columns are built.
    ''' </summary>
    Private Sub configload()
        Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(tatimic))
        Dim syl As New FileStream(My.Application.Info.DirectoryPath + "\configC.sav", FileMode.Open)
        Dim tatimic As tatimic
        tatimic = CType(serializer.Deserialize(syl), tatimic)
        syl.Close()
        syl = Nothing
        GC.Collect(2)
        DataGridView1.Columns(0).DisplayIndex = tatimic.noindex
        DataGridView1.Columns(0).Width = tatimic.noWidth
        DataGridView1.Columns(1).DisplayIndex = tatimic.messageindex
        DataGridView1.Columns(1).Width = tatimic.messagewidth
        DataGridView1.Columns(2).DisplayIndex = tatimic.koteindex
        DataGridView1.Columns(2).Width = tatimic.kotewidth
        Me.Size = New Size(tatimic.mesizewidth, tatimic.mesizeHeight)
        常に手前ToolStripMenuItem.Checked = tatimic.topmostc
        Me.TopMost = 常に手前ToolStripMenuItem.Checked

        ' Font is applied only when a name and a nonzero size were saved; Nothing for a Single
        ' compares as 0.
        If tatimic.fontname <> "" And tatimic.fontsize <> Nothing Then

            DataGridView1.RowsDefaultCellStyle.Font = New Font(tatimic.fontname, tatimic.fontsize)
            If tatimic.fontb Then
                DataGridView1.RowsDefaultCellStyle.Font = New Font(tatimic.fontname, tatimic.fontsize, FontStyle.Bold)
            End If
            If tatimic.fontI Then
                DataGridView1.RowsDefaultCellStyle.Font = New Font(tatimic.fontname, tatimic.fontsize, FontStyle.Italic)
            End If

            DataGridView1.RowTemplate.Height = tatimic.fontsize + 10
        End If
    End Sub

    ''' <summary>
    ''' Posts one comment to the broadcast API for live id lv with the given command and shared
    ''' token. All errors are swallowed and the response is read but not used.
    ''' </summary>
    Public Sub mastercoment(ByVal lv As String, ByVal cmd As String, ByVal come As String, ByVal cookies As CookieContainer)
        Try
            Dim utf8 As System.Text.Encoding = System.Text.Encoding.GetEncoding("UTF-8")
            Dim eUTF8str As String
            ' Comment and command are URL-encoded as UTF-8, so the body is pure ASCII and the
            ' ASCII byte conversion below loses nothing.
            eUTF8str = System.Web.HttpUtility.UrlEncode(come, utf8)
            cmd = System.Web.HttpUtility.UrlEncode(cmd, utf8)
            Dim getString2 As Encoding = Encoding.GetEncoding("UTF-8")
            Dim postData As String = "is184=1&mail=" & cmd & "&body=" & eUTF8str & "&token=" & token

            ' The shared uneicome and uneicmd fields are cleared before each send.
            uneicome = ""
            uneicmd = ""
            'POSTデータをBite配列に変換
            Dim byteData As Byte() = Encoding.ASCII.GetBytes(postData)
            'WebRequestオブジェクト作成
            Dim webReq As System.Net.HttpWebRequest
            webReq = CType(System.Net.WebRequest.Create("http://watch.live.nicovideo.jp/api/broadcast/" & lv), System.Net.HttpWebRequest)
            webReq.CookieContainer = cookies
            'MethodにPOSTを指定
            webReq.Method = "POST"
            'ContentTypeに接続タイプを指定
            webReq.ContentType = "application/x-www-form-urlencoded"
            'ContentLengthにPOSTデータバイト配列の長さを指定
            webReq.ContentLength = byteData.Length
            webReq.CookieContainer = cookies
            'POSTデータの書き込み
            Dim reqStream As System.IO.Stream = webReq.GetRequestStream()
            reqStream.Write(byteData, 0, byteData.Length)
            reqStream.Close()

            'WebResponseを取得（この時点で送信されます）
            Dim webRes As System.Net.WebResponse = webReq.GetResponse()
            'レスポンスの取得
            Dim resSr As System.IO.Stream = webRes.GetResponseStream()
            Dim sr As StreamReader = New System.IO.StreamReader(resSr, getString2)

            'レスポンス内容出力
            Dim data As String = sr.ReadToEnd()
            webRes.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fires only after keepalivetime ms without an incoming message, because adddatagridview
    ''' restarts the timer on each one.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        mastercoment(LIVEID, "", "/keepalive", cookies)
    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub
End Class
