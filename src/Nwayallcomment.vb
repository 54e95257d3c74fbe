' Shows the comments of one live broadcast, from the arena and seats A to I, together in a single
' grid. Each seat's Receives event handler looks up the user's stored color and name through SQL,
' then uses Me.Invoke to run that seat's Add method on the UI thread, which appends a row to tbl
' with a seat prefix in the No cell. The RowsAdded/CellFormatting handler paints each row's text
' color from that prefix and its back color from the row's stored "R,G,B" string. Context-menu
' actions rename or recolor a user across all rows, look up names and icons on the web, open pages
' and add NG users. Column layout, window size and font are saved to configALL.sav with
' XmlSerializer on close and restored on load, and a timer can post keepalive comments.
Imports System.Xml.Serialization
Imports System.IO

Public Class Nwayallcomment


    ''' <summary>
    ''' Settings record that configsave writes to configALL.sav and configload reads back with
    ''' XmlSerializer, which only handles public members, so the fields are public. It holds the
    ''' display order and width of the three visible grid columns (No, Message, shown name), the
    ''' window size, the always-on-top flag and the row font. An empty font name or zero size read
    ''' back leaves the font set in Load unchanged.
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
    ''' One delegate type per source (arena, then seats A to I), all with the same signature,
    ''' because Me.Invoke needs a delegate to run the add call on the UI thread. The parameters, in
    ''' order, are the comment number, the text, the premium value, the "R,G,B" color, the shown
    ''' name and the raw user id.
    ''' </summary>
    Private Delegate Sub __Add_Arena(ByVal no As Long, ByVal messsage As String, ByVal pre As Integer, ByVal color As String, ByVal name As String, ByVal id2 As String)
    Private Delegate Sub __Add_StA(ByVal no As Long, ByVal messsage As String, ByVal pre As Integer, ByVal color As String, ByVal name As String, ByVal id2 As String)
    Private Delegate Sub __Add_StB(ByVal no As Long, ByVal messsage As String, ByVal pre As Integer, ByVal color As String, ByVal name As String, ByVal id2 As String)
    Private Delegate Sub __Add_StC(ByVal no As Long, ByVal messsage As String, ByVal pre As Integer, ByVal color As String, ByVal name As String, ByVal id2 As String)
    Private Delegate Sub __Add_StD(ByVal no As Long, ByVal messsage As String, ByVal pre As Integer, ByVal color As String, ByVal name As String, ByVal id2 As String)
    Private Delegate Sub __Add_StE(ByVal no As Long, ByVal messsage As String, ByVal pre As Integer, ByVal color As String, ByVal name As String, ByVal id2 As String)
    Private Delegate Sub __Add_StF(ByVal no As Long, ByVal messsage As String, ByVal pre As Integer, ByVal color As String, ByVal name As String, ByVal id2 As String)
    Private Delegate Sub __Add_StG(ByVal no As Long, ByVal messsage As String, ByVal pre As Integer, ByVal color As String, ByVal name As String, ByVal id2 As String)
    Private Delegate Sub __Add_StH(ByVal no As Long, ByVal messsage As String, ByVal pre As Integer, ByVal color As String, ByVal name As String, ByVal id2 As String)
    Private Delegate Sub __Add_StI(ByVal no As Long, ByVal messsage As String, ByVal pre As Integer, ByVal color As String, ByVal name As String, ByVal id2 As String)
    ''' <summary>
    ''' WM_NCRBUTTONDOWN is the right-button-down message for the window's non-client area, and
    ''' HTCAPTION is the hit-test code for the title bar; WndProc checks for this pair.
    ''' </summary>
    Private Const WM_NCRBUTTONDOWN As Integer = &HA4
    Private Const HTCAPTION As Integer = 2

    ''' <summary>
    ''' Comment source. It is declared WithEvents so that every Handles Receive.* handler below is
    ''' bound while it refers to an object and unbound once it is set to Nothing.
    ''' </summary>
    Private WithEvents Receive As Receives
    ''' <summary>
    ''' Backing table bound to Total_DataGridView. Its columns by position are 0 No (seat prefix
    ''' plus number), 1 Message, 2 ID&amp;NAME (shown name), 3 TIME, 4 color as "R,G,B", 5 pre, 6 id
    ''' (raw user id) and 7 ano. Every handler reads cells by these positions, so reordering the
    ''' columns breaks them.
    ''' </summary>
    Dim tbl As DataTable
    ''' <summary>
    ''' The delegate instances are built once with the form and reused by every Me.Invoke call in
    ''' the receive handlers.
    ''' </summary>
    Private _Add_Arena As New __Add_Arena(AddressOf Add_Arena)
    Private _Add_StA As New __Add_StA(AddressOf Add_StA)
    Private _Add_StB As New __Add_StB(AddressOf Add_StB)
    Private _Add_StC As New __Add_StC(AddressOf Add_StC)
    Private _Add_StD As New __Add_StD(AddressOf Add_StD)
    Private _Add_StE As New __Add_StE(AddressOf Add_StE)
    Private _Add_StF As New __Add_StF(AddressOf Add_StF)
    Private _Add_StG As New __Add_StG(AddressOf Add_StG)
    Private _Add_StH As New __Add_StG(AddressOf Add_StH)
    Private _Add_StI As New __Add_StI(AddressOf Add_StI)
    ''' <summary>
    ''' Row index recorded when ContextMenuStrip1 opens. The loop that sets it does not reset it, so
    ''' it keeps its previous value when no row is selected.
    ''' </summary>
    Private datagridindex As Integer

    ''' <summary>
    ''' A right-button press on the title bar shows ContextMenuStrip2 at the cursor and is not
    ''' passed to the base form, so the default caption handling for that press does not run; every
    ''' other message goes to MyBase.WndProc. PointToClient is needed because Cursor.Position is in
    ''' screen coordinates and Show(control, point) takes client coordinates.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = WM_NCRBUTTONDOWN _
            And m.WParam.ToInt32() = HTCAPTION Then

            ContextMenuStrip2.Show(Me, PointToClient(Cursor.Position))
        Else
            MyBase.WndProc(m)
        End If
    End Sub

    Private Sub 閉じるToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 閉じるToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Flips the check mark and copies it into TopMost. configsave writes this checked state as
    ''' topmostc.
    ''' </summary>
    Private Sub 常に手前ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 常に手前ToolStripMenuItem.Click
        If 常に手前ToolStripMenuItem.Checked Then
            常に手前ToolStripMenuItem.Checked = False
        Else
            常に手前ToolStripMenuItem.Checked = True
        End If
        Me.TopMost = 常に手前ToolStripMenuItem.Checked
    End Sub

    ''' <summary>
    ''' Setting the WithEvents field to Nothing unbinds all the Receive handlers, so no more rows
    ''' are added while the form closes. The current layout is then written to configALL.sav.
    ''' </summary>
    Private Sub Nwayallcomment_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Receive = Nothing
        configsave()
    End Sub

    ''' <summary>
    ''' The order matters: start receiving, build and bind the table, hide columns 3 to 7, apply the
    ''' wrap option, then apply the saved layout. configload sets DisplayIndex and Width by column
    ''' index, so it must run after the columns exist.
    ''' </summary>
    Private Sub Nwayallcomment_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Receive = New Receives
        ' With no live id, Load returns here, before tbl is created, before the grid is bound and
        ' before the keepalive timer is considered.
        If LIVEID = "" Then Exit Sub
        Receive.Recive_Start(LIVEID, True)
        Me.Text = LIVEID & " " & title & " 全席"
        Me.Total_DataGridView.RowsDefaultCellStyle.Font = New System.Drawing.Font("MS UI Gothic", 11)
        Total_DataGridView.AllowUserToOrderColumns = True
        ' The grid is read-only and allows one selected row, which the context-menu handlers
        ' depend on when they take "the" selected row.
        Total_DataGridView.ReadOnly = True
        Total_DataGridView.MultiSelect = False
        ' Any existing columns are removed so that binding generates the columns from tbl alone.
        Total_DataGridView.Columns.Clear()
        tbl = New DataTable

        Dim Column1 As DataColumn
        Column1 = New DataColumn()

        Column1.ColumnName = "No"   'Column生成
        Column1.Caption = "No"

        tbl.Columns.Add(Column1)
        tbl.Columns.Add("Message")     '新しい列の追加
        tbl.Columns.Add("ID&NAME")
        tbl.Columns.Add("TIME")
        tbl.Columns.Add("color")
        tbl.Columns.Add("pre") ' not "ID": Mono binds one column per name, case-insensitively, and "id" follows

        Column1 = New DataColumn()


        Column1.DataType = System.Type.GetType("System.Boolean")    'Column生成
        Column1.ColumnName = "Pre"
        '作成するタイプは「Boolean型」
        Column1.AutoIncrement = False
        '新たな行を追加するときに自動割当
        Column1.Caption = "Pre"
        '列に表示される際の名前（nullならColumnName）
        Column1.ReadOnly = True
        '同一の値が入っていないか
        Column1.Unique = False
        '列の読み取り専用か
        tbl.Columns.Add("id")
        ' ano sits at index 7, after id at 6. The Add methods fill columns 0 to 6 by position and
        ' leave ano empty.
        tbl.Columns.Add("ano")
        ' Binding generates grid columns in tbl's column order, so grid column n shows tbl column
        ' n; the hard-coded column indexes below rely on this.
        Total_DataGridView.DataSource = tbl

        ' Only No, Message and ID&NAME stay visible. The hidden columns still hold the color,
        ' premium value and raw id that the coloring and menu handlers read.
        Total_DataGridView.Columns(7).Visible = False
        Total_DataGridView.Columns(6).Visible = False
        Total_DataGridView.Columns(5).Visible = False
        Total_DataGridView.Columns(4).Visible = False
        Total_DataGridView.Columns(3).Visible = False

        Total_DataGridView.Columns(0).Width = 40
        Total_DataGridView.Columns(1).Width = 300
        Total_DataGridView.Columns(2).Width = 100

        Total_DataGridView.ResumeLayout()


        ' No column can be sorted, so a grid row index always matches the tbl row index. Several
        ' menu handlers use the same index for Total_DataGridView.Rows and tbl.Rows.
        For Each clm As DataGridViewColumn In Total_DataGridView.Columns
            clm.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        Total_DataGridView.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable

        ' Form1's CheckBox16 picks either wrapped Message cells with rows sized to their content,
        ' or single-line rows of fixed height. It is read only here, at load.
        If Form1.CheckBox16.Checked Then
            Total_DataGridView.Columns(1).DefaultCellStyle.WrapMode = DataGridViewTriState.[True]
            Total_DataGridView.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        Else
            Total_DataGridView.Columns(1).DefaultCellStyle.WrapMode = DataGridViewTriState.[False]
            Total_DataGridView.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        End If

        ' The saved layout is applied only when the file exists; on a first run the defaults set
        ' above stay.
        If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\configALL.sav") Then
            configload()
        End If
        ' Keepalive posting needs both nusi and keepalivec. Timer1 then calls mastercoment every
        ' keepalivetime milliseconds.
        If nusi And keepalivec Then
            Timer1.Interval = keepalivetime
            Timer1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Copies the current layout into a tatimic and serializes it to configALL.sav in the
    ''' application directory. FileMode.Create replaces any earlier file. Only grid columns 0 to 2
    ''' are recorded.
    ''' </summary>
    Private Sub configsave()

        Dim tati As New tatimic
        tati.noindex = Total_DataGridView.Columns(0).DisplayIndex
        tati.noWidth = Total_DataGridView.Columns(0).Width

        tati.messageindex = Total_DataGridView.Columns(1).DisplayIndex
        tati.messagewidth = Total_DataGridView.Columns(1).Width

        tati.koteindex = Total_DataGridView.Columns(2).DisplayIndex
        tati.kotewidth = Total_DataGridView.Columns(2).Width

        ' Size is the whole form, borders included; configload assigns it back to Me.Size.
        tati.mesizewidth = Size.Width
        tati.mesizeHeight = Size.Height
        tati.topmostc = 常に手前ToolStripMenuItem.Checked
        tati.fontname = Total_DataGridView.RowsDefaultCellStyle.Font.Name
        tati.fontsize = Total_DataGridView.RowsDefaultCellStyle.Font.Size
        tati.fontb = Total_DataGridView.RowsDefaultCellStyle.Font.Bold
        tati.fontI = Total_DataGridView.RowsDefaultCellStyle.Font.Italic
        Dim fs As FileStream

        Dim xs As New XmlSerializer(GetType(tatimic))
        fs = New FileStream(My.Application.Info.DirectoryPath & "\configALL.sav", FileMode.Create)
        xs.Serialize(fs, tati)

        fs.Close()

    End Sub
    ''' <summary>
    ''' Reverse of configsave. It is called only from Load, after the columns are built and only
    ''' when the file exists. The stream is closed before the settings are applied.
    ''' </summary>
    Private Sub configload()

        Dim tati As tatimic
        Dim xs As New XmlSerializer(GetType(tatimic))
        Dim fs As New FileStream(My.Application.Info.DirectoryPath & "\configALL.sav", FileMode.Open)
        tati = xs.Deserialize(fs)

        fs.Close()
        fs = Nothing
        GC.Collect(2)

        ' DisplayIndex changes only the on-screen order. The column indexes used throughout the
        ' code stay the same.
        Total_DataGridView.Columns(0).DisplayIndex = tati.noindex
        Total_DataGridView.Columns(0).Width = tati.noWidth
        Total_DataGridView.Columns(1).DisplayIndex = tati.messageindex
        Total_DataGridView.Columns(1).Width = tati.messagewidth
        Total_DataGridView.Columns(2).DisplayIndex = tati.koteindex
        Total_DataGridView.Columns(2).Width = tati.kotewidth

        Me.Size = New Size(tati.mesizewidth, tati.mesizeHeight)
        常に手前ToolStripMenuItem.Checked = tati.topmostc
        Me.TopMost = 常に手前ToolStripMenuItem.Checked
        ' The font is replaced only when both a name and a size were saved; otherwise the Load
        ' default stays.
        If tati.fontname <> "" And tati.fontsize <> 0 Then
            Total_DataGridView.RowsDefaultCellStyle.Font = New Font(tati.fontname, tati.fontsize)
            If tati.fontb Then
                Total_DataGridView.RowsDefaultCellStyle.Font = New Font(tati.fontname, tati.fontsize, FontStyle.Bold)
            End If
            If tati.fontI Then
                Total_DataGridView.RowsDefaultCellStyle.Font = New Font(tati.fontname, tati.fontsize, FontStyle.Italic)
            End If
            ' Row height is the font size plus 10, so an 11 pt font gives 21, the same value
            ' デフォルトに戻す sets.
            Total_DataGridView.RowTemplate.Height = tati.fontsize + 10
        End If


    End Sub


#Region "コメント取得"

    ''' <summary>
    ''' For each arena comment, opens a SQL connection and looks up a stored color and a stored name
    ''' by the raw user id, treating an empty result as nothing stored. A stored name replaces the
    ''' id for display. A missing color becomes white "255,255,255", so the coloring handler always
    ''' finds a string with two commas. The local name carries the color and the local id carries
    ''' the shown name; they fill the delegate's color and name parameters by position.
    ''' </summary>
    Private Sub Receive_Arena_Received(ByVal sender As Object, ByVal e As Receives.Arena_EventArgs) Handles Receive.Arena_Received
        Dim id, name, kotename, color As String


        Dim sql As New SQL
        sql.sql.Open()
        id = e.ID
        kotename = ""
        color = ""
        Dim namae As String = e.ID
        color = sql.colorselect(id)
        kotename = sql.coteselect(id)
        If kotename <> "" Then
            id = kotename
        End If
        If color <> "" Then
            Dim before As String = Mid(color, 1, InStr(1, color, ",") - 1)

            Dim s As String = Mid(color, InStr(1, color, ",") + 1, Len(color))
            Dim res = s
            s = Mid(s, 1, InStr(1, s, ",") - 1)
            res = Replace(res, s & ",", "")
            name = color
        Else
            name = "255,255,255"
        End If
        ' Comments containing "/hb ifseetno " are not shown. Me.Invoke runs Add_Arena on the
        ' form's thread and waits until it returns.
        If e.Message.Contains("/hb ifseetno ") = False Then Me.Invoke(_Add_Arena, e.No, e.Message, e.Premium, name, id, e.ID)

    End Sub
    ''' <summary>
    ''' Seat A: same lookup as the arena handler, then Add_StA through _Add_StA. Its rows get the
    ''' prefix "A" and BlueViolet text.
    ''' </summary>
    Private Sub Receive_StadingA_Received(ByVal sender As Object, ByVal e As Receives.StadingA_EventArgs) Handles Receive.StadingA_Received
        Dim id As String
        Dim name As String
        Dim kotename As String
        Dim color As String
        Dim sql As New SQL
        sql.sql.Open()
        id = e.ID
        kotename = ""
        color = ""
        Dim namae As String = e.ID
        color = sql.colorselect(id)
        kotename = sql.coteselect(id)
        If kotename <> "" Then
            id = kotename
        End If
        If color <> "" Then
            Dim before As String = Mid(color, 1, InStr(1, color, ",") - 1)

            Dim s As String = Mid(color, InStr(1, color, ",") + 1, Len(color))
            Dim res = s
            s = Mid(s, 1, InStr(1, s, ",") - 1)
            res = Replace(res, s & ",", "")
            name = color
        Else
            name = "255,255,255"
        End If
        If e.Message.Contains("/hb ifseetno ") = False Then Me.Invoke(_Add_StA, e.No, e.Message, e.Premium, name, id, e.ID)

    End Sub
    ''' <summary>
    ''' Seat B: same lookup and fallback to white. Its rows get the prefix "B" and green text.
    ''' </summary>
    Private Sub Receive_StadingB_Received(ByVal sender As Object, ByVal e As Receives.StadingB_EventArgs) Handles Receive.StadingB_Received
        Dim id As String
        Dim name As String
        Dim kotename As String
        Dim color As String
        Dim sql As New SQL
        sql.sql.Open()
        id = e.ID
        kotename = ""
        color = ""
        Dim namae As String = e.ID
        color = sql.colorselect(id)
        kotename = sql.coteselect(id)
        If kotename <> "" Then
            id = kotename
        End If
        If color <> "" Then
            Dim before As String = Mid(color, 1, InStr(1, color, ",") - 1)

            Dim s As String = Mid(color, InStr(1, color, ",") + 1, Len(color))
            Dim res = s
            s = Mid(s, 1, InStr(1, s, ",") - 1)
            res = Replace(res, s & ",", "")
            name = color
        Else
            name = "255,255,255"
        End If
        ' Unlike the other handlers, seat B forwards every comment, including those containing
        ' "/hb ifseetno ".
        Me.Invoke(_Add_StB, e.No, e.Message, e.Premium, name, id, e.ID)

    End Sub
    ''' <summary>
    ''' Seat C: kotename is not cleared first, but coteselect always assigns it before it is tested.
    ''' Rows get the prefix "C" and blue text.
    ''' </summary>
    Private Sub Receive_StadingC_Received(ByVal sender As Object, ByVal e As Receives.StadingC_EventArgs) Handles Receive.StadingC_Received
        Dim id As String
        Dim name As String
        Dim kotename As String
        Dim color As String
        Dim sql As New SQL
        sql.sql.Open()
        id = e.ID
        color = ""
        Dim namae As String = e.ID
        color = sql.colorselect(id)
        kotename = sql.coteselect(id)
        If kotename <> "" Then
            id = kotename
        End If
        If color <> "" Then
            Dim before As String = Mid(color, 1, InStr(1, color, ",") - 1)

            Dim s As String = Mid(color, InStr(1, color, ",") + 1, Len(color))
            Dim res = s
            s = Mid(s, 1, InStr(1, s, ",") - 1)
            res = Replace(res, s & ",", "")
            name = color
        Else
            name = "255,255,255"
        End If
        If e.Message.Contains("/hb ifseetno ") = False Then Me.Invoke(_Add_StC, e.No, e.Message, e.Premium, name, id, e.ID)

    End Sub
    ''' <summary>
    ''' Seat D: same lookup and the hidden-command filter. Rows get the prefix "D" and Chocolate
    ''' text.
    ''' </summary>
    Private Sub Receive_StadingD_Received(ByVal sender As Object, ByVal e As Receives.StadingD_EventArgs) Handles Receive.StadingD_Received
        Dim id As String
        Dim name As String
        Dim kotename As String
        Dim color As String
        Dim sql As New SQL
        sql.sql.Open()
        id = e.ID
        kotename = ""
        color = ""
        Dim namae As String = e.ID
        color = sql.colorselect(id)
        kotename = sql.coteselect(id)
        If kotename <> "" Then
            id = kotename

        End If

        If color <> "" Then
            Dim before As String = Mid(color, 1, InStr(1, color, ",") - 1)

            Dim s As String = Mid(color, InStr(1, color, ",") + 1, Len(color))
            Dim res = s
            s = Mid(s, 1, InStr(1, s, ",") - 1)
            res = Replace(res, s & ",", "")
            name = color
        Else
            name = "255,255,255"
        End If
        If e.Message.Contains("/hb ifseetno ") = False Then Me.Invoke(_Add_StD, e.No, e.Message, e.Premium, name, id, e.ID)

    End Sub
    ''' <summary>
    ''' Seat E: same lookup and filter. Rows get the prefix "E" and DeepPink text.
    ''' </summary>
    Private Sub Receive_StadingE_Received(ByVal sender As Object, ByVal e As Receives.StadingE_EventArgs) Handles Receive.StadingE_Received
        Dim id As String
        Dim name As String
        Dim kotename As String
        Dim color As String
        Dim sql As New SQL
        sql.sql.Open()
        id = e.ID
        kotename = ""
        color = ""
        Dim namae As String = e.ID
        color = sql.colorselect(id)
        kotename = sql.coteselect(id)
        If kotename <> "" Then
            id = kotename
        End If
        If color <> "" Then
            Dim before As String = Mid(color, 1, InStr(1, color, ",") - 1)

            Dim s As String = Mid(color, InStr(1, color, ",") + 1, Len(color))
            Dim res = s
            s = Mid(s, 1, InStr(1, s, ",") - 1)
            res = Replace(res, s & ",", "")
            name = color
        Else
            name = "255,255,255"
        End If
        If e.Message.Contains("/hb ifseetno ") = False Then Me.Invoke(_Add_StE, e.No, e.Message, e.Premium, name, id, e.ID)

    End Sub
    ''' <summary>
    ''' Seat F: same lookup and filter. The coloring handler has no branch for "F", so only the back
    ''' color is set for these rows.
    ''' </summary>
    Private Sub Receive_StadingF_Received(ByVal sender As Object, ByVal e As Receives.StadingF_EventArgs) Handles Receive.StadingF_Received
        Dim id As String
        Dim name As String
        Dim kotename As String
        Dim color As String
        Dim sql As New SQL
        sql.sql.Open()
        id = e.ID
        kotename = ""
        color = ""
        Dim namae As String = e.ID
        color = sql.colorselect(id)
        kotename = sql.coteselect(id)
        If kotename <> "" Then
            id = kotename
        End If
        If color <> "" Then
            Dim before As String = Mid(color, 1, InStr(1, color, ",") - 1)

            Dim s As String = Mid(color, InStr(1, color, ",") + 1, Len(color))
            Dim res = s
            s = Mid(s, 1, InStr(1, s, ",") - 1)
            res = Replace(res, s & ",", "")
            name = color
        Else
            name = "255,255,255"
        End If
        If e.Message.Contains("/hb ifseetno ") = False Then Me.Invoke(_Add_StF, e.No, e.Message, e.Premium, name, id, e.ID)

    End Sub
    ''' <summary>
    ''' Seat G: same lookup and filter. The coloring handler has no branch for "G", so the text
    ''' keeps the grid's default color.
    ''' </summary>
    Private Sub Receive_StadingG_Received(ByVal sender As Object, ByVal e As Receives.StadingG_EventArgs) Handles Receive.StadingG_Received
        Dim id As String
        Dim name As String
        Dim kotename As String
        Dim color As String
        Dim sql As New SQL
        sql.sql.Open()
        id = e.ID
        kotename = ""
        color = ""
        Dim namae As String = e.ID
        color = sql.colorselect(id)
        kotename = sql.coteselect(id)
        If kotename <> "" Then
            id = kotename
        End If
        If color <> "" Then
            Dim before As String = Mid(color, 1, InStr(1, color, ",") - 1)

            Dim s As String = Mid(color, InStr(1, color, ",") + 1, Len(color))
            Dim res = s
            s = Mid(s, 1, InStr(1, s, ",") - 1)
            res = Replace(res, s & ",", "")
            name = color
        Else
            name = "255,255,255"
        End If
        If e.Message.Contains("/hb ifseetno ") = False Then Me.Invoke(_Add_StG, e.No, e.Message, e.Premium, name, id, e.ID)

    End Sub
    ''' <summary>
    ''' Seat H: same lookup and filter, then Invoke through _Add_StH.
    ''' </summary>
    Private Sub Receive_StadingH_Received(ByVal sender As Object, ByVal e As Receives.StadingH_EventArgs) Handles Receive.StadingH_Received
        Dim id As String
        Dim name As String
        Dim kotename As String
        Dim color As String
        Dim sql As New SQL
        sql.sql.Open()
        id = e.ID
        kotename = ""
        color = ""
        Dim namae As String = e.ID
        color = sql.colorselect(id)
        kotename = sql.coteselect(id)
        If kotename <> "" Then
            id = kotename
        End If
        If color <> "" Then
            Dim before As String = Mid(color, 1, InStr(1, color, ",") - 1)

            Dim s As String = Mid(color, InStr(1, color, ",") + 1, Len(color))
            Dim res = s
            s = Mid(s, 1, InStr(1, s, ",") - 1)
            res = Replace(res, s & ",", "")
            name = color
        Else
            name = "255,255,255"
        End If
        If e.Message.Contains("/hb ifseetno ") = False Then Me.Invoke(_Add_StH, e.No, e.Message, e.Premium, name, id, e.ID)

    End Sub
    ''' <summary>
    ''' Seat I: same lookup and filter. Rows get the prefix "I" and only a back color.
    ''' </summary>
    Private Sub Receive_StadingI_Received(ByVal sender As Object, ByVal e As Receives.StadingI_EventArgs) Handles Receive.StadingI_Received
        Dim id As String
        Dim name As String
        Dim kotename As String
        Dim color As String
        Dim sql As New SQL
        sql.sql.Open()
        id = e.ID
        kotename = ""
        color = ""
        Dim namae As String = e.ID
        color = sql.colorselect(id)
        kotename = sql.coteselect(id)
        If kotename <> "" Then
            id = kotename
        End If
        If color <> "" Then
            Dim before As String = Mid(color, 1, InStr(1, color, ",") - 1)
            Dim s As String = Mid(color, InStr(1, color, ",") + 1, Len(color))
            Dim res = s
            s = Mid(s, 1, InStr(1, s, ",") - 1)
            res = Replace(res, s & ",", "")
            name = color
        Else
            name = "255,255,255"
        End If

        If e.Message.Contains("/hb ifseetno ") = False Then Me.Invoke(_Add_StI, e.No, e.Message, e.Premium, name, id, e.ID)

    End Sub

    ''' <summary>
    ''' Appends an arena row without the duplicate check the seat methods use. A premium value of 3
    ''' gives the prefix "主" (orange-red text); anything else gives "ア" (black text).
    ''' </summary>
    Private Sub Add_Arena(ByVal no As Long, ByVal message As String, ByVal pre As Integer, ByVal color As String, ByVal name As String, ByVal id2 As String)
        Dim ageru As Integer = Total_DataGridView.Rows.GetLastRow(DataGridViewElementStates.Displayed)

        If pre = 3 Then
            tbl.Rows.Add("主" & no, message, name, "", color, pre, id2)
        Else
            tbl.Rows.Add("ア" & no, message, name, "", color, pre, id2)
        End If

        ' Follow-the-bottom rule, measured after the add. For example, with 51 rows (last index
        ' 50), Count - 2 is 49. If the user could see row 49, the grid scrolls to the new row 50;
        ' if they had scrolled up so that row 30 was the last visible, the view stays.
        Dim ageru2 As Integer = Total_DataGridView.Rows.GetLastRow(DataGridViewElementStates.Displayed)
        If Total_DataGridView.Rows.Count <> 0 And ageru2 >= Total_DataGridView.Rows.Count - 2 Then
            Total_DataGridView.FirstDisplayedScrollingRowIndex = Total_DataGridView.RowCount - 1
        Else
            Total_DataGridView.ResumeLayout()
        End If
    End Sub
    ''' <summary>
    ''' Appends a seat A row unless it repeats the last row, then applies the same scroll rule as
    ''' Add_Arena.
    ''' </summary>
    Private Sub Add_StA(ByVal no As Long, ByVal message As String, ByVal pre As Integer, ByVal color As String, ByVal name As String, ByVal id2 As String)
        If Not pre = 3 Or Not pre = 2 Then
            ' A comment whose message and shown name equal the last row's is dropped, so
            ' back-to-back repeats appear once.
            If tbl.Rows.Count > 0 AndAlso tbl.Rows(tbl.Rows.Count - 1)(1) = message AndAlso tbl.Rows(tbl.Rows.Count - 1)(2) = name Then
                Exit Sub
            End If
            ' Fills columns by position: No, Message, shown name, an empty TIME, the "R,G,B"
            ' color, the premium value and the raw id; ano stays empty.
            tbl.Rows.Add("A" & no, message, name, "", color, pre, id2)
            ' GetLastRow gives -1 when no row is displayed, which never passes the test once rows
            ' exist, so the view stays where it is.
            Dim ageru As Integer = Total_DataGridView.Rows.GetLastRow(DataGridViewElementStates.Displayed)
            If Total_DataGridView.Rows.Count <> 0 And ageru >= Total_DataGridView.Rows.Count - 2 Then
                Total_DataGridView.FirstDisplayedScrollingRowIndex = Total_DataGridView.RowCount - 1
            Else
                Total_DataGridView.ResumeLayout()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Seat B version of Add_StA with the prefix "B".
    ''' </summary>
    Private Sub Add_StB(ByVal no As Long, ByVal message As String, ByVal pre As Integer, ByVal color As String, ByVal name As String, ByVal id2 As String)
        If Not pre = 3 Or Not pre = 2 Then
            ' The check compares with the last table row whatever seat it came from. The same text
            ' under the same shown name arriving on two seats back to back is therefore shown only
            ' once, under the first seat.
            If tbl.Rows.Count > 0 AndAlso tbl.Rows(tbl.Rows.Count - 1)(1) = message AndAlso tbl.Rows(tbl.Rows.Count - 1)(2) = name Then
                Exit Sub
            End If
            tbl.Rows.Add("B" & no, message, name, "", color, pre, id2)
            Dim ageru As Integer = Total_DataGridView.Rows.GetLastRow(DataGridViewElementStates.Displayed)
            If Total_DataGridView.Rows.Count <> 0 And ageru >= Total_DataGridView.Rows.Count - 2 Then
                Total_DataGridView.FirstDisplayedScrollingRowIndex = Total_DataGridView.RowCount - 1
            Else
                Total_DataGridView.ResumeLayout()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Seat C version with the prefix "C", the same duplicate test and the same scroll rule.
    ''' </summary>
    Private Sub Add_StC(ByVal no As Long, ByVal message As String, ByVal pre As Integer, ByVal color As String, ByVal name As String, ByVal id2 As String)
        If Not pre = 3 Or Not pre = 2 Then
            If tbl.Rows.Count > 0 AndAlso tbl.Rows(tbl.Rows.Count - 1)(1) = message AndAlso tbl.Rows(tbl.Rows.Count - 1)(2) = name Then
                Exit Sub
            End If
            ' The "C" prefix is what the coloring handler looks for to give blue text.
            tbl.Rows.Add("C" & no, message, name, "", color, pre, id2)
            Dim ageru As Integer = Total_DataGridView.Rows.GetLastRow(DataGridViewElementStates.Displayed)
            If Total_DataGridView.Rows.Count <> 0 And ageru >= Total_DataGridView.Rows.Count - 2 Then
                Total_DataGridView.FirstDisplayedScrollingRowIndex = Total_DataGridView.RowCount - 1
            Else
                Total_DataGridView.ResumeLayout()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Seat D version with the prefix "D".
    ''' </summary>
    Private Sub Add_StD(ByVal no As Long, ByVal message As String, ByVal pre As Integer, ByVal color As String, ByVal name As String, ByVal id2 As String)
        If Not pre = 3 Or Not pre = 2 Then
            If tbl.Rows.Count > 0 AndAlso tbl.Rows(tbl.Rows.Count - 1)(1) = message AndAlso tbl.Rows(tbl.Rows.Count - 1)(2) = name Then
                Exit Sub
            End If
            tbl.Rows.Add("D" & no, message, name, "", color, pre, id2)
            Dim ageru As Integer = Total_DataGridView.Rows.GetLastRow(DataGridViewElementStates.Displayed)
            If Total_DataGridView.Rows.Count <> 0 And ageru >= Total_DataGridView.Rows.Count - 2 Then
                Total_DataGridView.FirstDisplayedScrollingRowIndex = Total_DataGridView.RowCount - 1
            Else
                Total_DataGridView.ResumeLayout()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Seat E version with the prefix "E".
    ''' </summary>
    Private Sub Add_StE(ByVal no As Long, ByVal message As String, ByVal pre As Integer, ByVal color As String, ByVal name As String, ByVal id2 As String)
        If Not pre = 3 Or Not pre = 2 Then
            If tbl.Rows.Count > 0 AndAlso tbl.Rows(tbl.Rows.Count - 1)(1) = message AndAlso tbl.Rows(tbl.Rows.Count - 1)(2) = name Then
                Exit Sub
            End If
            tbl.Rows.Add("E" & no, message, name, "", color, pre, id2)
            Dim ageru As Integer = Total_DataGridView.Rows.GetLastRow(DataGridViewElementStates.Displayed)
            If Total_DataGridView.Rows.Count <> 0 And ageru >= Total_DataGridView.Rows.Count - 2 Then
                Total_DataGridView.FirstDisplayedScrollingRowIndex = Total_DataGridView.RowCount - 1
            Else
                Total_DataGridView.ResumeLayout()
            End If
        End If


    End Sub
    ''' <summary>
    ''' Seat F version with the prefix "F". The coloring handler sets no text color for this prefix.
    ''' </summary>
    Private Sub Add_StF(ByVal no As Long, ByVal message As String, ByVal pre As Integer, ByVal color As String, ByVal name As String, ByVal id2 As String)
        If Not pre = 3 Or Not pre = 2 Then
            If tbl.Rows.Count > 0 AndAlso tbl.Rows(tbl.Rows.Count - 1)(1) = message AndAlso tbl.Rows(tbl.Rows.Count - 1)(2) = name Then
                Exit Sub
            End If
            tbl.Rows.Add("F" & no, message, name, "", color, pre, id2)

            Dim ageru As Integer = Total_DataGridView.Rows.GetLastRow(DataGridViewElementStates.Displayed)
            If Total_DataGridView.Rows.Count <> 0 And ageru >= Total_DataGridView.Rows.Count - 2 Then
                Total_DataGridView.FirstDisplayedScrollingRowIndex = Total_DataGridView.RowCount - 1
            Else
                Total_DataGridView.ResumeLayout()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Seat G version with the prefix "G".
    ''' </summary>
    Private Sub Add_StG(ByVal no As Long, ByVal message As String, ByVal pre As Integer, ByVal color As String, ByVal name As String, ByVal id2 As String)
        If Not pre = 3 Or Not pre = 2 Then
            If tbl.Rows.Count > 0 AndAlso tbl.Rows(tbl.Rows.Count - 1)(1) = message AndAlso tbl.Rows(tbl.Rows.Count - 1)(2) = name Then
                Exit Sub
            End If
            tbl.Rows.Add("G" & no, message, name, "", color, pre, id2)
            Dim ageru As Integer = Total_DataGridView.Rows.GetLastRow(DataGridViewElementStates.Displayed)
            If Total_DataGridView.Rows.Count <> 0 And ageru >= Total_DataGridView.Rows.Count - 2 Then
                Total_DataGridView.FirstDisplayedScrollingRowIndex = Total_DataGridView.RowCount - 1
            Else
                Total_DataGridView.ResumeLayout()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Seat H version with the prefix "H".
    ''' </summary>
    Private Sub Add_StH(ByVal no As Long, ByVal message As String, ByVal pre As Integer, ByVal color As String, ByVal name As String, ByVal id2 As String)
        If Not pre = 3 Or Not pre = 2 Then
            If tbl.Rows.Count > 0 AndAlso tbl.Rows(tbl.Rows.Count - 1)(1) = message AndAlso tbl.Rows(tbl.Rows.Count - 1)(2) = name Then
                Exit Sub
            End If
            tbl.Rows.Add("H" & no, message, name, "", color, pre, id2)
            Dim ageru As Integer = Total_DataGridView.Rows.GetLastRow(DataGridViewElementStates.Displayed)
            If Total_DataGridView.Rows.Count <> 0 And ageru >= Total_DataGridView.Rows.Count - 2 Then
                Total_DataGridView.FirstDisplayedScrollingRowIndex = Total_DataGridView.RowCount - 1
            Else
                Total_DataGridView.ResumeLayout()
            End If
        End If

    End Sub
    Private Sub Add_StI(ByVal no As Long, ByVal message As String, ByVal pre As Integer, ByVal color As String, ByVal name As String, ByVal id2 As String)
        If Not pre = 3 Or Not pre = 2 Then
            If tbl.Rows.Count > 0 AndAlso tbl.Rows(tbl.Rows.Count - 1)(1) = message AndAlso tbl.Rows(tbl.Rows.Count - 1)(2) = name Then
                Exit Sub
            End If
            tbl.Rows.Add("I" & no, message, name, "", color, pre, id2)
            Dim ageru As Integer = Total_DataGridView.Rows.GetLastRow(DataGridViewElementStates.Displayed)
            If Total_DataGridView.Rows.Count <> 0 And ageru >= Total_DataGridView.Rows.Count - 2 Then
                Total_DataGridView.FirstDisplayedScrollingRowIndex = Total_DataGridView.RowCount - 1
            Else
                Total_DataGridView.ResumeLayout()
            End If
        End If


    End Sub
#End Region


#Region "色付”


    Private Sub Total_DataGridView_RowsAdded(ByVal sender As Object, ByVal e As Object) Handles Total_DataGridView.RowsAdded, Total_DataGridView.CellFormatting
        Dim index As Integer = e.RowIndex
        If Convert.ToString(Total_DataGridView.Rows(index).Cells(0).Value).Contains("ア") Then
            Total_DataGridView.Rows(index).DefaultCellStyle.ForeColor = System.Drawing.Color.Black
        End If
        If Convert.ToString(Total_DataGridView.Rows(index).Cells(0).Value).Contains("A") Then
            Total_DataGridView.Rows(index).DefaultCellStyle.ForeColor = System.Drawing.Color.BlueViolet

        End If
        If Convert.ToString(Total_DataGridView.Rows(index).Cells(0).Value).Contains("B") Then
            Total_DataGridView.Rows(index).DefaultCellStyle.ForeColor = System.Drawing.Color.Green

        End If
        If Convert.ToString(Total_DataGridView.Rows(index).Cells(0).Value).Contains("C") Then
            Total_DataGridView.Rows(index).DefaultCellStyle.ForeColor = System.Drawing.Color.Blue

        End If

        If Convert.ToString(Total_DataGridView.Rows(index).Cells(0).Value).Contains("主") Then
            ' RGB(255, 66, 0) builds an OLE color value, and FromOle turns it into the orange-red
            ' used for "主" rows.
            Total_DataGridView.Rows(index).DefaultCellStyle.ForeColor = ColorTranslator.FromOle(RGB(255, 66, 0))

        End If
        If Convert.ToString(Total_DataGridView.Rows(index).Cells(0).Value).Contains("D") Then
            Total_DataGridView.Rows(index).DefaultCellStyle.ForeColor = System.Drawing.Color.Chocolate

        End If
        If Convert.ToString(Total_DataGridView.Rows(index).Cells(0).Value).Contains("E") Then
            Total_DataGridView.Rows(index).DefaultCellStyle.ForeColor = System.Drawing.Color.DeepPink

        End If

        ' Splits the "R,G,B" string in column 4. For "200,150,100": 赤 is the text before the first
        ' comma ("200"), 緑 is first "150,100" and then cut to "150", and removing "150," leaves 青
        ' = "100". This needs two commas, which the receive handlers and givecolor always provide.
        Dim colorrgb As String = CStr(Total_DataGridView.Rows(index).Cells(4).Value)
        Dim 赤 As String = Mid(colorrgb, 1, InStr(1, colorrgb, ",") - 1)
        Dim 緑 As String = Mid(colorrgb, InStr(1, colorrgb, ",") + 1, Len(colorrgb))
        Dim res As String = 緑
        緑 = Mid(緑, 1, InStr(1, 緑, ",") - 1)
        res = Replace(res, 緑 & ",", "")
        Dim 青 As String = res
        ' The three strings are converted implicitly to numbers for RGB.
        Total_DataGridView.Rows(index).DefaultCellStyle.BackColor = ColorTranslator.FromOle(RGB(赤, 緑, 青))
    End Sub
#End Region

    ''' <summary>
    ''' Posts a comment to the broadcast API for live id lv with the form fields is184=1, mail=cmd,
    ''' body=come and token. cmd and come are URL-encoded as UTF-8, so the body is plain ASCII. The
    ''' response is read and discarded, and any exception is swallowed, so callers get no sign of
    ''' failure.
    ''' </summary>
    Public Sub mastercoment(ByVal lv As String, ByVal cmd As String, ByVal come As String, ByVal cookies As System.Net.CookieContainer)
        Try


            Dim sjisEnc As System.Text.Encoding = System.Text.Encoding.GetEncoding("UTF-8")
            Dim ENcoded_come As String
            ENcoded_come = System.Web.HttpUtility.UrlEncode(come, sjisEnc)
            cmd = System.Web.HttpUtility.UrlEncode(cmd, sjisEnc)
            Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("UTF-8")
            Dim postDataStr As String = "is184=1" & "&mail=" & cmd & "&body=" & ENcoded_come & "&token=" & token
            ' The module fields uneicome and uneicmd are cleared before the request is sent.
            uneicome = ""
            uneicmd = ""
            Dim postData As Byte() = System.Text.Encoding.ASCII.GetBytes(postDataStr)


            'POSTするWebリクエスト作成
            Dim httpWebReq As System.Net.HttpWebRequest = _
                 DirectCast(System.Net.WebRequest.Create( _
                   "http://watch.live.nicovideo.jp/api/broadcast/" & lv), _
                     System.Net.HttpWebRequest)
            httpWebReq.CookieContainer = cookies
            httpWebReq.Method = "POST"
            'POSTデータのタイプ指定
            httpWebReq.ContentType = "application/x-www-form-urlencoded"
            ' ContentLength is set to the exact byte count before the request stream is opened and
            ' written.
            httpWebReq.ContentLength = postData.Length
            httpWebReq.CookieContainer = cookies 'Cookieコンテナの設定

            'データストリームの取得
            Dim reqStream As System.IO.Stream = httpWebReq.GetRequestStream()
            'POSTデータの送信
            reqStream.Write(postData, 0, postData.Length)
            reqStream.Close()
            'レスポンスを取得する
            Dim httpWebRes As System.Net.WebResponse = httpWebReq.GetResponse()
            Dim resStream As System.IO.Stream = httpWebRes.GetResponseStream()
            Dim sr As System.IO.StreamReader = _
              New System.IO.StreamReader(resStream, enc)
            Dim html As String = sr.ReadToEnd()
            httpWebRes.Close()
        Catch

        End Try


    End Sub

    ''' <summary>
    ''' Each tick posts "/keepalive" with an empty mail field for the current LIVEID, using the
    ''' shared cookies.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        mastercoment(LIVEID, "", "/keepalive", cookies)
    End Sub

    ''' <summary>
    ''' A right-click selects the row under the cursor and makes its first cell current, so the
    ''' context-menu handlers, which read SelectedRows and CurrentRow, act on the clicked row. On
    ''' the header row (index -1) the selection is just cleared.
    ''' </summary>
    Private Sub Total_DataGridView_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles Total_DataGridView.CellMouseDown
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                Total_DataGridView.ClearSelection()

                If e.RowIndex < 0 Then
                    Exit Sub
                End If
                If e.RowIndex = -1 Then
                    Exit Sub
                End If
                Total_DataGridView.Rows(e.RowIndex).Selected = True
                Total_DataGridView.CurrentCell =
                    Total_DataGridView.Rows(e.RowIndex).Cells(0)
            End If
        Catch

        End Try

    End Sub

    Private Sub ContextMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening

        For Each datagridviewrow1 As DataGridViewRow In Total_DataGridView.SelectedRows
            datagridindex = datagridviewrow1.Index
        Next

        Dim index As Integer = datagridindex
        If index < 0 Then
            Exit Sub
        End If
        ' This id holds the Message cell and is used only for the URL test.
        Dim id As String = Total_DataGridView.Rows(index).Cells(1).Value
        If IsNumeric(tbl.Rows(datagridindex)(6)) Then
            IDから名前を取得.Visible = True
            ユーザーページを開くToolStripMenuItem.Visible = True
        Else
            IDから名前を取得.Visible = False
            ユーザーページを開くToolStripMenuItem.Visible = False
        End If
        NGユーザーに追加ToolStripMenuItem.Visible = nusi

        If InStr(1, id, "http://") >= 1 Then
            URLを開くToolStripMenuItem.Visible = True
        Else
            URLを開くToolStripMenuItem.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Lets the user set or remove a stored name for the current row's raw id. The text box is
    ''' pre-filled with the shown name, then replaced by the text after a full-width ＠, then by the
    ''' text after a half-width @, which wins. For "hello@abc" it becomes "abc".
    ''' </summary>
    Private Sub 名前をつけるToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 名前をつけるToolStripMenuItem.Click
        If Total_DataGridView.CurrentRow Is Nothing Then Exit Sub

        Dim id, kotename As String
        Dim sql As New SQL
        sql.sql.Open()
        Form2.Text = "名前をつける"
        Dim index As Integer = datagridindex
        index = Total_DataGridView.CurrentRow.Index
        id = Total_DataGridView.Rows(index).Cells(6).Value
        kotename = Total_DataGridView.Rows(index).Cells(2).Value
        Dim message As String = Total_DataGridView.Rows(index).Cells(1).Value

        If kotename <> "" Then
            Form2.TextBox1.Text = kotename
        End If
        If InStr(1, message, "＠", CompareMethod.Binary) > 0 Then
            Form2.TextBox1.Text = Mid(message, InStr(1, message, "＠") + 1, Len(message))
        End If
        If InStr(1, message, "@", CompareMethod.Binary) > 0 Then
            Form2.TextBox1.Text = Mid(message, InStr(1, message, "@") + 1, Len(message))
        End If
        Form2.TextBox1.TabIndex = 0
        Form2.TextBox1.Focus()
        ' The dialog is modal; the typed text is read afterwards and the box is cleared so the
        ' next use starts empty.
        Form2.ShowDialog()

        Dim name As String = Form2.TextBox1.Text
        Form2.TextBox1.Text = ""
        If name = "" Then
            Exit Sub
        End If
        ' "/delete/" removes the stored name through a parameterized DELETE, then shows the raw id
        ' again on every row for this user.
        If name = "/delete/" Then
            sql.cmd.CommandText = "DELETE FROM kote WHERE id = @id"
            sql.cmd.Parameters.Clear()
            Dim idParam = sql.cmd.CreateParameter()
            idParam.ParameterName = "@id"
            idParam.Value = id
            sql.cmd.Parameters.Add(idParam)
            sql.cmd.ExecuteNonQuery()
            deleteuser(id)
            Exit Sub
        End If
        ' A row never colored has Color.Empty, whose R, G and B read as 0,0,0. White is
        ' substituted so that "255,255,255" is stored instead of black.
        If Total_DataGridView.Rows(index).DefaultCellStyle.BackColor = Nothing Then
            Total_DataGridView.Rows(index).DefaultCellStyle.BackColor = System.Drawing.Color.White
        End If
        Dim colortemp As Color = Total_DataGridView.Rows(index).DefaultCellStyle.BackColor
        Dim colorrgbs As String = colortemp.R.ToString() + "," + colortemp.G.ToString() + "," + colortemp.B.ToString
        ' Renames every row with this raw id, then stores the name together with the row's color.
        giveaname(id, name)
        sql.KOTEINSERT(id, name, colorrgbs)
    End Sub
    ''' <summary>
    ''' Puts the raw id from column 6 back into the shown-name column 2 of every row for this id.
    ''' </summary>
    Private Sub deleteuser(ByVal id As String)
        For i As Integer = 0 To tbl.Rows.Count - 1
            If CStr(tbl.Rows(i)(6)) = id Then
                tbl.Rows(i)(2) = tbl.Rows(i)(6)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Writes name into column 2 of every tbl row whose column 6 equals id, so all earlier comments
    ''' from this user show the new name.
    ''' </summary>
    Public Sub giveaname(ByVal id As String, ByVal name As String)
        With tbl
            For i As Integer = 0 To tbl.Rows.Count - 1
                Dim ids As String = .Rows(i)(6)
                If ids = id Then
                    .Rows(i)(2) = name
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Opens a color dialog for the current row. On OK the color is stored for the user and applied
    ''' to all of that user's rows; on cancel the row's previous back color is restored.
    ''' </summary>
    Private Sub 色をつけるToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 色をつけるToolStripMenuItem.Click
        If Total_DataGridView.CurrentRow Is Nothing Then Exit Sub

        Dim id, kotename As String
        With Total_DataGridView
            ' id and the shown name come from the row recorded when the menu opened, while the
            ' color is edited on CurrentRow. A right-click makes these the same row.
            Dim index As Integer = datagridindex
            id = .Rows(index).Cells(6).Value
            kotename = .Rows(index).Cells(2).Value
            If Total_DataGridView.Rows(index).DefaultCellStyle.BackColor = Nothing Then
                Total_DataGridView.Rows(index).DefaultCellStyle.BackColor = System.Drawing.Color.White
            End If

        End With
        Dim index2 As Integer
        index2 = Total_DataGridView.CurrentRow.Index
        Dim dialog As New ColorDialog()
        Dim color As Color
        Dim givecolor2 As Color
        Dim givecolorrgb As String
        'デフォルトで選択されている色を設定する
        dialog.Reset()
        ' The dialog starts from the row's current back color, which is also kept for the cancel
        ' case.
        color = Total_DataGridView.Rows(index2).DefaultCellStyle.BackColor
        dialog.Color = color
        '「ユーザー設定」で選択できる色を作成する
        dialog.FullOpen = True
        If dialog.ShowDialog() = DialogResult.OK Then
            givecolor2 = dialog.Color
            Total_DataGridView.Rows(index2).DefaultCellStyle.BackColor = givecolor2
            givecolorrgb = givecolor2.R.ToString() + "," + givecolor2.G.ToString() + "," + givecolor2.B.ToString

            Dim sql As New SQL
            sql.sql.Open()
            ' colorinsert stores the raw id, the shown name and the "R,G,B" string.
            sql.colorinsert(id, kotename, givecolorrgb)

            ' The choice is also placed in the module fields givenameid, givecolor2 and
            ' givecolorrgb.
            givenameid = id
            Module1.givecolor2 = givecolor2
            Module1.givecolorrgb = givecolorrgb
            Total_DataGridView.CurrentCell = Nothing
            givecolor(id, givecolor2, givecolorrgb)

        Else
            Total_DataGridView.Rows(index2).DefaultCellStyle.BackColor = color
        End If

        Total_DataGridView.CurrentCell = Nothing
    End Sub

    ''' <summary>
    ''' Writes both the "R,G,B" string in column 4 and BackColor for every row with this id. Column
    ''' 4 matters because the CellFormatting handler recomputes the back color from it on every
    ''' repaint.
    ''' </summary>
    Private Sub givecolor(ByVal id As String, ByVal color As Color, ByVal colorrgb As String)
        With Total_DataGridView
            For idc = 0 To Total_DataGridView.Rows.Count - 1
                Dim s As String = .Rows(idc).Cells(6).Value.ToString
                If s = id Then
                    .Rows(idc).Cells(4).Value = colorrgb
                    .Rows(idc).DefaultCellStyle.BackColor = color
                End If

            Next
        End With
    End Sub



#Region "その他　メニュー"

    ''' <summary>
    ''' Copies the Message cell of the current row to the clipboard. The loop over SelectedRows is
    ''' overridden by CurrentRow. A clipboard error shows Msgboxform.
    ''' </summary>
    Private Sub コメントをコピーToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles コメントをコピーToolStripMenuItem.Click
        If Total_DataGridView.CurrentRow Is Nothing Then Exit Sub
        Dim index As Integer
        For Each i As DataGridViewRow In Total_DataGridView.SelectedRows
            index = CType(i.Index, Integer)
        Next
        index = Total_DataGridView.CurrentRow.Index
        Try
            Clipboard.SetText(Total_DataGridView.Rows(index).Cells(1).Value)
        Catch
            Msgboxform.Label1.Text = "コピーに失敗しました"
            Msgboxform.Text = "エラー"
            Msgboxform.Show()
        End Try
        Total_DataGridView.CurrentCell = Nothing
    End Sub

    ''' <summary>
    ''' Copies column 2, the shown name (a stored name or the raw id), of the last selected row.
    ''' With no selection, index stays 0 and the first row is used.
    ''' </summary>
    Private Sub IDをコピーToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles IDをコピーToolStripMenuItem.Click
        Dim index As Integer
        For Each i As DataGridViewRow In Total_DataGridView.SelectedRows
            index = CType(i.Index, Integer)
        Next
        Try
            Clipboard.SetText(Total_DataGridView.Rows(index).Cells(2).Value)
        Catch
            Msgboxform.Label1.Text = "コピーに失敗しました"
            Msgboxform.Text = "エラー"
            Msgboxform.Show()
        End Try

        Total_DataGridView.CurrentCell = Nothing
    End Sub

    ''' <summary>
    ''' Fetches the user's name from the web for the current row's raw id, shows it on every row for
    ''' that id, and stores it with the row's color, using white when none is set.
    ''' </summary>
    Private Sub IDから名前を取得_Click(sender As Object, e As EventArgs) Handles IDから名前を取得.Click
        If Total_DataGridView.CurrentRow Is Nothing Then Exit Sub
        Dim sql As New SQL
        sql.sql.Open()
        Dim index As Integer
        For Each i As DataGridViewRow In Total_DataGridView.SelectedRows
            index = CType(i.Index, Integer)
        Next
        index = Total_DataGridView.CurrentRow.Index
        With Total_DataGridView
            Name = getuser(.Rows(index).Cells(6).Value)
        End With

        ' getuser returns an empty string on any failure, in which case nothing is changed.
        If Name = "" Then Exit Sub
        Total_DataGridView.Rows(index).Cells(2).Value = Name
        If Total_DataGridView.Rows(index).DefaultCellStyle.BackColor = Nothing Then
            Total_DataGridView.Rows(index).DefaultCellStyle.BackColor = System.Drawing.Color.White
        End If
        Dim colortemp As Color = Total_DataGridView.Rows(index).DefaultCellStyle.BackColor
        Dim colorrgbs As String = colortemp.R.ToString() + "," + colortemp.G.ToString() + "," + colortemp.B.ToString
        ' The id and name are also recorded in the module fields givenameid and givenamename.
        givenameid = Total_DataGridView.Rows(index).Cells(6).Value
        givenamename = Name
        giveaname(givenameid, Name)
        sql.KOTEINSERT(Total_DataGridView.Rows(index).Cells(6).Value, Name, colorrgbs)
    End Sub
    ''' <summary>
    ''' Downloads the user's friend thumb page with the shared cookies and takes the name from the
    ''' page title. It returns an empty string when the page shows a login form or when anything
    ''' throws.
    ''' </summary>
    Private Function getuser(ByVal userid As String) As String
        Dim requrl As String = "http://ext.nicovideo.jp/thumb_user/" & userid & "/friend"
        Dim html As String


        Dim wreq As System.Net.HttpWebRequest = _
        CType(System.Net.WebRequest.Create(requrl), System.Net.HttpWebRequest)
        wreq.CookieContainer = cookies
        Try
            Using wres As System.Net.HttpWebResponse = CType(wreq.GetResponse(), System.Net.HttpWebResponse)
                Using sr As New System.IO.StreamReader(wres.GetResponseStream())
                    html = sr.ReadToEnd()
                End Using

            End Using

            ' The login-form text means the cookies do not grant access, so an error box is shown
            ' and an empty result returned.
            If InStr(1, html, "ログインフォーム", CompareMethod.Binary) > 1 Then
                getuser = ""
                Msgboxform.Text = "エラー"
                Msgboxform.Label1.Text = "名前の取得に失敗しました"
                Msgboxform.Show()
                Exit Function
            End If
            ' Keeps everything after "<title>".
            Dim name As String = Mid(html, InStr(1, html, "<title>") + Len("<title>"), Len(html))
            ' For a private profile the title has no name, so the user page is tried through
            ' getuser2.
            If name.Contains("非公開プロフィール‐ニコニコ動画") Then
                name = getuser2(userid)
            Else
                ' Cuts before the "さんのプロフィール" suffix, so a title "abcさんのプロフィール…" gives "abc". If
                ' the suffix is missing, Mid gets a length of -1 and throws ArgumentException,
                ' which the Catch turns into "".
                name = Mid(name, 1, InStr(1, name, "さんのプロフィール") - 1)
            End If
            getuser = name
        Catch ex As Exception
            getuser = ""
        End Try

    End Function
    ''' <summary>
    ''' Same approach on the user page. The name is taken before the user-page title suffix, with
    ''' the same empty result on login form, missing suffix or error.
    ''' </summary>
    Private Function getuser2(ByVal userid As String) As String
        Dim requrl As String = "http://www.nicovideo.jp/user/" & userid & "/friend"
        Dim html As String


        Dim wreq As System.Net.HttpWebRequest = _
        CType(System.Net.WebRequest.Create(requrl), System.Net.HttpWebRequest)
        wreq.CookieContainer = cookies
        Try
            Using wres As System.Net.HttpWebResponse = CType(wreq.GetResponse(), System.Net.HttpWebResponse)
                Using sr As New System.IO.StreamReader(wres.GetResponseStream())
                    html = sr.ReadToEnd()
                End Using

            End Using

            If InStr(1, html, "ログインフォーム", CompareMethod.Binary) > 1 Then
                getuser2 = ""
                Msgboxform.Text = "エラー"
                Msgboxform.Label1.Text = "名前の取得に失敗しました"
                Msgboxform.Show()
                Exit Function
            End If
            Dim name As String = Mid(html, InStr(1, html, "<title>") + Len("<title>"), Len(html))
            If name.Contains("非公開プロフィール‐ニコニコ動画") Then

            End If
            name = Mid(name, 1, InStr(1, name, "さんのユーザーページ‐ニコニコ動画(原宿)") - 1)

            getuser2 = name
        Catch ex As Exception
            getuser2 = ""
        End Try

    End Function

    ''' <summary>
    ''' Opens the user page for the current row's raw id in the program at bropath.
    ''' </summary>
    Private Sub ユーザーページを開くToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ユーザーページを開くToolStripMenuItem.Click
        If Total_DataGridView.CurrentRow Is Nothing Then Exit Sub
        Dim index As Integer
        With Total_DataGridView
            For Each datagridviewrow1 As DataGridViewRow In Total_DataGridView.SelectedRows
                index = datagridviewrow1.Index
            Next
        End With
        index = Total_DataGridView.CurrentRow.Index
        Dim id As String = Total_DataGridView.CurrentRow.Cells(6).Value
        ' Shell runs bropath with the quoted URL as its argument. EscapeDataString percent-encodes
        ' the id inside the URL.
        Shell(bropath & " ""http://www.nicovideo.jp/user/" & Uri.EscapeDataString(id) & """")
    End Sub

    ''' <summary>
    ''' After a Yes/No confirmation, asks the NG word API to add the selected row's raw id as an NG
    ''' user for the current live id.
    ''' </summary>
    Private Sub NGユーザーに追加ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NGユーザーに追加ToolStripMenuItem.Click
        Dim index As Integer
        For Each datagridviewrow1 As DataGridViewRow In Total_DataGridView.SelectedRows
            index = datagridviewrow1.Index
        Next
        Dim userid As String = Total_DataGridView.Rows(index).Cells(6).Value
        Dim res As DialogResult = MessageBox.Show("" & userid & "をＮＧユーザーに追加しますか？", "ＮＧユーザー追加", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If res = DialogResult.Yes Then
        Else
            Exit Sub
        End If

        Dim requrl As String = String.Format("http://watch.live.nicovideo.jp/api/configurengword?video={0}&mode=add&source={1}&type=id&use_case_unify=false", LIVEID, userid)
        Dim wreq As System.Net.HttpWebRequest = _
            CType(System.Net.WebRequest.Create(requrl), System.Net.HttpWebRequest)
        wreq.CookieContainer = cookies
        Try
            Using wres As System.Net.HttpWebResponse = CType(wreq.GetResponse(), System.Net.HttpWebResponse)
                Dim html As String
                Using sr As New System.IO.StreamReader(wres.GetResponseStream())
                    html = sr.ReadToEnd()
                End Using

                Dim xml2 As New System.Xml.XmlDocument()
                ' With no XmlResolver, no external resources are fetched while the response is
                ' parsed.
                xml2.XmlResolver = Nothing
                xml2.LoadXml(html)

                Dim root As System.Xml.XmlNode = xml2("response_ngword")
                Dim stat As String
                ' The status attribute is read but no action follows. Web and XML errors are
                ' swallowed, so the user gets no feedback either way.
                stat = root.Attributes("status").Value
                If stat = "ok" Then
                End If
            End Using
        Catch webEx As System.Net.WebException
        Catch xmlEx As System.Xml.XmlException
        End Try
    End Sub

    ''' <summary>
    ''' Fills the NowcastUser window with every comment in this grid from the current row's user,
    ''' plus the user's icon, stored name and comment count.
    ''' </summary>
    Private Sub このユーザーの枠内コメント座席内ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles このユーザーの枠内コメント座席内ToolStripMenuItem.Click
        If Total_DataGridView.CurrentRow Is Nothing Then Exit Sub
        ' An open NowcastUser window is closed first, so it is shown again with fresh contents.
        If NowcastUser.Visible Then NowcastUser.Close()
        Dim index As Integer
        For Each datagridviewrow1 As DataGridViewRow In Total_DataGridView.SelectedRows
            index = datagridviewrow1.Index
        Next
        index = Total_DataGridView.CurrentRow.Index
        Dim 番号 As String
        番号 = Total_DataGridView.Rows(index).Cells(6).Value.ToString
        Dim user As New DataTable

        Dim Column1 As DataColumn
        Column1 = New DataColumn()

        Column1.DataType = System.Type.GetType("System.Int32")    'Column生成
        Column1.ColumnName = "No"
        Column1.AutoIncrement = False
        '新たな行を追加するときに自動割当
        Column1.Caption = "No"
        '列に表示される際の名前（nullならColumnName）
        Column1.ReadOnly = True
        '同一の値が入っていないか
        Column1.Unique = False
        '列の読み取り専用か
        user.Columns.Add(Column1)
        user.Columns.Add("Message")

        ' Collects the No and Message values of every tbl row whose raw id matches.
        For idc = 0 To tbl.Rows.Count - 1
            If tbl.Rows(idc)(6).ToString = 番号 Then
                user.Rows.Add(tbl.Rows(idc)(0), tbl.Rows(idc)(1))
            End If
        Next
        Dim requrl As String = "http://www.nicovideo.jp/user/" & 番号 & "/friend"
        Dim html As String


        Dim wreq As System.Net.HttpWebRequest = _
        CType(System.Net.WebRequest.Create(requrl), System.Net.HttpWebRequest)
        wreq.CookieContainer = cookies
        Try
            Using wres As System.Net.HttpWebResponse = CType(wreq.GetResponse(), System.Net.HttpWebResponse)
                Using sr As New System.IO.StreamReader(wres.GetResponseStream())
                    html = sr.ReadToEnd()
                End Using

            End Using
            ' Takes the icon URL from its first occurrence on the user page up to the next double
            ' quote.
            Dim urltu As String = Mid(html, InStr(1, html, "http://usericon.nimg.jp/usericon/"), Len(html))


            urltu = Mid(urltu, 1, InStr(1, urltu, """") - 1)

            ' Any failure while fetching the page or the icon is ignored, so the window still
            ' opens without a picture.
            NowcastUser.PictureBox1.Load(urltu)

        Catch ex As Exception

        End Try
        Dim s As New SQL
        s.sql.Open()
        NowcastUser.Label3.Text = 番号
        ' The stored name for this id, looked up through SQL.
        NowcastUser.Label4.Text = s.coteselect(番号)
        ' Number of comments collected above.
        NowcastUser.Label6.Text = user.Rows.Count
        NowcastUser.Label7.Text = "全席"
        NowcastUser.DataGridView1.AutoGenerateColumns = True
        NowcastUser.DataGridView1.DataSource = user



        NowcastUser.Show()
    End Sub

    Private Sub URLを開くToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles URLを開くToolStripMenuItem.Click
        If Total_DataGridView.CurrentRow Is Nothing Then Exit Sub
        Dim index As Integer
        For Each datagridviewrow1 As DataGridViewRow In Total_DataGridView.SelectedRows
            index = datagridviewrow1.Index
        Next
        index = Total_DataGridView.CurrentRow.Index
        Dim comment As String = Total_DataGridView.Rows(index).Cells(1).Value
        urlfilter(comment)
    End Sub
    Private Function urlnuki(ByVal come As String) As String
        Dim uresu As String = ""
        Try
            If Not come.Contains("http://") Then
                Return uresu
            End If
            come = Mid(come, InStr(1, come, "http://"), Len(come))
            Dim v As Integer
            Dim i As Integer
            For i = 1 To Len(come)
                v = LenB(StrConv(Mid(come, i, 1), vbNarrow))
                If v = 2 Then Exit For
            Next
            ' When the loop ends without Exit For, i is Len(come) + 1, so the whole remainder is
            ' kept.
            come = Mid(come, 1, i - 1)
            come = Replace(come, " ", "")
            come = Replace(come, "　", "")
            uresu = come
        Catch
            uresu = ""
        End Try
        Return uresu
    End Function
    ''' <summary>
    ''' Same extraction as urlnuki, with double quotes also removed, then opens the result in the
    ''' program at bropath.
    ''' </summary>
    Private Sub urlfilter(ByVal come As String)
        Try


            Dim v As Integer
            Dim i As Integer
            Try
                come = Mid(come, InStr(1, come, "http://"), Len(come))
                For i = 1 To Len(come)
                    v = LenB(StrConv(Mid(come, i, 1), vbNarrow))
                    If v = 2 Then Exit For
                Next
                come = Mid(come, 1, i - 1)
                come = Replace(come, " ", "")
                come = Replace(come, "　", "")
                ' Removing double quotes keeps the URL from ending the quoted argument passed to
                ' Shell early.
                come = Replace(come, """", "")
                come = come
                Shell(bropath & " """ & come & """")
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        Finally


        End Try
    End Sub

    ''' <summary>
    ''' Restores the Load-time font and a row height of 21 (11 + 10).
    ''' </summary>
    Private Sub デフォルトに戻すToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles デフォルトに戻すToolStripMenuItem.Click
        Total_DataGridView.RowsDefaultCellStyle.Font = New System.Drawing.Font("MS UI Gothic", 11)
        Total_DataGridView.RowTemplate.Height = 21
    End Sub

    ''' <summary>
    ''' Lets the user pick a row font between 9 and 21 pt. The row height follows as size + 10,
    ''' giving 19 to 31, with the Single size converted to an integer height.
    ''' </summary>
    Private Sub 設定ダイアログToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 設定ダイアログToolStripMenuItem.Click
        Dim fd As New System.Windows.Forms.FontDialog()
        fd.Font = Total_DataGridView.RowsDefaultCellStyle.Font
        fd.MaxSize = 21
        fd.MinSize = 9
        If fd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Total_DataGridView.RowsDefaultCellStyle.Font = fd.Font
            Total_DataGridView.RowTemplate.Height = fd.Font.Size + 10
        End If
    End Sub

#End Region
End Class
