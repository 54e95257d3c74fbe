Imports System.Xml
Imports System.Text
Imports System.Threading
Imports System.Net.Sockets
Imports System.IO
Imports System.Net

Public Class NwayStandingB
    ''' <summary>
    ''' Background receiver for chat messages. Load starts it and FormClosing aborts it. It is built
    ''' once with the form, so one form instance can start it only once.
    ''' </summary>
    Public tr As New Thread(AddressOf Startrecivechat)
    ''' <summary>
    ''' Load opens this helper's connection. OnReceiveChat uses it for the colour and name lookups
    ''' on every message, and the menu handlers use it to store colours and names.
    ''' </summary>
    Dim Sqlclass As New SQL
    ''' <summary>
    ''' Backs DataGridView1. Load builds seven columns: 0 No, 1 Message, 2 ID&amp;NAME, 3 TIME, 4
    ''' color, 5 ID and 6 ano. adddatagridview fills them in that order, so column 5 holds the
    ''' premium flag and column 6 holds the user id.
    ''' </summary>
    Dim tbl As DataTable
    ''' <summary>
    ''' Windows message for a right button press in the non-client area. It is paired with the
    ''' caption hit-test code below so WndProc can tell a right-click on the title bar.
    ''' </summary>
    Const WM_NCRBUTTONDOWN As Integer = &HA4
    Const HTCAPTION As Integer = 2
    ''' <summary>
    ''' Built once and used by the receiver thread with Invoke, so rows are added to the table on
    ''' the UI thread.
    ''' </summary>
    Dim adddelegate As New dadd(AddressOf adddatagridview)
    ''' <summary>
    ''' Index of the last selected row, set when ContextMenuStrip1 opens. 名前をつける and 色をつける read it
    ''' after the menu closes.
    ''' </summary>
    Dim datagridindex As Integer

    ''' <summary>
    ''' Saves the layout before aborting the receiver, so the column widths, order and font are
    ''' captured while the grid is still intact.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Form1.Button55.Enabled = True
        DataGridView1.AllowUserToOrderColumns = True
        configsave()
        tr.Abort()

        DataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect
    End Sub

    ''' <summary>
    ''' Shows ContextMenuStrip2 at the cursor only for a right-click on the caption. Every other
    ''' message goes to the default handler, so dragging and the other frame behaviour still work.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        '右クリックされたか調べる
        If m.Msg = WM_NCRBUTTONDOWN And _
            m.WParam.ToInt32 = HTCAPTION Then
            'タイトルバーで右クリックされた時は、表示したいメニューを指定する
            ContextMenuStrip2.Show(Me, Me.PointToClient(Cursor.Position))
        Else
            'デフォルトの処理を行う
            MyBase.WndProc(m)
        End If
    End Sub

    Private Sub 閉じるToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 閉じるToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Flips the check mark first and then copies it to TopMost. The check mark is the stored
    ''' state: configsave writes it and configload restores both from it.
    ''' </summary>
    Private Sub 常に手前ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 常に手前ToolStripMenuItem.Click
        If 常に手前ToolStripMenuItem.Checked = True Then
            常に手前ToolStripMenuItem.Checked = False
        Else
            常に手前ToolStripMenuItem.Checked = True
        End If
        Me.TopMost = 常に手前ToolStripMenuItem.Checked
    End Sub

    ''' <summary>
    ''' Order matters: build and bind the table, set up the columns, apply the saved layout, and
    ''' only then start the receiver and the keepalive timer. Rows can therefore only arrive into a
    ''' grid that is fully configured.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Module1.LIVEID + " " + title + " 立ち見B"
        DataGridView1.RowsDefaultCellStyle.Font = New Font("MS UI Gothic", 11)
        DataGridView1.AllowUserToOrderColumns = True
        DataGridView1.ReadOnly = True
        DataGridView1.MultiSelect = False
        ' Opened here and not per call. The receiver thread's lookups start as soon as tr.Start
        ' runs later in this method.
        Sqlclass.sql.Open()
        DataGridView1.Columns.Clear() ' カラムを全て削除する。

        ' Fresh table on each load; only messages received while this window is open are shown.
        tbl = New DataTable 'DataTable作成

        ' No is typed Int32, so ordering by it is numeric. For example, 10 follows 9 instead of
        ' falling between 1 and 2 as it would with text.
        Dim column As New DataColumn '行尾のデータがDB内の正規番号
        column.DataType = System.Type.GetType("System.Int32")
        column.ColumnName = "No"
        column.AutoIncrement = False
        column.Caption = "No"
        column.ReadOnly = True
        column.Unique = False
        tbl.Columns.Add(column)

        ' The remaining columns are untyped, so they default to String. Colours, flags and ids are
        ' all stored as text.
        tbl.Columns.Add("Message")
        tbl.Columns.Add("ID&NAME")
        tbl.Columns.Add("TIME")
        tbl.Columns.Add("color")
        tbl.Columns.Add("ID")

        column = New DataColumn
        column.DataType = System.Type.GetType("System.Boolean")
        column.ColumnName = "Pre"
        column.AutoIncrement = False
        column.Caption = "Pre"
        column.ReadOnly = True
        column.Unique = False
        ' Seventh column, at index 6; it receives the uid argument of adddatagridview.
        tbl.Columns.Add("ano")

        'DataGridViewにカラムを追加する

        DataGridView1.DataSource = Me.tbl
        ' Only No, Message and ID&NAME stay visible. The hidden cells 3–6 are still read by index
        ' in the formatting and menu handlers.
        DataGridView1.Columns(6).Visible = False
        DataGridView1.Columns(5).Visible = False
        DataGridView1.Columns(4).Visible = False
        DataGridView1.Columns(3).Visible = False
        DataGridView1.Columns(0).Width = 40
        DataGridView1.Columns(1).Width = 300
        DataGridView1.Columns(2).Width = 100
        ' Late-bound loop; every column is switched to NotSortable just below.
        For Each c As Object In Me.DataGridView1.Columns
            c.SortMode = DataGridViewColumnSortMode.Automatic
        Next

        DataGridView1.ResumeLayout()

        ' Header clicks then cannot re-sort the grid. The order comes only from the programmatic
        ' sort on No.
        For Each c As DataGridViewColumn In Me.DataGridView1.Columns
            c.SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        DataGridView1.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
        ' Ascending order on No is the state that adddatagridview checks through SortOrder before
        ' auto-scrolling to the newest row.
        DataGridView1.Sort(DataGridView1.Columns(0), System.ComponentModel.ListSortDirection.Ascending)

        ' The main form's checkbox decides whether long messages wrap with rows growing to fit, or
        ' stay on one line at a fixed height.
        If Form1.CheckBox16.Checked = True Then
            DataGridView1.Columns(1).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        Else
            DataGridView1.Columns(1).DefaultCellStyle.WrapMode = DataGridViewTriState.False
            DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        End If
        ' The settings file is optional. It is read only after the columns exist, because
        ' configload sets columns 0–2 by index.
        If IO.File.Exists(My.Application.Info.DirectoryPath & "\configB.sav") = True Then
            Call configload()
        End If
        ' Started only after the table is bound, so the first Invoke from OnReceiveChat finds a
        ' ready grid.
        tr.Start()
        ' The keepalive timer runs only when both nusi and keepalivec are true. adddatagridview
        ' restarts it on each new comment.
        If nusi And keepalivec Then
            Timer1.Interval = keepalivetime
            Timer1.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Connects to the message server, sends one thread request, then reads NUL-terminated XML
    ''' messages until the stream ends. Each complete chat element is passed to OnReceiveChat on
    ''' this worker thread.
    ''' </summary>
    Private Sub Startrecivechat()

        Try
            Dim u8 As Encoding = Encoding.UTF8

            Using client As New TcpClient(Module1.StadingB_Messagesever, Module1.StadingB_Messageport)
                Using stream As NetworkStream = client.GetStream

                    Dim sndMsg As String = String.Format("<thread thread=""{0}"" version=""20061206"" res_from=""{1}"" /> ", StadingB_thread, -10)
                    Dim sndData As Byte() = Encoding.UTF8.GetBytes(sndMsg)
                    ' The format string ends in a space, which is one byte in UTF-8. It is
                    ' overwritten with NUL, so the request is sent as "…/>" followed by the NUL
                    ' terminator that separates messages on this stream.
                    sndData(sndData.Length - 1) = 0
                    stream.Write(sndData, 0, sndData.Length)

                    Dim sp() As String
                    Dim rest As String = ""
                    ' One Decoder is reused for every chunk. A Decoder can carry a multi-byte
                    ' character that is split between two reads over to the next read.
                    Dim dec As Decoder = u8.GetDecoder()
                    Do
                        ' A new 4 KB buffer each pass; a message may span several reads.
                        Dim rcvData(4095) As Byte
                        Dim bytes As Integer = stream.Read(rcvData, 0, rcvData.Length)
                        ' Read returns 0 only when the server has closed the connection, which
                        ' ends the loop.
                        If bytes = 0 Then
                            Exit Do
                        End If
                        Dim rcvMsg As String = decodeutf8(dec, rcvData, bytes)
                        ' A piece left incomplete by the previous read is put in front of the new
                        ' text before splitting.
                        rcvMsg = rest & rcvMsg
                        rest = ""

                        ' Messages are split on NUL with empty pieces dropped. A message cut off
                        ' at the end of a chunk is the last piece and has no NUL yet.
                        sp = rcvMsg.Split(New String() {vbNullChar}, StringSplitOptions.RemoveEmptyEntries)
                        For Each s In sp
                            ' Only a piece that both starts with <chat and ends with </chat> is
                            ' complete. For example, "<chat no=\"1\">a</chat>\0<chat no=" yields
                            ' one chat, and "<chat no=" waits in rest for the next read.
                            If s.StartsWith("<chat") AndAlso s.EndsWith("</chat>") Then
                                Thread.Sleep(10)
                                Call OnReceiveChat(s)
                            ElseIf s.StartsWith("<thread resultcode=") Then
                            Else
                                ' Every unrecognised piece overwrites rest, so only the last one
                                ' is kept and joined to the next chunk.
                                rest = s
                            End If
                        Next
                    Loop While stream.CanRead
                    ' Reached after the server closes the connection; the Using blocks then
                    ' dispose the stream and the client.
                    client.Close()
                End Using
            End Using
        Catch ex As System.Net.Sockets.SocketException
            ' Connection failures are shown from this worker thread, and the thread then ends; no
            ' reconnection is attempted.
            MsgBox(ex.Message)
            'エラー処理など
        Catch ex As IO.IOException When (Threading.Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) = 0
            ' A dropped connection fails the Read with an IOException. It is shown as a socket
            ' error is, unless the window is closing and has aborted this thread.
            MsgBox(ex.Message)
        Catch ex As System.Exception
            'エラー処理など
        End Try
    End Sub
    ''' <summary>
    ''' Parses one chat element, looks up the stored name and colour for its user, and passes the
    ''' row values to adddatagridview through Invoke. Any exception drops the message without a
    ''' message box.
    ''' </summary>
    Public Sub OnReceiveChat(ByVal receiveData As String)
        ' Stays 0 when the element has no "no" attribute.
        Dim Msgn As Long

        ' Keeps the text up to the closing tag. Pieces from Startrecivechat already end there, so
        ' this only matters for other callers.
        receiveData = Mid$(receiveData, 1, InStr(1, receiveData, "</chat>") + Len("</chat>"))
        Dim xml As New XmlDocument
        If InStr(1, receiveData, "<thread resultcode") >= 1 Then

            Exit Sub
        End If
        ' Malformed XML or a missing user_id attribute throws here. The empty Catch at the end
        ' then skips that message.
        Try
            xml.LoadXml(receiveData)
            ' The root element must be <chat>. If it is anything else, root is Nothing and the
            ' next attribute read throws.
            Dim root As XmlNode = xml("chat")
            If Not root.Attributes("no") Is Nothing Then
                Msgn = Convert.ToInt32(root.Attributes("no").Value)
            End If

            Dim message As String = root.InnerText
            ' user_id is required: unlike no, vpos, mail and premium, it is not checked for
            ' Nothing first.
            Dim userid As String = root.Attributes("user_id").Value
            Dim vpos As String = 0
            If Not root.Attributes("vpos") Is Nothing Then
                vpos = root.Attributes("vpos").Value
            End If
            Dim uid As String = userid
            Dim user As String = userid
            ' Two database lookups run on every incoming message, here on the receiver thread.
            Dim color As String = Sqlclass.colorselect(userid)
            Dim kote As String = Sqlclass.coteselect(userid)
            Dim colorrgb As String
            Dim colorrgb2 As String
            Dim Argb As String
            ' A stored name replaces the raw user id in the visible name column. The id itself
            ' still goes to hidden column 6 as uid.
            If kote <> "" Then
                user = kote
            End If
            ' A stored colour is "R,G,B"; for example, "12,34,56" splits into "12", "34" and "56".
            ' colorrgb ends up as the whole stored string either way, and a user with no stored
            ' colour gets white, "255,255,255".
            If Not color = "" Then
                colorrgb = Mid$(color, 1, InStr(1, color, ",") - 1)
                colorrgb2 = Mid$(color, InStr(1, color, ",") + 1, Len(color))
                Argb = colorrgb2
                colorrgb2 = Mid$(colorrgb2, 1, InStr(1, colorrgb2, ",") - 1)
                Argb = Replace(Argb, colorrgb2 & ",", "", 1, -1)
                colorrgb = color
            Else
                colorrgb = "255,255,255"
            End If
            Dim mail As String = ""
            If Not root.Attributes("mail") Is Nothing Then
                mail = root.Attributes("mail").Value
            End If
            ' Kept as text. The missing-attribute default 0 becomes "0", which the numeric
            ' comparisons below still accept.
            Dim premium As String
            If Not root.Attributes("premium") Is Nothing Then
                premium = root.Attributes("premium").Value
            Else
                premium = 0
            End If

            ' VB converts the string for these comparisons, so "6" or "7" matches. For those flags
            ' a leading command such as "/press show red hello" is reduced to "hello", for each of
            ' the ten listed colour names.
            If premium = 7 Or premium = 6 Then
                For Each ss As String In New String() {"white", "red", "green", "blue", "cyan", "yellow", "purple", "pink", "orange", "niconicowhite"}
                    message = Replace(message, "/press show " & ss & " ", "")
                Next
            End If
            ' Invoke blocks this thread until the UI thread has added the row. TIME is always
            ' passed empty.
            Invoke(adddelegate, New Object() {Msgn, message, user, "", colorrgb, premium, uid})

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Its parameters match adddatagridview, so the receiver thread can invoke it through
    ''' adddelegate.
    ''' </summary>
    Private Delegate Sub dadd(ByVal no As Long, ByVal message As String, ByVal id As String, ByVal time As String, ByVal color As String, ByVal prepre As String, ByVal uid As String)

    ''' <summary>
    ''' Runs on the UI thread. It restarts the keepalive timer, appends the row, and keeps the view
    ''' following the newest comments only if the user was already looking at them.
    ''' </summary>
    Private Sub adddatagridview(ByVal no As Long, ByVal message As String, ByVal id As String, ByVal time As String, ByVal color As String, ByVal prepre As String, ByVal uid As String)

        ' Turning the timer off and on resets its countdown. A keepalive is therefore posted only
        ' after keepalivetime passes with no new comment.
        If nusi And keepalivec = True Then
            Timer1.Enabled = False
            Timer1.Interval = keepalivetime
            Timer1.Enabled = True
        Else
            Timer1.Enabled = False
        End If

        ' Adding to the bound table raises RowsAdded, which colours the new grid row from its
        ' colour and flag cells.
        tbl.Rows.Add(no, message, id, time, color, prepre, uid)
        Dim llr As Integer
        llr = DataGridView1.Rows.GetLastRow(DataGridViewElementStates.Displayed)
        ' The view jumps to the new last row only when sorted ascending and the bottom was already
        ' visible. With 50 rows and row 48 shown it scrolls to row 49; with the view at row 30 it
        ' stays put.
        If DataGridView1.Rows.Count <> 0 And llr >= DataGridView1.Rows.Count - 2 And DataGridView1.SortOrder = SortOrder.Ascending Then
            DataGridView1.FirstDisplayedScrollingRowIndex = DataGridView1.RowCount - 1
            DataGridView1.ResumeLayout()
        End If

        If DataGridView1.SortOrder = SortOrder.Descending Then
            Console.WriteLine(DataGridView1.Rows.GetFirstRow(DataGridViewElementStates.Displayed))

            ' In descending order the newest row is at the top, so the view is pinned to row 0
            ' only while the user is already at the top.
            If DataGridView1.Rows.GetFirstRow(DataGridViewElementStates.Displayed) = 0 Then
                DataGridView1.FirstDisplayedScrollingRowIndex = 0
            End If
        Else
            DataGridView1.ResumeLayout()
        End If
    End Sub

    ''' <summary>
    ''' Handles both RowsAdded and CellFormatting. e is Object, so e.RowIndex is late-bound and
    ''' works for both argument types, and the colours are reapplied every time a cell is formatted.
    ''' </summary>
    Private Sub DataGridView1_RowsAdded(ByVal sender As System.Object, ByVal e As Object) Handles DataGridView1.RowsAdded, DataGridView1.CellFormatting
        Try
            Dim i As Integer = e.RowIndex
            Dim s As String
            Dim s2 As String
            Dim s3 As String

            ' Flags 2 or 3 give the message text an orange-red colour, and flags 6 or 7 give it
            ' blue. Any other flag keeps the default colour.
            If CDbl(DataGridView1.Rows(i).Cells(5).Value) = 3 Or CDbl(DataGridView1.Rows(i).Cells(5).Value) = 2 Then 'プレミアムフラグがPPPなら赤色に
                ' RGB packs the values into an OLE colour, and FromOle unpacks them the same way,
                ' so the result is R 255, G 66, B 0.
                DataGridView1.Item(1, i).Style.ForeColor = ColorTranslator.FromOle(RGB(255, 66, 0))
            End If
            If CDbl(DataGridView1.Rows(i).Cells(5).Value) = 7 Or CDbl(DataGridView1.Rows(i).Cells(5).Value) = 6 Then 'プレミアムフラグが運営なら
                DataGridView1.Item(1, i).Style.ForeColor = System.Drawing.Color.Blue
            End If

            ' Parses the "R,G,B" text in hidden cell 4. For "200,150,100": colorrgb = "200", s2 =
            ' "150,100" then "150", and s3 = "100" after removing "150,".
            s = DataGridView1.Rows(i).Cells(4).Value
            ' An empty or comma-less colour makes InStr return 0, so Mid$ gets length -1 and
            ' throws. The Catch then leaves that row's colours unchanged.
            Dim colorrgb As String = Mid$(s, 1, InStr(1, s, ",") - 1)
            s2 = Mid$(s, InStr(1, s, ",") + 1, Len(s))
            s3 = s2
            s2 = Mid$(s2, 1, InStr(1, s2, ",") - 1)
            s3 = Replace(s3, s2 & ",", "", 1, -1)
            ' BackColor is recomputed from cell 4 on every formatting pass. Changing a user's
            ' colour therefore has to update cell 4 too, which givecolor does.
            DataGridView1.Rows(i).DefaultCellStyle.BackColor = ColorTranslator.FromOle(RGB(CInt(colorrgb), CInt(s2), CInt(s3))) '色の取得

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' A right-click selects the row under the pointer before the context menu opens, so the menu
    ''' acts on that row. Header clicks (RowIndex -1) are ignored.
    ''' </summary>
    Private Sub DataGridView1_CellMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDown
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                Me.DataGridView1.ClearSelection()
                If e.RowIndex < 0 Then
                    Exit Sub
                End If
                If e.RowIndex = -1 Then
                    Exit Sub
                End If
                Me.DataGridView1.Rows(e.RowIndex).Selected = True
                ' Setting CurrentCell makes CurrentRow the clicked row. Most menu handlers read
                ' CurrentRow and not the selection.
                Me.DataGridView1.CurrentCell = Me.DataGridView1.Rows(e.RowIndex).Cells(0)
            End If
        Catch
        End Try
    End Sub

    Private Sub ContextMenuStrip1_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        ' Keeps the index of the last selected row. With no selection, datagridindex keeps its
        ' previous value, which starts at 0.
        For Each r As DataGridViewRow In Me.DataGridView1.SelectedRows   '選択した行のindexを取得
            datagridindex = r.Index
        Next
        Dim cmin As Integer
        cmin = datagridindex
        If cmin < 0 Then Exit Sub       '行がなき場合に処理終了
        Dim comment As String = DataGridView1.Rows(cmin).Cells(1).Value.ToString   '選択した行のコメントを取得
        ' The two user-id items are shown only when hidden column 6 of the table row parses as a
        ' number.
        If IsNumeric(tbl.Rows(datagridindex).Item(6)) = True Then
            IDから名前を取得.Visible = True
            ユーザーページを開くToolStripMenuItem.Visible = True
        Else
            IDから名前を取得.Visible = False
            ユーザーページを開くToolStripMenuItem.Visible = False
        End If
        ' Adding an NG user is offered only when nusi is set.
        NGユーザーに追加ToolStripMenuItem.Visible = nusi

        If InStr(1, comment, "http://") >= 1 Then
            URLを開くToolStripMenuItem.Visible = True
        Else
            URLを開くToolStripMenuItem.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Asks for a name for the current row's user. The dialog is prefilled with the current name or
    ''' with the text after an "@" in the comment. "/delete/" removes the stored name; any other
    ''' text is stored and applied to all of that user's rows.
    ''' </summary>
    Private Sub 名前をつけるToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 名前をつけるToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Form2.Text = "名前をつける"
        Dim i As Integer
        Dim x As String
        Dim name As String
        Dim id As String
        i = datagridindex
        Dim ismsg As String
        ' Overrides the menu index, so the edit applies to the current row.
        i = Me.DataGridView1.CurrentRow.Index

        id = DataGridView1.Rows(i).Cells(6).Value.ToString
        name = DataGridView1.Rows(i).Cells(2).Value.ToString
        x = DataGridView1.Rows(i).Cells(1).Value.ToString
        If name <> "" Then
            Form2.TextBox1.Text = name
        End If
        ' The half-width "@" check runs second, so when a comment has both kinds it wins. For
        ' example, "hi＠A@B" prefills "B".
        If InStr(1, x, "＠") > 0 Then
            Form2.TextBox1.Text = Mid$(x, InStr(1, x, "＠") + 1, Len(x))
        End If
        If InStr(1, x, "@") > 0 Then
            Form2.TextBox1.Text = Mid$(x, InStr(1, x, "@") + 1, Len(x))
        End If
        Form2.TextBox1.TabIndex = 0 '初始設定(連続名前入れ用)
        Form2.TextBox1.Focus()
        Form2.ShowDialog()
        ' The box is read and then cleared after the modal dialog closes, so the next use starts
        ' empty. Cancelling with an empty box does nothing.
        ismsg = Form2.TextBox1.Text
        Form2.TextBox1.Text = ""
        If ismsg = "" Then Exit Sub
        If ismsg = "/delete/" Then

            ' Single quotes in the id are doubled, so the id stays a literal inside the SQL
            ' string.
            Sqlclass.cmd.CommandText = String.Format("DELETE FROM kote WHERE id = '{0}'", Replace(id, "'", "''"))
            Sqlclass.cmd.ExecuteNonQuery()
            ' The visible names revert to the raw user id on every row of that user.
            deleteuser(id)
        Else


            ' A row that never got a colour has an empty Color, whose components are 0. It is set
            ' to white so the stored colour is "255,255,255" and not "0,0,0".
            If DataGridView1.Rows(i).DefaultCellStyle.BackColor = Nothing Then DataGridView1.Rows(i).DefaultCellStyle.BackColor = System.Drawing.Color.White
            Dim s As String


            Dim iro As Color
            iro = DataGridView1.Rows(i).DefaultCellStyle.BackColor
            ' Stored as "R,G,B", the same format that the RowsAdded handler and OnReceiveChat
            ' parse.
            s = iro.R.ToString + "," + iro.G.ToString + "," + iro.B.ToString
            giveaname(id, ismsg)
            Call Sqlclass.KOTEINSERT(id, ismsg, s)
        End If
    End Sub

    ''' <summary>
    ''' Puts the user id back into the name column of every table row with that id.
    ''' </summary>
    Private Sub deleteuser(ByVal id As String)
        For a As Integer = 0 To tbl.Rows.Count - 1
            If CStr(tbl.Rows(a)(6)) = id Then tbl.Rows(a)(2) = tbl.Rows(a)(6)
        Next
    End Sub

    ''' <summary>
    ''' Writes the new name into the name column of every table row whose hidden id matches. The
    ''' grid follows because it is bound to the table.
    ''' </summary>
    Public Sub giveaname(ByVal id As String, ByVal name As String)
        Dim uid As String
        Dim table As DataTable = tbl
        Dim i As Integer
        For i = 0 To tbl.Rows.Count - 1
            uid = table.Rows(i).Item(6)
            If uid = id Then
                table.Rows(i).Item(2) = name
            End If
        Next
        table = Nothing
    End Sub
    ''' <summary>
    ''' Opens a colour dialog on the current row's colour. OK stores the colour for the user and
    ''' applies it to all of their rows; Cancel puts the old colour back.
    ''' </summary>
    Private Sub 色をつけるToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 色をつけるToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim i As Integer
        With DataGridView1
            i = datagridindex

            ' The id and name come from the row saved when the context menu opened, while the
            ' recolouring below uses the current row.
            Dim id As String = DataGridView1.Rows(i).Cells(6).Value.ToString
            Dim name As String = DataGridView1.Rows(i).Cells(2).Value.ToString


            If DataGridView1.Rows(i).DefaultCellStyle.BackColor = Nothing Then DataGridView1.Rows(i).DefaultCellStyle.BackColor = System.Drawing.Color.White

            i = Me.DataGridView1.CurrentRow.Index
            Dim sccd As New ColorDialog
            Dim bk As Color
            sccd.Reset()
            bk = DataGridView1.Rows(i).DefaultCellStyle.BackColor
            ' The dialog starts on the row's present colour, so cancelling or accepting unchanged
            ' keeps it as it was.
            sccd.Color = bk
            sccd.FullOpen = True
            If sccd.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Dim iro As Color
                iro = sccd.Color
                DataGridView1.Rows(i).DefaultCellStyle.BackColor = iro
                Dim s As String
                s = iro.R.ToString + "," + iro.G.ToString + "," + iro.B.ToString
                '色をデータベースに書き込む 
                Sqlclass.colorinsert(id, name, s)
                ' These shared fields are assigned just before givecolor runs.
                givenameid = id
                givecolor2 = iro
                givecolorrgb = s
                DataGridView1.CurrentCell = Nothing
                Call givecolor(id, iro, s)
            Else
                ' Cancelling restores the colour read before the dialog, which is white if the row
                ' had no colour before.
                DataGridView1.Rows(i).DefaultCellStyle.BackColor = bk
            End If
        End With
        DataGridView1.CurrentCell = Nothing
    End Sub
    ''' <summary>
    ''' Sets both the colour text in hidden cell 4 and BackColor for each row of the user. Cell 4
    ''' has to change too, because CellFormatting rebuilds BackColor from it.
    ''' </summary>
    Private Sub givecolor(ByVal id As String, ByVal color As Color, ByVal colorrgb As String)
        Dim index As Integer
        Dim uid As String
        With DataGridView1
            For index = 0 To .Rows.Count - 1
                uid = .Rows(index).Cells(6).Value.ToString
                If uid = id Then
                    .Rows(index).Cells(4).Value = colorrgb
                    .Rows(index).DefaultCellStyle.BackColor = color
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Copies the current row's comment text. A clipboard failure is reported in Msgboxform and not
    ''' raised.
    ''' </summary>
    Private Sub コメントをコピーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles コメントをコピーToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim columnIndex As Integer
        For Each r As DataGridViewRow In Me.DataGridView1.SelectedRows   '選択した行のindexを取得
            columnIndex = r.Index
        Next
        ' The current row, not the loop result, decides which comment is copied.
        columnIndex = Me.DataGridView1.CurrentRow.Index

        Try
            Clipboard.SetText(DataGridView1.Rows(columnIndex).Cells(1).Value.ToString)
        Catch
            Msgboxform.Label1.Text = "コピーに失敗しました"
            Msgboxform.Text = "エラー"
            Msgboxform.Show()
        End Try
        DataGridView1.CurrentCell = Nothing
    End Sub

    ''' <summary>
    ''' Copies the hidden user id of the last selected row. With no selection it uses row 0.
    ''' </summary>
    Private Sub IDをコピーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IDをコピーToolStripMenuItem.Click
        Dim columnIndex As Integer
        For Each r As DataGridViewRow In Me.DataGridView1.SelectedRows   '選択した行のindexを取得
            columnIndex = r.Index
        Next
        Try
            Clipboard.SetText(DataGridView1.Rows(columnIndex).Cells(6).Value.ToString)
        Catch
            Msgboxform.Label1.Text = "コピーに失敗しました"
            Msgboxform.Text = "エラー"
            Msgboxform.Show()
        End Try
        DataGridView1.CurrentCell = Nothing
    End Sub

    ''' <summary>
    ''' Fetches a name for the current row's user id from the web. On success it shows the name on
    ''' all of that user's rows and stores it with the row's colour; an empty result changes
    ''' nothing.
    ''' </summary>
    Private Sub IDから名前を取得_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IDから名前を取得.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim name As String
        Dim i As Integer
        For Each r As DataGridViewRow In Me.DataGridView1.SelectedRows
            i = r.Index
        Next
        i = Me.DataGridView1.CurrentRow.Index
        With DataGridView1
            name = getuser(.Rows(i).Cells(6).Value.ToString)
            If name = "" Then Exit Sub
            .Rows(i).Cells(2).Value = name
            If DataGridView1.Rows(i).DefaultCellStyle.BackColor = Nothing Then DataGridView1.Rows(i).DefaultCellStyle.BackColor = System.Drawing.Color.White

            Dim iro As Color
            Dim s As String
            iro = .Rows(i).DefaultCellStyle.BackColor
            s = iro.R.ToString + "," + iro.G.ToString + "," + iro.B.ToString
            givenameid = .Rows(i).Cells(6).Value.ToString
            givenamename = name
            giveaname(givenameid, name)
            Call Sqlclass.KOTEINSERT(.Rows(i).Cells(6).Value, name, s)
        End With
    End Sub

    ''' <summary>
    ''' Downloads the user's profile page with the shared cookies and takes the name from the page
    ''' title. The title text before "さんのプロフィール" is returned. A private profile falls back to
    ''' getuser2, and any failure returns "".
    ''' </summary>
    Private Function getuser(ByVal userid As String) As String
        Dim changeurl As String
        Dim req As HttpWebRequest
        changeurl = String.Format("http://ext.nicovideo.jp/thumb_user/{0}/friend", userid)
        req = CType(HttpWebRequest.Create(changeurl), HttpWebRequest)
        req.CookieContainer = Module1.cookies
        Try
            '変数reqに設定されたttp://ext.nicovideo.jp/thumb_user/に対してGET要求がされる。
            '受信したHTMLをsに代入
            Dim s As String
            Using res As HttpWebResponse = CType(req.GetResponse(), HttpWebResponse)
                Using sr As New StreamReader(res.GetResponseStream())
                    s = sr.ReadToEnd()
                End Using
            End Using
            ' The login-form text means the request was not signed in. A message is shown and ""
            ' returned, so the caller leaves the row unchanged.
            If InStr(1, s, "ログインフォーム") > 1 Then
                getuser = ""
                Msgboxform.Text = "エラー"
                Msgboxform.Label1.Text = "名前の取得に失敗しました"
                Msgboxform.Show()
                Exit Function
            End If
            '不要な先っぽを削除
            Dim s2 As String
            ' Keeps everything after the first "<title>", so the cut below only has to find the
            ' end of the name.
            s2 = Mid$(s, InStr(1, s, "<title>") + Len("<title>"), Len(s))
            If s2.Contains("非公開プロフィール‐ニコニコ動画") Then
                s2 = getuser2(userid)
            Else
                ' If the suffix is missing, InStr returns 0, and Mid$ with length -1 throws. The
                ' Catch then returns "".
                s2 = Mid$(s2, 1, InStr(1, s2, "さんのプロフィール") - 1)
            End If
            getuser = s2
        Catch ex As Exception
            getuser = ""
        End Try
    End Function
    ''' <summary>
    ''' Same approach as getuser on the user page, cutting the title before "さんのユーザーページ‐ニコニコ動画(原宿)".
    ''' Any failure gives "".
    ''' </summary>
    Private Function getuser2(ByVal userid As String) As String
        Dim changeurl As String
        Dim req As HttpWebRequest
        changeurl = String.Format("http://www.nicovideo.jp/user/{0}/friend", userid)
        req = CType(HttpWebRequest.Create(changeurl), HttpWebRequest)
        req.CookieContainer = cookies
        Try
            Dim s As String
            Using res As HttpWebResponse = CType(req.GetResponse(), HttpWebResponse)
                Using sr As New StreamReader(res.GetResponseStream())
                    s = sr.ReadToEnd()
                End Using
            End Using
            If InStr(1, s, "ログインフォーム") > 1 Then
                getuser2 = ""
                Msgboxform.Text = "エラー"
                Msgboxform.Label1.Text = "名前の取得に失敗しました"
                Msgboxform.Show()
                Exit Function
            End If
            Dim s2 As String
            s2 = Mid$(s, InStr(1, s, "<title>") + Len("<title>"), Len(s))
            s2 = Mid$(s2, 1, InStr(1, s2, "さんのユーザーページ‐ニコニコ動画(原宿)") - 1)
            getuser2 = s2
        Catch
            getuser2 = ""
        End Try
    End Function
    ''' <summary>
    ''' Runs the program in bropath with the user-page address of the current row's id as its
    ''' argument.
    ''' </summary>
    Private Sub ユーザーページを開くToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ユーザーページを開くToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        With DataGridView1

            Dim i As Integer
            Dim userid As String
            For Each r As DataGridViewRow In Me.DataGridView1.SelectedRows
                i = r.Index
            Next
            i = Me.DataGridView1.CurrentRow.Index
            userid = DataGridView1.CurrentRow.Cells(6).Value
            Shell(bropath & " " & "http://www.nicovideo.jp/user/" & userid, AppWinStyle.NormalFocus)
        End With
    End Sub

    ''' <summary>
    ''' After a Yes/No confirmation, sends an add-NG-user request for the last selected row's id on
    ''' the current live id. Web and XML errors are swallowed, and the "ok" status check leads to no
    ''' action.
    ''' </summary>
    Private Sub NGユーザーに追加ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NGユーザーに追加ToolStripMenuItem.Click
        Dim i As Integer
        For Each r As DataGridViewRow In Me.DataGridView1.SelectedRows
            i = r.Index
        Next
        ' With no selection, i is still 0, so row 0's user is the one offered.
        Dim userid As String = DataGridView1.Rows(i).Cells(6).Value

        If MessageBox.Show(userid + "をＮＧユーザーに追加しますか？", "ＮＧユーザー追加", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

        Else
            Exit Sub
        End If
        Dim changeurl As String
        Dim req As HttpWebRequest
        changeurl = String.Format("http://watch.live.nicovideo.jp/api/configurengword?video={0}&mode=add&source={1}&type=id&use_case_unify=false", Module1.LIVEID, userid)
        req = CType(HttpWebRequest.Create(changeurl), HttpWebRequest)
        req.CookieContainer = Module1.cookies
        Try
            Using res As HttpWebResponse = CType(req.GetResponse(), HttpWebResponse)
                Using sr As New StreamReader(res.GetResponseStream())
                    Dim s As String = sr.ReadToEnd()
                    Dim doc As New XmlDocument()
                    doc.LoadXml(s)
                    Dim root As XmlNode = doc.Item("response_ngword")

                    If root.Attributes("status").Value = "ok" Then

                    End If
                End Using
            End Using
        Catch ex As WebException

        Catch ex As XmlException

        End Try
    End Sub

    ''' <summary>
    ''' Opens NowcastUser for the current row's user, closing any open one first. It lists that
    ''' user's comments from this window, shows the stored name and the comment count, and tries to
    ''' load their icon.
    ''' </summary>
    Private Sub このユーザーの枠内コメント座席内ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles このユーザーの枠内コメント座席内ToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        If NowcastUser.Visible = True Then
            NowcastUser.Close()
        End If
        Dim i As Integer
        For Each r As DataGridViewRow In Me.DataGridView1.SelectedRows
            i = r.Index
        Next
        i = Me.DataGridView1.CurrentRow.Index
        Dim userid As String = DataGridView1.Rows(i).Cells(6).Value.ToString
        Dim tb As New DataTable
        Dim col As DataColumn
        col = New DataColumn
        col.DataType = System.Type.GetType("System.Int32")
        col.ColumnName = "No"
        col.AutoIncrement = False
        col.Caption = "No"
        col.ReadOnly = True
        col.Unique = False
        tb.Columns.Add(col)
        tb.Columns.Add("Message")


        ' Copies No and Message from every table row whose hidden id matches, in table order.
        For a As Integer = 0 To tbl.Rows.Count - 1
            If tbl.Rows(a)(6).ToString = userid Then
                tb.Rows.Add(tbl.Rows(a)(0), tbl.Rows(a)(1))
            End If
        Next
        Dim changeurl As String
        Dim req As HttpWebRequest
        changeurl = "http://www.nicovideo.jp/user/" & userid & "/friend"
        req = CType(HttpWebRequest.Create(changeurl), HttpWebRequest)
        req.CookieContainer = Module1.cookies
        Try
            Dim s As String
            Using res As HttpWebResponse = CType(req.GetResponse(), HttpWebResponse)
                Using sr As New StreamReader(res.GetResponseStream())
                    s = sr.ReadToEnd()
                End Using
            End Using

            Dim imgurl As String
            ' Takes the first icon address on the page up to the next double quote. If none is
            ' found, Mid$ gets start 0 and throws, and the Catch skips the picture while the rest
            ' still shows.
            imgurl = Mid$(s, InStr(1, s, "http://usericon.nimg.jp/usericon/"), Len(s))
            imgurl = Mid$(imgurl, 1, InStr(1, imgurl, """") - 1)
            NowcastUser.PictureBox1.Load(imgurl)
        Catch
        End Try
        NowcastUser.Label3.Text = userid
        NowcastUser.Label4.Text = Sqlclass.coteselect(userid)
        NowcastUser.Label6.Text = tb.Rows.Count
        NowcastUser.Label7.Text = "立ち見B"
        NowcastUser.DataGridView1.AutoGenerateColumns = True
        NowcastUser.DataGridView1.DataSource = tb
        NowcastUser.Show()
    End Sub

    ''' <summary>
    ''' Passes the current row's comment to urlfilter, which opens the first link in it.
    ''' </summary>
    Private Sub URLを開くToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles URLを開くToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub


        Dim i As Integer
        For Each r As DataGridViewRow In Me.DataGridView1.SelectedRows
            i = r.Index
        Next
        i = Me.DataGridView1.CurrentRow.Index
        Dim comment As String = DataGridView1.Rows(i).Cells(1).Value.ToString
        urlfilter(comment)
    End Sub

    Private Function urlnuki(ByVal come As String) As String
        urlnuki = ""
        Try

            Dim blen As Integer
            Dim i As Integer

            If come.Contains("http://") = False Then Exit Function
            come = Mid$(come, InStr(1, come, "http://"), Len(come))
            For i = 1 To Len(come)
                blen = LenB(StrConv(Mid$(come, i, 1), VbStrConv.Narrow))
                If blen = 2 Then Exit For
            Next
            ' If no character stops the loop, i ends at Len + 1, so the whole rest of the text is
            ' kept.
            come = Mid$(come, 1, i - 1)
            come = Replace(come, " ", "")
            come = Replace(come, "　", "")

            urlnuki = come
        Catch
            urlnuki = ""
        End Try
    End Function

    Private Sub urlfilter(ByVal come As String)
        Try
            Dim blen As Integer
            Dim i As Integer

            come = Mid$(come, InStr(1, come, "http://"), Len(come))
            For i = 1 To Len(come)
                blen = LenB(StrConv(Mid$(come, i, 1), VbStrConv.Narrow))
                If blen = 2 Then Exit For
            Next
            come = Mid$(come, 1, i - 1)
            come = Replace(come, " ", "")
            come = Replace(come, "　", "")
            come = Replace(come, vbTab, "")
            come = Replace(come, """", "")
            '本編
            Shell(bropath & " " & come, AppWinStyle.NormalFocus)
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Restores the font and row height that Load uses.
    ''' </summary>
    Private Sub デフォルトに戻すToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles デフォルトに戻すToolStripMenuItem.Click
        DataGridView1.RowsDefaultCellStyle.Font = New Font("MS UI Gothic", 11)
        DataGridView1.RowTemplate.Height = 21
    End Sub

    ''' <summary>
    ''' Font sizes are limited to 9–21. Row height is the size plus 10, so a 12 pt font gives 22
    ''' pixel rows.
    ''' </summary>
    Private Sub 設定ダイアログToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 設定ダイアログToolStripMenuItem.Click
        Dim fontdioalogs As New FontDialog
        fontdioalogs.Font = DataGridView1.RowsDefaultCellStyle.Font
        fontdioalogs.MaxSize = 21
        fontdioalogs.MinSize = 9
        If fontdioalogs.ShowDialog = Windows.Forms.DialogResult.OK Then
            DataGridView1.RowsDefaultCellStyle.Font = fontdioalogs.Font
            DataGridView1.RowTemplate.Height = CInt(fontdioalogs.Font.Size + 10)
        End If
    End Sub


    ''' <summary>
    ''' Settings record written by configsave and read by configload through XmlSerializer. Its
    ''' fields are public, as the serializer needs, and only columns 0–2 are covered because they
    ''' are the only visible ones.
    ''' </summary>
    Public Class tatimib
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
    ''' Captures the display order and width of the three visible columns, the window size, the
    ''' always-on-top state and the font. It writes them as XML to configB.sav in the application
    ''' folder.
    ''' </summary>
    Private Sub configsave()
        Dim saveconfig As New tatimib
        saveconfig.noindex = DataGridView1.Columns(0).DisplayIndex
        saveconfig.noWidth = DataGridView1.Columns(0).Width
        saveconfig.messageindex = DataGridView1.Columns(1).DisplayIndex
        saveconfig.messagewidth = DataGridView1.Columns(1).Width
        saveconfig.koteindex = DataGridView1.Columns(2).DisplayIndex
        saveconfig.kotewidth = DataGridView1.Columns(2).Width
        saveconfig.mesizewidth = Me.Size.Width
        saveconfig.mesizeHeight = Me.Size.Height
        saveconfig.topmostc = 常に手前ToolStripMenuItem.Checked
        saveconfig.fontname = DataGridView1.RowsDefaultCellStyle.Font.Name
        saveconfig.fontsize = DataGridView1.RowsDefaultCellStyle.Font.Size
        saveconfig.fontb = DataGridView1.RowsDefaultCellStyle.Font.Bold
        saveconfig.fontI = DataGridView1.RowsDefaultCellStyle.Font.Italic
        Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(tatimib))


        ' FileMode.Create replaces any earlier file, so only the latest settings are kept.
        Dim fs As New System.IO.FileStream(My.Application.Info.DirectoryPath & "\configB.sav", System.IO.FileMode.Create)

        serializer.Serialize(fs, saveconfig)
        fs.Close()
    End Sub
    ''' <summary>
    ''' Applies configB.sav in the reverse direction from configsave. The font and row height are
    ''' changed only when a font name and a non-zero size were saved.
    ''' </summary>
    Private Sub configload()
        Dim saveconfig As tatimib
        Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(tatimib))
        Dim fs As New System.IO.FileStream(My.Application.Info.DirectoryPath & "\configB.sav", System.IO.FileMode.Open)
        saveconfig = CType(serializer.Deserialize(fs), tatimib)
        fs.Close()
        fs = Nothing
        GC.Collect(2)
        DataGridView1.Columns(0).DisplayIndex = saveconfig.noindex
        DataGridView1.Columns(0).Width = saveconfig.noWidth
        DataGridView1.Columns(1).DisplayIndex = saveconfig.messageindex
        DataGridView1.Columns(1).Width = saveconfig.messagewidth
        DataGridView1.Columns(2).DisplayIndex = saveconfig.koteindex
        DataGridView1.Columns(2).Width = saveconfig.kotewidth

        ' The window takes the saved size exactly, with no check against the screen size.
        Me.Size = New Size(saveconfig.mesizewidth, saveconfig.mesizeHeight)

        常に手前ToolStripMenuItem.Checked = saveconfig.topmostc
        Me.TopMost = 常に手前ToolStripMenuItem.Checked
        ' For a Single, Nothing is 0, so this test skips files saved with no font size.
        If saveconfig.fontname <> "" And saveconfig.fontsize <> Nothing Then

            DataGridView1.RowsDefaultCellStyle.Font = New Font(saveconfig.fontname, saveconfig.fontsize)
            If saveconfig.fontb = True Then
                DataGridView1.RowsDefaultCellStyle.Font = New Font(saveconfig.fontname, saveconfig.fontsize, FontStyle.Bold)
            End If
            If saveconfig.fontI = True Then
                DataGridView1.RowsDefaultCellStyle.Font = New Font(saveconfig.fontname, saveconfig.fontsize, FontStyle.Italic)
            End If
            ' Same size-plus-10 row height as the font dialog.
            DataGridView1.RowTemplate.Height = CInt(saveconfig.fontsize + 10)
        End If
    End Sub

    ''' <summary>
    ''' Posts "/keepalive" for the current live id. adddatagridview restarts this timer on each
    ''' comment, so it fires only after a quiet period.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        mastercoment(Module1.LIVEID, "", "/keepalive", Module1.cookies)
    End Sub

    ''' <summary>
    ''' Posts a comment to the broadcast endpoint for lv as form fields is184, mail, body and token,
    ''' using the given cookies. The response is read and discarded, and any failure is swallowed,
    ''' so callers get no result.
    ''' </summary>
    Public Sub mastercoment(ByVal lv As String, ByVal cmd As String, ByVal come As String, ByVal cookies As CookieContainer)
        Try
            Dim enc As Encoding = Encoding.GetEncoding("UTF-8")

            Dim encording As Encoding = Encoding.GetEncoding("UTF-8")
            Dim come2 As String
            ' URL-encoding turns the body and mail into plain ASCII, which the ASCII conversion of
            ' the post string needs.
            come2 = System.Web.HttpUtility.UrlEncode(come, encording)
            cmd = System.Web.HttpUtility.UrlEncode(cmd, encording)

            '  HttpWebRequestを作成']
            Dim postString As [String] = "is184=1&mail=" & cmd & "&body=" & come2 & "&token=" & token
            ' These shared values are cleared before the request is sent, even if the post then
            ' fails.
            uneicome = ""
            uneicmd = ""
            '  POST送信する文字列をバイト型配列に変換']
            Dim postData As [Byte]() = Encoding.ASCII.GetBytes(postString)

            'HttpWebRequestの作成']
            Dim req As HttpWebRequest = DirectCast(WebRequest.Create("http://watch.live.nicovideo.jp/api/broadcast/" & lv), HttpWebRequest)
            'メソッドにPOSTを指定']
            req.CookieContainer = cookies
            req.Method = "POST"
            'ContentTypeを"application/x-www-form-urlencoded"にする必要あり']
            req.ContentType = "application/x-www-form-urlencoded"
            '送信するデータの長さを指定']
            req.ContentLength = postData.Length
            req.CookieContainer = cookies

            '  データをPOST送信するためのStreamを取得']
            Dim reqStream As Stream = req.GetRequestStream()
            '送信するデータを書き込む']
            reqStream.Write(postData, 0, postData.Length)
            ' The request body is finished by closing its stream before GetResponse sends the
            ' request.
            reqStream.Close()

            '  サーバーからの応答を受信するためのWebResponseを取得']
            Dim res As WebResponse = req.GetResponse()
            '応答データを受信するためのStreamを取得']
            Dim resStream As Stream = res.GetResponseStream()
            '受信して表示']
            Dim sr As New StreamReader(resStream, enc)
            '  読み込み結果を取得']
            Dim result As String = sr.ReadToEnd()
            sr.Close()
            resStream.Close()
            res.Close()
        Catch
        End Try
    End Sub

End Class
