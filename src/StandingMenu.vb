Imports System.Net

''' <summary>
''' The row menu of the seat rooms D to I, whose windows share one layout (grid columns 1 comment,
''' 2 name, 4 colour, 6 user id): each room's handler passes its own grid, table, database and members.
''' </summary>
Module StandingMenu

    ''' <summary>Shows the items that fit the selected row; datagridindex becomes that row.</summary>
    Public Sub Opening(ByVal grid As DataGridView, ByVal tbl As DataTable, ByRef datagridindex As Integer, ByVal idItem As ToolStripItem, ByVal userItem As ToolStripItem, ByVal ngItem As ToolStripItem, ByVal urlItem As ToolStripItem)
        ' With several rows selected the last one enumerated wins; with none, datagridindex keeps
        ' the value the caller passed in.
        For Each r As DataGridViewRow In grid.SelectedRows   '選択した行のindexを取得
            datagridindex = r.Index
        Next
        Dim cmin As Integer
        cmin = datagridindex
        ' A negative index means no row, so no item is shown or hidden.
        If cmin < 0 Then Exit Sub       '行がなき場合に処理終了
        Dim comment As String = grid.Rows(cmin).Cells(1).Value.ToString   '選択した行のコメントを取得
        ' The id and user items appear only for a numeric user id in column 6; datagridindex
        ' indexes tbl directly, so grid rows and table rows must line up.
        If IsNumeric(tbl.Rows(datagridindex).Item(6)) = True Then
            idItem.Visible = True
            userItem.Visible = True
        Else
            idItem.Visible = False
            userItem.Visible = False
        End If
        ' Visibility of the NG item simply mirrors nusi.
        ngItem.Visible = nusi

        If InStr(1, comment, "http://") >= 1 Then
            urlItem.Visible = True
        Else
            urlItem.Visible = False
        End If
    End Sub

    ''' <summary>名前をつける: asks a name for the current row's user; /delete/ removes it.</summary>
    Public Sub GiveName(ByVal grid As DataGridView, ByVal Sqlclass As SQL, ByVal deleteuser As Action(Of String), ByVal giveaname As Action(Of String, String))
        If grid.CurrentRow Is Nothing Then Exit Sub
        ' Form2 is used through its default instance, so its caption and text box are shared
        ' between calls.
        Form2.Text = "名前をつける"
        Dim i As Integer
        Dim x As String
        Dim name As String
        Dim id As String
        Dim ismsg As String
        i = grid.CurrentRow.Index

        id = grid.Rows(i).Cells(6).Value.ToString
        name = grid.Rows(i).Cells(2).Value.ToString
        x = grid.Rows(i).Cells(1).Value.ToString
        ' Prefill order is the current name, then text after a full-width ＠, then text after an
        ' ASCII @, each later match overriding the earlier; e.g. comment "hi@taro" prefills
        ' "taro".
        If name <> "" Then
            Form2.TextBox1.Text = name
        End If
        If InStr(1, x, "＠") > 0 Then
            Form2.TextBox1.Text = Mid$(x, InStr(1, x, "＠") + 1, Len(x))
        End If
        If InStr(1, x, "@") > 0 Then
            Form2.TextBox1.Text = Mid$(x, InStr(1, x, "@") + 1, Len(x))
        End If
        Form2.TextBox1.TabIndex = 0 '初始設定(連続名前入れ用)
        Form2.TextBox1.Focus()
        Form2.ShowDialog()
        ismsg = Form2.TextBox1.Text
        ' Clearing the shared box keeps the next prompt from starting with this answer.
        Form2.TextBox1.Text = ""
        If ismsg = "" Then Exit Sub
        ' The literal /delete/ removes the user's kote row, then lets the room drop the name
        ' through deleteuser.
        If ismsg = "/delete/" Then
            Sqlclass.cmd.CommandText = "DELETE FROM kote WHERE id = @id"
            Sqlclass.cmd.Parameters.Clear()
            Sqlclass.cmd.Parameters.AddWithValue("@id", id)
            Sqlclass.cmd.ExecuteNonQuery()
            Sqlclass.cmd.Parameters.Clear()
            deleteuser(id)
        Else
            ' A row with no colour counts as white, so the stored colour is always an R,G,B
            ' triple; e.g. white gives "255,255,255".
            If grid.Rows(i).DefaultCellStyle.BackColor = Nothing Then grid.Rows(i).DefaultCellStyle.BackColor = System.Drawing.Color.White
            Dim s As String
            Dim iro As Color
            iro = grid.Rows(i).DefaultCellStyle.BackColor
            s = iro.R.ToString + "," + iro.G.ToString + "," + iro.B.ToString
            ' The room updates its display first, then the name and colour are written through
            ' KOTEINSERT.
            giveaname(id, ismsg)
            Call Sqlclass.KOTEINSERT(id, ismsg, s)
        End If
    End Sub

    ''' <summary>色をつける: colours the user of row datagridindex and stores the colour.</summary>
    Public Sub GiveColor(ByVal grid As DataGridView, ByVal datagridindex As Integer, ByVal Sqlclass As SQL, ByVal givecolor As Action(Of String, Color, String))
        If grid.CurrentRow Is Nothing Then Exit Sub
        ' The id and name are read from row datagridindex, as set by Opening, while the dialog and
        ' colouring below use the current row.
        Dim i As Integer = datagridindex
        Dim id As String = grid.Rows(i).Cells(6).Value.ToString
        Dim name As String = grid.Rows(i).Cells(2).Value.ToString

        If grid.Rows(i).DefaultCellStyle.BackColor = Nothing Then grid.Rows(i).DefaultCellStyle.BackColor = System.Drawing.Color.White

        i = grid.CurrentRow.Index
        Dim sccd As New ColorDialog
        Dim bk As Color
        ' The dialog opens on the row's present colour, which is white if none was set.
        sccd.Reset()
        bk = grid.Rows(i).DefaultCellStyle.BackColor
        sccd.Color = bk
        sccd.FullOpen = True
        If sccd.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Dim iro As Color
            iro = sccd.Color
            grid.Rows(i).DefaultCellStyle.BackColor = iro
            Dim s As String
            s = iro.R.ToString + "," + iro.G.ToString + "," + iro.B.ToString
            '色をデータベースに書き込む 
            Sqlclass.colorinsert(id, name, s)
            ' The id, colour and R,G,B text are also kept in the shared givenameid, givecolor2 and
            ' givecolorrgb before the room's callback runs.
            givenameid = id
            givecolor2 = iro
            givecolorrgb = s
            grid.CurrentCell = Nothing
            Call givecolor(id, iro, s)
        Else
            ' On cancel the row returns to the colour it had when the dialog opened.
            grid.Rows(i).DefaultCellStyle.BackColor = bk
        End If
        grid.CurrentCell = Nothing
    End Sub

    ''' <summary>IDから名前を取得: the current row's user gets the name the site gives for the id.</summary>
    Public Sub NameFromId(ByVal grid As DataGridView, ByVal Sqlclass As SQL, ByVal getuser As Func(Of String, String), ByVal giveaname As Action(Of String, String))
        If grid.CurrentRow Is Nothing Then Exit Sub
        Dim name As String
        Dim i As Integer = grid.CurrentRow.Index
        With grid
            ' getuser turns the id in column 6 into a name; an empty result stops here without
            ' changing the row.
            name = getuser(.Rows(i).Cells(6).Value.ToString)
            If name = "" Then Exit Sub
            .Rows(i).Cells(2).Value = name
            If .Rows(i).DefaultCellStyle.BackColor = Nothing Then .Rows(i).DefaultCellStyle.BackColor = System.Drawing.Color.White

            Dim iro As Color
            Dim s As String
            iro = .Rows(i).DefaultCellStyle.BackColor
            s = iro.R.ToString + "," + iro.G.ToString + "," + iro.B.ToString
            ' Shared givenameid and givenamename are set before the room's callback, then the name
            ' and colour go to KOTEINSERT.
            givenameid = .Rows(i).Cells(6).Value.ToString
            givenamename = name
            giveaname(givenameid, name)
            Call Sqlclass.KOTEINSERT(.Rows(i).Cells(6).Value, name, s)
        End With
    End Sub

    ''' <summary>このユーザーの枠内コメント(座席内): the current row's user, its icon and its comments in this room.</summary>
    Public Sub UserComments(ByVal grid As DataGridView, ByVal tbl As DataTable, ByVal Sqlclass As SQL, ByVal room As String)
        If grid.CurrentRow Is Nothing Then Exit Sub
        ' An open user window is closed first so it is filled afresh.
        If NowcastUser.Visible = True Then
            NowcastUser.Close()
        End If
        Dim i As Integer = grid.CurrentRow.Index
        Dim userid As String = grid.Rows(i).Cells(6).Value.ToString
        Dim tb As New DataTable
        Dim col As DataColumn
        col = New DataColumn
        ' No is typed as Int32 so the list sorts by number rather than as text.
        col.DataType = System.Type.GetType("System.Int32")
        col.ColumnName = "No"
        col.AutoIncrement = False
        col.Caption = "No"
        col.ReadOnly = True
        col.Unique = False
        tb.Columns.Add(col)
        tb.Columns.Add("Message")

        ' Copies columns 0 and 1 of every table row whose column 6 equals the user id, keeping
        ' table order.
        For a As Integer = 0 To tbl.Rows.Count - 1
            If tbl.Rows(a)(6).ToString = userid Then
                tb.Rows.Add(tbl.Rows(a)(0), tbl.Rows(a)(1))
            End If
        Next
        Dim changeurl As String
        Dim req As HttpWebRequest
        ' The user's page is fetched with the shared cookies; the icon address is the text from
        ' the first usericon address up to the next double quote.
        changeurl = "http://www.nicovideo.jp/user/" & userid & "/friend"
        req = CType(HttpWebRequest.Create(changeurl), HttpWebRequest)
        req.CookieContainer = Module1.cookies
        ' Any failure, network or parsing, leaves the icon unloaded while the rest of the window
        ' is still filled.
        Try
            Dim s As String
            Using res As HttpWebResponse = CType(req.GetResponse(), HttpWebResponse)
                Using sr As New IO.StreamReader(res.GetResponseStream())
                    s = sr.ReadToEnd()
                End Using
            End Using

            Dim imgurl As String
            ' If the address is absent, InStr gives 0 and Mid$ throws, landing in the empty Catch.
            imgurl = Mid$(s, InStr(1, s, "http://usericon.nimg.jp/usericon/"), Len(s))
            imgurl = Mid$(imgurl, 1, InStr(1, imgurl, """") - 1)
            NowcastUser.PictureBox1.Load(imgurl)
        Catch
        End Try
        NowcastUser.Label3.Text = userid
        ' Label4 shows the stored name from coteselect, Label6 the count of copied comments and
        ' Label7 the room passed in.
        NowcastUser.Label4.Text = Sqlclass.coteselect(userid)
        NowcastUser.Label6.Text = tb.Rows.Count
        NowcastUser.Label7.Text = room
        NowcastUser.DataGridView1.AutoGenerateColumns = True
        NowcastUser.DataGridView1.DataSource = tb
        NowcastUser.Show()
    End Sub
End Module
