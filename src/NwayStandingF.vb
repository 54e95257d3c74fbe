' Shows a live stream's chat for one extra viewer seat in a read-only grid and lets the user act
' on each commenter from a context menu. Load builds the table, restores layout from configF.sav,
' and starts a background thread that reads NUL-separated chat XML from a socket. Each complete
' chat element is parsed off the UI thread, then handed through Invoke to adddatagridview, which
' appends it to the shared DataTable that the grid displays and colours. Closing saves the layout
' and aborts that thread. When the keepalive flags are set, a timer posts a keepalive comment
' after each quiet period.
Imports System.Net
Imports System.Net.Sockets
Imports System.Xml
Imports System
Imports System.IO
Imports System.Text
Imports System.Threading
Imports System.Windows.Forms
Imports System.Web
Imports System.Runtime.InteropServices
Public Class NwayStandingF
    ''' <summary>
    ''' The receiver thread is created together with the form but only started at the end of Load.
    ''' FormClosing aborts it, so it lives no longer than the window.
    ''' </summary>
    Public tr As New Threading.Thread(AddressOf Startrecivechat)
    Dim Sqlclass As New SQL
    Dim tbl As DataTable
    ''' <summary>
    ''' Values for a right-button press on the non-client area and for the caption hit-test code
    ''' carried in WParam.
    ''' </summary>
    Const WM_NCRBUTTONDOWN As Integer = &HA4
    Const HTCAPTION As Integer = 2
    ''' <summary>
    ''' A right click on the title bar opens ContextMenuStrip2 at the cursor. That message is not
    ''' passed to the base WndProc, so the default caption menu does not appear; every other message
    ''' is.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = WM_NCRBUTTONDOWN And m.WParam.ToInt32() = HTCAPTION Then
            Me.ContextMenuStrip2.Show(Me, Me.PointToClient(Cursor.Position))

        Else
            MyBase.WndProc(m)
        End If
    End Sub

    Private Sub 閉じるToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 閉じるToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Flips the menu check by hand and mirrors it into TopMost. configsave stores the check, and
    ''' configload restores both the check and TopMost.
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
    ''' Re-enables Form1.Button72 and writes the layout before aborting the receiver thread. The
    ''' IOException filter in Startrecivechat reads the abort state that this call sets.
    ''' </summary>
    Private Sub NwayStandingE_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Form1.Button72.Enabled = True
        configsave()
        tr.Abort()

    End Sub

    Private Sub NwayStandingE_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Leave

    End Sub

    ''' <summary>
    ''' Builds the grid before the receiver thread starts, so tbl exists before any row is added to
    ''' it.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = LIVEID + " " + title + " 立ち見F"
        Me.DataGridView1.RowsDefaultCellStyle.Font = New Font("MS UI Gothic", 11)
        Me.DataGridView1.AllowUserToOrderColumns = True
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.MultiSelect = False

        ' The SQL connection is opened once here, and colorselect and coteselect use it for every
        ' incoming comment.
        Sqlclass.sql.Open()
        DataGridView1.Columns.Clear()

        ' Column order matters, because every other method reaches columns by index. 0 is No, 1 is
        ' the message, 2 is the shown name, 3 is TIME, 4 is the "r,g,b" colour, 5 holds the
        ' premium value, and 6 ("ano") holds the raw user id.
        tbl = New DataTable()
        Dim col_no As New DataColumn()
        col_no.DataType = Type.GetType("System.Int32")
        col_no.ColumnName = "No"
        col_no.AutoIncrement = False
        col_no.Caption = "No"
        col_no.ReadOnly = True
        col_no.Unique = False

        tbl.Columns.Add(col_no)
        tbl.Columns.Add("Message")
        tbl.Columns.Add("ID&NAME")
        tbl.Columns.Add("TIME")
        tbl.Columns.Add("color")
        tbl.Columns.Add("ID")
        Dim col_name As New DataColumn()
        col_name.DataType = Type.GetType("System.Boolean")
        col_name.ColumnName = "Pre"
        col_name.AutoIncrement = False
        col_name.Caption = "Pre"
        col_name.ReadOnly = True
        col_name.Unique = False
        tbl.Columns.Add("ano")

        ' Only No, Message and the name stay visible. Columns 3 to 6 are hidden but still read by
        ' the formatting handler and the menu actions.
        Me.DataGridView1.DataSource = tbl
        DataGridView1.Columns(6).Visible = False
        DataGridView1.Columns(5).Visible = False
        DataGridView1.Columns(4).Visible = False
        DataGridView1.Columns(3).Visible = False
        DataGridView1.Columns(0).Width = 40
        DataGridView1.Columns(1).Width = 300
        DataGridView1.Columns(2).Width = 100

        For Each s In DataGridView1.Columns
            s.SortMode = DataGridViewColumnSortMode.Automatic

        Next
        DataGridView1.ResumeLayout()
        ' This loop runs after the Automatic pass, so every column ends up NotSortable and
        ' clicking a header does not re-sort. The one sort is the programmatic ascending sort on
        ' No below.
        For Each c As DataGridViewColumn In DataGridView1.Columns
            c.SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        DataGridView1.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView1.Sort(DataGridView1.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        ' Form1.CheckBox16 decides once, at load time, whether long messages wrap and rows grow to
        ' fit them.
        If Form1.CheckBox16.Checked Then
            Me.DataGridView1.Columns(1).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            Me.DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells

        Else
            Me.DataGridView1.Columns(1).DefaultCellStyle.WrapMode = DataGridViewTriState.False
            Me.DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None


        End If

        ' Saved layout is applied only when the file exists, so a first run keeps the defaults set
        ' above.
        If System.IO.File.Exists(My.Application.Info.DirectoryPath + "\configF.sav") Then
            configload()
        End If
        tr.Start()
        ' The keepalive timer runs only when both nusi and keepalivec are set. adddatagridview
        ' restarts it on every comment, so it fires only after keepalivetime milliseconds pass
        ' with no chat.
        If nusi And keepalivec Then

            Timer1.Interval = keepalivetime
            Timer1.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Delegate used with Invoke so that rows are added on the UI thread, which owns tbl and the
    ''' grid.
    ''' </summary>
    Private Delegate Sub dadd(ByVal no As Long, ByVal message As String, ByVal id As String, ByVal time As String, ByVal color As String, ByVal prepre As String, ByVal uid As String)
    Private _dadd As New dadd(AddressOf adddatagridview)
    Private datagridindex As Integer
    ''' <summary>
    ''' Runs on the background thread for the life of the form. It sends one thread request, then
    ''' reads until the server closes the stream, rebuilding elements that arrive split across
    ''' reads.
    ''' </summary>
    Private Sub Startrecivechat()
        Try
            Dim enc As System.Text.Encoding = System.Text.Encoding.UTF8

            Using client As New System.Net.Sockets.TcpClient(StadingF_Messagesever, StadingF_Messageport)

                Using ns As System.Net.Sockets.NetworkStream = client.GetStream()


                    '始めにthreadコマンドを書き込んで送信する
                    Dim sendData As String = String.Format( _
                        "<thread thread=""{0}"" version=""20061206"" res_from=""{1}"" /> ", _
                        StadingF_thread, _
                        -10)
                    ' The format string ends with a space, so overwriting the last byte turns that
                    ' space into the NUL terminator the server expects, without growing the
                    ' buffer.
                    Dim sendBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(sendData)
                    sendBytes(sendBytes.Length - 1) = 0 '末端NULL
                    ns.Write(sendBytes, 0, sendBytes.Length)
                    ' oldData carries an unfinished element from one read to the next. Only the
                    ' last piece of a split can be incomplete, so keeping one string is enough.
                    Dim oldData As String = ""
                    Dim dec As Decoder = enc.GetDecoder()
                    Do

                        'サーバーから送られたデータを受信する

                        Dim rcvBytes(4096 - 1) As Byte

                        Dim bytes As Integer = ns.Read(rcvBytes, 0, rcvBytes.Length)
                        '受信したデータがなかった（接続が閉じられた時）は終了
                        If bytes = 0 Then
                            Exit Do
                        End If

                        '受信したデータを文字列に変換

                        Dim receiveData As String = decodeutf8(dec, rcvBytes, bytes)


                        ' Only the bytes read are decoded, and the decoder carries a character split
                        ' between two reads over to the next one.
                        receiveData = oldData & receiveData

                        '不完全なパケットを処理する

                        oldData = ""

                        'NULで分割

                        Dim dataArr As String() = receiveData.Split( _
                            New String() {Chr(0)}, StringSplitOptions.RemoveEmptyEntries)


                        '切り出した各データに対して処理をする

                        For Each data As String In dataArr

                            ' A piece is forwarded only when it both starts with "<chat" and ends
                            ' with "</chat>". Any other piece, except the thread result line, is
                            ' kept and prefixed to the next read's text.
                            If (data.StartsWith("<chat") AndAlso _
                                data.EndsWith("</chat>")) Then
                                ' Each forwarded chat waits 10 ms, and OnReceiveChat blocks in
                                ' Invoke until the UI has added the row.
                                Thread.Sleep(10)
                                OnReceiveChat(data)

                            ElseIf Not (data.StartsWith("<thread resultcode=")) Then
                                oldData = data
                            End If

                        Next

                        If Not (ns.CanRead) Then
                            Exit Do
                        End If
                    Loop

                    client.Close()
                End Using
            End Using

        Catch ex As System.Net.Sockets.SocketException


            ' A failed connect or a socket error is reported in a message box, and the thread then
            ' ends.
            MsgBox(ex.Message)

        Catch ex As IO.IOException When (Threading.Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) = 0
            ' A dropped connection fails the Read with an IOException. It is shown as a socket
            ' error is, unless the window is closing and has aborted this thread.
            MsgBox(ex.Message)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Parses one chat element, looks up the sender's colour and nickname in SQL, and passes the
    ''' row to adddatagridview on the UI thread. Any failure, including a missing user_id, drops
    ''' that comment silently.
    ''' </summary>
    Public Sub OnReceiveChat(ByVal receiveData As String)

        ' Cuts the text after "</chat>". For a 14-character element with "</chat>" at position 8,
        ' the length is 8 + 7 = 15, which is past the end, so Mid returns the whole element.
        receiveData = Mid(receiveData, 1, InStr(1, receiveData, "</chat>") + Len("</chat>"))
        Dim xmlDoc As New XmlDocument()
        ' With no resolver, LoadXml does not fetch external entities or DTDs named in the received
        ' text.
        xmlDoc.XmlResolver = Nothing
        If InStr(1, receiveData, "<thread resultcode") >= 1 Then
            Exit Sub
        End If
        Try
            xmlDoc.LoadXml(receiveData)

            Dim chat As XmlNode = xmlDoc("chat")

            '####################################################################################################
            'comeno取得
            '####################################################################################################
            Dim comeno As Long
            If chat.Attributes("no") IsNot Nothing Then
                ' A missing "no" attribute leaves comeno at 0. A value that is not a number
                ' throws, and the catch drops the comment.
                comeno = Convert.ToInt32(chat.Attributes("no").Value)
            End If

            '####################################################################################################
            'コメント
            '####################################################################################################
            Dim come As String
            come = chat.InnerText


            '####################################################################################################
            'ID
            '####################################################################################################
            Dim premium As String
            Dim premium2 As String
            Dim time As String
            premium2 = chat.Attributes("user_id").Value
            time = 0
            If chat.Attributes("vpos") IsNot Nothing Then
                time = chat.Attributes("vpos").Value
            End If
            premium = premium2
            Dim uid As String
            uid = premium2
            Dim color As String
            ' uid keeps the raw user id for column 6, while premium becomes the shown name: the
            ' nickname from coteselect when one exists, otherwise the id.
            color = Sqlclass.colorselect(premium)
            Dim kote As String
            kote = Sqlclass.coteselect(premium)
            If kote <> "" Then
                premium = kote
            End If

            '####################################################################################################
            'color取得
            '####################################################################################################
            '色が取得できた場合の処理
            Dim colorbox As String
            Dim red As String
            Dim green As String
            Dim blue As String

            ' colorselect is expected to return "r,g,b". Only colorbox goes on to the grid, and a
            ' user with no stored colour gets white, "255,255,255".
            If color <> "" Then
                red = Mid(color, 1, InStr(1, color, ",") - 1)
                green = Mid(color, InStr(1, color, ",") + 1, Len(color))
                blue = green
                green = Mid(green, 1, InStr(1, green, ",") - 1)
                blue = Replace(blue, green & ",", "")
                colorbox = color
            Else
                colorbox = "255,255,255"
            End If

            '####################################################################################################
            '
            '####################################################################################################
            Dim mail As String
            mail = ""
            If chat.Attributes("mail") IsNot Nothing Then
                mail = chat.Attributes("mail").Value
            End If

            Dim premiumkeep As String
            ' premiumkeep is a String compared with numbers, so it is converted for the test. A
            ' missing attribute counts as 0, and a value that is not numeric throws and drops the
            ' comment.
            If chat.Attributes("premium") IsNot Nothing Then
                premiumkeep = chat.Attributes("premium").Value
            Else
                premiumkeep = 0
            End If
            ' Only for premium 6 or 7, a "/press show <colour> " prefix is removed from the text
            ' for each colour in the list. The same values later give these rows blue text.
            If premiumkeep = 7 Or premiumkeep = 6 Then
                Dim mestate() As String = {"white", "red", "green", "blue", "cyan", "yellow", "purple", "pink", "orange", "niconicowhite"}
                For Each hue In mestate
                    come = Replace(come, "/press show " + hue + " ", "")
                Next

            End If

            ' Invoke is synchronous, so the receiver thread waits here until the row exists. The
            ' TIME column always receives an empty string from this call.
            Invoke(_dadd, comeno, come, premium, "", colorbox, premiumkeep, uid)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Runs on the UI thread. It restarts the keepalive countdown, appends the row to tbl, and
    ''' keeps the view following new rows only when the user is already at the newest end.
    ''' </summary>
    Private Sub adddatagridview(ByVal no As Long, ByVal message As String, ByVal id As String, ByVal time As String, ByVal color As String, ByVal prepre As String, ByVal uid As String)

        If nusi And keepalivec Then
            Timer1.Enabled = False
            Timer1.Interval = keepalivetime
            Timer1.Enabled = True
        Else
            Timer1.Enabled = False
        End If

        ' Argument order follows tbl's columns, so prepre lands in column 5 and uid in column 6,
        ' where the formatting handler and menu actions read them.
        tbl.Rows.Add(no, message, id, time, color, prepre, uid)

        Dim rowIndex As Integer = Me.DataGridView1.Rows.GetLastRow(DataGridViewElementStates.Displayed)
        ' With ascending order, the grid jumps to the new last row only if the last displayed row
        ' is one of the final two. A user who has scrolled up keeps their position.
        If Me.DataGridView1.Rows.Count <> 0 And rowIndex >= Me.DataGridView1.Rows.Count - 2 And Me.DataGridView1.SortOrder = SortOrder.Ascending Then

            Me.DataGridView1.FirstDisplayedScrollingRowIndex = Me.DataGridView1.RowCount - 1
            Me.DataGridView1.ResumeLayout()
        End If
        ' With descending order, new rows appear at the top, and the view is pinned to row 0 only
        ' if row 0 was already the first displayed row.
        If Me.DataGridView1.SortOrder = Windows.Forms.SortOrder.Descending Then
            Console.WriteLine(Me.DataGridView1.Rows.GetFirstRow(DataGridViewElementStates.Displayed))
            If (Me.DataGridView1.Rows.GetFirstRow(DataGridViewElementStates.Displayed) = 0) Then
                Me.DataGridView1.FirstDisplayedScrollingRowIndex = 0

            End If
        Else
            Me.DataGridView1.ResumeLayout()
        End If
    End Sub

    ''' <summary>
    ''' Handles both RowsAdded and CellFormatting through a late-bound e, so the colours are set
    ''' again whenever a cell is formatted. Rows whose hidden cells do not parse are skipped by the
    ''' empty catch.
    ''' </summary>
    Private Sub DataGridView1_RowsAdded(ByVal sender As Object, ByVal e As Object) Handles DataGridView1.RowsAdded, DataGridView1.CellFormatting
        Try
            Dim index As Integer
            Dim index2 As String
            Dim index3 As String
            Dim index4 As String
            Dim index1 As String
            index = e.RowIndex


            ' Column 5 is the premium value: 2 or 3 gives orange-red message text, and 6 or 7
            ' gives blue.
            If CDbl(DataGridView1.Rows(index).Cells(5).Value) = 3 Or CDbl(DataGridView1.Rows(index).Cells(5).Value) = 2 Then

                DataGridView1(1, index).Style.ForeColor = ColorTranslator.FromOle(RGB(255, 66, 0))

            End If

            If CDbl(DataGridView1.Rows(index).Cells(5).Value) = 7 Or CDbl(DataGridView1.Rows(index).Cells(5).Value) = 6 Then
                DataGridView1(1, index).Style.ForeColor = System.Drawing.Color.Blue
            End If
            ' Splits "r,g,b" from column 4. For "255,200,100", index1 is "255" and index3 starts
            ' as "200,100" and becomes "200". index4 is "200,100" with "200," removed, leaving
            ' "100".
            index2 = DataGridView1.Rows(index).Cells(4).Value
            index1 = Mid(index2, 1, InStr(1, index2, ",") - 1)
            index3 = Mid(index2, InStr(1, index2, ",") + 1, Len(index2))
            index4 = index3
            index3 = Mid(index3, 1, InStr(1, index3, ",") - 1)
            index4 = Replace(index4, index3 & ",", "")
            DataGridView1.Rows(index).DefaultCellStyle.BackColor = ColorTranslator.FromOle(RGB(index1, index3, index4))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A right click selects the clicked row and makes it current, so the context menu actions that
    ''' read CurrentRow or SelectedRows act on that row. Clicks on the header row (index below 0)
    ''' only clear the selection.
    ''' </summary>
    Private Sub DataGridView1_CellMouseDown(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDown

        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                DataGridView1.ClearSelection()

                If e.RowIndex < 0 Then
                    Exit Sub
                End If
                If e.RowIndex = -1 Then
                    Exit Sub
                End If

                DataGridView1.Rows(e.RowIndex).Selected = True

                'クリックされたセルを現在のセルにする
                DataGridView1.CurrentCell = DataGridView1.Rows(e.RowIndex).Cells(0)

            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' StandingMenu gets the grid, the table and the menu items so it can prepare them before the
    ''' menu shows.
    ''' </summary>
    Private Sub ContextMenuStrip1_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        StandingMenu.Opening(DataGridView1, tbl, datagridindex, IDから名前を取得, ユーザーページを開くToolStripMenuItem, NGユーザーに追加ToolStripMenuItem, URLを開くToolStripMenuItem)
    End Sub

    ''' <summary>
    ''' deleteuser and giveaname are passed as callbacks, so the name change is applied to every row
    ''' of this window's table.
    ''' </summary>
    Private Sub 名前をつけるToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 名前をつけるToolStripMenuItem.Click
        StandingMenu.GiveName(DataGridView1, Sqlclass, AddressOf deleteuser, AddressOf giveaname)
    End Sub
    ''' <summary>
    ''' Puts the raw id from column 6 back into the shown-name column 2 for every row of that user.
    ''' </summary>
    Private Sub deleteuser(ByVal id As String)
        For i = 0 To tbl.Rows.Count - 1
            If CStr(tbl.Rows(i).Item(6)) = id Then
                tbl.Rows.Item(i).Item(2) = tbl.Rows(i).Item(6)
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Sets column 2 to the given name on every row whose column 6 matches id, including rows added
    ''' before the name was given.
    ''' </summary>
    Public Sub giveaname(ByVal id As String, ByVal name As String)
        Dim index1 As String
        With tbl
            For i As Integer = 0 To tbl.Rows.Count - 1

                index1 = .Rows(i).Item(6)
                If index1 = id Then
                    .Rows(i).Item(2) = name

                End If
            Next i
        End With

    End Sub

    Private Sub 色をつけるToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 色をつけるToolStripMenuItem.Click
        StandingMenu.GiveColor(DataGridView1, datagridindex, Sqlclass, AddressOf givecolor)
    End Sub
    ''' <summary>
    ''' Writes the "r,g,b" text into column 4 and the back colour on every matching row, so later
    ''' CellFormatting passes keep the same colour.
    ''' </summary>
    Private Sub givecolor(ByVal id As String, ByVal color As Color, ByVal colorrgb As String)
        Dim index1 As String
        With DataGridView1
            For i As Integer = 0 To DataGridView1.Rows.Count - 1

                index1 = .Rows(i).Cells(6).Value.ToString
                If index1 = id Then
                    .Rows(i).Cells(4).Value = colorrgb
                    .Rows(i).DefaultCellStyle.BackColor = color

                End If
            Next i
        End With


    End Sub

    ''' <summary>
    ''' Copies the message of CurrentRow. The SelectedRows loop result is overwritten by the next
    ''' line. A clipboard failure shows Msgboxform instead of throwing.
    ''' </summary>
    Private Sub コメントをコピーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles コメントをコピーToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim i As Integer
        For Each row As DataGridViewRow In Me.DataGridView1.SelectedRows

            i = row.Index
        Next
        i = Me.DataGridView1.CurrentRow.Index
        Try
            Clipboard.SetText(DataGridView1.Rows(i).Cells(1).Value) 'クリップボードにコピー
        Catch
            Msgboxform.Label1.Text = "コピーに失敗しました"
            Msgboxform.Text = "エラー"
            Msgboxform.Show() '終了
        End Try
        ' 選択されているセルをすべて未選択にする
        Me.DataGridView1.CurrentCell = Nothing
    End Sub

    ''' <summary>
    ''' Copies the raw user id of the last selected row. With no selection, i stays 0 and the first
    ''' row's id is used.
    ''' </summary>
    Private Sub IDをコピーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IDをコピーToolStripMenuItem.Click
        Dim i As Integer
        For Each row As DataGridViewRow In Me.DataGridView1.SelectedRows

            i = row.Index
        Next
        Try
            Clipboard.SetText(DataGridView1.Rows(i).Cells(6).Value) 'クリップボードにコピー
        Catch
            Msgboxform.Label1.Text = "コピーに失敗しました"
            Msgboxform.Text = "エラー"
            Msgboxform.Show() '終了
        End Try
        ' 選択されているセルをすべて未選択にする
        Me.DataGridView1.CurrentCell = Nothing
    End Sub

    ''' <summary>
    ''' StandingMenu calls getuser to look up a name and giveaname to apply it to the table.
    ''' </summary>
    Private Sub IDから名前を取得_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IDから名前を取得.Click
        StandingMenu.NameFromId(DataGridView1, Sqlclass, AddressOf getuser, AddressOf giveaname)
    End Sub
    ''' <summary>
    ''' Fetches the thumb_user page with the shared cookies and takes the title text before
    ''' "さんのプロフィール". A page holding "ログインフォーム" after position 1 counts as a failure and shows an
    ''' error box. A private profile falls back to getuser2. Any other failure returns "".
    ''' </summary>
    Private Function getuser(ByVal userid As String) As String
        Dim URL As String = "http://ext.nicovideo.jp/thumb_user/" + userid + "/friend"


        Dim req As HttpWebRequest = HttpWebRequest.Create(URL)
        req.CookieContainer = cookies
        Try
            '応答をStreamで取得
            Dim htmlStream As String
            Dim re As String
            Using res As HttpWebResponse = req.GetResponse()
                Using sr As New StreamReader(res.GetResponseStream)
                    htmlStream = sr.ReadToEnd()
                End Using
            End Using
            If InStr(1, htmlStream, "ログインフォーム") > 1 Then
                getuser = ""
                Msgboxform.Text = "エラー"
                Msgboxform.Label1.Text = "名前の取得に失敗しました"
                Msgboxform.Show() '終了
                Exit Function
            End If
            ' Takes everything after "<title>". For a title starting "Aさんのプロフィール", the next cut
            ' returns "A".
            re = Mid(htmlStream, InStr(1, htmlStream, "<title>") + Len("<title>"), Len(htmlStream))
            If re.Contains("非公開プロフィール‐ニコニコ動画") Then
                re = getuser2(userid)
            Else
                re = Mid(re, 1, InStr(1, re, "さんのプロフィール") - 1)
            End If

            getuser = re
        Catch ex As Exception
            getuser = ""

        End Try

    End Function

    ''' <summary>
    ''' Same lookup against the user page, with a different title suffix. If the suffix is missing,
    ''' InStr gives 0, Mid is asked for length -1 and throws, and the catch returns "".
    ''' </summary>
    Private Function getuser2(ByVal userid As String) As String
        Dim URL As String = "http://www.nicovideo.jp/user/" + userid + "/friend"
        Dim req As HttpWebRequest = HttpWebRequest.Create(URL)
        req.CookieContainer = cookies
        Try
            '応答をStreamで取得
            Dim htmlStream As String
            Dim re As String
            Using res As HttpWebResponse = req.GetResponse()
                Using sr As New StreamReader(res.GetResponseStream)
                    htmlStream = sr.ReadToEnd()
                End Using
            End Using
            If InStr(1, htmlStream, "ログインフォーム") > 1 Then
                getuser2 = ""
                Msgboxform.Text = "エラー"
                Msgboxform.Label1.Text = "名前の取得に失敗しました"
                Msgboxform.Show() '終了
                Exit Function
            End If
            re = Mid(htmlStream, InStr(1, htmlStream, "<title>") + Len("<title>"), Len(htmlStream))
            If re.Contains("非公開プロフィール‐ニコニコ動画") Then
            End If
            re = Mid(re, 1, InStr(1, re, "さんのユーザーページ‐ニコニコ動画(原宿)") - 1)
            getuser2 = re
        Catch ex As Exception
            getuser2 = ""

        End Try

    End Function

    ''' <summary>
    ''' Opens the CurrentRow user's page. The id is escaped before it is placed in the path, and
    ''' openbrowser accepts only http or https.
    ''' </summary>
    Private Sub ユーザーページを開くToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ユーザーページを開くToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim UID As String
        Dim SELECTED As Integer
        With Me.DataGridView1
            For Each row As DataGridViewRow In Me.DataGridView1.SelectedRows

                SELECTED = row.Index
            Next
            SELECTED = Me.DataGridView1.CurrentRow.Index
            UID = DataGridView1.CurrentRow.Cells(6).Value
            openbrowser("http://www.nicovideo.jp/user/" & Uri.EscapeDataString(UID))

        End With
    End Sub

    ''' <summary>
    ''' Uses the last selected row's id and, after a Yes in the confirm box, sends a GET to
    ''' configurengword for LIVEID with the shared cookies. Only WebException and XmlException are
    ''' caught, and nothing is done with the reply's status.
    ''' </summary>
    Private Sub NGユーザーに追加ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NGユーザーに追加ToolStripMenuItem.Click
        Dim SELECTED As Integer
        For Each row As DataGridViewRow In Me.DataGridView1.SelectedRows

            SELECTED = row.Index
        Next
        Dim uid As String
        uid = DataGridView1.Rows(SELECTED).Cells(6).Value
        If MessageBox.Show(uid + "をＮＧユーザーに追加しますか？", _
          "ＮＧユーザー追加", _
                MessageBoxButtons.YesNo, _
                MessageBoxIcon.Question) = _
            Windows.Forms.DialogResult.Yes Then

            Dim URL As String = String.Format( _
     "http://watch.live.nicovideo.jp/api/configurengword?video={0}&mode=add&source={1}&type=id&use_case_unify=false", _
     LIVEID, _
     uid)

            'HttpWebRequestの作成
            Dim req As System.Net.HttpWebRequest = _
                CType(System.Net.WebRequest.Create(URL), _
                    System.Net.HttpWebRequest)
            req.CookieContainer = cookies
            Try
                'サーバーからの応答を受信するためのHttpWebResponseを取得
                Using res As System.Net.HttpWebResponse = _
                    CType(req.GetResponse(), System.Net.HttpWebResponse)

                    Using reader As New System.IO.StreamReader(res.GetResponseStream())
                        Dim xmlstring = reader.ReadToEnd()
                        Dim xmlDoc As New XmlDocument()
                        xmlDoc.XmlResolver = Nothing
                        xmlDoc.LoadXml(xmlstring)
                        Dim response_gate As XmlNode = xmlDoc("response_ngword")
                        If response_gate.Attributes("status").Value = "ok" Then
                        End If
                    End Using
                End Using
            Catch ex As System.Net.WebException
            Catch ex As System.Xml.XmlException

            End Try


        End If
    End Sub

    ''' <summary>
    ''' The label "立ち見F" is passed on with the grid, the table and the SQL helper.
    ''' </summary>
    Private Sub このユーザーの枠内コメント座席内ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles このユーザーの枠内コメント座席内ToolStripMenuItem.Click
        StandingMenu.UserComments(DataGridView1, tbl, Sqlclass, "立ち見F")
    End Sub

    ''' <summary>
    ''' Passes the CurrentRow message to urlfilter, which opens the first link found in it.
    ''' </summary>
    Private Sub URLを開くToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles URLを開くToolStripMenuItem.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim come As String
        Dim SELECTED As Integer
        For Each row As DataGridViewRow In Me.DataGridView1.SelectedRows

            SELECTED = row.Index
        Next
        SELECTED = Me.DataGridView1.CurrentRow.Index
        come = DataGridView1.Rows(SELECTED).Cells(1).Value
        urlfilter(come)
    End Sub
    Private Function urlnuki(ByVal come As String) As String
        urlnuki = ""
        Try

            If come.Contains("http://") Then
                come = Mid(come, InStr(1, come, "http://"), Len(come))
                Dim i As Integer
                Dim k As Integer
                For k = 1 To Len(come)
                    i = LenB(StrConv(Mid(come, k, 1), VbStrConv.Narrow))
                    If i = 2 Then
                        Exit For
                    End If
                Next
                come = Mid(come, 1, k - 1)
                come = Replace(come.ToString, " ", "")
                come = Replace(come.ToString, "　", "")
                urlnuki = come
            End If
        Catch
            urlnuki = ""
        End Try
    End Function
    Private Sub urlfilter(ByVal come As String)
        Dim i As Integer
        Dim k As Integer

        Try


            come = Mid(come, InStr(1, come, "http://"), Len(come))
            For k = 1 To Len(come)
                i = LenB(StrConv(Mid(come, k, 1), VbStrConv.Narrow))
                If i = 2 Then
                    Exit For
                End If
            Next
            come = Mid(come, 1, k - 1)
            come = Replace(come.ToString, " ", "")
            come = Replace(come.ToString, "　", "")
            come = come
            openbrowser(come)

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Starts bropath with the quoted AbsoluteUri, but only for an absolute http or https URI. Any
    ''' other text is ignored without a message.
    ''' </summary>
    Private Sub openbrowser(ByVal url As String)
        Dim target As Uri = Nothing
        If Uri.TryCreate(url, UriKind.Absolute, target) AndAlso _
            (target.Scheme = Uri.UriSchemeHttp OrElse target.Scheme = Uri.UriSchemeHttps) Then
            Shell(bropath & " """ & target.AbsoluteUri & """", AppWinStyle.NormalFocus)
        End If
    End Sub

    ''' <summary>
    ''' Resets the font to the one set in Load. Height 21 equals 11 + 10, the same rule the font
    ''' dialog uses.
    ''' </summary>
    Private Sub デフォルトに戻すToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles デフォルトに戻すToolStripMenuItem.Click
        Me.DataGridView1.RowsDefaultCellStyle.Font = New Font("MS UI Gothic", 11)
        Me.DataGridView1.RowTemplate.Height = 21
    End Sub

    ''' <summary>
    ''' The dialog limits sizes to 9–21, and the row height is the font size plus 10, so for example
    ''' 14 gives 24.
    ''' </summary>
    Private Sub 設定ダイアログToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 設定ダイアログToolStripMenuItem.Click
        Dim fdlg1 As System.Windows.Forms.FontDialog = _
        New System.Windows.Forms.FontDialog()
        fdlg1.Font = Me.DataGridView1.RowsDefaultCellStyle.Font
        fdlg1.MaxSize = 21
        fdlg1.MinSize = 9
        If fdlg1.ShowDialog() =
                    System.Windows.Forms.DialogResult.OK Then
            Me.DataGridView1.RowsDefaultCellStyle.Font = fdlg1.Font
            Me.DataGridView1.RowTemplate.Height = fdlg1.Font.Size + 10
        End If
    End Sub

    ''' <summary>
    ''' Settings record written by configsave and read by configload. XmlSerializer needs the public
    ''' parameterless constructor and the public fields. The index fields are DisplayIndex values,
    ''' so a column the user moved is restored to its place.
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

        Public Sub New()
        End Sub

    End Class
    ''' <summary>
    ''' Stores DisplayIndex and width for the three visible columns, the window size, the topmost
    ''' check and the font. FileMode.Create replaces any earlier file.
    ''' </summary>
    Private Sub configsave()
        Dim kerectic As New tatimic
        kerectic.noindex = Me.DataGridView1.Columns(0).DisplayIndex
        kerectic.noWidth = Me.DataGridView1.Columns(0).Width
        kerectic.messageindex = Me.DataGridView1.Columns(1).DisplayIndex
        kerectic.messagewidth = Me.DataGridView1.Columns(1).Width
        kerectic.koteindex = Me.DataGridView1.Columns(2).DisplayIndex
        kerectic.kotewidth = Me.DataGridView1.Columns(2).Width
        kerectic.mesizewidth = Me.Size.Width
        kerectic.mesizeHeight = Me.Size.Height
        kerectic.topmostc = Me.常に手前ToolStripMenuItem.Checked
        kerectic.fontname = Me.DataGridView1.RowsDefaultCellStyle.Font.Name
        kerectic.fontsize = Me.DataGridView1.RowsDefaultCellStyle.Font.Size
        kerectic.fontb = Me.DataGridView1.RowsDefaultCellStyle.Font.Bold
        kerectic.fontI = Me.DataGridView1.RowsDefaultCellStyle.Font.Italic

        Dim serial As System.Xml.Serialization.XmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(tatimic))
        'ファイルを開く

        Dim fs As System.IO.FileStream = New System.IO.FileStream(My.Application.Info.DirectoryPath & "\configF.sav", System.IO.FileMode.Create)

        'シリアル化して書き込む
        serial.Serialize(fs, kerectic)
        '閉じる
        fs.Close()

    End Sub
    ''' <summary>
    ''' Restores what configsave wrote. Load calls it only after File.Exists, before the thread
    ''' starts.
    ''' </summary>
    Private Sub configload()
        Dim newk As tatimic
        Dim serial As System.Xml.Serialization.XmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(tatimic))
        'ファイルを開く

        Dim fs As System.IO.FileStream = New System.IO.FileStream(My.Application.Info.DirectoryPath & "\configF.sav", System.IO.FileMode.Open)
        '読み込んで逆シリアル化する
        newk = CType(serial.Deserialize(fs), tatimic)
        '閉じる
        fs.Close()
        fs = Nothing
        GC.Collect(2)

        Me.DataGridView1.Columns(0).DisplayIndex = newk.noindex
        Me.DataGridView1.Columns(0).Width = newk.noWidth
        Me.DataGridView1.Columns(1).DisplayIndex = newk.messageindex
        Me.DataGridView1.Columns(1).Width = newk.messagewidth
        Me.DataGridView1.Columns(2).DisplayIndex = newk.koteindex
        Me.DataGridView1.Columns(2).Width = newk.kotewidth
        Me.Size = New Size(newk.mesizewidth, newk.mesizeHeight)
        Me.常に手前ToolStripMenuItem.Checked = newk.topmostc
        Me.TopMost = 常に手前ToolStripMenuItem.Checked

        ' The font is applied only when both the name and size were saved. If bold and italic were
        ' both saved, the italic line runs last and wins, so the font ends up italic only.
        If newk.fontname <> "" And newk.fontsize <> 0 Then
            Me.DataGridView1.RowsDefaultCellStyle.Font = New Font(newk.fontname, newk.fontsize)
            If newk.fontb Then
                Me.DataGridView1.RowsDefaultCellStyle.Font = New Font(newk.fontname, newk.fontsize, FontStyle.Bold)
            End If
            If newk.fontI Then
                Me.DataGridView1.RowsDefaultCellStyle.Font = New Font(newk.fontname, newk.fontsize, FontStyle.Italic)
            End If
            Me.DataGridView1.RowTemplate.Height = newk.fontsize + 10
        End If

    End Sub
    ''' <summary>
    ''' Posts a comment to the broadcast API for lv as form data: is184=1, mail=cmd, body=come and
    ''' the shared token. Both texts are URL-encoded as UTF-8 first, so the post body is plain
    ''' ASCII. Every failure is swallowed, and the reply is read but not used.
    ''' </summary>
    Public Sub mastercoment(ByVal lv As String, ByVal cmd As String, ByVal come As String, ByVal cookies As CookieContainer)
        Try

            Dim encoding2 As Encoding = System.Text.Encoding.GetEncoding("UTF-8")
            come = System.Web.HttpUtility.UrlEncode(come, encoding2)

            cmd = System.Web.HttpUtility.UrlEncode(cmd, encoding2)
            Dim enc As Encoding = Encoding.GetEncoding("UTF-8")

            Dim postdata As String = "is184=1&mail=" & cmd & "&body=" & come & "&token=" & token
            ' Clears the shared uneicome and uneicmd before sending.
            uneicome = ""
            uneicmd = ""
            Dim byteData As Byte() = _
             System.Text.Encoding.ASCII.GetBytes(postdata)

            'WebRequestの作成
            Dim req As System.Net.HttpWebRequest = _
                CType(System.Net.WebRequest.Create("http://watch.live.nicovideo.jp/api/broadcast/" + lv), System.Net.HttpWebRequest)
            req.CookieContainer = cookies

            req.Method = "POST"

            req.ContentType = "application/x-www-form-urlencoded"
            req.ContentLength = byteData.Length
            req.CookieContainer = cookies

            'データを送信するためのStreamを取得
            Dim reqStream As System.IO.Stream = req.GetRequestStream()

            'データを書き込む
            reqStream.Write(byteData,
                0,
                byteData.Length)

            reqStream.Close()

            'サーバーからの応答を受信するためのWebResponseを取得
            Dim res As System.Net.WebResponse = req.GetResponse()
            Dim resStream As System.IO.Stream = res.GetResponseStream()
            Dim sr As System.IO.StreamReader = New System.IO.StreamReader(resStream, enc)
            Dim reshtml As String = sr.ReadToEnd()
            res.Close()

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Sends "/keepalive" with an empty command. Because each incoming comment restarts the timer,
    ''' this runs only after a quiet period of keepalivetime.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        mastercoment(LIVEID, "", "/keepalive", cookies)
    End Sub
End Class
