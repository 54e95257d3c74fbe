' Shows the live chat of one extra seating area in a grid window and offers per-user actions on
' it. A background thread opens a TCP connection to the message server, splits the byte stream
' into zero-terminated XML pieces, and hands each complete chat element to OnReceiveChat.
' OnReceiveChat looks up the user's saved color and name through Sqlclass and marshals the row to
' the UI thread with Invoke. The grid is bound to the DataTable tbl, so rows added there appear at
' once, and the context-menu handlers rename, recolor, copy, open pages or register NG users by
' the raw user id kept in column 6. Column layout, window size and font are written to configG.sav
' on closing and restored on load, and a timer can post keepalive comments while no comment
' arrives.
Imports System.ComponentModel
Imports System.IO
Imports System.Net.WebRequestMethods
Imports System.Windows.Forms
Imports System.Xml
Imports System.Xml.Serialization
Imports CookieGetterSharp
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Public Class NwayStandingG
    ''' <summary>
    ''' Created with the form and started at the end of Form1_Load. A Thread object can be started
    ''' only once, so each window instance has its own receive session, which is ended by Abort in
    ''' FormClosing.
    ''' </summary>
    Public tr As New System.Threading.Thread(AddressOf Startrecivechat)

#Region "強制前面"
    ''' <summary>
    ''' With HTCAPTION in WParam, this non-client right-button-down message means the click landed
    ''' on the title bar.
    ''' </summary>
    Private Const WM_NCRBUTTONDOWN As Integer = &HA4
    ' マウスの右ボタンクリック
    Private Const HTCAPTION As Integer = 2
    ' キャプション
    ''' <summary>
    ''' 右クリックによるContextMenuStripの表示
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' A right click on the title bar shows ContextMenuStrip2 at the cursor and the message is
        ' not passed on, so the default window menu does not appear. Every other message goes to
        ' the base handler.
        If m.Msg = WM_NCRBUTTONDOWN And CType(m.WParam.ToInt32, Integer) = HTCAPTION Then
            ContextMenuStrip2.Show(Me, Me.PointToClient(Cursor.Position))
        Else
            MyBase.WndProc(m)
        End If
    End Sub

    Private Sub 閉じるToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 閉じるToolStripMenuItem.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Toggles the Checked state itself and then copies it to TopMost. configsave stores the same
    ''' flag, so the menu check and the window state stay in step after a reload.
    ''' </summary>
    Private Sub 常に手前ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 常に手前ToolStripMenuItem.Click
        If Me.常に手前ToolStripMenuItem.Checked = True Then
            Me.常に手前ToolStripMenuItem.Checked = False
        Else
            Me.常に手前ToolStripMenuItem.Checked = True
        End If
        Me.TopMost = Me.常に手前ToolStripMenuItem.Checked
    End Sub
#End Region
    Dim Sqlclass As New SQL
    ''' <summary>
    ''' The order matters: the button on Form1 is re-enabled, the layout is saved while the grid
    ''' still exists, and only then is the receive thread aborted so that it stops reading from the
    ''' socket.
    ''' </summary>
    Private Sub NwayStandingG_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Form1.Button73.Enabled = True
        configsave()
        tr.Abort()

    End Sub
    ''' <summary>
    ''' Backing store bound to DataGridView1. Received comments and the rename and name-reset
    ''' callbacks all work on its rows.
    ''' </summary>
    Dim tbl As DataTable

    ''' <summary>
    ''' Builds and binds tbl before tr.Start, so the first chat handed to adddatagridview already
    ''' has a table to go into.
    ''' </summary>
    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Text = LIVEID + " " + title + " 立ち見G"
        Me.Size = NwayStandingA.Size
        Me.DataGridView1.RowsDefaultCellStyle.Font = New Font("MS UI Gothic", 11)
        Me.DataGridView1.AllowUserToOrderColumns = True
        DataGridView1.ReadOnly = True
        DataGridView1.MultiSelect = False

        ' Opened once, before the receive thread starts and before any color or name lookup for
        ' incoming comments.
        Sqlclass.sql.Open()
        'リストを全クリア
        Me.DataGridView1.Columns.Clear()
        'DataTable作成
        tbl = New DataTable
        ' Columns by position are 0 No (Int32), 1 Message, 2 ID&NAME, 3 TIME, 4 color, 5 ID and 6
        ' ano. adddatagridview adds rows by position, so column 5 receives the premium value and
        ' column 6 the raw user id, whatever the names say.
        Dim column As New DataColumn()
        column.DataType = Type.GetType("System.Int32")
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
        column = New DataColumn()
        column.DataType = Type.GetType("System.Boolean")
        column.ColumnName = "Pre"
        column.AutoIncrement = False
        column.Caption = "Pre"
        column.ReadOnly = True
        column.Unique = False
        tbl.Columns.Add("ano")
        Me.DataGridView1.DataSource = tbl
        ' Only No, Message and the display name stay visible. The hidden columns still hold the
        ' data that the formatting and menu handlers read by index.
        Me.DataGridView1.Columns(6).Visible = False
        Me.DataGridView1.Columns(5).Visible = False
        Me.DataGridView1.Columns(4).Visible = False
        Me.DataGridView1.Columns(3).Visible = False
        Me.DataGridView1.Columns(0).Width = 40
        Me.DataGridView1.Columns(1).Width = 300
        Me.DataGridView1.Columns(2).Width = 100
        '並び変えモード無効
        For Each mes In DataGridView1.Columns
            mes.SortMode = DataGridViewColumnSortMode.Automatic
        Next
        DataGridView1.ResumeLayout()
        ' This loop overrides the one above and leaves every column not sortable by header click.
        ' The order comes only from the Sort call below, which sorts ascending by comment number.
        For Each HDC As DataGridViewColumn In DataGridView1.Columns
            HDC.SortMode = DataGridViewColumnSortMode.NotSortable
            '並び変え不可能
        Next

        DataGridView1.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
        ' The ascending order set here is what adddatagridview checks when deciding whether to
        ' follow new rows at the bottom.
        DataGridView1.Sort(DataGridView1.Columns(0), ListSortDirection.Ascending)
        ' A checkbox on Form1 decides whether long messages wrap. With wrapping on, each row's
        ' height grows to fit its cells.
        If Form1.CheckBox16.Checked = True Then

            DataGridView1.Columns(1).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells

        Else
            DataGridView1.Columns(1).DefaultCellStyle.WrapMode = DataGridViewTriState.False
            DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        End If
        ' The saved layout is applied only when the file exists; otherwise the defaults set above
        ' stay.
        If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\configG.sav") = True Then
            configload()
        End If


        tr.Start()

        ' The keepalive timer runs only when both the nusi and keepalivec flags are set, and
        ' keepalivetime is used as its interval in milliseconds.
        If nusi Then
            If keepalivec = True Then

                Timer1.Interval = keepalivetime
                Timer1.Enabled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs on tr for the life of the window. It sends one thread request, then reads until the
    ''' server closes the stream. A read can end in the middle of a chat element, so the unfinished
    ''' tail is kept in recvcome and put in front of the next read.
    ''' </summary>
    Private Sub Startrecivechat()
        Try

            Dim enc As Encoding = Encoding.UTF8
            Using client As TcpClient = New TcpClient(StadingG_Messagesever, StadingG_Messageport)
                Using ns As NetworkStream = client.GetStream()
                    ' The request string ends with a space so that its last byte can be
                    ' overwritten below.
                    Dim ins As String = String.Format("<thread thread=""{0}"" version=""20061206"" res_from=""{1}"" /> ", StadingG_thread, -10)
                    Dim bytes As Byte() = Encoding.UTF8.GetBytes(ins)
                    ' The trailing space is one byte in UTF-8, so replacing it with a zero byte
                    ' adds the same terminator the reply stream is split on below, while leaving
                    ' the XML intact.
                    bytes(bytes.Length - 1) = 0
                    ns.Write(bytes, 0, bytes.Length)
                    Dim recvcome As String = ""
                    ' The same Decoder instance is passed for every read. A Decoder can hold the
                    ' bytes of a character that is split across two reads.
                    Dim dec As Decoder = enc.GetDecoder()
                    Do
                        Dim resBytes As Byte() = New Byte(4095) {}
                        ' Read blocks until data arrives and returns at most 4096 bytes per call.
                        Dim resSize As Integer = ns.Read(resBytes, 0, resBytes.Length)
                        ' Readは0が返ったら切断されたと判断する
                        If resSize = 0 Then
                            Exit Do
                        End If
                        ' recvDataは受信した文字列
                        Dim recvData As String = decodeutf8(dec, resBytes, resSize)

                        ' Example: one read yields <chat no="1">a</chat>, a zero byte, then <chat
                        ' no="2">b. The first piece is handled and the second is stored; the next
                        ' read, </chat> plus a zero byte, is joined to it and forms a complete
                        ' element.
                        recvData = recvcome + recvData
                        recvcome = ""
                        ' Empty entries are dropped, so consecutive or trailing zero bytes produce
                        ' no pieces.
                        Dim tes As String() = recvData.Split(New String() {vbNullChar}, StringSplitOptions.RemoveEmptyEntries)

                        For Each t In tes
                            If t.StartsWith("<chat") AndAlso t.EndsWith("</chat>") Then
                                ' Pauses 10 ms before each comment is handed on.
                                Threading.Thread.Sleep(10)
                                OnReceiveChat(t)
                            ElseIf t.StartsWith("<thread resultcode=") Then

                            Else
                                ' Anything that is neither a complete chat nor a thread result is
                                ' treated as an incomplete piece and carried to the next read.
                                ' Only the last such piece of a read is kept.
                                recvcome = t

                            End If

                        Next
                    Loop While ns.CanRead

                    client.Close()
                End Using
            End Using
        Catch ex As System.Net.Sockets.SocketException
            ' Socket errors and failed reads are shown to the user; any other exception ends the
            ' loop without a message.
            MsgBox(ex.Message)
        Catch ex As IO.IOException When (Threading.Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) = 0
            ' A dropped connection fails the Read with an IOException. It is shown as a socket
            ' error is, unless the window is closing and has aborted this thread.
            MsgBox(ex.Message)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Parses one chat element, resolves its display name and color, and adds it to the grid
    ''' through Invoke, because it runs on the receive thread. Any failure while parsing or looking
    ''' up, including a missing user_id attribute, is swallowed and the comment is dropped.
    ''' </summary>
    Public Sub OnReceiveChat(receiveData As String)
        ' InStr gives the 1-based start p of the first </chat>. For input that ends there, the
        ' string length is p+6, so the requested length p+7 runs past the end and Mid returns the
        ' whole string.
        receiveData = Mid(receiveData, 1, Strings.InStr(1, receiveData, "</chat>", CompareMethod.Binary) + Len("</chat>"))
        Dim xmlDoc As XmlDocument = New XmlDocument
        ' With no resolver set, the parser does not fetch external resources referenced by the
        ' XML.
        xmlDoc.XmlResolver = Nothing
        Dim color As String
        Dim msgText As String
        Dim id As String
        Dim iii As Int64

        If InStr(1, receiveData, "<thread resultcode", CompareMethod.Binary) >= 1 Then

        Else
            Try
                xmlDoc.LoadXml(receiveData)
                Dim elemChat = xmlDoc("chat")
                If Not elemChat.Attributes("no") Is Nothing Then
                    ' A missing no attribute leaves iii at 0.
                    iii = Convert.ToInt32(elemChat.Attributes("no").Value)
                End If
                msgText = elemChat.InnerText
                id = elemChat.Attributes("user_id").Value

                Dim vpos As String = 0
                If Not elemChat.Attributes("vpos") Is Nothing Then
                    vpos = elemChat.Attributes("vpos").Value
                End If

                ' uidno keeps the raw user id, because id may be replaced below by a saved name.
                ' The raw id goes to hidden column 6 for later per-user lookups.
                Dim uid = id
                Dim uidno = id
                'コメント色せんたく
                color = Sqlclass.colorselect(id)
                ' A non-empty saved name replaces the id that is shown in the ID&NAME column.
                Dim cote As String = Sqlclass.coteselect(id)
                If cote <> "" Then
                    id = cote
                End If

                '色があるか否か
                If color <> "" Then
                    Dim R As String = Mid(color, 1, InStr(1, color, ",") - 1)
                    Dim G As String = Mid(color, InStr(1, color, ",") + 1, Len(color))
                    Dim B As String = G

                    G = Mid(G, 1, InStr(1, G, ",") - 1)

                    B = Replace(B, G + ",", "", 1, -1, CompareMethod.Binary)

                    color = color
                Else
                    ' With no saved color the row gets "255,255,255", which the formatting handler
                    ' turns into a white background.
                    color = "255,255,255"
                End If
                Dim email As String = ""
                If Not elemChat.Attributes("mail") Is Nothing Then
                    email = elemChat.Attributes("mail").Value
                End If
                Dim premium As String
                ' A comment without a premium attribute is treated as premium 0.
                If Not elemChat.Attributes("premium") Is Nothing Then
                    premium = elemChat.Attributes("premium").Value
                Else
                    premium = 0
                End If
                ' For premium values 6 and 7, every "/press show <color> " prefix naming one of
                ' the listed colors is removed from the text before display.
                If premium = 7 Or premium = 6 Then
                    Dim teama As String() = {"white", "red", "green", "blue", "cyan", "yellow", "purple", "pink", "orange", "niconicowhite"}
                    For Each s In teama
                        msgText = Replace(msgText, "/press show " + s + " ", "", 1, -1, CompareMethod.Binary)
                    Next

                End If
                ' Invoke runs adddatagridview on the UI thread and blocks until it returns. An
                ' empty string is passed for the time column.
                Invoke(_dadd, iii, msgText, id, "", color, premium, uidno)

            Catch ex As Exception

            End Try

        End If
    End Sub
    ''' <summary>
    ''' The signature matches adddatagridview, so Invoke can pass the seven values by position.
    ''' </summary>
    Private Delegate Sub dadd(no As Long, message As String, id As String, time As String, color As String, prepre As String, uid As String)

    Private _dadd As New dadd(AddressOf adddatagridview)
    Dim datagridindex As Integer
    ''' <summary>
    ''' Runs on the UI thread. It restarts the keepalive timer on each comment, so a keepalive is
    ''' sent only after keepalivetime passes with no comment. It then adds the row and keeps the
    ''' view pinned to the newest comment.
    ''' </summary>
    Private Sub adddatagridview(no As Long, msgText As String, id As String, timeText As String, color As String, prepre As String, uid As String)

        If nusi And keepalivec Then
            ' Disabling and re-enabling the timer restarts its countdown from zero.
            Timer1.Enabled = False
            Timer1.Interval = keepalivetime
            Timer1.Enabled = True
        Else
            Timer1.Enabled = False
        End If


        '書き込む
        tbl.Rows.Add(no, msgText, id, timeText, color, prepre, uid)

        Dim lastrow As Integer
        lastrow = DataGridView1.Rows.GetLastRow(DataGridViewElementStates.Displayed)

        '　gride または　　位置がしたぎりぎり		これは通常
        If DataGridView1.Rows.Count <> 0 And lastrow >= DataGridView1.Rows.Count - 2 And DataGridView1.SortOrder = SortOrder.Ascending Then
            ' Example: with 50 rows the condition needs lastrow ≥ 48. A user viewing up to row 48
            ' or 49 is scrolled to row 49, while one who has scrolled further up stays where they
            ' are.
            DataGridView1.FirstDisplayedScrollingRowIndex = DataGridView1.RowCount - 1
            DataGridView1.ResumeLayout()
        End If
        '逆に　　位置がしたぎりぎり
        If DataGridView1.SortOrder = SortOrder.Descending Then
            Console.WriteLine(DataGridView1.Rows.GetFirstRow(DataGridViewElementStates.Displayed))
            ' In descending order, the view is held at the top only when the first displayed row
            ' is already row 0.
            If DataGridView1.Rows.GetFirstRow(DataGridViewElementStates.Displayed) = 0 Then
                DataGridView1.FirstDisplayedScrollingRowIndex = 0
            End If
        Else
            DataGridView1.ResumeLayout()
        End If
    End Sub

    ''' <summary>
    ''' Handles both RowsAdded and CellFormatting, with e typed as Object, so e.RowIndex is resolved
    ''' at run time; both argument types carry a RowIndex. Because it runs for every formatted cell,
    ''' the colors are reapplied whenever rows are drawn.
    ''' </summary>
    Private Sub DataGridView1_RowsAdded(sender As System.Object, e As Object) Handles DataGridView1.RowsAdded, DataGridView1.CellFormatting
        Try
            Dim index As Integer = e.RowIndex
            ' Column 5 holds the premium value: 2 or 3 colors the message text orange-red, and 6
            ' or 7 colors it blue.
            If DataGridView1.Rows(index).Cells(5).Value = 3 Or DataGridView1.Rows(index).Cells(5).Value = 2 Then
                DataGridView1(1, index).Style.ForeColor = System.Drawing.ColorTranslator.FromOle(RGB(255, 66, 0)) ', prem
            End If
            If DataGridView1.Rows(index).Cells(5).Value = 7 Or DataGridView1.Rows(index).Cells(5).Value = 6 Then
                DataGridView1(1, index).Style.ForeColor = System.Drawing.Color.Blue ', prem
            End If
            ' Parses the "R,G,B" text in column 4. Example "255,200,100": R is "255". G starts
            ' after the first comma as "200,100" and is then cut to "200". B removes "200," from
            ' the uncut copy, leaving "100".
            Dim color As String = DataGridView1.Rows(index).Cells(4).Value
            Dim R As String = Mid(color, 1, InStr(1, color, ",") - 1)
            Dim G As String = Mid(color, InStr(1, color, ",") + 1, Len(color))
            Dim B As String = G

            G = Mid(G, 1, InStr(1, G, ",") - 1)

            B = Replace(B, G + ",", "", 1, -1, CompareMethod.Binary)

            ' If the parse fails, for example for a header index or an empty color, the exception
            ' is swallowed and the row keeps its current style.
            DataGridView1.Rows(index).DefaultCellStyle.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(R, G, B))
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DataGridView1_CellMouseDown(sender As System.Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDown
        Try
            ' A right click selects the row under the pointer and makes it current, so the
            ' context-menu handlers, which read CurrentRow or SelectedRows, act on that row. A
            ' click on the header (row index -1) only clears the selection.
            If e.Button = MouseButtons.Right Then
                DataGridView1.ClearSelection()
                If e.RowIndex < 0 Then
                    Return
                End If
                If e.RowIndex = -1 Then
                    Return
                End If
                DataGridView1.Rows(e.RowIndex).Selected = True
                DataGridView1.CurrentCell = DataGridView1.Rows(e.RowIndex).Cells(0)
            End If
        Catch ex As Exception

        End Try


    End Sub

    Private Sub ContextMenuStrip1_Opening(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        StandingMenu.Opening(DataGridView1, tbl, datagridindex, IDから名前を取得, ユーザーページを開くToolStripMenuItem, NGユーザーに追加ToolStripMenuItem, URLを開くToolStripMenuItem)
    End Sub

#Region "名前をつける"
    Private Sub 名前をつけるToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 名前をつけるToolStripMenuItem.Click
        ' deleteuser and giveaname are passed as callbacks that update the rows of this window's
        ' table.
        StandingMenu.GiveName(DataGridView1, Sqlclass, AddressOf deleteuser, AddressOf giveaname)
    End Sub
    ''' <summary>
    ''' Puts the raw id from column 6 back into the shown-name column on every row from that user.
    ''' </summary>
    Private Sub deleteuser(id As String)
        Dim index As Integer = 0
        For ii As Integer = 0 To tbl.Rows.Count - 1
            If tbl.Rows(ii)(6) = id Then
                tbl.Rows(ii)(2) = tbl.Rows(ii)(6)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Writes name into the ID&amp;NAME column of every row whose raw id in column 6 equals id.
    ''' </summary>
    Public Sub giveaname(id As String, name As String)
        Dim uid As String
        For ss As Integer = 0 To tbl.Rows.Count - 1
            uid = tbl.Rows(ss)(6)
            If uid = id Then
                tbl.Rows(ss)(2) = name
            End If
        Next
    End Sub
#End Region
#Region "色をつける"
    Private Sub 色をつけるToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 色をつけるToolStripMenuItem.Click
        StandingMenu.GiveColor(DataGridView1, datagridindex, Sqlclass, AddressOf givecolor)
    End Sub

    ''' <summary>
    ''' Works on the grid rows, not on tbl. It stores the "R,G,B" text in cell 4, which
    ''' CellFormatting parses again later, and it also sets the background directly.
    ''' </summary>
    Private Sub givecolor(id As String, color As System.Drawing.Color, colorrgb As String)
        Dim uid As String
        Dim tbls As DataGridView
        tbls = Me.DataGridView1
        For ssa As Integer = 0 To Me.DataGridView1.Rows.Count - 1
            uid = tbls.Rows(ssa).Cells(6).Value.ToString
            If uid = id Then
                tbls.Rows(ssa).Cells(4).Value = colorrgb
                tbls.Rows(ssa).DefaultCellStyle.BackColor = color
            End If

        Next
        tbls = Nothing
    End Sub
#End Region
#Region "コピー"
    Private Sub コメントをコピーToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles コメントをコピーToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim rtnRow As Integer
        For Each row As DataGridViewRow In DataGridView1.SelectedRows
            rtnRow = row.Index
        Next

        ' CurrentRow decides the row to copy; the index from the SelectedRows loop is overwritten
        ' here.
        rtnRow = DataGridView1.CurrentRow.Index
        Try
            System.Windows.Forms.Clipboard.SetText(DataGridView1.Rows(rtnRow).Cells(1).Value)
        Catch
            With Msgboxform
                .Label1.Text = "コピーに失敗しました"
                .Text = "エラー"
                .Show()
            End With
        End Try

        ' Clearing CurrentCell after copying leaves no row current. A clipboard error shows
        ' Msgboxform instead of raising.
        DataGridView1.CurrentCell = Nothing
    End Sub

    Private Sub IDをコピーToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles IDをコピーToolStripMenuItem.Click
        Dim rtnRow As Integer
        ' The last selected row is used. With no selected row, rtnRow stays 0 and the id of the
        ' first row is copied.
        For Each row As DataGridViewRow In DataGridView1.SelectedRows
            rtnRow = row.Index
        Next
        Try
            System.Windows.Forms.Clipboard.SetText(DataGridView1.Rows(rtnRow).Cells(6).Value)
        Catch
            With Msgboxform
                .Label1.Text = "コピーに失敗しました"
                .Text = "エラー"
                .Show()
            End With
        End Try

        DataGridView1.CurrentCell = Nothing

    End Sub


#End Region

    Private Sub IDから名前を取得_Click(sender As System.Object, e As System.EventArgs) Handles IDから名前を取得.Click
        StandingMenu.NameFromId(DataGridView1, Sqlclass, AddressOf getuser, AddressOf giveaname)
    End Sub

    ''' <summary>
    ''' Reads a user's nickname from a profile page, sending the shared cookies. It returns "" on
    ''' any failure, and a login page also shows an error window. Private profiles fall back to
    ''' getuser2.
    ''' </summary>
    Private Function getuser(userid As String) As String
        Dim url As String = "http://ext.nicovideo.jp/thumb_user/" + userid + "/friend"
        '要求
        Dim myReq As System.Net.HttpWebRequest = DirectCast(System.Net.WebRequest.Create(url), System.Net.HttpWebRequest)
        myReq.CookieContainer = cookies
        Try

            'ユーザ情報データ取得
            Dim user_info As String
            '取得結果
            Using myRes As System.Net.HttpWebResponse = DirectCast(myReq.GetResponse(), System.Net.HttpWebResponse)
                Using reader As New StreamReader(myRes.GetResponseStream())
                    user_info = reader.ReadToEnd()
                End Using
            End Using
            'page sounyongoukahantei


            If InStr(1, user_info, "ログインフォーム") > 1 Then
                getuser = ""
                With Msgboxform
                    .Text = "エラー"
                    .Label1.Text = "名前の取得に失敗しました"
                    .Show()
                End With
                Exit Function
            End If
            Dim aaa As String
            ' Takes everything after the first <title>. Example: "<title>abcさんのプロフィール" becomes
            ' "abc" after the cut below.
            aaa = Mid(user_info, InStr(1, user_info, "<title>") + Len("<title>"), Len(user_info))
            'ニックネームの取り出し

            If aaa.Contains("非公開プロフィール‐ニコニコ動画") Then
                aaa = getuser2(userid)
            Else
                ' If the suffix is missing, InStr returns 0 and Mid gets a length of -1, which
                ' throws; the Catch then returns "".
                aaa = Mid(aaa, 1, InStr(1, aaa, "さんのプロフィール") - 1)
            End If

            getuser = aaa
        Catch ex As System.Exception
            getuser = ""
        End Try
    End Function
    Private Function getuser2(userid As String) As String
        ' Follows the same steps as getuser against the user page, using that page's title suffix.
        ' It likewise returns "" when the suffix is absent, because Mid then throws.
        Dim url As String = "http://www.nicovideo.jp/user/" + userid + "/friend"
        '要求
        Dim myReq As System.Net.HttpWebRequest = DirectCast(System.Net.WebRequest.Create(url), System.Net.HttpWebRequest)
        myReq.CookieContainer = cookies
        Try
            'ユーザ情報データ取得
            Dim user_info As String
            '取得結果
            Using myRes As System.Net.HttpWebResponse = DirectCast(myReq.GetResponse(), System.Net.HttpWebResponse)
                Using reader As New StreamReader(myRes.GetResponseStream())
                    user_info = reader.ReadToEnd()
                End Using
            End Using
            'page sounyongoukahantei
            If InStr(1, user_info, "ログインフォーム") > 1 Then
                getuser2 = ""
                With Msgboxform
                    .Text = "エラー"
                    .Label1.Text = "名前の取得に失敗しました"
                    .Show()
                End With
                Exit Function
            End If
            Dim aaa As String
            aaa = Mid(user_info, InStr(1, user_info, "<title>") + Len("<title>"), Len(user_info))
            'ニックネームの取り出し
            If aaa.Contains("非公開プロフィール‐ニコニコ動画") Then
            End If
            aaa = Mid(aaa, 1, InStr(1, aaa, "さんのユーザーページ‐ニコニコ動画(原宿)") - 1)
            getuser2 = aaa
        Catch ex As System.Exception
            getuser2 = ""
        End Try
    End Function


    Private Sub ユーザーページを開くToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ユーザーページを開くToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        With Me.DataGridView1
            Dim rtnRow As Integer
            For Each row As DataGridViewRow In DataGridView1.SelectedRows
                rtnRow = row.Index
            Next
            rtnRow = DataGridView1.CurrentRow.Index

            Dim idmeid As String = DataGridView1.CurrentRow.Cells(6).Value
            ' The id is escaped and the URL is quoted, so it reaches the browser at bropath as a
            ' single argument.
            Shell(bropath + " ""http://www.nicovideo.jp/user/" + Uri.EscapeDataString(idmeid) + """", AppWinStyle.NormalFocus)
        End With
    End Sub

#Region "NG"
    ''' <summary>
    ''' Asks for confirmation, then registers the user's raw id as an NG id for broadcast LIVEID
    ''' with a GET request sent with the shared cookies. Network and XML errors are ignored.
    ''' </summary>
    Private Sub NGユーザーに追加ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles NGユーザーに追加ToolStripMenuItem.Click
        Dim rtnRow As Integer
        For Each row As DataGridViewRow In DataGridView1.SelectedRows
            rtnRow = row.Index
        Next
        ' Uses the last selected row. With no selected row, rtnRow stays 0 and the first row is
        ' used.
        Dim uid As String = DataGridView1.Rows(rtnRow).Cells(6).Value
        If MessageBox.Show(uid + "をＮＧユーザーに追加しますか？", "ＮＧユーザー追加", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Dim url As String = String.Format("http://watch.live.nicovideo.jp/api/configurengword?video={0}&mode=add&source={1}&type=id&use_case_unify=false", LIVEID, uid)
            Dim req As System.Net.HttpWebRequest = DirectCast(System.Net.HttpWebRequest.Create(url), System.Net.HttpWebRequest)
            req.CookieContainer = cookies
            Try
                Using res As System.Net.HttpWebResponse = DirectCast(req.GetResponse(), System.Net.HttpWebResponse)
                    Using sr As System.IO.StreamReader = New System.IO.StreamReader(res.GetResponseStream)
                        Dim resultXml As String = sr.ReadToEnd
                        Dim doc As XmlDocument = New XmlDocument
                        doc.XmlResolver = Nothing
                        doc.LoadXml(resultXml)
                        Dim elemMoved As XmlNode = doc("response_ngword")
                        If elemMoved.Attributes("status").Value = "ok" Then
                        End If
                    End Using
                End Using
            Catch ex As System.Net.WebException

            Catch ex As System.Xml.XmlException

            End Try
        End If

    End Sub

    Private Sub このユーザーの枠内コメント座席内ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles このユーザーの枠内コメント座席内ToolStripMenuItem.Click
        StandingMenu.UserComments(DataGridView1, tbl, Sqlclass, "立ち見G")
    End Sub
#End Region

    Private Sub URLを開くToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles URLを開くToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim rtnRow As Integer
        For Each row As DataGridViewRow In DataGridView1.SelectedRows
            rtnRow = row.Index
        Next
        rtnRow = DataGridView1.CurrentRow.Index

        ' The message text of the current row is scanned for a URL.
        Dim hutihutih As String = DataGridView1.Rows(rtnRow).Cells(1).Value

        urlfilter(hutihutih)


    End Sub
    Private Function urlnuki(ByVal come As String) As String
        Dim str As String = ""
        Try
            If come.Contains("http://") = False Then Return str
            come = Mid(come, InStr(1, come, "http://"), Len(come))

            Dim ii As Integer

            For ii = 1 To Len(come)


                Dim byteLen As Integer = LenB(StrConv(Mid(come, ii, 1), VbStrConv.Narrow))
                If byteLen = 2 Then
                    Exit For
                End If
            Next

            ' If no such character is found, the loop ends with ii = Len(come) + 1, so Mid keeps
            ' the whole rest of the text.
            come = Mid(come, 1, ii - 1)
            'ローカル化
            come = Replace(come, " ", "")
            come = Replace(come, "　", "")

            str = come
        Catch
            str = ""
        End Try
        Return str
    End Function
    Private Sub urlfilter(ByVal come As String)
        Try
            come = Mid(come, InStr(1, come, "http://"), Len(come))

            Dim ii As Integer

            For ii = 1 To Len(come)

                Dim byteLen As Integer = LenB(StrConv(Mid(come, ii, 1), VbStrConv.Narrow))
                If byteLen = 2 Then
                    Exit For
                End If
            Next

            come = Mid(come, 1, ii - 1)
            'ローカル化
            come = Replace(come, " ", "")
            come = Replace(come, "　", "")

            ' Double quotes are removed before the URL is wrapped in quotes, so it stays one
            ' argument on the browser command line.
            come = come
            '再生画面
            Shell(bropath + " """ + Replace(come, """", "") + """", AppWinStyle.NormalFocus)

        Catch ex As Exception
            MsgBox(ex.Message)

        Finally

        End Try
    End Sub

#Region "フォントせっていは"
    ''' <summary>
    ''' Restores the font and row height that Form1_Load sets.
    ''' </summary>
    Private Sub デフォルトに戻すToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles デフォルトに戻すToolStripMenuItem.Click
        DataGridView1.RowsDefaultCellStyle.Font = New Font("MS UI Gothic", 11)
        DataGridView1.RowTemplate.Height = 21
    End Sub

    Private Sub 設定ダイアログToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 設定ダイアログToolStripMenuItem.Click
        Dim fFont As New FontDialog()
        fFont.Font = DataGridView1.RowsDefaultCellStyle.Font
        fFont.MaxSize = 21
        fFont.MinSize = 9
        If fFont.ShowDialog() = DialogResult.OK Then
            DataGridView1.RowsDefaultCellStyle.Font = fFont.Font
            ' Row height is the point size plus 10; for example, 12 pt gives 22. The dialog limits
            ' sizes to 9 through 21.
            DataGridView1.RowTemplate.Height = fFont.Font.Size + 10
        End If

    End Sub
#End Region
#Region "コメント座を保存するといい"

    ''' <summary>
    ''' Stores the display order and width of the three visible columns, the window size, the
    ''' topmost flag and the font in configG.sav next to the program, overwriting any earlier file.
    ''' Called from FormClosing.
    ''' </summary>
    Private Sub configsave()
        Dim a As New tatimic
        a.noindex = DataGridView1.Columns(0).DisplayIndex
        a.noWidth = DataGridView1.Columns(0).Width
        a.messageindex = DataGridView1.Columns(1).DisplayIndex
        a.messagewidth = DataGridView1.Columns(1).Width
        a.koteindex = DataGridView1.Columns(2).DisplayIndex
        a.kotewidth = DataGridView1.Columns(2).Width
        a.mesizewidth = Size.Width
        a.mesizeHeight = Size.Height
        a.topmostc = 常に手前ToolStripMenuItem.Checked
        a.fontname = DataGridView1.RowsDefaultCellStyle.Font.Name
        a.fontsize = DataGridView1.RowsDefaultCellStyle.Font.Size
        a.fontb = DataGridView1.RowsDefaultCellStyle.Font.Bold
        a.fontI = DataGridView1.RowsDefaultCellStyle.Font.Italic
        'XmlSerializer作成
        Dim serializer As XmlSerializer = New XmlSerializer(GetType(tatimic))
        'FileStream作成
        Using fs As System.IO.FileStream = New System.IO.FileStream(My.Application.Info.DirectoryPath & "\configG.sav", System.IO.FileMode.Create)
            'シリアル化実行
            serializer.Serialize(fs, a)
            'ストリームを閉じる
            fs.Close()
        End Using

    End Sub
    ''' <summary>
    ''' Reverses configsave: it deserializes configG.sav and applies each value to the grid and
    ''' window. Form1_Load calls it only when the file exists.
    ''' </summary>
    Private Sub configload()
        'XmlSerializer作成
        Dim serialization As XmlSerializer = New XmlSerializer(GetType(tatimic))
        Dim datas As tatimic
        'FileStream作成
        Dim fs As System.IO.FileStream = New System.IO.FileStream(My.Application.Info.DirectoryPath & "\configG.sav", System.IO.FileMode.Open)
        '逆シリアル化
        datas = DirectCast(serialization.Deserialize(fs), tatimic)
        'ストリームを閉じる
        fs.Close()
        fs = Nothing
        GC.Collect(2)


        DataGridView1.Columns(0).DisplayIndex = datas.noindex

        DataGridView1.Columns(0).Width = datas.noWidth

        DataGridView1.Columns(1).DisplayIndex = datas.messageindex

        DataGridView1.Columns(1).Width = datas.messagewidth

        DataGridView1.Columns(2).DisplayIndex = datas.koteindex

        DataGridView1.Columns(2).Width = datas.kotewidth

        Me.Size = New Size(datas.mesizewidth, datas.mesizeHeight)
        常に手前ToolStripMenuItem.Checked = datas.topmostc
        Me.TopMost = Me.常に手前ToolStripMenuItem.Checked
        ' The font is replaced only when a name and a non-zero size were saved. Bold and italic
        ' each build a new font, so with both flags set the italic font is applied last.
        If datas.fontname <> "" And datas.fontsize <> 0 Then
            DataGridView1.RowsDefaultCellStyle.Font = New Font(datas.fontname, datas.fontsize)
            If datas.fontb Then DataGridView1.RowsDefaultCellStyle.Font = New Font(datas.fontname, datas.fontsize, FontStyle.Bold)
            If datas.fontI Then DataGridView1.RowsDefaultCellStyle.Font = New Font(datas.fontname, datas.fontsize, FontStyle.Italic)
            DataGridView1.RowTemplate.Height = datas.fontsize + 10
        End If
    End Sub
    ''' <summary>
    ''' Holds the saved layout. XmlSerializer writes each public field as an element named after the
    ''' field, so renaming a field stops older files from restoring that value.
    ''' </summary>
    Public Class tatimic
        Public noindex, messageindex, koteindex As Integer
        Public noWidth, messagewidth, kotewidth As Integer
        Public mesizewidth, mesizeHeight As Integer
        Public topmostc As Boolean
        Public fontname As String
        Public fontsize As Single
        Public fontb, fontI As Boolean

    End Class
    ''' <summary>
    ''' Posts a comment to the broadcast API for lv. The body and the mail command are URL-encoded
    ''' as UTF-8 and sent with the global token as a form POST carrying the given cookies. The
    ''' response is read and discarded, and any error is ignored.
    ''' </summary>
    Public Sub mastercoment(lv As String, cmd As String, come As String, cookies As System.Net.CookieContainer)
        Try


            Dim m_p_encoding As Encoding = Encoding.GetEncoding("UTF-8")
            Dim str As String = come


            str = System.Web.HttpUtility.UrlEncode(come, m_p_encoding)
            cmd = System.Web.HttpUtility.UrlEncode(cmd, m_p_encoding)


            Dim enc As Encoding = Encoding.GetEncoding("UTF-8")
            ' URL encoding turns the body and command into ASCII, so the ASCII encoding below
            ' keeps them unchanged.
            Dim str_comment As String = "is184=1&mail=" + cmd + "&body=" + str + "&token=" + token
            ' Clears the two shared globals.
            uneicome = ""
            uneicmd = ""

            '１）投稿データをエンコード
            Dim byte_comment As Byte() = Encoding.ASCII.GetBytes(str_comment)
            '２）リクエストの生成
            Dim request As HttpWebRequest
            request = HttpWebRequest.Create("http://watch.live.nicovideo.jp/api/broadcast/" + lv)


            request.CookieContainer = cookies
            '３）HTTPメソッドの設定
            request.Method = "POST"

            '５）ヘッダの設定
            request.ContentType = "application/x-www-form-urlencoded"
            ' ContentLength has to match the number of bytes written to the request stream.
            request.ContentLength = byte_comment.Length
            request.CookieContainer = cookies
            '６）投稿データ（バイナリ）のアップロード
            Dim m_stream_req As Stream = request.GetRequestStream()
            m_stream_req.Write(byte_comment, 0, byte_comment.Length)
            m_stream_req.Close()


            '９）投稿後レスポンスの展開
            Dim response As WebResponse = request.GetResponse()
            Dim m_stream_res As Stream = response.GetResponseStream()
            Dim reader As New StreamReader(m_stream_res, enc)
            Dim doc As String = reader.ReadToEnd()
            response.Close()

        Catch ex As Exception

        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Sends "/keepalive" with an empty command. Because adddatagridview restarts the timer on each
    ''' comment, this fires only after a full interval passes without one.
    ''' </summary>
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        mastercoment(LIVEID, "", "/keepalive", cookies)
    End Sub

End Class
