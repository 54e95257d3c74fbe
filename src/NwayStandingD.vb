' Shows a live stream of chat comments in a grid and lets the user act on the users who posted
' them. A reader thread started at load opens a TCP connection to the message server and sends one
' thread request. It splits the replies on NUL characters and parses each complete chat element.
' Each parsed comment is handed to the UI thread through a delegate, which adds a row to a
' DataTable bound to DataGridView1. Names and colors per user come from the SQL helper, and menu
' actions rewrite the same table columns by user ID. Layout and font are written to configD.sav on
' close and read back on load, and a timer can post keepalive comments while nusi and keepalivec
' are both set.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Xml
Imports System.Threading
Imports System.Web

Public Class NwayStandingD
    ''' <summary>
    ''' Runs Startrecivechat. Form1_Load starts it only after tbl is bound to the grid, and
    ''' FormClosing aborts it.
    ''' </summary>
    Public tr As New Thread(AddressOf Me.Startrecivechat)
    Dim Sqlclass As New SQL
    ''' <summary>
    ''' Rows are added by position: 0 No, 1 Message, 2 displayed name or ID, 3 time (passed as ""),
    ''' 4 color text "r,g,b", 5 the premium attribute, 6 the raw user ID. The menu handlers and
    ''' RowsAdded read cells 4, 5 and 6 by these positions.
    ''' </summary>
    Dim tbl As Data.DataTable
    ''' <summary>
    ''' Window message for a right button press in the non-client area. WndProc pairs it with
    ''' HTCAPTION so that a right click on the title bar opens ContextMenuStrip2.
    ''' </summary>
    Private Const WM_NCRBUTTONDOWN As Integer = &HA4
    Private Const HTCAPTION As Integer = &H2
    ''' <summary>
    ''' Settings written by XmlSerializer to configD.sav. The index and width fields hold
    ''' DisplayIndex and Width of grid columns 0 to 2. The remaining fields hold the window size,
    ''' the topmost flag and the row font.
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
    ''' Same signature as adddatagridview, so the reader thread can marshal a finished row onto the
    ''' UI thread with Me.Invoke.
    ''' </summary>
    Private Delegate Sub dadd(ByVal no As Long, ByVal message As String, ByVal id As String, ByVal time As String, ByVal color As String _
                               , ByVal prepre As String, ByVal uid As String)
    Dim _dadd As New dadd(AddressOf adddatagridview)
    Dim datagridindex As Integer
    ''' <summary>
    ''' Settings are saved before the reader thread is aborted. The IOException filter in
    ''' Startrecivechat uses the abort request to skip its error box while the window closes.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Form1.Button15.Enabled = True
        configsave()
        tr.Abort()
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Only this message and hit-test pair is kept from the base handler; every other message
        ' goes to MyBase.WndProc.
        If (m.Msg = WM_NCRBUTTONDOWN) And (m.WParam.ToInt32 = HTCAPTION) Then
            'ダイアログボックスを表示する
            ContextMenuStrip2.Show(Me, Me.PointToClient(System.Windows.Forms.Cursor.Position))
        Else
            MyBase.WndProc(m)
        End If
    End Sub

    Private Sub 閉じるToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 閉じるToolStripMenuItem.Click
        Close()
    End Sub

    Private Sub 常に手前ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 常に手前ToolStripMenuItem.Click
        ' Flips the check mark first and then copies it to TopMost, so the menu state and the
        ' window state stay equal; configsave stores the same flag.
        If 常に手前ToolStripMenuItem.Checked = True Then
            常に手前ToolStripMenuItem.Checked = False
        Else
            常に手前ToolStripMenuItem.Checked = True
        End If
        Me.TopMost = 常に手前ToolStripMenuItem.Checked
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = LIVEID & " " & title & " 立ち見D"

        DataGridView1.RowsDefaultCellStyle.Font = New Font("MS UI Gothic", 11)
        DataGridView1.AllowUserToOrderColumns = True
        DataGridView1.ReadOnly = True
        DataGridView1.MultiSelect = False
        ' The reader thread calls colorselect and coteselect for every comment, so the connection
        ' is opened before that thread starts.
        Sqlclass.sql.Open()

        DataGridView1.Columns.Clear()
        tbl = New Data.DataTable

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
        tbl.Columns.Add("ID")
        col = New DataColumn
        col.DataType = System.Type.GetType("System.Boolean")
        col.ColumnName = "Pre"
        col.AutoIncrement = False
        col.Caption = "Pre"
        col.ReadOnly = True
        col.Unique = False
        ' This string column is the seventh one and holds the raw user ID; the Boolean "Pre"
        ' column built just above is not added to tbl.
        tbl.Columns.Add("ano")

        DataGridView1.DataSource = tbl
        ' Hides columns 3 to 6 by index, leaving only No, Message and the name column visible.
        DataGridView1.Columns(6).Visible = False
        DataGridView1.Columns(5).Visible = False
        DataGridView1.Columns(4).Visible = False
        DataGridView1.Columns(3).Visible = False

        DataGridView1.Columns(0).Width = 40
        DataGridView1.Columns(1).Width = 300
        DataGridView1.Columns(2).Width = 100

        For Each o In DataGridView1.Columns
            o.SortMode = DataGridViewColumnSortMode.Automatic
        Next
        DataGridView1.ResumeLayout()

        ' This loop overrides the Automatic mode set above, so header clicks do not sort. The
        ' programmatic Sort below still sets SortOrder to Ascending, which adddatagridview checks
        ' before auto-scrolling.
        For Each c As DataGridViewColumn In DataGridView1.Columns
            c.SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        DataGridView1.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Sort(DataGridView1.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        ' When Form1's option is checked, long messages wrap and rows grow to fit; otherwise rows
        ' keep the template height.
        If Form1.CheckBox16.Checked = True Then
            DataGridView1.Columns(1).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        Else
            DataGridView1.Columns(1).DefaultCellStyle.WrapMode = DataGridViewTriState.False
            DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        End If

        ' Without a saved file, the widths and font set above stay in effect. A damaged file makes
        ' configload throw out of Load.
        If IO.File.Exists(My.Application.Info.DirectoryPath & "\configD.sav") Then
            configload()
        End If
        tr.Start()

        ' The keepalive timer runs only when both flags are set. adddatagridview restarts it on
        ' every comment.
        If nusi And keepalivec Then
            Timer1.Interval = keepalivetime
            Timer1.Enabled = True
        End If
    End Sub

    Private Sub Startrecivechat()
        Try
            Dim utile As Encoding = Encoding.UTF8
            ' Server and port are read from StadingD_Messagesever and StadingD_Messageport, so
            ' they must be set before the form loads.
            Using tcpClient As New TcpClient(StadingD_Messagesever, StadingD_Messageport)
                Using networkClient As NetworkStream = tcpClient.GetStream() 'ネットワークストリームを取得
                    Dim smes As Integer = -10

                    ' smes is written into the res_from attribute of the single request sent on
                    ' this connection.
                    Dim sendData As String = String.Format("<thread thread=""{0}"" version=""20061206"" res_from=""{1}"" /> ", StadingD_thread, smes)
                    Dim sendBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(sendData)
                    ' The format string ends in a space, a single UTF-8 byte. Overwriting that
                    ' last byte with 0 ends the request with the NUL delimiter the stream uses,
                    ' without changing the byte count.
                    sendBytes(sendBytes.Length - 1) = 0
                    networkClient.Write(sendBytes, 0, sendBytes.Length)
                    Dim values As String() 'NULL文字以外で分割し格納
                    Dim receiveData As String 'コメントデータ
                    Dim lastdata As String
                    Dim data As String
                    Dim buffer() As Byte
                    Dim bytesIn As Integer

                    ' One Decoder is reused for every read. A Decoder can hold the leading bytes
                    ' of a character that a 4096-byte read cut off, for use in its next call.
                    Dim dec As Decoder = utile.GetDecoder()
                    Do ' 受信
                        buffer = New Byte(4095) {}
                        bytesIn = networkClient.Read(buffer, 0, buffer.Length)
                        ' Read returns 0 once the server closes the connection, which ends the
                        ' loop.
                        If bytesIn = 0 Then
                            Exit Do
                        End If

                        receiveData = decodeutf8(dec, buffer, bytesIn) & "" '念のため、空文字を連結

                        ' Prepends the fragment left over from the previous read, so an element
                        ' split across two reads is rebuilt before splitting.
                        receiveData = lastdata & receiveData
                        lastdata = "" '使いきったデータは初期化

                        ' RemoveEmptyEntries drops the empty piece after a trailing NUL. Each
                        ' remaining piece is then a whole chat element, a thread reply, or an
                        ' unfinished tail.
                        values = receiveData.Split(New [String]() {vbNullChar}, StringSplitOptions.RemoveEmptyEntries)

                        For Each data In values
                            If data.StartsWith("<chat") AndAlso data.EndsWith("</chat>") Then
                                System.Threading.Thread.Sleep(10)
                                OnReceiveChat(data) 'コメントをパース
                            ElseIf data.StartsWith("<thread resultcode=") Then
                            Else
                                ' Each unmatched piece overwrites lastdata, so only the last one
                                ' is carried over. For example, a read ending in <chat no="5">hel
                                ' is kept and joined with lo</chat> from the next read.
                                lastdata = data '最後の不完全なXMLデータを格納 
                            End If

                        Next

                    Loop While networkClient.CanRead

                    tcpClient.Close()

                End Using
            End Using

        Catch ex As System.Net.Sockets.SocketException

            ' Socket errors are reported to the user, and so is a failed read below. Any other
            ' exception ends the reader thread silently.
            MsgBox(ex.Message)

        Catch ex As IO.IOException When (Threading.Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) = 0
            ' A dropped connection fails the Read with an IOException. It is shown as a socket
            ' error is, unless the window is closing and has aborted this thread.
            MsgBox(ex.Message)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' コメントが受信できた時の処理
    ''' </summary>
    ''' <param name="receiveData">受信データ</param>
    ''' <remarks></remarks>
    Sub OnReceiveChat(ByVal receiveData As String)

        ' Keeps the text up to the first closing tag. For "<chat>x</chat>", InStr gives 8 and the
        ' length 15 is longer than the 14 characters, so Mid returns the whole element.
        receiveData = Mid(receiveData, 1, InStr(1, receiveData, "</chat>") + Len("</chat>"))
        Dim doc As New System.Xml.XmlDocument
        Dim no As Int64
        Dim vpos As String
        Dim com As String
        Dim itemxml As System.Xml.XmlNode
        Dim pre As String
        Dim ano As String
        Dim usexml As String
        Dim colorrgb As String
        Dim color As String
        Dim prepre As String
        Dim pre2 As String
        Dim pre3 As String
        Dim r As String
        Dim b As String

        If InStr(1, receiveData, "<thread resultcode") >= 1 Then

            Return
        End If

        Try
            ' With no resolver, LoadXml fetches no external DTDs or entities named in received
            ' data.
            doc.XmlResolver = Nothing
            doc.LoadXml(receiveData)
            itemxml = doc.Item("chat") '最上位要素

            ' no stays 0 when the attribute is absent. A value outside Int32 makes Convert throw,
            ' and the comment is dropped by the catch below.
            If Not (itemxml.Attributes("no") Is Nothing) Then
                no = Convert.ToInt32(itemxml.Attributes("no").Value)
            End If

            com = itemxml.InnerText
            ' A chat without user_id throws here and is silently skipped; user_id is the one
            ' attribute the code reads without a check.
            usexml = itemxml.Attributes("user_id").Value
            vpos = 0
            If Not (itemxml.Attributes("vpos") Is Nothing) Then
                vpos = itemxml.Attributes("vpos").Value
            End If

            ' prepre becomes the displayed name and pre2 keeps the raw ID for column 6. A
            ' non-empty coteselect result replaces the displayed value, while the ID still
            ' identifies the user for later lookups.
            prepre = usexml
            pre2 = prepre

            pre3 = Sqlclass.colorselect(prepre)
            pre = Sqlclass.coteselect(prepre)
            If pre <> "" Then
                prepre = pre
            End If

            ' Only colorrgb leaves this block: the stored "r,g,b" text, or white "255,255,255"
            ' when the user has no stored color.
            If (pre3 <> "") Then
                r = Mid(pre3, 1, InStr(1, pre3, ",") - 1)
                b = Mid(pre3, (InStr(1, pre3, ",") + 1), Len(pre3))
                color = b
                b = Mid((b), 1, InStr(1, (b), ",") - 1)
                color = Replace(color, b & ",", "")
                colorrgb = pre3
            Else
                colorrgb = "255,255,255"


            End If

            ano = ""


            If Not (itemxml.Attributes("mail") Is Nothing) Then
                ano = itemxml.Attributes("mail").Value
            End If

            Dim tatest As String
            ' A missing premium attribute counts as 0. The value travels as text into column 5,
            ' where RowsAdded compares it with 2, 3, 6 and 7.
            If Not (itemxml.Attributes("premium") Is Nothing) Then
                tatest = itemxml.Attributes("premium").Value
            Else
                tatest = 0
            End If

            ' The string is compared with numbers, so VB converts it; a non-numeric value throws
            ' and the comment is skipped. For 6 or 7, prefixes such as "/press show red " are
            ' removed, so "/press show red hi" shows as "hi".
            If tatest = 7 Or tatest = 6 Then
                Dim lang As String() = {"white", "red", "green", "blue", "cyan", "yellow", "purple", "pink", "orange", "niconicowhite"}
                Dim lan As String
                For Each lan In lang
                    com = Replace(com, "/press show " & lan & " ", "")
                Next
            End If

            ' Invoke blocks the reader until the row is added. The arguments map to: name into
            ' column 2, empty time, color text into 4, premium into 5, raw ID into 6. If the form
            ' is gone, Invoke throws and the catch below swallows it.
            Me.Invoke(_dadd, no, com, prepre, "", colorrgb, tatest, pre2)

        Catch ex As Exception
        End Try

    End Sub
    Private Sub adddatagridview(ByVal no As Long, ByVal message As String, ByVal id As String, ByVal time As String, ByVal color As String _
                               , ByVal prepre As String, ByVal uid As String)


        ' Disabling and re-enabling the timer restarts its countdown, so a keepalive is sent only
        ' after keepalivetime milliseconds without a comment.
        If nusi And keepalivec Then
            Timer1.Enabled = False
            Timer1.Interval = keepalivetime
            Timer1.Enabled = True
        Else
            Timer1.Enabled = False
        End If
        tbl.Rows.Add(no, message, id, time, color, prepre, uid)

        Dim lastRow As Integer
        ' The index of the last visible row tells whether the user was viewing the bottom of the
        ' grid.
        lastRow = DataGridView1.Rows.GetLastRow(DataGridViewElementStates.Displayed)

        ' Follows new rows only in ascending order and only when the view was at the end. With 50
        ' rows and row 48 visible, the grid jumps to row 49; with row 30 as the last visible row,
        ' the view stays put.
        If DataGridView1.Rows.Count <> 0 And lastRow >= DataGridView1.Rows.Count - 2 And DataGridView1.SortOrder = SortOrder.Ascending Then

            DataGridView1.FirstDisplayedScrollingRowIndex = DataGridView1.RowCount - 1

            DataGridView1.ResumeLayout()
        End If
        ' In descending order, the view is pinned to row 0 only if it was already showing the top.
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
    ''' Handles both RowsAdded and CellFormatting with a late-bound argument, since both event args
    ''' have RowIndex. Colors are therefore reapplied each time a cell is formatted, and givecolor's
    ''' new value is picked up on repaint.
    ''' </summary>
    Private Sub DataGridView1_RowsAdded(ByVal sender As Object, ByVal e As Object) Handles DataGridView1.RowsAdded, DataGridView1.CellFormatting
        Try

            Dim pa As Integer = e.RowIndex
            ' Premium 2 or 3 gives orange-red message text and 6 or 7 gives blue text; other
            ' values keep the default color.
            If DataGridView1.Rows(pa).Cells(5).Value = 3 Or DataGridView1.Rows(pa).Cells(5).Value = 2 Then
                DataGridView1.Item(1, pa).Style.ForeColor = ColorTranslator.FromOle(RGB(255, 66, 0))
            End If

            If DataGridView1.Rows(pa).Cells(5).Value = 7 Or DataGridView1.Rows(pa).Cells(5).Value = 6 Then
                DataGridView1.Item(1, pa).Style.ForeColor = System.Drawing.Color.Blue
            End If
            ' Parses "r,g,b" from column 4. For "10,20,30", r is "10", b becomes "20" and g "30",
            ' and RGB receives 10, 20 and 30 as red, green and blue. Empty or malformed text
            ' throws, and that row keeps its previous back color.
            Dim pre As String = DataGridView1.Rows(pa).Cells(4).Value
            Dim r As String = Mid(pre, 1, InStr(1, pre, ",") - 1)
            Dim b As String = Mid(pre, (InStr(1, pre, ",") + 1), Len(pre))
            Dim g As String = b
            b = Mid((b), 1, InStr(1, (b), ",") - 1)
            g = Replace(g, b & ",", "")

            DataGridView1.Rows(pa).DefaultCellStyle.BackColor = ColorTranslator.FromOle(RGB(r, b, g))
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' A right click selects the clicked row and makes its first cell current before the context
    ''' menu opens. The menu handlers read CurrentRow or SelectedRows, so they act on that row.
    ''' </summary>
    Private Sub DataGridView1_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDown
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                'クリックした行を選択状態にする

                DataGridView1.ClearSelection()
                ' Header clicks (RowIndex -1) still clear the selection, then leave no row
                ' selected.
                If e.RowIndex < 0 Then
                    Return

                End If
                If e.RowIndex = -1 Then Return
                DataGridView1.Rows(e.RowIndex).Selected = True
                DataGridView1.CurrentCell =
                    DataGridView1.Rows(e.RowIndex).Cells(0)


            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ContextMenuStrip1_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        ' Passes the grid, the table, the shared index and the menu items to StandingMenu.Opening.
        StandingMenu.Opening(DataGridView1, tbl, datagridindex, IDから名前を取得, ユーザーページを開くToolStripMenuItem, NGユーザーに追加ToolStripMenuItem, URLを開くToolStripMenuItem)
    End Sub

    Private Sub 名前をつけるToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 名前をつけるToolStripMenuItem.Click
        ' deleteuser and giveaname are handed over as callbacks, so StandingMenu can update every
        ' row of a user after the SQL change.
        StandingMenu.GiveName(DataGridView1, Sqlclass, AddressOf deleteuser, AddressOf giveaname)
    End Sub
    ''' <summary>
    ''' Restores the display column to the raw ID for every row of that user. The match on column 6
    ''' is exact and case-sensitive.
    ''' </summary>
    Private Sub deleteuser(ByVal id As String)

        For num As Integer = 0 To tbl.Rows.Count - 1

            If CStr(tbl.Rows(num)(6)) = id Then

                tbl.Rows(num)(2) = tbl.Rows(num)(6)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Writes name into the display column of every row whose raw ID equals id, including rows
    ''' already on screen.
    ''' </summary>
    Public Sub giveaname(ByVal id As String, ByVal name As String)
        Dim col As String
        With tbl
            For i As Integer = 0 To tbl.Rows.Count - 1
                col = CStr(.Rows(i)(6))

                If col = id Then
                    .Rows(i)(2) = name

                End If
            Next
        End With

    End Sub

    Private Sub 色をつけるToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 色をつけるToolStripMenuItem.Click
        StandingMenu.GiveColor(DataGridView1, datagridindex, Sqlclass, AddressOf givecolor)
    End Sub
    ''' <summary>
    ''' Walks the grid rows rather than tbl. The new text goes into column 4 because the
    ''' CellFormatting handler recomputes BackColor from that cell on each repaint.
    ''' </summary>
    Private Sub givecolor(ByVal id As String, ByVal color As Color, ByVal colorrgb As String)
        Dim need As String
        With DataGridView1
            For i As Integer = 0 To DataGridView1.Rows.Count - 1

                need = .Rows(i).Cells(6).Value.ToString
                If need = id Then
                    .Rows(i).Cells(4).Value = colorrgb
                    .Rows(i).DefaultCellStyle.BackColor = color
                End If

            Next
        End With


    End Sub

    Private Sub コメントをコピーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles コメントをコピーToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim ro As Integer '選択された行インデックスを格納する変数
        For Each dr As DataGridViewRow In DataGridView1.SelectedRows
            ro = dr.Index

        Next
        ' The current row decides what is copied; the index taken from SelectedRows above is
        ' overwritten.
        ro = DataGridView1.CurrentRow.Index

        Try

            Clipboard.SetText(DataGridView1.Rows(ro).Cells(1).Value)

        Catch
            Msgboxform.Label1.Text = "コピーに失敗しました"
            Msgboxform.Text = "エラー"
            Msgboxform.Show()
        End Try
        DataGridView1.CurrentCell = Nothing
    End Sub

    Private Sub IDをコピーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IDをコピーToolStripMenuItem.Click
        Dim ro As Integer '選択された行インデックスを格納する変数
        ' Uses the last selected row. With nothing selected, ro stays 0 and row 0's ID is copied.
        For Each dr As DataGridViewRow In DataGridView1.SelectedRows
            ro = dr.Index
        Next
        Try

            Clipboard.SetText(DataGridView1.Rows(ro).Cells(6).Value)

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
    Private Function getuser(ByVal userid As String) As String
        ' Looks up the name from a profile page using the shared cookies. The name is the <title>
        ' text before the profile suffix, and a private profile falls back to getuser2.
        Dim url2 As String = "http://ext.nicovideo.jp/thumb_user/" & userid & "/friend"

        Dim req2 As HttpWebRequest = DirectCast(WebRequest.Create(url2), HttpWebRequest)
        req2.CookieContainer = cookies
        Try

            Dim lastResponse As String

            Using response2 As HttpWebResponse = DirectCast(req2.GetResponse(), HttpWebResponse)
                Using sr As New System.IO.StreamReader(response2.GetResponseStream())
                    lastResponse = sr.ReadToEnd()
                End Using
            End Using
            ' A login form in the page means the cookies were not accepted. An error box is shown
            ' and "" is returned.
            If InStr(1, lastResponse, "ログインフォーム") > 1 Then
                getuser = ""
                Msgboxform.Text = "エラー"
                Msgboxform.Label1.Text = "名前の取得に失敗しました"
                Msgboxform.Show()
                Exit Function
            End If
            ' If "<title>" is absent, InStr gives 0 and reading starts at character 8. If the
            ' suffix is then missing, Mid gets length -1 and throws, which the catch turns into
            ' "".
            Dim getthename As String = Mid(lastResponse, InStr(1, lastResponse, "<title>") + Len("<title>"), Len(lastResponse))

            If getthename.Contains("非公開プロフィール‐ニコニコ動画") Then
                getthename = getuser2(userid)
            Else
                getthename = Mid(getthename, 1, InStr(1, getthename, "さんのプロフィール") - 1)
            End If
            Return getthename

        Catch ex As Exception

            Return ""
        End Try


    End Function
    Private Function getuser2(ByVal userid As String) As String
        ' Same steps as getuser against the user page, cutting the title at that page's own
        ' suffix.
        Dim url2 As String = "http://www.nicovideo.jp/user/" & userid & "/friend"

        Dim req2 As HttpWebRequest = DirectCast(WebRequest.Create(url2), HttpWebRequest)
        req2.CookieContainer = cookies
        Try

            Dim lastResponse As String

            Using response2 As HttpWebResponse = DirectCast(req2.GetResponse(), HttpWebResponse)
                Using sr As New System.IO.StreamReader(response2.GetResponseStream())
                    lastResponse = sr.ReadToEnd()
                End Using
            End Using
            If InStr(1, lastResponse, "ログインフォーム") > 1 Then
                getuser2 = ""
                Msgboxform.Text = "エラー"
                Msgboxform.Label1.Text = "名前の取得に失敗しました"
                Msgboxform.Show()
                Exit Function
            End If
            Dim getthename As String = Mid(lastResponse, InStr(1, lastResponse, "<title>") + Len("<title>"), Len(lastResponse))
            If getthename.Contains("非公開プロフィール‐ニコニコ動画") Then
            End If
            getthename = Mid(getthename, 1, InStr(1, getthename, "さんのユーザーページ‐ニコニコ動画(原宿)") - 1)
            Return getthename

        Catch ex As Exception

            Return ""
        End Try


    End Function

    Private Sub ユーザーページを開くToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ユーザーページを開くToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim id As String
        Dim ro As Integer
        With DataGridView1
            For Each dr As DataGridViewRow In DataGridView1.SelectedRows
                ro = dr.Index
            Next
            ro = DataGridView1.CurrentRow.Index

            id = DataGridView1.CurrentRow.Cells(6).Value
            ' Quotes are stripped from the URL so it stays a single quoted argument on the command
            ' line passed to the browser at bropath.
            Shell(bropath & " """ & Replace("http://www.nicovideo.jp/user/" & id, """", "") & """", 1)

        End With
    End Sub

    Private Sub NGユーザーに追加ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NGユーザーに追加ToolStripMenuItem.Click
        Dim ro As Integer
        For Each dr As DataGridViewRow In DataGridView1.SelectedRows
            ro = dr.Index
        Next
        ' With nothing selected, ro stays 0, so the ID from row 0 is offered.
        Dim id As String = DataGridView1.Rows(ro).Cells(6).Value
        If MessageBox.Show(id & "をＮＧユーザーに追加しますか？", _
                    "ＮＧユーザー追加", _
                    MessageBoxButtons.YesNo, _
                    MessageBoxIcon.Question) = DialogResult.Yes Then

            ' LIVEID and the user ID are placed in the query string as they are. The reply's
            ' status attribute is read but changes nothing.
            Dim url As String = String.Format _
                ("http://watch.live.nicovideo.jp/api/configurengword?video={0}&mode=add&source={1}&type=id&use_case_unify=false" _
                                     , LIVEID, id)

            Dim req As HttpWebRequest = DirectCast(WebRequest.Create(url), HttpWebRequest)
            req.CookieContainer = cookies
            ' Only WebException and XmlException are caught; any other exception leaves this
            ' handler.
            Try

                Using response As HttpWebResponse = DirectCast(req.GetResponse(), HttpWebResponse)
                    Dim lastResponse As String
                    Using sr As New System.IO.StreamReader _
                (response.GetResponseStream())
                        lastResponse = sr.ReadToEnd()


                        Dim doc As New System.Xml.XmlDocument

                        doc.XmlResolver = Nothing
                        doc.LoadXml(lastResponse)

                        Dim node As System.Xml.XmlNode
                        node = doc.Item("response_ngword") '最上位要素
                        If node.Attributes("status").Value = "ok" Then

                        End If

                    End Using


                End Using
            Catch ex As System.Net.WebException


            Catch axm As XmlException

            End Try
        End If
    End Sub

    Private Sub このユーザーの枠内コメント座席内ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles このユーザーの枠内コメント座席内ToolStripMenuItem.Click
        StandingMenu.UserComments(DataGridView1, tbl, Sqlclass, "立ち見D")
    End Sub

    Private Sub URLを開くToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles URLを開くToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim come As String
        Dim ro As Integer '選択された行インデックスを格納する変数
        For Each dr As DataGridViewRow In DataGridView1.SelectedRows
            ro = dr.Index
        Next
        ro = DataGridView1.CurrentRow.Index

        come = DataGridView1.Rows(ro).Cells(1).Value
        urlfilter(come)
    End Sub
    Private Function urlnuki(ByVal come As String) As String
        Dim come2 As String = ""
        Dim bite As Int32
        Dim num As Integer
        Try
            If Not come.Contains("http://") Then
                Return come2
            End If
            come = Mid(come, InStr(1, come, "http://"), Len(come))

            For num = 1 To Len(come)
                'コメ数分回す
                bite = LenB(StrConv(Mid(come, num, 1), vbNarrow))
                '1の時は半角英数
                '2の時は全角文字（日本語）
                If bite = 2 Then
                    Exit For
                End If
            Next '次の文字の判定へ

            ' When no character has bite 2, the loop ends with num = Len + 1, so the whole tail is
            ' kept.
            come = Mid(come, 1, num - 1)
            come = Replace(come, " ", "")
            come = Replace(come, "　", "")
            come2 = come


        Catch
            come2 = ""
        End Try
        Return come2
    End Function
    Private Sub urlfilter(ByVal come As String)
        Dim result As String
        Dim bite As Int32
        Dim num As Integer
        Try
            come = Mid(come, InStr(1, come, "http://"), Len(come))
            For num = 1 To Len(come)
                'コメ数分回す
                bite = LenB(StrConv(Mid(come, num, 1), vbNarrow))
                '1の時は半角英数
                '2の時は全角文字（日本語）
                If bite = 2 Then
                    Exit For
                End If
            Next '次の文字の判定へ
            come = Mid(come, 1, num - 1)
            come = Replace(come, " ", "")
            come = Replace(come, "　", "")
            result = come
            Shell(bropath & " """ & Replace(result, """", "") & """", 1)

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
        End Try

    End Sub
    Private Sub デフォルトに戻すToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles デフォルトに戻すToolStripMenuItem.Click
        DataGridView1.RowsDefaultCellStyle.Font = New Font("MS UI Gothic", 11)
        ' RowTemplate height applies only to rows added afterwards.
        DataGridView1.RowTemplate.Height = 21
    End Sub

    Private Sub 設定ダイアログToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 設定ダイアログToolStripMenuItem.Click


        Dim dlg As New FontDialog

        dlg.Font = DataGridView1.RowsDefaultCellStyle.Font

        ' Sizes are limited to 9–21 points. Row height is size plus 10, so a 12-point font gives
        ' 22-pixel rows.
        dlg.MaxSize = 21

        dlg.MinSize = 9

        If dlg.ShowDialog = DialogResult.OK Then

            DataGridView1.RowsDefaultCellStyle.Font = dlg.Font

            DataGridView1.RowTemplate.Height = (dlg.Font.Size + 10)

        End If

    End Sub
    ''' <summary>
    ''' FileMode.Create replaces any earlier configD.sav. Only columns 0–2 are stored because the
    ''' others are hidden.
    ''' </summary>
    Private Sub configsave()
        Dim t1 As New tatimic
        t1.noindex = DataGridView1.Columns(0).DisplayIndex
        t1.noWidth = DataGridView1.Columns(0).Width
        t1.messageindex = DataGridView1.Columns(1).DisplayIndex
        t1.messagewidth = DataGridView1.Columns(1).Width
        t1.koteindex = DataGridView1.Columns(2).DisplayIndex
        t1.kotewidth = DataGridView1.Columns(2).Width

        t1.mesizewidth = Me.Size.Width
        t1.mesizeHeight = Me.Size.Height
        t1.topmostc = 常に手前ToolStripMenuItem.Checked

        t1.fontname = DataGridView1.RowsDefaultCellStyle.Font.Name
        t1.fontsize = DataGridView1.RowsDefaultCellStyle.Font.Size
        t1.fontb = DataGridView1.RowsDefaultCellStyle.Font.Bold
        t1.fontI = DataGridView1.RowsDefaultCellStyle.Font.Italic

        Dim xs As System.Xml.Serialization.XmlSerializer
        xs = New System.Xml.Serialization.XmlSerializer(GetType(tatimic))
        Dim fs As New System.IO.FileStream( _
            My.Application.Info.DirectoryPath & "\configD.sav", System.IO.FileMode.Create)

        xs.Serialize(fs, t1)
        fs.Close()
    End Sub
    ''' <summary>
    ''' Opening or deserializing errors are not caught here; they propagate to Form1_Load.
    ''' </summary>
    Private Sub configload()
        Dim t1 As tatimic
        Dim xs As System.Xml.Serialization.XmlSerializer
        xs = New System.Xml.Serialization.XmlSerializer(GetType(tatimic))

        Dim fs As New System.IO.FileStream( _
            My.Application.Info.DirectoryPath & "\configD.sav", System.IO.FileMode.Open)

        t1 = DirectCast(xs.Deserialize(fs), tatimic)

        fs.Close()
        fs = Nothing

        System.GC.Collect(2)

        DataGridView1.Columns(0).DisplayIndex = t1.noindex
        DataGridView1.Columns(0).Width = t1.noWidth
        DataGridView1.Columns(1).DisplayIndex = t1.messageindex
        DataGridView1.Columns(1).Width = t1.messagewidth
        DataGridView1.Columns(2).DisplayIndex = t1.koteindex
        DataGridView1.Columns(2).Width = t1.kotewidth

        Me.Size = New System.Drawing.Size(t1.mesizewidth, t1.mesizeHeight)
        常に手前ToolStripMenuItem.Checked = t1.topmostc
        Me.TopMost = 常に手前ToolStripMenuItem.Checked
        ' A zero size (the Single default) or empty name leaves the current font. Bold and Italic
        ' each build a new Font from name and size with just that one style.
        If t1.fontname <> "" And t1.fontsize <> Nothing Then
            DataGridView1.RowsDefaultCellStyle.Font = New Font(t1.fontname, t1.fontsize)
            If t1.fontb Then
                DataGridView1.RowsDefaultCellStyle.Font = New Font(t1.fontname, t1.fontsize, FontStyle.Bold)
            End If
            If t1.fontI Then
                DataGridView1.RowsDefaultCellStyle.Font = New Font(t1.fontname, t1.fontsize, FontStyle.Italic)
            End If
            ' Uses the same size-plus-10 row height as the font dialog.
            DataGridView1.RowTemplate.Height = (t1.fontsize + 10)
        End If

    End Sub
    Public Sub mastercoment(ByVal lv As String, ByVal cmd As String, ByVal come As String, ByVal cookies As CookieContainer)

        Try
            Dim utf8Enc As Encoding = Encoding.GetEncoding("UTF-8")
            ' UrlEncode leaves only ASCII characters, so the ASCII encoding below keeps every byte
            ' and ContentLength matches the body.
            come = HttpUtility.UrlEncode(come, utf8Enc)
            cmd = HttpUtility.UrlEncode(cmd, utf8Enc)
            Dim enc As Encoding = Encoding.GetEncoding("UTF-8")

            ' Posts the body text and the mail commands with the module-level token. The response
            ' is read and discarded, and any failure is swallowed.
            Dim sendString As String = _
            ("is184=1&mail=" & cmd & "&body=" & come & _
             "&token=" & token)

            ' Clears the shared uneicome and uneicmd values each time a post is attempted.
            uneicome = ""
            uneicmd = ""
            Dim byteArray As Byte() = Encoding.ASCII.GetBytes(sendString)
            Dim req As HttpWebRequest = DirectCast(WebRequest.Create _
                ("http://watch.live.nicovideo.jp/api/broadcast/" & lv), HttpWebRequest)
            req.CookieContainer = cookies
            req.Method = "POST"
            req.ContentType = "application/x-www-form-urlencoded"
            req.ContentLength = byteArray.Length


            ' The cookies parameter, not the form's field, is used for this request.
            req.CookieContainer = cookies

            Dim stream As System.IO.Stream = req.GetRequestStream()

            stream.Write(byteArray, 0, byteArray.Length)
            stream.Close()

            'リクエストを送信する
            Dim res As WebResponse = req.GetResponse()

            Dim resStream As System.IO.Stream = res.GetResponseStream()
            Dim reader As New System.IO.StreamReader(resStream, enc)
            Dim resString As String = reader.ReadToEnd()
            res.Close()

        Catch
        End Try


    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Runs on the UI thread, so the window waits while the keepalive post completes.
        mastercoment(LIVEID, "", "/keepalive", cookies)

    End Sub
End Class
