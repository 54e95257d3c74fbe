' Shows one chat thread live in a grid window. A background thread opens a TCP connection to the
' message server, sends a thread request, splits the reply stream on NUL characters and hands each
' complete chat element to OnReceiveChat. OnReceiveChat parses the element, looks up a stored
' color and name for the user through the SQL helper, and marshals the row onto the UI thread with
' Invoke. Menu handlers act on the hidden user id column, often through StandingMenu with
' callbacks that rewrite rows. Layout and font go to configI.sav on closing and are restored on
' load, and a timer posts keepalive comments.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Web
Imports System.Math
Imports System.Data.SQLite

Public Class NwayStandingI
    ''' <summary>
    ''' Receiver thread, created with the form, started at the end of Load and aborted in
    ''' FormClosing.
    ''' </summary>
    Public tr As New Threading.Thread(AddressOf Startrecivechat)
    ''' <summary>
    ''' Its connection is opened in Load, and colorselect and coteselect are then called from the
    ''' receiver thread rather than the UI thread.
    ''' </summary>
    Dim Sqlclass As New SQL
    ''' <summary>
    ''' Bound to the grid and read by position: 0 number, 1 message, 2 name or id, 3 time, 4 color
    ''' as "r,g,b", 5 the premium value, 6 the raw user id. The handlers address these by index, not
    ''' by column name.
    ''' </summary>
    Dim tbl As DataTable
    ''' <summary>
    ''' Win32 message for a right-button press in the non-client area; a wParam of HTCAPTION means
    ''' the press landed on the title bar.
    ''' </summary>
    Private Const WM_NCRBUTTONDOWN As Integer = &HA4
    Private Const HTCAPTION As Integer = &H2

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        'タイトルバーの右クリックを検出し、メニューを表示する
        If m.Msg = WM_NCRBUTTONDOWN And m.WParam.ToInt32() = HTCAPTION Then
            ' PointToClient turns the screen cursor position into client coordinates for Show; on
            ' the title bar the resulting Y is negative, because the caption sits above the client
            ' area.
            ContextMenuStrip2.Show(Me, PointToClient(Cursor.Position))
        Else
            ' Every other message, including right presses elsewhere in the frame, gets the
            ' default handling.
            MyBase.WndProc(m)
        End If
    End Sub
    Private Sub 閉じるToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 閉じるToolStripMenuItem.Click
        Close()
    End Sub
    ''' <summary>
    ''' The check mark is flipped by hand and then copied into TopMost; configsave persists this
    ''' same check state.
    ''' </summary>
    Private Sub 常に手前ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 常に手前ToolStripMenuItem.Click
        If 常に手前ToolStripMenuItem.Checked = True Then
            常に手前ToolStripMenuItem.Checked = False
        Else : 常に手前ToolStripMenuItem.Checked = True

        End If
        Me.TopMost = 常に手前ToolStripMenuItem.Checked

    End Sub
    ''' <summary>
    ''' Re-enables the launcher button, saves the layout while the grid still exists, and only then
    ''' stops the receiver.
    ''' </summary>
    Private Sub NwayStandingG_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Form1.Button75.Enabled = True
        configsave()
        ' The IOException filter in Startrecivechat tests AbortRequested, so an IOException the
        ' receiver raises after this abort is not shown as an error.
        tr.Abort()
    End Sub


    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = LIVEID & " " & title & " 立ち見I"
        ' Starting size comes from the other standing window; configload overrides it when a saved
        ' file exists.
        Me.Size = NwayStandingA.Size
        DataGridView1.RowsDefaultCellStyle.Font = New Font("MS UI Gothic", 11)
        DataGridView1.AllowUserToOrderColumns = True
        DataGridView1.ReadOnly = True
        DataGridView1.MultiSelect = False
        Sqlclass.sql.Open()
        DataGridView1.Columns.Clear()
        tbl = New DataTable
        Dim column As DataColumn = New DataColumn

        ' An Int32 number column makes sorting on it numeric, so "10" comes after "9".
        column.DataType = System.Type.GetType("System.Int32")
        column.ColumnName = "No"
        column.AutoIncrement = False
        column.Caption = "No"
        column.ReadOnly = True
        column.Unique = False
        tbl.Columns.Add(column)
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
        ' Becomes column 6, which holds the raw user id for every row.
        tbl.Columns.Add("ano")
        DataGridView1.DataSource = tbl
        ' Hides time, color, premium and user id, leaving only number, message and name visible.
        DataGridView1.Columns.Item(6).Visible = False
        DataGridView1.Columns.Item(5).Visible = False
        DataGridView1.Columns.Item(4).Visible = False
        DataGridView1.Columns.Item(3).Visible = False

        DataGridView1.Columns.Item(0).Width = 40
        DataGridView1.Columns.Item(1).Width = 300
        DataGridView1.Columns.Item(2).Width = 100

        For Each c As Object In DataGridView1.Columns
            c.SortMode = DataGridViewColumnSortMode.Automatic
        Next
        Dim column2 As DataGridViewColumn
        DataGridView1.ResumeLayout()
        For Each column2 In DataGridView1.Columns

            column2.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        DataGridView1.Columns.Item(0).SortMode = DataGridViewColumnSortMode.NotSortable
        ' The ascending sort sets SortOrder, which adddatagridview checks before it auto-scrolls
        ' to the newest row.
        DataGridView1.Sort(DataGridView1.Columns.Item(0), System.ComponentModel.ListSortDirection.Ascending)

        ' Message wrapping and automatic row height follow a checkbox on the main form, read once
        ' when the window loads.
        If Form1.CheckBox16.Checked = True Then
            DataGridView1.Columns(1).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        Else
            DataGridView1.Columns(1).DefaultCellStyle.WrapMode = DataGridViewTriState.False
            DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        End If
        ' On first run there is no file, so the defaults set above stay in effect.
        If File.Exists(My.Application.Info.DirectoryPath & "\" & "configI.sav") Then
            configload()

        End If
        ' Started only after tbl is bound and the handle exists, because each received chat is
        ' added through Invoke on this form.
        tr.Start()
        ' Keepalive is only armed when both flags are set; Interval is in milliseconds.
        If nusi = True And keepalivec = True Then

            Timer1.Interval = keepalivetime
            Timer1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Runs on tr for as long as the connection stays open. Replies are NUL-delimited, so a single
    ''' read can hold several chats and end in a partial one, which is carried into the next read.
    ''' </summary>
    Private Sub Startrecivechat()
        Try
            Dim Encode As Encoding = Encoding.UTF8
            Using Connect As New TcpClient(StadingI_Messagesever, StadingI_Messageport)
                Using Response As NetworkStream = Connect.GetStream
                    Dim PostData = $"<thread thread=""{StadingI_thread}"" version=""20061206"" res_from=""{-10}"" /> "
                    Dim query() As Byte = Encoding.UTF8.GetBytes(PostData)
                    ' The trailing space of PostData is one byte in UTF-8 and is overwritten with
                    ' a NUL, so the request ends with the same delimiter the replies are split on.
                    query(query.Length - 1) = 0
                    Response.Write(query, 0, query.Length)
                    ' Holds the unterminated tail of the previous read until the next read
                    ' completes it.
                    Dim sala As String = ""
                    Dim dec As Decoder = Encode.GetDecoder()
                    Do
                        Dim rbuff(4095) As Byte
                        Dim cnt As Integer = Response.Read(rbuff, 0, rbuff.Length)
                        ' A zero-byte read means the server closed the connection.
                        If cnt = 0 Then Exit Do
                        ' Only the bytes read are decoded, and the decoder carries a character split
                        ' between two reads over to the next one.
                        Dim res As String = decodeutf8(dec, rbuff, cnt)
                        ' The leftover goes in front, so a chat cut in half by the 4096-byte
                        ' buffer is joined back together before splitting.
                        res = sala + res
                        sala = ""
                        ' For example, "<chat ...>a</chat>\0<chat ...>b" splits into one complete
                        ' chat and one fragment that waits for the rest.
                        Dim query2() As String = res.Split(New String() {vbNullChar}, StringSplitOptions.RemoveEmptyEntries)
                        For Each buf As String In query2
                            ' Only pieces that both start and end as a chat element are parsed;
                            ' thread result lines are dropped in the next branch.
                            If buf.StartsWith("<chat") AndAlso buf.EndsWith("</chat>") Then
                                Threading.Thread.Sleep(10)

                                OnReceiveChat(buf)



                            ElseIf buf.StartsWith("<thread resultcode=") Then

                            Else
                                ' Each unmatched piece overwrites sala, so if one read yields
                                ' several of them, only the last one carries over.
                                sala = buf
                            End If
                        Next
                    Loop While Response.CanRead
                    Connect.Close()
                End Using
            End Using
        Catch ex As SocketException
            ' Socket errors and failed reads are reported, and the MsgBox is shown from this
            ' worker thread. Any other exception ends reception silently.
            MsgBox(ex.Message)
        Catch ex As IO.IOException When (Threading.Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) = 0
            ' A dropped connection fails the Read with an IOException. It is shown as a socket
            ' error is, unless the window is closing and has aborted this thread.
            MsgBox(ex.Message)
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Runs on the receiver thread. A chat that fails to parse or lacks user_id raises an exception
    ''' that the final Catch swallows, and the chat is dropped without a row.
    ''' </summary>
    Sub OnReceiveChat(ByVal receiveData As String)
        ' InStr gives the 1-based start p of "</chat>", and Mid keeps p+7 characters. Because the
        ' caller passes only strings ending in that tag, this keeps the whole string.
        receiveData = Mid(receiveData, 1, InStr(1, receiveData, "</chat>") + Len("</chat>"))

        Dim xdoc As New System.Xml.XmlDocument
        ' With no resolver, LoadXml does not fetch external entities or DTDs that the chat text
        ' might reference.
        xdoc.XmlResolver = Nothing
        Dim vpos As Long
        Dim msg, user_id, premium, name, mail, no, szRoomLabel, tmp1, colorrgb, temp1, color, temp2, time As String
        If InStr(1, receiveData, "<thread resultcode") >= 1 Then
            Exit Sub
        End If
        Try
            xdoc.LoadXml(receiveData)
            Dim elmChat As System.Xml.XmlNode = xdoc.Item("chat")
            ' The comment number attribute fills the grid's number column; when it is absent the
            ' value stays 0.
            If Not elmChat.Attributes("no") Is Nothing Then
                vpos = Convert.ToInt32(elmChat.Attributes("no").Value)
            End If
            msg = elmChat.InnerText
            user_id = elmChat.Attributes("user_id").Value
            time = 0
            If elmChat.Attributes("vpos") IsNot Nothing Then
                time = elmChat.Attributes("vpos").Value
            End If
            szRoomLabel = user_id
            no = szRoomLabel
            ' The user id is the lookup key for both the stored color and the stored name. A
            ' stored name replaces the id in the name column, while no keeps the raw id for column
            ' 6.
            color = Sqlclass.colorselect(szRoomLabel)
            name = Sqlclass.coteselect(szRoomLabel)
            If name <> "" Then
                szRoomLabel = name
            End If
            ' A stored color string is passed through as is. Users without one get "255,255,255",
            ' which the row handler turns into a white background.
            If color <> "" Then
                temp2 = Mid(color, 1, InStr(1, color, ",") - 1)
                tmp1 = Mid(color, InStr(1, color, ",") + 1, Len(color))
                temp1 = tmp1
                tmp1 = Mid(tmp1, 1, InStr(1, tmp1, ",") - 1)
                temp1 = Replace(temp1, tmp1 & ",", "")
                colorrgb = color
            Else
                colorrgb = "255,255,255"
            End If

            mail = ""
            If elmChat.Attributes("mail") IsNot Nothing Then
                mail = elmChat.Attributes("mail").Value
            End If
            ' premium stays a string; the comparisons that follow convert it to a number, and a
            ' missing attribute becomes 0.
            If elmChat.Attributes("premium") IsNot Nothing Then
                premium = elmChat.Attributes("premium").Value
            Else
                premium = 0
            End If
            ' For premium 7 or 6, "/press show <color> " prefixes are removed, so "/press show red
            ' hello" displays as "hello".
            If premium = 7 Or premium = 6 Then
                Dim strColors As String() = New String() {"white", "red", "green", "blue", "cyan", "yellow", _
                                                  "purple", "pink", "orange", "niconicowhite"}
                For Each Color2 As String In strColors
                    msg = Replace(msg, "/press show " & Color2 & " ", "")
                Next
            End If
            ' Invoke blocks the receiver until the UI thread has added the row. Time is passed
            ' empty, premium goes into column 5 and the raw id into column 6.
            Invoke(_dadd, vpos, msg, szRoomLabel, "", colorrgb, premium, no)


        Catch ex As Exception

        End Try
    End Sub
    Private _dadd As New dadd(AddressOf adddatagridview)
    ''' <summary>
    ''' Passed to StandingMenu; adddatagridview declares its own local of the same name and does not
    ''' set this field.
    ''' </summary>
    Dim datagridindex As Integer
    Private Delegate Sub dadd(ByVal no As Long, ByVal message As String, ByVal id As String, ByVal time As String, ByVal color As String, ByVal prepre As String, ByVal uid As String)
    ''' <summary>
    ''' Runs on the UI thread through _dadd, once for each received chat.
    ''' </summary>
    Private Sub adddatagridview(ByVal no As Long, ByVal message As String, ByVal id As String, ByVal time As String, ByVal color As String, ByVal prepre As String, uid As String)
        ' Disabling and re-enabling restarts the countdown, so a keepalive is sent only after
        ' keepalivetime milliseconds pass with no incoming chat.
        If nusi = True And keepalivec = True Then
            Timer1.Enabled = False
            Timer1.Interval = keepalivetime
            Timer1.Enabled = True
        Else
            Timer1.Enabled = False
        End If
        Dim datagridindex As Integer
        ' The argument order matches the column order of tbl, positions 0 to 6.
        tbl.Rows.Add(no, message, id, time, color, prepre, uid)
        datagridindex = DataGridView1.Rows.GetLastRow(DataGridViewElementStates.Displayed)

        ' Auto-scrolls only when the viewer was already at the bottom. With 50 rows after the add,
        ' a last visible row of 48 or 49 scrolls to row 49; a row further up leaves the view
        ' alone.
        If DataGridView1.Rows.Count <> 0 And datagridindex >= DataGridView1.Rows.Count - 2 And DataGridView1.SortOrder = SortOrder.Ascending Then
            DataGridView1.FirstDisplayedScrollingRowIndex = DataGridView1.RowCount - 1
            DataGridView1.ResumeLayout()
        End If

        ' In descending order the newest row is at the top, so the view is pinned there only when
        ' the top row is already showing.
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
    ''' Serves both RowsAdded and CellFormatting. Typing e as Object lets e.RowIndex bind late for
    ''' either event's arguments. Because CellFormatting fires on every repaint, the colors are
    ''' re-derived from columns 4 and 5 each time a row is formatted.
    ''' </summary>
    Private Sub DataGridView1_RowsAdded(ByVal sender As Object, ByVal e As Object) Handles DataGridView1.RowsAdded, DataGridView1.CellFormatting

        Try
            Dim index As Integer = e.RowIndex
            ' Premium 3 or 2 gives orange-red message text, and 7 or 6 gives blue.
            If CDbl(DataGridView1.Rows(index).Cells(5).Value) = 3 Or CDbl(DataGridView1.Rows(index).Cells(5).Value) = 2 Then
                DataGridView1(1, index).Style.ForeColor = ColorTranslator.FromOle(RGB(255, 66, 0))
            End If
            If CDbl(DataGridView1.Rows(index).Cells(5).Value) = 7 Or CDbl(DataGridView1.Rows(index).Cells(5).Value) = 6 Then
                DataGridView1(1, index).Style.ForeColor = System.Drawing.Color.Blue
            End If
            ' Splits "r,g,b" by hand. For "200,100,50": temp2 is "200", tmp1 is first "100,50"
            ' then "100", and temp1 becomes "50" after "100," is removed, giving RGB(200,100,50).
            ' A header row or a malformed string throws, and the Catch leaves the colors
            ' unchanged.
            Dim colorrgb As String = DataGridView1.Rows(index).Cells(4).Value
            Dim temp2 As String = Mid(colorrgb, 1, InStr(1, colorrgb, ",") - 1)
            Dim tmp1 As String = Mid(colorrgb, InStr(1, colorrgb, ",") + 1, Len(colorrgb))
            Dim temp1 As String = tmp1
            tmp1 = Mid(tmp1, 1, InStr(1, tmp1, ",") - 1)
            temp1 = Replace(temp1, tmp1 & ",", "")
            DataGridView1.Rows(index).DefaultCellStyle.BackColor = ColorTranslator.FromOle(RGB(temp2, tmp1, temp1))
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Selects the row under a right click before the context menu opens, so the menu items act on
    ''' that row.
    ''' </summary>
    Private Sub DataGridView1_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDown
        Try
            If (e.Button = Windows.Forms.MouseButtons.Right) Then
                DataGridView1.ClearSelection()
                If e.RowIndex < 0 Then Exit Sub
                If e.RowIndex = -1 Then Exit Sub
                DataGridView1.Rows(e.RowIndex).Selected = True
                ' Setting CurrentCell makes CurrentRow the clicked row, which the copy and open
                ' handlers read.
                DataGridView1.CurrentCell = DataGridView1.Rows(e.RowIndex).Cells(0)

            End If
        Catch ex As Exception
        End Try
    End Sub


    Private Sub ContextMenuStrip1_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        StandingMenu.Opening(DataGridView1, tbl, datagridindex, IDから名前を取得, ユーザーページを開くToolStripMenuItem, NGユーザーに追加ToolStripMenuItem, URLを開くToolStripMenuItem)
    End Sub

    Private Sub 名前をつけるToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 名前をつけるToolStripMenuItem.Click
        ' deleteuser and giveaname are handed over as callbacks so StandingMenu can reset or set
        ' the displayed name in this window's table.
        StandingMenu.GiveName(DataGridView1, Sqlclass, AddressOf deleteuser, AddressOf giveaname)
    End Sub

    ''' <summary>
    ''' Puts the raw id from column 6 back into the name column for every row of that user.
    ''' </summary>
    Private Sub deleteuser(ByVal id As String)

        For i As Integer = 0 To tbl.Rows.Count - 1 Step 1
            If CStr(tbl.Rows(i).Item(6)) = id Then
                tbl.Rows(i).Item(2) = tbl.Rows(i).Item(6)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Rewrites the name column of every row from that user. Editing tbl updates the bound grid as
    ''' well.
    ''' </summary>
    Sub giveaname(ByVal id As String, ByVal name As String)
        Dim szRoomLabel As String
        With tbl
            For i As Integer = 0 To tbl.Rows.Count - 1 Step 1
                szRoomLabel = .Rows(i).Item(6)
                If szRoomLabel = id Then
                    .Rows(i).Item(2) = name
                End If
            Next
        End With
    End Sub

    Private Sub 色をつけるToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 色をつけるToolStripMenuItem.Click
        StandingMenu.GiveColor(DataGridView1, datagridindex, Sqlclass, AddressOf givecolor)
    End Sub

    ''' <summary>
    ''' Works on grid rows and also writes the "r,g,b" string into column 4. This matters because
    ''' the CellFormatting handler re-derives BackColor from that column on every repaint, which
    ''' would undo a BackColor set alone.
    ''' </summary>
    Private Sub givecolor(ByVal id As String, ByVal color As Color, ByVal colorrgb As String)

        Dim szRoomLabel As String
        With DataGridView1
            For i As Integer = 0 To DataGridView1.Rows.Count - 1 Step 1
                szRoomLabel = .Rows(i).Cells(6).Value.ToString
                If szRoomLabel = id Then
                    .Rows(i).Cells(4).Value = colorrgb
                    .Rows(i).DefaultCellStyle.BackColor = color
                End If
            Next

        End With
    End Sub

    Private Sub コメントをコピーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles コメントをコピーToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim selectindex As Integer
        Dim row As DataGridViewRow
        For Each row In DataGridView1.SelectedRows
            selectindex = row.Index
        Next
        ' The current row wins over any selected row, so the copied message belongs to the row
        ' that was right-clicked.
        selectindex = DataGridView1.CurrentRow.Index
        Dim copy1 As String
        Try
            copy1 = DataGridView1.Rows(selectindex).Cells(1).Value
            ' SetText throws on an empty or missing value, and that case shows the failure dialog
            ' instead.
            Clipboard.SetText(copy1)
        Catch ex As Exception
            Msgboxform.Label1.Text = "コピーに失敗しました"
            Msgboxform.Text = "エラー"
            Msgboxform.Show()
        End Try
        DataGridView1.CurrentCell = Nothing
    End Sub

    ''' <summary>
    ''' Copies the raw user id of the last selected row. With no selection the index stays 0, so the
    ''' first row is used; an empty grid ends in the failure dialog.
    ''' </summary>
    Private Sub IDをコピーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IDをコピーToolStripMenuItem.Click
        Dim selectindex As Integer, row As DataGridViewRow
        For Each row In DataGridView1.SelectedRows
            selectindex = row.Index
        Next
        Dim copy1 As String
        Try
            copy1 = DataGridView1.Rows(selectindex).Cells(6).Value
            Clipboard.SetText(copy1)
        Catch ex As Exception
            Msgboxform.Label1.Text = "コピーに失敗しました"
            Msgboxform.Text = "エラー"
            Msgboxform.Show()
        End Try
        DataGridView1.CurrentCell = Nothing
    End Sub

    Private Sub IDから名前を取得_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IDから名前を取得.Click
        StandingMenu.NameFromId(DataGridView1, Sqlclass, AddressOf getuser, AddressOf giveaname)
    End Sub
    ''' <summary>
    ''' Reads the user's friend page with the shared cookies and takes the name from the page title.
    ''' The text before the profile suffix is the name. If the login marker appears, an error dialog
    ''' is shown and "" is returned; any web or parse exception also returns "".
    ''' </summary>
    Private Function getuser(ByVal userid As String) As String
        Dim url As String = "http://ext.nicovideo.jp/thumb_user/" & userid & "/friend"
        Dim req As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
        req.CookieContainer = cookies
        Try
            Dim str2 As String
            Using res As HttpWebResponse = CType(req.GetResponse(), HttpWebResponse), sr As New StreamReader(res.GetResponseStream())
                str2 = sr.ReadToEnd()

            End Using
            If InStr(1, str2, "ログインフォーム") > 1 Then
                getuser = ""
                Msgboxform.Text = "エラー"
                Msgboxform.Label1.Text = "名前の取得に失敗しました"
                Msgboxform.Show()
                Exit Function

            End If
            ' Keeps everything after "<title>", so the suffix search that follows runs on title
            ' text first.
            Dim str1 As String = Mid$(str2, InStr(1, str2, "<title>") + Len("<title>"), Len(str2))
            If str1.Contains("非公開プロフィール‐ニコニコ動画") Then
                ' Private profiles do not show the name on this page, so the user page is tried
                ' instead.
                str1 = getuser2(userid)
            Else : str1 = Mid$(str1, 1, InStr(1, str1, "さんのプロフィール") - 1)
            End If
            getuser = str1
        Catch ex As Exception
            getuser = ""
        End Try
    End Function

    ''' <summary>
    ''' Same pattern against the user page. If its title suffix is missing, InStr returns 0, the
    ''' length becomes -1, Mid$ throws and the result is "".
    ''' </summary>
    Private Function getuser2(ByVal userid As String) As String
        Dim url As String = "http://www.nicovideo.jp/user/" & userid & "/friend"
        Dim req As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
        req.CookieContainer = cookies
        Try
            Dim str2 As String
            Using res As HttpWebResponse = CType(req.GetResponse(), HttpWebResponse), sr As New StreamReader(res.GetResponseStream())
                str2 = sr.ReadToEnd()
            End Using
            If InStr(1, str2, "ログインフォーム") > 1 Then
                getuser2 = ""
                Msgboxform.Text = "エラー"
                Msgboxform.Label1.Text = "名前の取得に失敗しました"
                Msgboxform.Show()
                Exit Function
            End If
            Dim str1 As String = Mid$(str2, InStr(1, str2, "<title>") + Len("<title>"), Len(str2))
            If str1.Contains("非公開プロフィール‐ニコニコ動画") Then

            End If
            str1 = Mid$(str1, 1, InStr(1, str1, "さんのユーザーページ‐ニコニコ動画(原宿)") - 1)

            getuser2 = str1
        Catch ex As Exception
            getuser2 = ""
        End Try
    End Function

    Private Sub ユーザーページを開くToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ユーザーページを開くToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim o As String
        Dim selectindex As Integer
        With DataGridView1
            Dim row As DataGridViewRow
            For Each row In DataGridView1.SelectedRows
                selectindex = row.Index
            Next
            selectindex = DataGridView1.CurrentRow.Index

            o = DataGridView1.CurrentRow.Cells(6).Value
            ' The id is escaped and quoted before being put on the command line of the browser at
            ' bropath.
            Shell(bropath & " ""http://www.nicovideo.jp/user/" & Uri.EscapeDataString(o) & """", AppWinStyle.NormalFocus)
        End With
    End Sub

    ''' <summary>
    ''' After a Yes confirmation, sends a GET that adds the user id of the last selected row to this
    ''' broadcast's NG list. Web and XML exceptions are ignored without any message.
    ''' </summary>
    Private Sub NGユーザーに追加ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NGユーザーに追加ToolStripMenuItem.Click
        Dim selectindex As Integer
        Dim row As DataGridViewRow
        For Each row In DataGridView1.SelectedRows
            selectindex = row.Index
        Next
        Dim itiziuid As String
        ' With no selection the index stays 0, so the first row's user is offered.
        itiziuid = DataGridView1.Rows(selectindex).Cells(6).Value
        If MessageBox.Show(itiziuid & "をＮＧユーザーに追加しますか？", "ＮＧユーザー追加", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Dim addurl As String = $"http://watch.live.nicovideo.jp/api/configurengword?video={LIVEID}&mode=add&source={itiziuid}&type=id&use_case_unify=false"

            Dim addreq As HttpWebRequest = CType(WebRequest.Create(addurl), HttpWebRequest)
            addreq.CookieContainer = cookies
            Try


                Using res As HttpWebResponse = CType(addreq.GetResponse(), HttpWebResponse), sr As New StreamReader(res.GetResponseStream())
                    Dim str As String = sr.ReadToEnd()
                    Dim xdoc As New System.Xml.XmlDocument
                    xdoc.XmlResolver = Nothing
                    xdoc.LoadXml(str)
                    Dim xml As System.Xml.XmlNode = xdoc.Item("response_ngword")
                    If xml.Attributes("status").Value = "ok" Then

                    End If
                End Using
            Catch ex As WebException
            Catch ex As System.Xml.XmlException
            End Try


        End If
    End Sub

    Private Sub このユーザーの枠内コメント座席内ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles このユーザーの枠内コメント座席内ToolStripMenuItem.Click
        StandingMenu.UserComments(DataGridView1, tbl, Sqlclass, "立ち見I")
    End Sub

    ''' <summary>
    ''' Passes the message of the current row to urlfilter, which opens the first http URL found in
    ''' it.
    ''' </summary>
    Private Sub URLを開くToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles URLを開くToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub

        Dim mesE1 As String
        Dim selectindex As Integer
        Dim row As DataGridViewRow
        For Each row In DataGridView1.SelectedRows
            selectindex = row.Index
        Next
        selectindex = DataGridView1.CurrentRow.Index


        mesE1 = DataGridView1.Rows(selectindex).Cells(1).Value

        urlfilter(mesE1)
    End Sub
    Private Function urlnuki(come As String) As String
        urlnuki = ""
        Try
            If come.Contains("http://") = False Then Exit Function
            come = Mid(come, InStr(1, come, "http://"), Len(come))
            Dim su, i As Integer
            su = Len(come)
            For i = 1 To su
                Dim n As Integer
                n = LenB(StrConv(Mid(come, i, 1), VbStrConv.Narrow))
                If n = 2 Then
                    Exit For
                End If
            Next
            come = Mid(come, 1, i - 1)
            come = Replace(come, " ", "")
            come = Replace(come, "　", "")


            urlnuki = come
        Catch
            urlnuki = ""
        End Try
    End Function
    Private Sub urlfilter(ByVal come As String)
        Try
            come = Mid(come, InStr(1, come, "http://"), Len(come))
            Dim su, i As Integer
            su = Len(come)
            For i = 1 To su
                Dim n As Integer
                n = LenB(StrConv(Mid(come, i, 1), VbStrConv.Narrow))
                If n = 2 Then
                    Exit For
                End If
            Next
            come = Mid(come, 1, i - 1)
            come = Replace(come, " ", "")
            come = Replace(come, "　", "")
            come = come
            Dim target As Uri = Nothing
            ' Only an absolute URI with the http scheme is handed to the browser, and it is quoted
            ' as AbsoluteUri.
            If Uri.TryCreate(come, UriKind.Absolute, target) AndAlso target.Scheme = Uri.UriSchemeHttp Then
                Shell(bropath & " """ & target.AbsoluteUri & """", AppWinStyle.NormalFocus)
            End If
        Catch ex As System.Exception
            MsgBox(ex.Message)
        Finally

        End Try

    End Sub


    Private Sub デフォルトに戻すToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles デフォルトに戻すToolStripMenuItem.Click
        DataGridView1.RowsDefaultCellStyle.Font = New Font("MS UI Gothic", 11)
        ' RowTemplate height applies only to rows created after this change.
        DataGridView1.RowTemplate.Height = 21
    End Sub

    Private Sub 設定ダイアログToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 設定ダイアログToolStripMenuItem.Click
        Dim fontdialog1 As New FontDialog

        fontdialog1.Font = DataGridView1.RowsDefaultCellStyle.Font
        ' Font sizes are limited to 9 to 21 points, and row height follows as size + 10, so 12 pt
        ' gives 22 pixels.
        fontdialog1.MaxSize = 21
        fontdialog1.MinSize = 9
        If fontdialog1.ShowDialog = DialogResult.OK Then

            DataGridView1.RowsDefaultCellStyle.Font = fontdialog1.Font
            DataGridView1.RowTemplate.Height = CInt(fontdialog1.Font.Size + 10)
        End If
    End Sub
    ''' <summary>
    ''' Settings record written by XmlSerializer, which needs a public class with public fields. The
    ''' index and width pairs cover grid columns 0 to 2 only.
    ''' </summary>
    Public Class tatimic
        Public noindex, messageindex, koteindex, noWidth, messagewidth, kotewidth, mesizewidth, mesizeHeight As Integer
        Public topmostc As Boolean
        Public fontname As String
        Public fontsize As Single
        Public fontb, fontI As Boolean
    End Class

    Private Sub configsave()
        Dim c As New tatimic
        c.noindex = DataGridView1.Columns(0).DisplayIndex
        c.noWidth = DataGridView1.Columns(0).Width
        c.messageindex = DataGridView1.Columns(1).DisplayIndex
        c.messagewidth = DataGridView1.Columns(1).Width
        c.koteindex = DataGridView1.Columns(2).DisplayIndex
        c.kotewidth = DataGridView1.Columns(2).Width
        c.mesizewidth = Size.Width
        c.mesizeHeight = Size.Height
        c.topmostc = 常に手前ToolStripMenuItem.Checked
        c.fontname = DataGridView1.RowsDefaultCellStyle.Font.Name
        c.fontsize = DataGridView1.RowsDefaultCellStyle.Font.Size
        c.fontb = DataGridView1.RowsDefaultCellStyle.Font.Bold
        c.fontI = DataGridView1.RowsDefaultCellStyle.Font.Italic

        Dim Serializer As New System.Xml.Serialization.XmlSerializer(GetType(tatimic))
        ' FileMode.Create replaces any earlier file, so each save holds only the latest layout.
        Dim BINFILE As New FileStream(My.Application.Info.DirectoryPath & "\" & "configI.sav", FileMode.Create)
        Serializer.Serialize(BINFILE, c)
        BINFILE.Close()
    End Sub
    ''' <summary>
    ''' Reads configI.sav back and applies it in the same column order configsave used. A file that
    ''' fails to deserialize throws out of Load.
    ''' </summary>
    Private Sub configload()
        Dim c As tatimic
        Dim Serializer As New System.Xml.Serialization.XmlSerializer(GetType(tatimic))
        Dim BINFILE As New FileStream(My.Application.Info.DirectoryPath & "\" & "configI.sav", FileMode.Open)
        c = Serializer.Deserialize(BINFILE)
        BINFILE.Close()
        BINFILE = Nothing
        GC.Collect(2)
        DataGridView1.Columns(0).DisplayIndex = c.noindex
        DataGridView1.Columns(0).Width = c.noWidth
        DataGridView1.Columns(1).DisplayIndex = c.messageindex
        DataGridView1.Columns(1).Width = c.messagewidth
        DataGridView1.Columns(2).DisplayIndex = c.koteindex
        DataGridView1.Columns(2).Width = c.kotewidth
        Me.Size = New System.Drawing.Size(c.mesizewidth, c.mesizeHeight)
        常に手前ToolStripMenuItem.Checked = c.topmostc
        Me.TopMost = 常に手前ToolStripMenuItem.Checked

        ' Font settings are skipped when the saved name is empty or the size is 0, which keeps the
        ' defaults set in Load.
        If c.fontname <> "" And c.fontsize <> 0 Then
            DataGridView1.RowsDefaultCellStyle.Font = New Font(c.fontname, c.fontsize)
            ' Each branch builds a font with a single style, so when both flags are saved the
            ' italic font is the one kept.
            If c.fontb = True Then
                DataGridView1.RowsDefaultCellStyle.Font = New Font(c.fontname, c.fontsize, FontStyle.Bold)
            End If
            If c.fontI = True Then
                DataGridView1.RowsDefaultCellStyle.Font = New Font(c.fontname, c.fontsize, FontStyle.Italic)
            End If
            DataGridView1.RowTemplate.Height = CInt(c.fontsize + 10)
        End If
    End Sub



    ''' <summary>
    ''' Posts a comment to the broadcast API for lv with the given command and text, using the
    ''' cookies parameter and the shared token. It also clears uneicome and uneicmd. The reply is
    ''' read and discarded, and every exception is swallowed.
    ''' </summary>
    Public Sub mastercoment(ByVal lv As String, ByVal cmd As String, ByVal come As String, ByVal cookies As System.Net.CookieContainer)
        Try
            Dim encode As Encoding = Encoding.GetEncoding("UTF-8")
            Dim encode2 As Encoding = Encoding.GetEncoding("UTF-8")
            ' Both fields are URL-encoded as UTF-8, so a space or "&" in the text cannot break the
            ' form body.
            come = HttpUtility.UrlEncode(come, encode)
            cmd = HttpUtility.UrlEncode(cmd, encode)
            Dim postStream As System.IO.Stream
            Dim response As System.Net.WebResponse
            Dim stream As System.IO.Stream
            Dim sr2 As System.IO.StreamReader

            Dim postdate As String
            Dim rsp As String
            postdate = "is184=1&mail=" & cmd & "&body=" & come & "&token=" & token
            uneicome = ""
            uneicmd = ""

            ' ASCII is enough for the encoded fields, because URL encoding leaves only ASCII
            ' characters in come and cmd.
            Dim byteStringMessage2 As [Byte]() = Encoding.ASCII.GetBytes(postdate)
            Dim req2 As System.Net.HttpWebRequest = _
                CType(System.Net.HttpWebRequest.Create("http://watch.live.nicovideo.jp/api/broadcast/" & lv), System.Net.HttpWebRequest)

            req2.CookieContainer = (cookies)
            req2.Method = "POST"
            req2.ContentType = "application/x-www-form-urlencoded"
            req2.ContentLength = byteStringMessage2.Length
            req2.CookieContainer = cookies
            ' The request is synchronous; the caller waits until the server has replied or the
            ' request fails.
            postStream = req2.GetRequestStream()
            postStream.Write(byteStringMessage2, 0, byteStringMessage2.Length)
            postStream.Close()
            response = req2.GetResponse()
            stream = response.GetResponseStream()
            '受け取ったデータは、エンコーディングに応じた文字列に変換してから利用する
            'そのためには、文字列データをバイトに変換する際に使ったエンコーディングを指定してStreamReaderオブジェクトを作成する
            'そうしないと、文字化けする
            sr2 = New System.IO.StreamReader(stream, encode2)

            rsp = sr2.ReadToEnd()
            response.Close()
        Catch
        End Try


    End Sub



    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' Sends "/keepalive" as the body with an empty command; adddatagridview restarts this
        ' timer whenever a chat arrives.
        mastercoment(LIVEID, "", "/keepalive", cookies)
    End Sub
End Class
