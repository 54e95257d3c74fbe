' Shows the live chat of one room in a grid, with right-click tools for each comment's author.
' Load builds the DataTable bound to the grid, opens the SQL connection and then starts a thread
' that reads NUL-separated XML frames from a TCP message server. The thread parses each chat frame
' in OnReceiveChat, looks up the author's stored color and name through Sqlclass, and hands the
' row to the UI thread with Invoke. When nusi and keepalivec are set, Timer1 posts a /keepalive
' comment after keepalivetime without incoming chat. Column layout, window size, topmost state and
' font are saved to configE.sav on closing and restored on the next load.
Imports System.IO
Imports System.Xml.Serialization
Imports System.Net
Imports System.Net.Sockets
Imports System.Web
Imports System.Threading
Imports System.ComponentModel


Public Class NwayStandingE

    ''' <summary>
    ''' Created with the form but started only at the end of Load, after tbl is bound, so no row can
    ''' arrive before the table exists; FormClosing aborts it.
    ''' </summary>
    Public tr As Thread = New Thread(AddressOf Startrecivechat)

    Dim Sqlclass As New SQL()
    ''' <summary>
    ''' Bound to DataGridView1 and filled by position: 0 No, 1 message, 2 display name, 3 time, 4
    ''' "r,g,b" color, 5 premium value (the column named ID), 6 raw user id (the column named ano).
    ''' </summary>
    Dim tbl As DataTable
    ''' <summary>
    ''' Win32 message for a right button press in the non-client area; HTCAPTION is the hit-test
    ''' code for the title bar.
    ''' </summary>
    Private Const WM_NCRBUTTONDOWN As Integer = &HA4
    Private Const HTCAPTION As Integer = 2

    ''' <summary>
    ''' A right click on the title bar opens ContextMenuStrip2 at the cursor instead of passing the
    ''' message on, so the window's default title-bar menu does not appear for that click.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        '右ボタンクリックの定数かつ、キャプションならば
        If m.Msg = WM_NCRBUTTONDOWN And _
           m.WParam.ToInt32 = HTCAPTION Then
            '処理を飛ばしてコントロールをクリック
            Me.ContextMenuStrip2.Show(Me, PointToClient(Cursor.Position))
        Else 'それ以外
            MyBase.WndProc(m) 'まともに処理
        End If
    End Sub

    Private Sub 閉じるToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 閉じるToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Flips the check mark and then copies it into TopMost, so the menu state and the window state
    ''' always agree; configsave stores the same flag.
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
    ''' Saves the layout before aborting the receiver, so the grid is still intact when it is read.
    ''' The abort ends up in the receiver's catch blocks, where the IOException filter keeps it from
    ''' showing a message box.
    ''' </summary>
    Private Sub NwayStandingE_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Form1.Button70.Enabled = True

        configsave()
        tr.Abort()

    End Sub

    Private Sub NwayStandingE_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave

    End Sub
    ''' <summary>
    ''' Signature matches adddatagridview, so the receiver thread can pass a parsed comment to
    ''' Me.Invoke and have the row added on the UI thread.
    ''' </summary>
    Private Delegate Sub dadd(ByVal no As Long, ByVal message As String, ByVal id As String, ByVal time As String, ByVal color As String, ByVal prepre As String, ByVal uid As String)
    Private _dadd As dadd = AddressOf adddatagridview
    ''' <summary>
    ''' Handed to StandingMenu.Opening and StandingMenu.GiveColor; nothing in this file assigns it
    ''' directly.
    ''' </summary>
    Private datagridindex As Integer
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = LIVEID & " " & title & " 立ち見E"
        DataGridView1.RowsDefaultCellStyle.Font = New Font("MS UI Gothic", 11)


        DataGridView1.AllowUserToOrderColumns = True
        DataGridView1.ReadOnly = True
        DataGridView1.MultiSelect = False

        ' Opened before the receiver starts, because OnReceiveChat queries Sqlclass for every
        ' incoming comment.
        Sqlclass.sql.Open()

        DataGridView1.Columns.Clear()

        tbl = New DataTable

        Dim column1 As DataColumn
        column1 = New DataColumn
        ' Typed Int32 so that sorting by No is numeric: comment 10 follows 9 rather than 1.
        column1.DataType = System.Type.GetType("System.Int32")
        column1.ColumnName = "No"
        column1.AutoIncrement = False
        column1.Caption = "No"
        column1.ReadOnly = True
        column1.Unique = False
        tbl.Columns.Add(column1)


        ' Columns added by name alone are String columns.
        tbl.Columns.Add("Message")
        tbl.Columns.Add("ID&NAME")
        tbl.Columns.Add("TIME")
        tbl.Columns.Add("color")
        tbl.Columns.Add("ID")

        column1 = New DataColumn
        column1.DataType = System.Type.GetType("System.Boolean")
        column1.ColumnName = "Pre"
        column1.AutoIncrement = False
        column1.Caption = "Pre"
        column1.ReadOnly = True
        column1.Unique = False

        tbl.Columns.Add("ano")


        ' Binding creates the grid columns in table order, so the grid column indexes used below
        ' are the table indexes listed at tbl.
        DataGridView1.DataSource = tbl


        ' Only No, message and display name stay visible; time, color, premium and raw id remain
        ' readable from the cells.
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

        ' After this loop every column is NotSortable, so clicking a header never re-sorts. The
        ' order comes only from the programmatic Sort below.
        For Each column As DataGridViewColumn In DataGridView1.Columns
            column.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        DataGridView1.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable

        ' Programmatic sorting still works on NotSortable columns. It leaves SortOrder as
        ' Ascending, which adddatagridview tests before auto-scrolling.
        DataGridView1.Sort(DataGridView1.Columns(0), ListSortDirection.Ascending)
        ' Form1's CheckBox16 decides whether long messages wrap and rows grow to fit them, or stay
        ' on one line at fixed height.
        If Form1.CheckBox16.Checked = True Then
            DataGridView1.Columns(1).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        Else
            DataGridView1.Columns(1).DefaultCellStyle.WrapMode = DataGridViewTriState.False

            DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None

        End If

        ' configload opens the file with FileMode.Open, so it is called only when the file already
        ' exists.
        If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\configE.sav") Then configload()
        tr.Start() 'コメント受信スレットスタート

        ' The keepalive timer runs only when both nusi and keepalivec are set. Its interval is
        ' keepalivetime milliseconds.
        If nusi = True And keepalivec Then
            Timer1.Interval = keepalivetime
            Timer1.Enabled = True

        End If


    End Sub

    Private Sub Startrecivechat()

        Try
            Dim enc As System.Text.Encoding = System.Text.Encoding.UTF8

            Using client As New TcpClient(StadingE_Messagesever, StadingE_Messageport)


                Using stream As NetworkStream = client.GetStream()


                    ' The server is asked for the thread named by StadingE_thread, with res_from
                    ' -10. The trailing space in the format string is overwritten with NUL below.
                    Dim sendMsg As String = String.Format("<thread thread=""{0}"" version=""20061206"" res_from=""{1}"" /> ", StadingE_thread, -10)
                    Dim sendBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(sendMsg)
                    ' Replacing the last byte with 0 ends the request with NUL, the same delimiter
                    ' the replies are split on.
                    sendBytes(sendBytes.Length - 1) = 0
                    stream.Write(sendBytes, 0, sendBytes.Length)

                    Dim flament As String
                    ' Holds an unfinished fragment from the previous read so it can be joined with
                    ' the next one.
                    Dim before As String = ""
                    Dim dec As System.Text.Decoder = enc.GetDecoder()
                    Do

                        ' Only the bytes read are decoded, and the decoder carries a character split
                        ' between two reads over to the next one.
                        Dim resBytes As Byte() = New Byte(4095) {}
                        ' Read blocks until data arrives and returns 0 only when the server closes
                        ' the connection, which ends the loop.
                        Dim resSize As Integer = stream.Read(resBytes, 0, resBytes.Length)
                        If resSize = 0 Then Exit Do
                        flament = decodeutf8(dec, resBytes, resSize)

                        ' Joins the carried fragment to the new data. If one read ended with
                        ' "<chat no=\"5\">hel" and the next starts with "lo</chat>" plus NUL, the
                        ' joined text holds the whole element.
                        flament = before & flament

                        before = ""
                        '受信したコメントの文字列をNULL文字で分割
                        Dim strArray() As String = flament.Split(New [Char]() {Chr(0)}, StringSplitOptions.RemoveEmptyEntries)

                        ' A piece that starts with <chat and ends with </chat> is parsed, and a
                        ' thread result is dropped. Anything else, such as a chat cut off
                        ' mid-read, is kept in before; if one read leaves several such pieces,
                        ' only the last one is kept.
                        For Each recivedate In strArray
                            If recivedate.StartsWith("<chat") And recivedate.EndsWith("</chat>") Then

                                ' Pauses 10 ms before each chat, so a backlog of 10 comments takes
                                ' at least about 100 ms to pass to the grid.
                                System.Threading.Thread.Sleep(10)
                                OnReceiveChat(recivedate)
                            ElseIf recivedate.StartsWith("<thread resultcode=") Then

                            Else
                                before = recivedate

                            End If


                        Next

                        If Not stream.CanRead Then
                            Exit Do
                        End If


                    Loop
                    ' Exit Sub returns after a normal close, so no catch block runs on that path.
                    client.Close()

                End Using
                Exit Sub

            End Using
        Catch ex As System.Net.Sockets.SocketException
            MsgBox(ex.Message)
        Catch ex As IO.IOException When (Threading.Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) = 0
            ' A dropped connection fails the Read with an IOException. It is shown as a socket
            ' error is, unless the window is closing and has aborted this thread.
            MsgBox(ex.Message)
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Turns one chat element into grid values. Every parse or lookup failure goes to the empty
    ''' catch, so a bad frame is skipped without notice.
    ''' </summary>
    Sub OnReceiveChat(ByVal receiveData As String)

        ' Keeps text through the first </chat>. With the tag at 1-based position p, Mid keeps p+7
        ' characters, one past the tag, and clips when the tag ends the string, as it does for
        ' every caller here.
        receiveData = Mid(receiveData, 1, InStr(1, receiveData, "</chat>") + Len("</chat>"))
        Dim xmlDoc = New System.Xml.XmlDocument()
        ' With no resolver, loading the frame does not fetch any external DTD or entity.
        xmlDoc.XmlResolver = Nothing
        'xml解析開始
        If InStr(1, receiveData, "<thread resultcode") >= 1 Then

            Exit Sub
        End If

        Try
            xmlDoc.LoadXml(receiveData)

            Dim chatNode As System.Xml.XmlNode = xmlDoc.Item("chat")
            Dim no As Long
            ' A missing no attribute leaves 0; a non-numeric one throws and the frame is dropped.
            If chatNode.Attributes("no") IsNot Nothing Then no = Convert.ToInt32(chatNode.Attributes("no").Value) 'コメントナンバー
            Dim message = chatNode.InnerText 'コメント内容
            ' user_id is required: without it, reading Value throws and the comment is skipped.
            Dim myCommentFlag = chatNode.Attributes("user_id").Value 'IDナンバー
            Dim vpos As String = 0
            If chatNode.Attributes("vpos") IsNot Nothing Then vpos = chatNode.Attributes("vpos").Value


            Dim User_id = myCommentFlag
            Dim transmissionID As String = User_id
            ' An empty colorselect result means no color is stored. When coteselect returns a
            ' name, it replaces the id shown in column 2, while transmissionID keeps the raw id
            ' for column 6.
            Dim color As String = Sqlclass.colorselect(User_id)
            Dim tatie As String = Sqlclass.coteselect(User_id)
            If tatie <> "" Then User_id = tatie
            Dim colorpart As String
            Dim colorrgbvalue As String

            If color <> "" Then

                colorpart = Mid(color, 1, InStr(1, color, ",") - 1)
                colorrgbvalue = Mid(color, InStr(1, color, ",") + 1, Len(color))
                Dim colorrgbvaluep As String = colorrgbvalue
                colorrgbvalue = Mid(colorrgbvalue, 1, InStr(1, colorrgbvalue, ",") - 1)
                colorrgbvaluep = Replace(colorrgbvaluep, colorrgbvalue & ",", "")

                color = color
            Else

                ' Defaults to white, so every row reaches the grid with a color string that the
                ' RowsAdded handler can parse.
                color = "255,255,255"
            End If


            Dim prepre As String = ""
            Dim mail As String = ""

            If chatNode.Attributes("mail") IsNot Nothing Then mail = chatNode.Attributes("mail").Value

            Dim premium As String

            If chatNode.Attributes("premium") IsNot Nothing Then
                premium = chatNode.Attributes("premium").Value
            Else
                ' Stored as the string "0" when the attribute is absent.
                premium = 0
            End If


            ' The String premium is converted to a number for these comparisons; a non-numeric
            ' value throws and the frame is dropped. For 6 or 7, a leading command such as "/press
            ' show red hello" becomes "hello" for each listed color.
            If premium = 7 Or premium = 6 Then
                Dim pressword() As String = {"white", "red", "green", "blue", "cyan", "yellow", "purple", "pink", "orange", "niconicowhite"}

                For Each press In pressword
                    message = Replace(message, "/press show " & press & " ", "")
                Next

            End If

            ' Invoke is synchronous, so the receiver waits until the UI thread has added the row.
            ' Time is passed empty and premium goes into the premium column.
            Me.Invoke(_dadd, no, message, User_id, "", color, premium, transmissionID)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Runs on the UI thread through _dadd. Each incoming comment restarts Timer1, so /keepalive is
    ''' sent only after keepalivetime passes with no chat.
    ''' </summary>
    Private Sub adddatagridview(ByVal no As Long, ByVal message As String, ByVal id As String, ByVal time As String, ByVal color As String, ByVal prepre As String, ByVal uid As String)

        If nusi = True And keepalivec Then
            Timer1.Enabled = False
            Timer1.Interval = keepalivetime
            Timer1.Enabled = True
        Else
            Timer1.Enabled = False
        End If

        Dim ano As Integer
        tbl.Rows.Add(no, message, id, time, color, prepre, uid)

        ' Index of the last row on screen, taken after the new row was added.
        ano = DataGridView1.Rows.GetLastRow(DataGridViewElementStates.Displayed)

        ' Auto-scrolls only when the view was already at the bottom. With 101 rows (0–100), a last
        ' visible row of 99 or more scrolls to row 100, while a reader at row 50 is left alone.
        If DataGridView1.Rows.Count <> 0 And ano >= DataGridView1.Rows.Count - 2 And DataGridView1.SortOrder = Windows.Forms.SortOrder.Ascending Then
            DataGridView1.FirstDisplayedScrollingRowIndex = DataGridView1.RowCount - 1
            DataGridView1.ResumeLayout()
        End If
        ' In descending order the newest row is at the top, so the view is pinned to row 0 only if
        ' row 0 is already showing.
        If DataGridView1.SortOrder = Windows.Forms.SortOrder.Descending Then
            Console.WriteLine(DataGridView1.Rows.GetFirstRow(DataGridViewElementStates.Displayed))
            If DataGridView1.Rows.GetFirstRow(DataGridViewElementStates.Displayed) = 0 Then
                DataGridView1.FirstDisplayedScrollingRowIndex = 0
            End If
        Else
            DataGridView1.ResumeLayout()
        End If


    End Sub


    ''' <summary>
    ''' Handles both RowsAdded and CellFormatting through a late-bound e, since both argument types
    ''' have RowIndex. Row styles are therefore recomputed whenever a cell is painted, and they
    ''' follow later changes to column 4.
    ''' </summary>
    Private Sub DataGridView1_RowsAdded(ByVal sender As System.Object, ByVal e As Object) Handles DataGridView1.RowsAdded, DataGridView1.CellFormatting
        Try
            Dim colorpart As String
            Dim colorrgbvalue As String
            Dim colorrgbvaluep As String
            Dim colorvalue As String
            Dim tatibikko As Integer = e.RowIndex
            ' Premium 2 or 3 turns the message text orange-red, and 6 or 7 turns it blue; other
            ' values leave the default color.
            If CDbl(DataGridView1.Rows(tatibikko).Cells(5).Value) = 3 Or CDbl(DataGridView1.Rows(tatibikko).Cells(5).Value) = 2 Then DataGridView1(1, tatibikko).Style.ForeColor = ColorTranslator.FromOle(RGB(255, 66, 0))
            If CDbl(DataGridView1.Rows(tatibikko).Cells(5).Value) = 7 Or CDbl(DataGridView1.Rows(tatibikko).Cells(5).Value) = 6 Then DataGridView1(1, tatibikko).Style.ForeColor = System.Drawing.Color.Blue

            colorvalue = DataGridView1.Rows(tatibikko).Cells(4).Value
            ' Splits the "r,g,b" string: for "200,30,40", colorpart is "200", the middle part is
            ' "30", and removing "30," from "30,40" leaves "40". Header rows (RowIndex -1) and
            ' malformed colors throw into the empty catch.
            colorpart = Mid(colorvalue, 1, InStr(1, colorvalue, ",") - 1)
            colorrgbvalue = Mid(colorvalue, InStr(1, colorvalue, ",") + 1, Len(colorvalue))
            colorrgbvaluep = colorrgbvalue
            colorrgbvalue = Mid(colorrgbvalue, 1, InStr(1, colorrgbvalue, ",") - 1)
            colorrgbvaluep = Replace(colorrgbvaluep, colorrgbvalue & ",", "")
            DataGridView1.Rows(tatibikko).DefaultCellStyle.BackColor = ColorTranslator.FromOle(RGB(CInt(colorpart), CInt(colorrgbvalue), CInt(colorrgbvaluep)))
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' A right click selects the row under the cursor and makes its first cell current, so the
    ''' context-menu actions work on that row. A click on the header clears the selection and stops.
    ''' </summary>
    Private Sub DataGridView1_CellMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDown
        Try


            If e.Button = Windows.Forms.MouseButtons.Right Then

                'セル選択の解除

                DataGridView1.ClearSelection()

                If e.RowIndex < 0 Then 'マイナスの時処理を中止する

                    Exit Sub

                End If
                If e.RowIndex = -1 Then Exit Sub


                '行の選択

                DataGridView1.Rows(e.RowIndex).Selected = True


                'カレントセルの設定

                DataGridView1.CurrentCell = DataGridView1.Rows(e.RowIndex).Cells(0)

            End If
        Catch

        End Try
    End Sub

    Private Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        StandingMenu.Opening(DataGridView1, tbl, datagridindex, IDから名前を取得, ユーザーページを開くToolStripMenuItem, NGユーザーに追加ToolStripMenuItem, URLを開くToolStripMenuItem)
    End Sub

    Private Sub 名前をつけるToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 名前をつけるToolStripMenuItem.Click
        ' deleteuser and giveaname are passed so StandingMenu can update every row of the chosen
        ' user in this table.
        StandingMenu.GiveName(DataGridView1, Sqlclass, AddressOf deleteuser, AddressOf giveaname)
    End Sub
    ''' <summary>
    ''' Puts the raw id from column 6 back into the display column for every row of that user,
    ''' undoing giveaname.
    ''' </summary>
    Private Sub deleteuser(ByVal id As String)

        For ano As Integer = 0 To tbl.Rows.Count - 1 Step +1


            If CStr(tbl.Rows(ano).Item(6)) = id Then tbl.Rows(ano).Item(2) = tbl.Rows(ano).Item(6)

        Next


    End Sub

    ''' <summary>
    ''' Sets the display name on every row whose raw id in column 6 matches, including rows received
    ''' before the name was given.
    ''' </summary>
    Public Sub giveaname(ByVal id As String, ByVal name As String)
        Dim iid As String
        With tbl


            For anno_ As Integer = 0 To tbl.Rows.Count - 1 Step +1
                iid = .Rows(anno_).Item(6)
                If iid = id Then

                    .Rows(anno_).Item(2) = name

                End If


            Next
        End With


    End Sub
    Private Sub 色をつけるToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 色をつけるToolStripMenuItem.Click
        StandingMenu.GiveColor(DataGridView1, datagridindex, Sqlclass, AddressOf givecolor)
    End Sub
    ''' <summary>
    ''' Writes the "r,g,b" string into column 4 and sets the back color at once; later
    ''' CellFormatting passes read the same string again.
    ''' </summary>
    Private Sub givecolor(ByVal id As String, ByVal color As Color, ByVal colorrgb As String)
        Dim iid As String
        With DataGridView1


            For anno_ As Integer = 0 To DataGridView1.Rows.Count - 1 Step +1
                iid = .Rows(anno_).Cells(6).Value.ToString
                If iid = id Then

                    .Rows(anno_).Cells(4).Value = colorrgb
                    .Rows(anno_).DefaultCellStyle.BackColor = color

                End If


            Next
        End With

    End Sub

    ''' <summary>
    ''' Copies the message of the current row, which CellMouseDown set on right click. A clipboard
    ''' failure is reported through Msgboxform, and the current cell is cleared afterwards.
    ''' </summary>
    Private Sub コメントをコピーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles コメントをコピーToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim rowIndex As Integer

        Dim row As DataGridViewRow

        For Each row In DataGridView1.SelectedRows

            rowIndex = row.Index

        Next

        rowIndex = DataGridView1.CurrentRow.Index

        Try

            Clipboard.SetText(DataGridView1.Rows(rowIndex).Cells(1).Value)
        Catch
            Msgboxform.Label1.Text = "コピーに失敗しました"
            Msgboxform.Text = "エラー"
            Msgboxform.Show()

        End Try
        DataGridView1.CurrentCell = Nothing
    End Sub

    ''' <summary>
    ''' Copies the raw user id from column 6. Because MultiSelect is off, SelectedRows holds at most
    ''' one row.
    ''' </summary>
    Private Sub IDをコピーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IDをコピーToolStripMenuItem.Click

        Dim rowIndex As Integer

        Dim row As DataGridViewRow

        For Each row In DataGridView1.SelectedRows

            rowIndex = row.Index

        Next


        Try

            Clipboard.SetText(DataGridView1.Rows(rowIndex).Cells(6).Value)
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
    ''' Reads the author's profile page with the shared cookies and takes the name from the page
    ''' title before the profile suffix. A login-form page returns "" with an error window. A
    ''' private profile falls back to getuser2. Any network failure returns "".
    ''' </summary>
    Private Function getuser(ByVal userid As String) As String

        Dim url As String = "http://ext.nicovideo.jp/thumb_user/" + userid + "/friend"
        Dim req As HttpWebRequest = DirectCast(WebRequest.Create(url), HttpWebRequest)
        req.CookieContainer = cookies


        Try

            Dim userName As String
            Dim returnhtml As String

            Using res As HttpWebResponse = DirectCast(req.GetResponse(), HttpWebResponse)
                Using sr As New StreamReader(res.GetResponseStream())
                    returnhtml = sr.ReadToEnd()
                End Using
            End Using

            If InStr(1, returnhtml, "ログインフォーム") > 1 Then

                Msgboxform.Text = "エラー"
                Msgboxform.Label1.Text = "名前の取得に失敗しました"
                Msgboxform.Show()
                getuser = ""

                Exit Function
            End If
            ' Takes everything after <title>; the suffix cut below then leaves only the name.
            userName = Mid(returnhtml, InStr(1, returnhtml, "<title>") + Len("<title>"), Len(returnhtml))
            If userName.Contains("非公開プロフィール‐ニコニコ動画") Then
                userName = getuser2(userid)
            Else
                userName = Mid(userName, 1, InStr(1, userName, "さんのプロフィール") - 1)
            End If

            getuser = userName

        Catch ex As Exception
            getuser = ""


        End Try

    End Function
    ''' <summary>
    ''' Same fetch on the user page. When the title lacks the user-page suffix, InStr gives 0 and
    ''' Mid is asked for length -1, which throws, so the result is "".
    ''' </summary>
    Private Function getuser2(ByVal userid As String) As String

        Dim url As String = "http://www.nicovideo.jp/user/" + userid + "/friend"
        Dim req As HttpWebRequest = DirectCast(WebRequest.Create(url), HttpWebRequest)
        req.CookieContainer = cookies


        Try

            Dim userName As String
            Dim returnhtml As String

            Using res As HttpWebResponse = DirectCast(req.GetResponse(), HttpWebResponse)
                Using sr As New StreamReader(res.GetResponseStream())
                    returnhtml = sr.ReadToEnd()
                End Using
            End Using

            If InStr(1, returnhtml, "ログインフォーム") > 1 Then

                Msgboxform.Text = "エラー"
                Msgboxform.Label1.Text = "名前の取得に失敗しました"
                Msgboxform.Show()
                getuser2 = ""

                Exit Function
            End If
            userName = Mid(returnhtml, InStr(1, returnhtml, "<title>") + Len("<title>"), Len(returnhtml))
            If userName.Contains("非公開プロフィール‐ニコニコ動画") Then

            End If
            userName = Mid(userName, 1, InStr(1, userName, "さんのユーザーページ‐ニコニコ動画(原宿)") - 1)

            getuser2 = userName

        Catch ex As Exception
            getuser2 = ""
        End Try

    End Function

    Private Sub ユーザーページを開くToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ユーザーページを開くToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub

        Dim rowindex3 As Integer
        With DataGridView1
            Dim row As DataGridViewRow

            For Each row In .SelectedRows

                rowindex3 = row.Index

            Next

            rowindex3 = DataGridView1.CurrentRow.Index

            Dim uname As String
            uname = DataGridView1.CurrentRow.Cells(6).Value
            ' The id is escaped with EscapeDataString and quoted, so it reaches the browser at
            ' bropath as one argument.
            Shell(bropath & " """ & "http://www.nicovideo.jp/user/" & Uri.EscapeDataString(uname) & """", AppWinStyle.NormalFocus)

        End With
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then sends the add request for this room (LIVEID) and the row's raw
    ''' id. The reply is parsed only to read its status, and web or XML errors are swallowed.
    ''' </summary>
    Private Sub NGユーザーに追加ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NGユーザーに追加ToolStripMenuItem.Click


        Dim rowIndex As Integer

        Dim row As DataGridViewRow

        For Each row In DataGridView1.SelectedRows
            rowIndex = row.Index

        Next
        Dim uname As String
        uname = DataGridView1.Rows(rowIndex).Cells(6).Value

        If MessageBox.Show(uname & "をＮＧユーザーに追加しますか？", _
           "ＮＧユーザー追加", _
           MessageBoxButtons.YesNo, _
           MessageBoxIcon.Question) = DialogResult.Yes Then

            Dim url As String = String.Format("http://watch.live.nicovideo.jp/api/configurengword?video={0}&mode=add&source={1}&type=id&use_case_unify=false", LIVEID, uname)
            Dim req As HttpWebRequest = DirectCast(HttpWebRequest.Create(url), HttpWebRequest)
            req.CookieContainer = cookies


            Try

                '更新されたxmlページを取得
                Dim oldxml As String
                Using res As HttpWebResponse = DirectCast(req.GetResponse(), HttpWebResponse)
                    Using sr As New StreamReader(res.GetResponseStream())
                        oldxml = sr.ReadToEnd()

                        Dim xmlDoc = New System.Xml.XmlDocument()
                        xmlDoc.XmlResolver = Nothing
                        xmlDoc.LoadXml(oldxml)

                        Dim chatNode As System.Xml.XmlNode = xmlDoc.Item("response_ngword")
                        If chatNode.Attributes("status").Value = "ok" Then

                        End If
                    End Using
                End Using


            Catch ex As System.Net.WebException

            Catch ex As System.Xml.XmlException

            End Try


        End If

    End Sub

    Private Sub このユーザーの枠内コメント座席内ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles このユーザーの枠内コメント座席内ToolStripMenuItem.Click
        StandingMenu.UserComments(DataGridView1, tbl, Sqlclass, "立ち見E")
    End Sub

    ''' <summary>
    ''' Passes the current row's message to urlfilter, which opens the first link in it.
    ''' </summary>
    Private Sub URLを開くToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles URLを開くToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim rowIndex As Integer

        Dim row As DataGridViewRow

        For Each row In DataGridView1.SelectedRows

            rowIndex = row.Index

        Next

        rowIndex = DataGridView1.CurrentRow.Index
        Dim Messages As String = DataGridView1.Rows(rowIndex).Cells(1).Value
        urlfilter(Messages)
    End Sub

    Private Function urlnuki(ByVal come As String) As String
        urlnuki = ""
        Try


            If come.Contains("http://") = False Then Exit Function

            come = Mid(come, InStr(1, come, "http://"), Len(come))
            Dim l As Integer
            Dim strlen As Integer
            For l = 1 To Len(come)
                strlen = Module1.LenB(StrConv(Mid(come, l, 1), vbNarrow))
                If strlen = 2 Then Exit For
            Next

            come = Mid(come, 1, l - 1)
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
            Dim l As Integer
            Dim strlen As Integer
            For l = 1 To Len(come)
                strlen = Module1.LenB(StrConv(Mid(come, l, 1), vbNarrow))
                If strlen = 2 Then Exit For
            Next

            come = Mid(come, 1, l - 1)
            come = Replace(come, " ", "")
            come = Replace(come, "　", "")

            come = come
            Dim target As Uri = Nothing
            ' Double quotes are removed, and the browser is started only for an absolute http or
            ' https URI.
            If Uri.TryCreate(Replace(come, """", ""), UriKind.Absolute, target) AndAlso _
               (target.Scheme = Uri.UriSchemeHttp OrElse target.Scheme = Uri.UriSchemeHttps) Then
                Shell(bropath & " """ & target.AbsoluteUri & """", AppWinStyle.NormalFocus)
            End If

        Catch ex As Exception
            MsgBox(ex.Message)

        Finally


        End Try





    End Sub
    ''' <summary>
    ''' RowTemplate.Height applies only to rows added from now on; existing rows keep their height.
    ''' </summary>
    Private Sub デフォルトに戻すToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles デフォルトに戻すToolStripMenuItem.Click
        DataGridView1.RowsDefaultCellStyle.Font = New Font("MS UI Gothic", 11)
        DataGridView1.RowTemplate.Height = 21

    End Sub

    Private Sub 設定ダイアログToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 設定ダイアログToolStripMenuItem.Click
        Dim dlg As New FontDialog
        dlg.Font = DataGridView1.RowsDefaultCellStyle.Font
        dlg.MaxSize = 21
        dlg.MinSize = 9
        ' ダイアログボックス表示
        If (dlg.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            ' OKが押された
            ' フォントを設定
            DataGridView1.RowsDefaultCellStyle.Font = dlg.Font
            ' The row height is the font size plus 10, so the default 11 pt gives 21, the same as
            ' the reset above. The dialog allows 9 to 21 pt.
            DataGridView1.RowTemplate.Height = dlg.Font.Size + 10
        End If
    End Sub
    ''' <summary>
    ''' Holds the saved layout for XmlSerializer, which writes its public fields. The three index
    ''' and width pairs cover grid columns 0 to 2.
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
    ''' Called from FormClosing. FileMode.Create replaces any earlier configE.sav.
    ''' </summary>
    Private Sub configsave()
        Dim tatic As New NwayStandingE.tatimic

        tatic.noindex = DataGridView1.Columns(0).DisplayIndex
        tatic.noWidth = DataGridView1.Columns(0).Width
        tatic.messageindex = DataGridView1.Columns(1).DisplayIndex
        tatic.messagewidth = DataGridView1.Columns(1).Width
        tatic.koteindex = DataGridView1.Columns(2).DisplayIndex
        tatic.kotewidth = DataGridView1.Columns(2).Width

        tatic.mesizewidth = MyBase.Size.Width
        tatic.mesizeHeight = MyBase.Size.Height
        tatic.topmostc = 常に手前ToolStripMenuItem.Checked
        tatic.fontname = DataGridView1.RowsDefaultCellStyle.Font.Name
        tatic.fontsize = DataGridView1.RowsDefaultCellStyle.Font.Size
        tatic.fontb = DataGridView1.RowsDefaultCellStyle.Font.Bold
        tatic.fontI = DataGridView1.RowsDefaultCellStyle.Font.Italic

        Dim serializer As New XmlSerializer(GetType(NwayStandingE.tatimic))
        ' シリアル化するデータと出力先ファイルを指定
        Dim fileStream As New FileStream(My.Application.Info.DirectoryPath & "\configE.sav", FileMode.Create)
        serializer.Serialize(fileStream, tatic)
        fileStream.Close()

    End Sub

    ''' <summary>
    ''' Restores what configsave wrote. The serialized display indexes are applied to the same three
    ''' columns, and the font is replaced only when a name and a non-zero size were saved.
    ''' </summary>
    Private Sub configload()
        ' シリアル化したデータを読み込むファイルを指定
        Dim tatic As NwayStandingE.tatimic
        Dim serializer As New XmlSerializer(GetType(NwayStandingE.tatimic))
        ' シリアル化されたファイルを読み込み
        Dim fileStream As New FileStream(My.Application.Info.DirectoryPath & "\configE.sav", FileMode.Open)
        ' オブジェクトにデシリアライズ
        tatic = serializer.Deserialize(fileStream)
        fileStream.Close() ' ファイルを閉じる
        fileStream = Nothing
        ' ガベージコレクション
        GC.Collect(2)

        DataGridView1.Columns(0).DisplayIndex = tatic.noindex
        DataGridView1.Columns(0).Width = tatic.noWidth
        DataGridView1.Columns(1).DisplayIndex = tatic.messageindex
        DataGridView1.Columns(1).Width = tatic.messagewidth
        DataGridView1.Columns(2).DisplayIndex = tatic.koteindex
        DataGridView1.Columns(2).Width = tatic.kotewidth

        ' The window size is restored as saved, and TopMost follows the restored check mark just
        ' as the menu handler sets it.
        MyBase.Size = New Size(tatic.mesizewidth, tatic.mesizeHeight)
        常に手前ToolStripMenuItem.Checked = tatic.topmostc
        Me.TopMost = 常に手前ToolStripMenuItem.Checked

        If tatic.fontname <> "" And tatic.fontsize <> 0 Then
            DataGridView1.RowsDefaultCellStyle.Font = New Font(tatic.fontname, tatic.fontsize)
            If tatic.fontb = True Then DataGridView1.RowsDefaultCellStyle.Font = New Font(tatic.fontname, tatic.fontsize, FontStyle.Bold)
            If tatic.fontI = True Then DataGridView1.RowsDefaultCellStyle.Font = New Font(tatic.fontname, tatic.fontsize, FontStyle.Italic)
            DataGridView1.RowTemplate.Height = tatic.fontsize + 10
        End If


    End Sub

    ''' <summary>
    ''' Posts one comment to the broadcast endpoint for room lv. Body and command are URL-encoded as
    ''' UTF-8, so the form data is pure ASCII for the byte conversion. The response is read and
    ''' discarded, and every failure is swallowed.
    ''' </summary>
    Public Sub mastercoment(ByVal lv As String, ByVal cmd As String, ByVal come As String, ByVal cookies As CookieContainer)

        Try
            Dim myEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("UTF-8")
            Dim comecode As String = HttpUtility.UrlEncode(come, myEncoding)
            cmd = HttpUtility.UrlEncode(cmd, myEncoding)
            Dim encode As System.Text.Encoding = System.Text.Encoding.GetEncoding("UTF-8")


            Dim sendData As String = "is184=1&mail=" & cmd & "&body=" & comecode & "&token=" & token
            ' Clears uneicome and uneicmd before sending.
            uneicome = ""
            uneicmd = ""
            Dim sendByteData As Byte() = System.Text.Encoding.ASCII.GetBytes(sendData)

            Dim myRequest As System.Net.HttpWebRequest = _
                DirectCast(HttpWebRequest.Create("http://watch.live.nicovideo.jp/api/broadcast/" & lv), _
                           System.Net.HttpWebRequest)
            myRequest.CookieContainer = cookies
            myRequest.Method = "POST"
            myRequest.ContentType = "application/x-www-form-urlencoded"
            myRequest.ContentLength = sendByteData.Length

            myRequest.CookieContainer = cookies
            'データの送信(Streamを閉じるときまで書き込み状態)
            Dim mySendStream As System.IO.Stream = myRequest.GetRequestStream()
            mySendStream.Write(sendByteData, 0, sendByteData.Length)
            mySendStream.Close()


            Dim myResponse As System.Net.WebResponse = myRequest.GetResponse()
            Dim myReadStream As System.IO.Stream = myResponse.GetResponseStream()
            Dim mySR As New System.IO.StreamReader(myReadStream, encode)
            Dim response As String = mySR.ReadToEnd() '直ぐに取得
            myResponse.Close()

        Catch
        End Try

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' Sends the keepalive as a comment with an empty command, using the shared cookies;
        ' adddatagridview delays this tick whenever chat arrives.
        mastercoment(LIVEID, "", "/keepalive", cookies)
    End Sub


End Class
