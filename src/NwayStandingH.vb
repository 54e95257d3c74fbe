Imports System.Text
Imports System.Net
Imports System.Net.Sockets
Imports System.IO
Imports System.Xml
Imports System.Web

''' <summary>
''' Window showing one live stream's comment feed in a grid. A background thread reads chat XML from
''' a socket, and each chat is marshalled onto the UI thread and appended to a DataTable.
''' Context-menu handlers act on the clicked row. Column layout, window size and font are restored
''' from configH.sav on load and written back on close.
''' </summary>
Public Class NwayStandingH
    ''' <summary>
    ''' Reader thread for the chat socket. It is started at the end of Form1_Load and aborted in the
    ''' FormClosing handler.
    ''' </summary>
    Public tr As New Threading.Thread(AddressOf Startrecivechat)
    ''' <summary>
    ''' Its connection is opened in Form1_Load. colorselect and coteselect are then queried from the
    ''' reader thread for every incoming chat.
    ''' </summary>
    Dim Sqlclass As New SQL
    ''' <summary>
    ''' Backing table bound to DataGridView1. Other code reads it by position: 0 number, 1 comment
    ''' text, 2 display name or id, 3 time, 4 "r,g,b" colour, 5 premium value (in the column titled
    ''' ID), 6 raw user id.
    ''' </summary>
    Dim tbl As DataTable
    ''' <summary>
    ''' Non-client right button down; together with HTCAPTION in WParam it means the title bar was
    ''' right-clicked.
    ''' </summary>
    Const WM_NCRBUTTONDOWN As Integer = &HA4
    Const HTCAPTION As Integer = 2
    ''' <summary>
    ''' Bound to adddatagridview and used with Invoke, so rows from the reader thread are added on
    ''' the UI thread.
    ''' </summary>
    Dim _dadd As New dadd(AddressOf adddatagridview)
    Dim datagridindex As Integer
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' A title-bar right-click shows ContextMenuStrip2 at the cursor instead of passing the
        ' message on, so the default system menu does not appear.
        If m.Msg = WM_NCRBUTTONDOWN And m.WParam.ToInt32() = HTCAPTION Then
            '右クリックメニューを表示させる
            ContextMenuStrip2.Show(Me, Me.PointToClient(System.Windows.Forms.Cursor.Position))
        Else
            ' All other messages keep their default handling.
            MyBase.WndProc(m)
        End If
    End Sub


    Private Sub 閉じるToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 閉じるToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub 常に手前ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 常に手前ToolStripMenuItem.Click
        If 常に手前ToolStripMenuItem.Checked = True Then
            常に手前ToolStripMenuItem.Checked = False
        Else
            常に手前ToolStripMenuItem.Checked = True
        End If
        ' The check mark is toggled by hand and mirrored onto TopMost; configsave stores this same
        ' checked state.
        Me.TopMost = 常に手前ToolStripMenuItem.Checked
    End Sub
    ''' <summary>
    ''' Re-enables Form1's Button74, writes the layout to configH.sav, then aborts the reader
    ''' thread. Because of the abort, Startrecivechat filters its IOException handler on the
    ''' AbortRequested state.
    ''' </summary>
    Private Sub NwayStandingG_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Form1.Button74.Enabled = True
        configsave()
        tr.Abort()
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Title is built from the global LIVEID and title values.
        Me.Text = LIVEID + " " + title + " 立ち見H"
        ' Starts at NwayStandingA's size; configload later overrides this when a saved file
        ' exists.
        Me.Size = NwayStandingA.Size
        DataGridView1.RowsDefaultCellStyle.Font = New System.Drawing.Font("MS UI Gothic", 11)
        DataGridView1.AllowUserToOrderColumns = True
        DataGridView1.ReadOnly = True
        DataGridView1.MultiSelect = False
        ' Opened here and left open for the per-chat lookups in OnReceiveChat.
        Sqlclass.sql.Open()
        DataGridView1.Columns.Clear()
        tbl = New DataTable
        ' The first column is typed Int32, so the No column compares numerically rather than as
        ' text.
        Dim col As New DataColumn
        col.DataType = Type.GetType("System.Int32")
        col.ColumnName = "No"
        col.AutoIncrement = False
        col.Caption = "No"
        col.ReadOnly = True
        col.Unique = False
        ' DataColumn オブジェクトを DataTable に追加します。
        tbl.Columns.Add(col)
        ' Add with only a name gives String columns. Their order must match the Object array built
        ' in adddatagridview.
        tbl.Columns.Add("Message")
        tbl.Columns.Add("ID&NAME")
        tbl.Columns.Add("TIME")
        tbl.Columns.Add("color")
        tbl.Columns.Add("ID")
        col = New DataColumn
        col.DataType = Type.GetType("System.Boolean")
        col.ColumnName = "Pre"
        col.AutoIncrement = False
        col.Caption = "Pre"
        col.ReadOnly = True
        col.Unique = False
        ' The seventh column, ano, holds the raw user id. deleteuser, giveaname, givecolor and the
        ' copy, user-page and NG handlers all read it by index 6.
        tbl.Columns.Add("ano")
        DataGridView1.DataSource = tbl

        ' Hides time, colour, premium and raw id, leaving only No, comment and name/id visible.
        DataGridView1.Columns(6).Visible = False
        DataGridView1.Columns(5).Visible = False
        DataGridView1.Columns(4).Visible = False
        DataGridView1.Columns(3).Visible = False
        DataGridView1.Columns(0).Width = 40
        DataGridView1.Columns(1).Width = 300
        DataGridView1.Columns(2).Width = 100
        For Each c As Object In DataGridView1.Columns
            c.SortMode = DataGridViewColumnSortMode.Automatic
        Next
        DataGridView1.ResumeLayout()

        For Each dgvc As DataGridViewColumn In DataGridView1.Columns
            dgvc.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        DataGridView1.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
        ' adddatagridview chooses its scrolling behaviour from SortOrder, which this initial
        ' ascending sort by No sets.
        DataGridView1.Sort(DataGridView1.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        ' Wrapping and row autosizing follow Form1.CheckBox16, which is read only once, at load.
        If Form1.CheckBox16.Checked = True Then
            DataGridView1.Columns(1).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            DataGridView1.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Else
            DataGridView1.Columns(1).DefaultCellStyle.WrapMode = DataGridViewTriState.False
            DataGridView1.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.None
        End If
        ' configload runs only when the file exists, so a first run keeps the defaults set above.
        If System.IO.File.Exists(My.Application.Info.DirectoryPath + "\configH.sav") Then
            configload()
        End If
        ' The thread is started only after tbl exists, because every chat it receives is added to
        ' tbl.
        tr.Start()
        ' Keepalive timer runs only when both nusi and keepalivec are set; adddatagridview
        ' restarts it on every added row.
        If nusi = True And keepalivec = True Then
            Timer1.Interval = keepalivetime
            Timer1.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Connects to the chat server, sends one thread request, then reads null-separated messages
    ''' until the server closes the connection. Complete chat elements are handed to OnReceiveChat
    ''' on this thread.
    ''' </summary>
    Private Sub Startrecivechat()
        Try
            Dim encoding As Encoding = System.Text.Encoding.UTF8
            ' Server and port come from globals. The Using blocks dispose the client and stream
            ' however the loop exits.
            Using tcpClient As New TcpClient(StadingH_Messagesever, StadingH_Messageport)
                Using ns As NetworkStream = tcpClient.GetStream()
                    Dim data As String = String.Format("<thread thread=""{0}"" version=""20061206"" res_from=""{1}"" /> ", StadingH_thread, -10)
                    Dim bytes() As Byte = System.Text.Encoding.UTF8.GetBytes(data)
                    ' The format string ends in a space. That last byte is overwritten with 0, so
                    ' the request is null-terminated like the replies split below.
                    bytes(bytes.Length - 1) = 0
                    ns.Write(bytes, 0, bytes.Length)
                    ' One Decoder serves the whole connection and goes to decodeutf8 on every
                    ' read; a Decoder can carry an incomplete multi-byte sequence from one call to
                    ' the next.
                    Dim dec As Decoder = encoding.GetDecoder()
                    Do
                        Dim w As String
                        Dim words() As String
                        Dim buf As String
                        Dim readBytes(4095) As Byte
                        ' Reads up to 4096 bytes. A result of 0 means the server closed the
                        ' connection and ends the loop.
                        Dim bytesize As Integer = ns.Read(readBytes, 0, readBytes.Length)
                        If bytesize = 0 Then
                            Exit Do
                        End If
                        w = decodeutf8(dec, readBytes, bytesize)
                        ' buf keeps its value between iterations, because a VB Dim without an
                        ' initializer inside a loop is not reset. It holds the unfinished fragment
                        ' from the previous read, which is joined to the front of this read.
                        w = buf + w
                        buf = ""
                        ' One read may hold several messages, and the last one may be cut off.
                        ' RemoveEmptyEntries drops the empty piece after a trailing null.
                        words = w.Split(New [String]() {vbNullChar}, StringSplitOptions.RemoveEmptyEntries)
                        For Each e1 As String In words
                            ' Only whole chat elements are processed, and the thread result
                            ' acknowledgement is ignored. Anything else is treated as a partial
                            ' message, and because buf is overwritten, only the last fragment of a
                            ' read is kept.
                            If e1.StartsWith("<chat") AndAlso e1.EndsWith("</chat>") Then
                                ' Pauses 10 ms on the reader thread before each chat.
                                System.Threading.Thread.Sleep(10)
                                OnReceiveChat(e1)
                            ElseIf e1.StartsWith("<thread resultcode=") Then
                            Else
                                buf = e1 '分割中の未完成データ?
                            End If
                        Next
                    Loop While ns.CanRead
                    tcpClient.Close()
                End Using
            End Using
        Catch ex As SocketException
            ' Connection failures such as a refused or unresolved host show the socket message.
            MsgBox(ex.Message)
        Catch ex As IO.IOException When (Threading.Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) = 0
            ' A dropped connection fails the Read with an IOException. It is shown as a socket
            ' error is, unless the window is closing and has aborted this thread.
            MsgBox(ex.Message)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Parses one chat element, looks up the user's saved colour and name, and strips command
    ''' prefixes. The row is then added through Invoke. Any parse or lookup failure skips the chat
    ''' silently through the empty Catch.
    ''' </summary>
    Public Sub OnReceiveChat(ByVal receiveData As String)
        Dim id As String
        ' Cuts at "</chat>". For input already ending there nothing is removed, because Mid stops
        ' at the end of the string.
        receiveData = Mid(receiveData, 1, InStr(1, receiveData, "</chat>") + Len("</chat>"))
        Dim xml As New XmlDocument
        ' No resolver, so loading the XML fetches no external resources.
        xml.XmlResolver = Nothing
        If InStr(1, receiveData, "<thread resultcode") >= 1 Then
            Exit Sub
        End If
        Dim mail As String
        Dim user_id As String
        Dim cr As String
        Dim comment As String
        Dim uid As String
        Dim mailcmd As String
        Dim ttime As String
        Dim vpos As Long
        Try

            xml.LoadXml(receiveData)
            Dim ch As XmlNode = xml("chat")
            ' The chat's no attribute becomes the row number (held in vpos); without it the number
            ' stays 0.
            If ch.Attributes("no") Is Nothing = False Then
                vpos = Convert.ToInt32(ch.Attributes("no").Value)
            End If
            comment = ch.InnerText
            ' user_id is required. A chat without it throws and is dropped by the Catch.
            user_id = ch.Attributes("user_id").Value
            ttime = 0
            If ch.Attributes("vpos") Is Nothing = False Then
                ttime = ch.Attributes("vpos").Value
            End If
            uid = user_id
            id = uid
            ' Both lookups key on the raw user id, and an empty result means nothing is stored. A
            ' stored name replaces uid for the name column, while id keeps the raw value for
            ' column 6.
            cr = Sqlclass.colorselect(uid)
            Dim cote As String = Sqlclass.coteselect(uid)
            If cote <> "" Then
                uid = cote
            End If
            If cr <> "" Then
                Dim r As String
                Dim g As String
                Dim b As String
                r = Mid(cr, 1, InStr(1, cr, ",") - 1)
                g = Mid(cr, InStr(1, cr, ",") + 1, Len(cr))
                b = g
                g = Mid(g, 1, InStr(1, g, ",") - 1)
                b = Replace(b, g + ",", "")
                ' The stored "r,g,b" string becomes the row colour. Users without one get white,
                ' "255,255,255".
                mail = cr
            Else
                mail = "255,255,255"
            End If
            mailcmd = ""
            If ch.Attributes("mail") Is Nothing = False Then
                mailcmd = ch.Attributes("mail").Value
            End If

            Dim premium As String
            If ch.Attributes("premium") Is Nothing = False Then
                premium = ch.Attributes("premium").Value
            Else
                premium = 0
            End If
            ' premium is a String, and VB compares it to the numbers numerically. For 6 or 7,
            ' every "/press show <colour> " prefix for the listed colour words is removed, leaving
            ' the spoken text.
            If premium = 7 Or premium = 6 Then
                Dim rocatecommand() As String = {"white", "red", "green", "blue", "cyan", "yellow", "purple", "pink", "orange", "niconicowhite"}
                For Each line As String In rocatecommand
                    comment = Replace(comment, "/press show " + line + " ", "")
                Next
            End If
            ' Invoke blocks the reader thread until the row is added. Arguments are in column
            ' order: "" goes to time, and premium lands in column 5.
            Invoke(_dadd, vpos, comment, uid, "", mail, premium, id)


        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Appends one row and keeps the view following new rows when the user is already at the
    ''' bottom, or at the top in descending order.
    ''' </summary>
    Private Sub adddatagridview(ByVal no As Long, ByVal message As String, ByVal id As String, ByVal time As String, ByVal color As String, ByVal prepre As String, ByVal uid As String)
        ' Each row restarts the keepalive timer, so a keepalive is sent only after keepalivetime
        ' with no new rows. Otherwise the timer is kept off.
        If nusi = True And keepalivec = True Then
            Timer1.Enabled = False
            Timer1.Interval = keepalivetime
            Timer1.Enabled = True
        Else
            Timer1.Enabled = False
        End If
        tbl.Rows.Add(New Object() {no, message, id, time, color, prepre, uid})
        Dim idx As Integer
        idx = DataGridView1.Rows.GetLastRow(DataGridViewElementStates.Displayed)

        ' Scrolls to the end only when sorted ascending and the last visible row was near the
        ' bottom. For example, with 50 rows and row 48 visible, 48 >= 48 scrolls to row 49; with
        ' row 30 visible the view stays put.
        If (DataGridView1.Rows.Count <> 0) And idx >= DataGridView1.Rows.Count - 2 And DataGridView1.SortOrder = System.Windows.Forms.SortOrder.Ascending Then
            DataGridView1.FirstDisplayedScrollingRowIndex = DataGridView1.RowCount - 1
            DataGridView1.ResumeLayout()
        End If
        If DataGridView1.SortOrder = Windows.Forms.SortOrder.Descending Then
            Console.WriteLine(DataGridView1.Rows.GetFirstRow(DataGridViewElementStates.Displayed))
            ' In descending order the view is pinned to the top only if it was already showing row
            ' 0.
            If DataGridView1.Rows.GetFirstRow(DataGridViewElementStates.Displayed) = 0 Then
                DataGridView1.FirstDisplayedScrollingRowIndex = 0
            Else
            End If
        Else
            DataGridView1.ResumeLayout()
        End If
    End Sub
    ''' <summary>
    ''' Handles both RowsAdded and CellFormatting. e is typed Object, so RowIndex is read late-bound
    ''' from either kind of event args.
    ''' </summary>
    Private Sub DataGridView1_RowsAdded(ByVal sender As Object, ByVal e As Object) Handles DataGridView1.RowsAdded, DataGridView1.CellFormatting
        Try
            Dim index As Integer
            index = e.RowIndex
            ' Column 5 holds the premium value: 2 or 3 paints the comment orange-red (RGB
            ' 255,66,0), and 6 or 7 paints it blue.
            If DataGridView1.Rows(index).Cells(5).Value = 3 Or DataGridView1.Rows(index).Cells(5).Value = 2 Then
                DataGridView1(1, index).Style.ForeColor = ColorTranslator.FromOle(RGB(255, 66, 0))
            End If
            If DataGridView1.Rows(index).Cells(5).Value = 7 Or DataGridView1.Rows(index).Cells(5).Value = 6 Then
                DataGridView1(1, index).Style.ForeColor = System.Drawing.Color.Blue
            End If

            Dim r As String
            Dim g As String
            Dim b As String
            Dim color As String
            color = DataGridView1.Rows(index).Cells(4).Value
            ' Parses "r,g,b" into three parts. For "255,128,0": r is "255"; g starts as "128,0"
            ' and is cut to "128"; b is what remains after removing "128,", which is "0". A row
            ' index of -1 or unparseable text throws and is ignored.
            r = Mid(color, 1, InStr(1, color, ",") - 1)
            g = Mid(color, InStr(1, color, ",") + 1, Len(color))
            b = g
            g = Mid(g, 1, InStr(1, g, ",") - 1)
            b = Replace(b, g + ",", "")
            DataGridView1.Rows(index).DefaultCellStyle().BackColor = ColorTranslator.FromOle(RGB(r, g, b))
        Catch ex As Exception

        End Try
    End Sub
    Private Sub DataGridView1_CellMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDown
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                ' Right-click clears the selection, then selects the clicked row and makes its
                ' first cell current. The menu handlers that read SelectedRows or CurrentRow then
                ' act on that row. Header clicks (row -1) only clear the selection.
                DataGridView1.ClearSelection()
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
        ' Hands the grid, table, datagridindex and these menu items to StandingMenu.Opening.
        StandingMenu.Opening(DataGridView1, tbl, datagridindex, IDから名前を取得, ユーザーページを開くToolStripMenuItem, NGユーザーに追加ToolStripMenuItem, URLを開くToolStripMenuItem)
    End Sub

    Private Sub 名前をつけるToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 名前をつけるToolStripMenuItem.Click
        ' deleteuser and giveaname are passed as callbacks for StandingMenu.GiveName to update
        ' this window's rows.
        StandingMenu.GiveName(DataGridView1, Sqlclass, AddressOf deleteuser, AddressOf giveaname)
    End Sub
    ''' <summary>
    ''' Removes a given name: every row of that user gets column 2 reset to the raw id from column
    ''' 6.
    ''' </summary>
    Private Sub deleteuser(ByVal id As String)
        Dim a As Integer
        For a = 0 To tbl.Rows.Count - 1
            If CStr(tbl.Rows(a).Item(6)) = id Then
                tbl.Rows(a).Item(2) = tbl.Rows(a).Item(6)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Writes name into column 2 of every table row whose raw id (column 6) matches. Used as the
    ''' callback for both GiveName and NameFromId.
    ''' </summary>
    Public Sub giveaname(ByVal id As String, ByVal name As String)
        Dim idstr As String
        Dim i As Integer
        With tbl
            For i = 0 To tbl.Rows.Count - 1
                idstr = .Rows(i).Item(6)
                If idstr = id Then
                    .Rows(i).Item(2) = name
                End If
            Next
        End With
    End Sub
    Private Sub 色をつけるToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 色をつけるToolStripMenuItem.Click
        StandingMenu.GiveColor(DataGridView1, datagridindex, Sqlclass, AddressOf givecolor)
    End Sub
    ''' <summary>
    ''' Updates grid cells directly. Column 4 keeps the "r,g,b" string, so later CellFormatting
    ''' passes repaint the same colour.
    ''' </summary>
    Private Sub givecolor(ByVal id As String, ByVal color As Color, ByVal colorrgb As String)
        Dim idstr As String
        Dim i As Integer
        With DataGridView1
            For i = 0 To DataGridView1.Rows.Count - 1
                idstr = .Rows(i).Cells(6).Value.ToString()
                If idstr = id Then
                    .Rows(i).Cells(4).Value = colorrgb
                    .Rows(i).DefaultCellStyle.BackColor = color
                End If
            Next
        End With
    End Sub
    Private Sub コメントをコピーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles コメントをコピーToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim index As Integer
        Dim r As DataGridViewRow
        For Each r In DataGridView1.SelectedRows
            index = r.Index
        Next
        ' The current row is copied. An empty comment or a clipboard that cannot be set throws,
        ' which shows the error form.
        index = DataGridView1.CurrentRow.Index
        Try
            Clipboard.SetText(DataGridView1.Rows(index).Cells(1).Value)
        Catch
            Msgboxform.Label1.Text = "コピーに失敗しました"
            Msgboxform.Text = "エラー"
            Msgboxform.Show()
        End Try
        ' Clearing CurrentCell removes the highlight after copying.
        DataGridView1.CurrentCell = Nothing
    End Sub

    Private Sub IDをコピーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IDをコピーToolStripMenuItem.Click
        Dim index As Integer
        Dim r As DataGridViewRow
        ' Uses the index of the last row in SelectedRows. With none selected it stays 0, so the
        ' first row's id is copied.
        For Each r In DataGridView1.SelectedRows
            index = r.Index
        Next
        Try
            Clipboard.SetText(DataGridView1.Rows(index).Cells(6).Value)
        Catch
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
    ''' Fetches a user page using the shared cookies and takes the name from the page title. Returns
    ''' "" on any failure.
    ''' </summary>
    Private Function getuser(ByVal userid As String) As String
        Dim url As String = "http://ext.nicovideo.jp/thumb_user/" + userid + "/friend" ' リクエストを送る先のURL
        Dim httpWebRequest As HttpWebRequest = HttpWebRequest.Create(url)
        httpWebRequest.CookieContainer = cookies
        Dim favoriteliststring As String
        Try
            ' レスポンスを受け取る
            Using response As HttpWebResponse = httpWebRequest.GetResponse()
                ' レスポンスのストリームを得る
                Using stream As IO.StreamReader = New IO.StreamReader(response.GetResponseStream())
                    favoriteliststring = stream.ReadToEnd()
                End Using
            End Using
            ' If the page shows a login form instead of the profile, the user is told and "" is
            ' returned.
            If InStr(1, favoriteliststring, "ログインフォーム") > 1 Then

                getuser = ""
                Msgboxform.Text = "エラー"
                Msgboxform.Label1.Text = "名前の取得に失敗しました"
                Msgboxform.Show()
                Exit Function

            End If
            Dim username As String
            ' Takes everything after "<title>"; private profiles fall back to getuser2.
            username = Mid(favoriteliststring, InStr(1, favoriteliststring, "<title>") + Len("<title>"), Len(favoriteliststring))
            If username.Contains("非公開プロフィール‐ニコニコ動画") = True Then
                username = getuser2(userid)

            Else

                ' Keeps the text before the suffix, so a title "abc さんのプロフィール‐…" gives "abc". A
                ' missing suffix makes the Mid length -1, which throws and returns "".
                username = Mid(username, 1, InStr(1, username, "さんのプロフィール") - 1)

            End If
            getuser = username
        Catch ex As Exception
            getuser = ""
        End Try
    End Function

    ''' <summary>
    ''' Same steps as getuser, but it reads a different page and cuts at a different title suffix. A
    ''' missing suffix throws and returns "".
    ''' </summary>
    Private Function getuser2(ByVal userid As String) As String
        Dim url As String = "http://www.nicovideo.jp/user/" + userid + "/friend" ' リクエストを送る先のURL
        Dim httpWebRequest As HttpWebRequest = HttpWebRequest.Create(url)
        httpWebRequest.CookieContainer = cookies
        Dim favoriteliststring As String
        Try
            ' レスポンスを受け取る
            Using response As HttpWebResponse = httpWebRequest.GetResponse()
                ' レスポンスのストリームを得る
                Using stream As IO.StreamReader = New IO.StreamReader(response.GetResponseStream())
                    favoriteliststring = stream.ReadToEnd()
                End Using
            End Using
            If InStr(1, favoriteliststring, "ログインフォーム") > 1 Then

                getuser2 = ""
                Msgboxform.Text = "エラー"
                Msgboxform.Label1.Text = "名前の取得に失敗しました"
                Msgboxform.Show()
                Exit Function

            End If
            Dim username As String
            username = Mid(favoriteliststring, InStr(1, favoriteliststring, "<title>") + Len("<title>"), Len(favoriteliststring))
            If username.Contains("非公開プロフィール‐ニコニコ動画") Then
            End If
            username = Mid(username, 1, InStr(1, username, "さんのユーザーページ‐ニコニコ動画(原宿)") - 1)

            getuser2 = username
        Catch ex As Exception
            getuser2 = ""
        End Try
    End Function
    Private Sub ユーザーページを開くToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ユーザーページを開くToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim index As Integer
        Dim r As DataGridViewRow
        With DataGridView1

            For Each r In DataGridView1.SelectedRows
                index = r.Index
            Next
            index = DataGridView1.CurrentRow.Index
            Dim id As String = DataGridView1.CurrentRow.Cells(6).Value
            ' Opens the user's page with the browser at bropath. Quotes are stripped from the id
            ' so it cannot end the quoted argument early.
            Shell(bropath + " ""http://www.nicovideo.jp/user/" + Replace(id, """", "") + """", AppWinStyle.NormalFocus, 0)
        End With
    End Sub

    Private Sub NGユーザーに追加ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NGユーザーに追加ToolStripMenuItem.Click
        Dim index As Integer
        Dim r As DataGridViewRow
        For Each r In DataGridView1.SelectedRows
            index = r.Index
        Next

        ' Takes the last row in SelectedRows, or row 0 when none is selected.
        Dim user As String = DataGridView1.Rows(index).Cells(6).Value
        If MessageBox.Show(user + "をＮＧユーザーに追加しますか？", "ＮＧユーザー追加", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            ' After confirmation, sends an add request for this user id under LIVEID with the
            ' shared cookies. Web and XML errors are swallowed.
            Dim url As String = String.Format("http://watch.live.nicovideo.jp/api/configurengword?video={0}&mode=add&source={1}&type=id&use_case_unify=false", LIVEID, user)
            Dim httpWebRequest As HttpWebRequest = HttpWebRequest.Create(url)
            httpWebRequest.CookieContainer = cookies

            Try
                ' レスポンスを受け取る
                Using response As HttpWebResponse = httpWebRequest.GetResponse()
                    ' レスポンスのストリームを得る
                    Using stream As IO.StreamReader = New IO.StreamReader(response.GetResponseStream())
                        Dim favoriteliststring As String = stream.ReadToEnd()
                        Dim xml As New XmlDocument
                        xml.XmlResolver = Nothing
                        xml.LoadXml(favoriteliststring)

                        Dim root As XmlNode = xml("response_ngword")
                        If root.Attributes("status").Value = "ok" Then
                        End If
                    End Using
                End Using
            Catch ex As System.Net.WebException
            Catch ex As Xml.XmlException
            End Try
        Else

        End If

    End Sub

    Private Sub このユーザーの枠内コメント座席内ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles このユーザーの枠内コメント座席内ToolStripMenuItem.Click
        ' Hands the grid, table, SQL helper and this window's label to StandingMenu.UserComments.
        StandingMenu.UserComments(DataGridView1, tbl, Sqlclass, "立ち見H")
    End Sub

    Private Sub URLを開くToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles URLを開くToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim index As Integer
        Dim r As DataGridViewRow
        For Each r In DataGridView1.SelectedRows
            index = r.Index
        Next
        index = DataGridView1.CurrentRow.Index
        ' The current row's comment text is searched for a URL to open.
        Dim mesageall As String = DataGridView1.Rows(index).Cells(1).Value
        urlfilter(mesageall)
    End Sub
    Private Function urlnuki(ByVal come As String) As String
        Dim s As Integer
        urlnuki = ""
        Try
            If come.Contains("http://") Then
                come = Mid(come, InStr(1, come, "http://"), Len(come))
                For s = 1 To Len(come)
                    Dim es As Integer = LenB(StrConv(Mid(come, s, 1), vbNarrow))
                    If es = 2 Then
                        Exit For
                    End If
                Next
                come = Mid(come, 1, s - 1)
                come = Replace(come, " ", "")
                come = Replace(come, "　", "")
                urlnuki = come
            Else
            End If
        Catch
            urlnuki = ""
        End Try
    End Function
    Private Sub urlfilter(ByVal come As String)
        Dim s As Integer
        Try
            come = Mid(come, InStr(1, come, "http://"), Len(come))
            For s = 1 To Len(come)
                Dim es As Integer = LenB(StrConv(Mid(come, s, 1), vbNarrow))
                If es = 2 Then
                    Exit For
                End If
            Next
            come = Mid(come, 1, s - 1)
            come = Replace(come, " ", "")
            come = Replace(come, "　", "")
            come = come
            ' Launches the browser at bropath with the URL in quotes; any quote characters in it
            ' are removed first.
            Shell(bropath + " """ + Replace(come, """", "") + """", AppWinStyle.NormalFocus, 0)
            Exit Sub
        Catch ex As Exception

            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub デフォルトに戻すToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles デフォルトに戻すToolStripMenuItem.Click
        ' Resets the font to size 11 and the row template to 21 pixels; rows already added keep
        ' their height.
        DataGridView1.RowsDefaultCellStyle.Font = New System.Drawing.Font("MS UI Gothic", 11)
        DataGridView1.RowTemplate.Height = 21
    End Sub

    Private Sub 設定ダイアログToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 設定ダイアログToolStripMenuItem.Click
        Dim FD As New FontDialog
        FD.Font = DataGridView1.RowsDefaultCellStyle.Font
        ' Font sizes are limited to 9–21. Row template height is size + 10, so a 12 pt font gives
        ' 22.
        FD.MaxSize = 21
        FD.MinSize = 9
        If FD.ShowDialog = Windows.Forms.DialogResult.OK Then
            DataGridView1.RowsDefaultCellStyle.Font = FD.Font
            DataGridView1.RowTemplate.Height = FD.Font.Size + 10
        Else

        End If
    End Sub

    ''' <summary>
    ''' Saves the order and width of the three visible columns, the window size, topmost and font to
    ''' configH.sav beside the executable. FileMode.Create overwrites the previous file.
    ''' </summary>
    Private Sub configsave()

        Dim config As New tatimic
        config.noindex = DataGridView1.Columns(0).DisplayIndex
        config.noWidth = DataGridView1.Columns(0).Width
        config.messageindex = DataGridView1.Columns(1).DisplayIndex
        config.messagewidth = DataGridView1.Columns(1).Width
        config.koteindex = DataGridView1.Columns(2).DisplayIndex
        config.kotewidth = DataGridView1.Columns(2).Width
        config.mesizewidth = Me.Size.Width
        config.mesizeHeight = Me.Size.Height
        config.topmostc = 常に手前ToolStripMenuItem.Checked
        config.fontname = DataGridView1.RowsDefaultCellStyle.Font.Name
        config.fontsize = DataGridView1.RowsDefaultCellStyle.Font.Size
        config.fontb = DataGridView1.RowsDefaultCellStyle.Font.Bold
        config.fontI = DataGridView1.RowsDefaultCellStyle.Font.Italic

        ' シリアル化するクラスを指定して XmlSerializer作成
        Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(tatimic))
        ' ファイルを開く
        Dim fs As New IO.FileStream(My.Application.Info.DirectoryPath + "\configH.sav", IO.FileMode.Create)
        ' シリアル化し XMLファイルに保存
        serializer.Serialize(fs, config)
        ' ファイルを閉じる
        fs.Close()

    End Sub
    ''' <summary>
    ''' Reverses configsave. It must run after the grid's columns exist, which is why Form1_Load
    ''' calls it after binding the table.
    ''' </summary>
    Private Sub configload()
        ' シリアル化したクラスを指定して XmlSerializer作成
        Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(tatimic))
        ' ファイルを開く
        Dim fs As New IO.FileStream(My.Application.Info.DirectoryPath + "\configH.sav", IO.FileMode.Open)
        ' XMLファイルから読み込み、逆シリアル化する
        Dim config As tatimic = serializer.Deserialize(fs)
        ' ファイルを閉じる
        fs.Close()
        fs = Nothing
        System.GC.Collect(2)
        DataGridView1.Columns(0).DisplayIndex = config.noindex
        DataGridView1.Columns(0).Width = config.noWidth
        DataGridView1.Columns(1).DisplayIndex = config.messageindex
        DataGridView1.Columns(1).Width = config.messagewidth
        DataGridView1.Columns(2).DisplayIndex = config.koteindex
        DataGridView1.Columns(2).Width = config.kotewidth
        Me.Size = New System.Drawing.Size(config.mesizewidth, config.mesizeHeight)
        常に手前ToolStripMenuItem.Checked = config.topmostc
        Me.TopMost = 常に手前ToolStripMenuItem.Checked
        ' The font is applied only when the saved name is non-empty and the size nonzero. Bold and
        ' italic each build a fresh font, so with both set, italic replaces bold.
        If config.fontname <> "" And config.fontsize <> 0 Then
            DataGridView1.RowsDefaultCellStyle.Font = New System.Drawing.Font(config.fontname, config.fontsize)

            If config.fontb = True Then
                DataGridView1.RowsDefaultCellStyle.Font = New System.Drawing.Font(config.fontname, config.fontsize, System.Drawing.FontStyle.Bold)
            End If
            If config.fontI = True Then
                DataGridView1.RowsDefaultCellStyle.Font = New System.Drawing.Font(config.fontname, config.fontsize, System.Drawing.FontStyle.Italic)
            End If
            ' Same height rule as the font dialog: size + 10.
            DataGridView1.RowTemplate.Height = config.fontsize + 10
        End If
    End Sub
    ''' <summary>
    ''' Posts a comment for broadcast lv. cmd and come are URL-encoded as UTF-8, so the form body is
    ''' plain ASCII and ASCII bytes suffice; the global token is appended. The reply is read and
    ''' discarded, and all errors are swallowed. The cookies parameter shadows the shared cookies.
    ''' </summary>
    Public Sub mastercoment(ByVal lv As String, ByVal cmd As String, ByVal come As String, ByVal cookies As CookieContainer)
        Try

            Dim encoding As Encoding = System.Text.Encoding.GetEncoding("UTF-8")
            Dim urlen As String = HttpUtility.UrlEncode(come, encoding)
            cmd = HttpUtility.UrlEncode(cmd, encoding)
            Dim enc As Encoding = System.Text.Encoding.GetEncoding("UTF-8")
            Dim resStream As Stream
            Dim postData As String = "is184=1&mail=" + cmd + "&body=" + urlen + "&token=" + token
            ' The globals uneicome and uneicmd are cleared before every send.
            uneicome = ""
            uneicmd = ""
            Dim bytes() As Byte = System.Text.Encoding.ASCII.GetBytes(postData)
            Dim request As System.Net.HttpWebRequest = CType(WebRequest.Create("http://watch.live.nicovideo.jp/api/broadcast/" + lv), HttpWebRequest)
            request.CookieContainer = cookies
            request.Method = "POST"
            request.ContentType = "application/x-www-form-urlencoded"
            request.ContentLength = bytes.Length
            request.CookieContainer = cookies
            Dim reqStream As System.IO.Stream = request.GetRequestStream()
            reqStream.Write(bytes, 0, bytes.Length)
            reqStream.Close()
            Dim response As WebResponse = request.GetResponse()
            resStream = response.GetResponseStream()
            Dim sr As New System.IO.StreamReader(resStream, enc)
            Dim ts As String = sr.ReadToEnd
            response.Close()

        Catch
        End Try
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Sends "/keepalive" with an empty command. It fires only while Timer1 is enabled, and
        ' adddatagridview restarts the countdown for each row.
        mastercoment(LIVEID, "", "/keepalive", cookies)
    End Sub
    ''' <summary>
    ''' Shape of configH.sav. XmlSerializer writes the public fields by name, so renaming a field
    ''' loses that saved value on the next load.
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
    ''' Must match adddatagridview's signature for Invoke; the parameter order equals the table's
    ''' column order.
    ''' </summary>
    Private Delegate Sub dadd(ByVal no As Long, ByVal message As String, ByVal id As String, ByVal time As String, ByVal color As String, ByVal prepre As String, ByVal uid As String)

End Class
