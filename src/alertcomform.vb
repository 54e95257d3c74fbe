' Keeps a local SQLite table of registered communities, users and channels, mirrors it in an
' in-memory DataTable shown through a filterable DataView, and lets the user pick one entry to
' hand to the main form. On load the table is created if it is missing and its rows are copied
' into dt. Each add path validates the typed ID, scrapes a name and owner from the matching web
' page into the shared fields conm and comas, rejects IDs already in dt, then appends the row to
' dt and writes it to the database. Deletion removes the row from the database by ID and then from
' the grid. All database work shares one connection and one command object, so each method opens
' and closes the connection around its own statement and clears parameters before reuse.
Imports System.Text.RegularExpressions
Imports System.Data.SQLite
Imports System

Public Class alertcomform
    ''' <summary>
    ''' The database file ATL.db is looked up in the application's own directory, so the connection
    ''' string depends on where the executable runs from.
    ''' </summary>
    Private filepath As String = My.Application.Info.DirectoryPath
    Private cotefilepath As String = "Data Source=" & filepath & "\ATL.db"
    Private sql As New SQLiteConnection(cotefilepath)
    ''' <summary>
    ''' Every query reuses this one command, so callers set CommandText and reset Parameters each
    ''' time instead of building a new command.
    ''' </summary>
    Private cmd As SQLiteCommand = sql.CreateCommand()
    ''' <summary>
    ''' dt's column order (DIV, No, Name, Owner) matches the table's (div, id, name, owner), which
    ''' is why code everywhere reads the ID from column index 1.
    ''' </summary>
    Private dt As DataTable
    Private dv As DataView
    ''' <summary>
    ''' coinfo and chinfo write conm and comas, and Comadd and chadd then read them, so a lookup
    ''' must run right before its row is added or the values of the previous lookup are used.
    ''' </summary>
    Private conm As String
    Private comas As String
    ''' <summary>
    ''' Expects the connection to be open already. When the table exists, the CREATE statement
    ''' throws and the exception is swallowed, so the call can run on every load.
    ''' </summary>
    Private Sub CREAT()
        Try

            cmd.CommandText = "CREATE TABLE list (div TEXT,id TEXT UNIQUE,name TEXT,owner TEXT)"
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Appends every stored row to dt without clearing it first, so it is meant to run once after
    ''' dt is created; a second call would duplicate the grid rows. Each column is read with
    ''' GetString, so all four stored values must be text.
    ''' </summary>
    Private Sub listview()
        sql.Open()
        cmd.CommandText = String.Format("SELECT * FROM list")
        Dim R As SQLiteDataReader = cmd.ExecuteReader()

        Try
            While R.Read()
                dt.Rows.Add(R.GetString(0), R.GetString(1), R.GetString(2), R.GetString(3))
            End While
            R.Close()
        Catch
            sql.Close()

        End Try
        ' Reached after both the normal path and the catch; closing a connection that is already
        ' closed does not throw.
        sql.Close()

    End Sub


    ''' <summary>
    ''' id is UNIQUE in the table, so at most one row is removed. A Nothing id is bound as an empty
    ''' string, and any error closes the connection and returns without reporting.
    ''' </summary>
    Private Sub datadelete(ByVal id As String)
        Try
            sql.Open()
            cmd.CommandText = "DELETE FROM list WHERE id = @id"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@id", If(id, ""))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

        Catch
            sql.Close()
            Exit Sub
        End Try
        sql.Close()
    End Sub

    ''' <summary>
    ''' INSERT OR REPLACE relies on the UNIQUE id. An id that already exists replaces the old row
    ''' instead of failing, so re-adding co123 with a new name overwrites the stored name. Finally
    ''' closes the connection even when the insert throws, but the exception still reaches the
    ''' caller.
    ''' </summary>
    Private Sub KOTEINSERT(ByVal div As String, ByVal id As String, ByVal name As String, ByVal owner As String)
        sql.Open()
        Try
            cmd.CommandText = "INSERT OR REPLACE INTO list (div,id,name,owner) VALUES (@div,@id,@name,@owner)"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@div", If(div, ""))
            cmd.Parameters.AddWithValue("@id", If(id, ""))
            cmd.Parameters.AddWithValue("@name", If(name, ""))
            cmd.Parameters.AddWithValue("@owner", If(owner, ""))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
        Finally
            sql.Close()
        End Try
    End Sub


    Private Sub alertcomform_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closes the shared connection on exit in case a method left it open after an error.
        sql.Close()
    End Sub

    Private Sub alertcomform_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        dt = New DataTable
        dt.Columns.Add("DIV", GetType(String))
        dt.Columns.Add("No", GetType(String))
        dt.Columns.Add("Name", GetType(String))
        dt.Columns.Add("Owner", GetType(String))
        ' dt is built before binding so the grid generates its four columns from dt; clearing the
        ' grid's own columns first keeps designer columns from mixing with the generated ones.
        DataGridView1.Columns.Clear()
        dv = New DataView(dt)
        DataGridView1.DataSource = dv
        ' ComboBox2 supplies the column name used in the filter expression, so its items must
        ' match dt's column names exactly.
        ComboBox2.Items.Add("No")
        ComboBox2.Items.Add("Name")
        ComboBox2.Items.Add("Owner")
        ComboBox2.Text = "No"
        Dim c As DataGridViewColumn
        ' Sorting is disabled on each generated column, so grid rows stay in the order they were
        ' added to dt.
        For Each c In DataGridView1.Columns
            c.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        ' The form copies Form1's TopMost setting so it sits at the same z-order level as the main
        ' form.
        Me.TopMost = Form1.TopMost

        Label3.Text = "右クリックで削除ダブルクリックでアラート連携にセット"
        Label3.ForeColor = Color.Red
        ' CREAT needs an open connection, and listview opens its own, so the connection is closed
        ' in between.
        sql.Open()
        CREAT()
        sql.Close()
        listview()
        ' The web lookups send the shared cookies container, so it is filled through Form1 when
        ' empty, before any add can run.
        If cookies.Count = 0 Then
            Form1.cookieget()
        End If

        ComboBox1.Items.Add("コミュ")
        ComboBox1.Items.Add("ユーザー")
        ComboBox1.Items.Add("チャンネル")
        ComboBox1.Text = "コミュ"
    End Sub

    ''' <summary>
    ''' Showing the form runs Load so dt is populated. The given ID is then registered as a
    ''' community through the same path as the add button, and the form closes.
    ''' </summary>
    Public Sub samne(ByVal co As String)
        Me.Show()
        ComboBox1.Text = "コミュ"
        TextBox1.Text = co
        Button1_Click(Nothing, Nothing)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only the caption of the ID field changes to fit the selected kind; validation happens in the
    ''' add methods.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If ComboBox1.Text = "コミュ" Then
            Label2.Text = "コミュ番号"
        ElseIf ComboBox1.Text = "ユーザー" Then
            Label2.Text = "ユーザーID"
        ElseIf ComboBox1.Text = "チャンネル" Then
            Label2.Text = "チャンネル"

        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Dispatches on the text of ComboBox1, which Load fills with the three kinds; any other
        ' text shows the registration-failed message box.
        Select Case ComboBox1.Text
            Case "コミュ"
                Comadd(TextBox1.Text)
            Case "ユーザー"
                Useradd(TextBox1.Text)
            Case "チャンネル"
                chadd(TextBox1.Text)

            Case Else
                Msgboxform.Label1.Text = "登録できません"
                Msgboxform.Show()
        End Select
    End Sub

    Private Sub Comadd(ByVal data As String)
        ' Takes the first whole word made of co and digits, so a pasted URL ending in
        ' /community/co12345 yields co12345. The cleaned ID is written back into TextBox1 and used
        ' from then on.
        Dim mh As Match = Regex.Match(data, "\b(?<co>co[0-9]+)\b")

        If Not mh.Success Then
            MsgBox("コミュ番号に誤りがあります")
            Exit Sub
        End If
        TextBox1.Text = mh.Groups(1).Value
        ' coinfo fills conm and comas as a side effect and its return value is ignored. If the
        ' fetch or a parse step fails, fields assigned before the failure keep their values, the
        ' rest stay empty, and the entry is still added.
        coinfo(TextBox1.Text)
        ' Checks every row of dt, including rows hidden by the current filter of dv.
        For i = 0 To dt.Rows.Count - 1
            If TextBox1.Text = CStr(dt.Rows(i)(1)) Then
                MsgBox("すでに登録されています" & vbNewLine & "コミュ名に変更などがあれば削除後再登録をしてください")
                Exit Sub

            End If
        Next

        ' The same four values go to dt for display and to the database for storage, so the grid
        ' matches the table without a reload.
        dt.Rows.Add("コミュ", TextBox1.Text, conm, comas)
        KOTEINSERT("コミュ", TextBox1.Text, conm, comas)
    End Sub

    ''' <summary>
    ''' Mirrors Comadd for IDs made of ch and digits. chinfo clears comas and never sets it, so
    ''' channel rows are stored with an empty owner.
    ''' </summary>
    Private Sub chadd(ByVal data As String)
        Dim mh As Match = Regex.Match(data, "\b(?<ch>ch[0-9]+)\b")

        If Not mh.Success Then
            MsgBox("コミュ番号に誤りがあります")
            Exit Sub
        End If
        TextBox1.Text = mh.Groups(1).Value
        chinfo(TextBox1.Text)
        For i = 0 To dt.Rows.Count - 1
            If TextBox1.Text = CStr(dt.Rows(i)(1)) Then
                MsgBox("すでに登録されています" & vbNewLine & "コミュ名に変更などがあれば削除後再登録をしてください")
                Exit Sub

            End If
        Next

        dt.Rows.Add("チャンネル", TextBox1.Text, conm, comas)
        KOTEINSERT("チャンネル", TextBox1.Text, conm, comas)
    End Sub

    ''' <summary>
    ''' Fetches the user's friend page with the shared cookies and cuts the display name out of the
    ''' title: the text after &lt;title&gt; up to the fixed suffix that follows the name. A
    ''' login-form marker in the page shows a message and returns an empty string; any exception,
    ''' including a missing suffix, also returns an empty string.
    ''' </summary>
    Private Function getuser(ByVal userid As String) As String

        Dim url As String = "http://www.nicovideo.jp/user/" & userid & "/friend"
        Dim hwr As System.Net.HttpWebRequest = System.Net.WebRequest.Create(url)
        hwr.CookieContainer = cookies
        Try
            Dim str As String
            Using hwres As System.Net.HttpWebResponse = DirectCast(hwr.GetResponse(), System.Net.HttpWebResponse)
                Using stream As IO.StreamReader = New IO.StreamReader(hwres.GetResponseStream)
                    str = stream.ReadToEnd()
                End Using
            End Using
            If InStr(1, str, "ログインフォーム") > 1 Then
                getuser = ""
                Msgboxform.Text = "エラー"
                Msgboxform.Label1.Text = "名前の取得に失敗しました"
                Msgboxform.Show()
                Exit Function
            End If

            ' For a page containing <title>X followed by the suffix, the first Mid keeps
            ' everything after the tag and the second keeps the characters before the suffix,
            ' leaving X.
            Dim Dg As String = Mid(str, InStr(1, str, "<title>") + Len("<title>"), Len(str))
            Dg = Mid(Dg, 1, InStr(1, Dg, "さんのユーザーページ") - 1)
            getuser = Dg
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' IsNumeric must accept the whole input, e.g. 12345; unlike the community path, no regex
    ''' cleanup is applied. The scraped name goes into the owner column and the name column is left
    ''' empty.
    ''' </summary>
    Private Sub Useradd(ByVal data As String)


        If Not IsNumeric(data) Then
            MsgBox("ユーザーIDに間違えがあります")
            Exit Sub
        End If

        Dim name As String = getuser(data)

        For i = 0 To dt.Rows.Count - 1
            If TextBox1.Text = CStr(dt.Rows(i)(1)) Then
                MsgBox("すでに登録されています" & vbNewLine & "ＩＤ名に変更などがあれば削除後再登録をしてください")
                Exit Sub

            End If
        Next

        dt.Rows.Add("ユーザー", data, "", name)
        KOTEINSERT("ユーザー", TextBox1.Text, "", name)
    End Sub

    ''' <summary>
    ''' Downloads the community page. conm comes from the title text with the site suffix and commas
    ''' removed, and comas from the first bold text after the owner label. The function's own result
    ''' is always an empty string, so callers read the fields instead.
    ''' </summary>
    Private Function coinfo(ByVal co As String) As String
        Dim viewid As String = ""
        conm = ""
        comas = ""
        coinfo = ""
        Try
            Dim url As String = "http://com.nicovideo.jp/community/" & co
            Dim hwr As System.Net.HttpWebRequest = System.Net.WebRequest.Create(url)
            Dim str As String
            hwr.CookieContainer = cookies
            Using hwres As System.Net.HttpWebResponse = DirectCast(hwr.GetResponse(), System.Net.HttpWebResponse)
                Using stream As IO.StreamReader = New IO.StreamReader(hwres.GetResponseStream)
                    str = stream.ReadToEnd()

                End Using
            End Using


            ' Starting at the tag position plus 8 skips the seven-character tag and one more
            ' character; the next line likewise stops two characters before the closing tag, and
            ' the Replace calls strip any leftover tag text.
            conm = Mid(str, InStr(1, str, "<title>") + 8, Len(str))
            conm = Mid(conm, 1, InStr(1, conm, "</title>") - 2)
            conm = Replace(conm, "<title>", "")
            conm = Replace(conm, "<", "")

            conm = Replace(conm, "-ニコニコミュニティ", "")
            conm = Replace(conm, ",", "")
            ' Each field here is cut the same way: jump to a label, move past the next <strong>,
            ' then keep the text up to </strong>. If a label is missing, InStr returns 0, Mid with
            ' start 0 throws, and control ends in the catch.
            comas = Mid(str, InStr(1, str, "オーナー：<a href="), Len(str))
            comas = Mid(comas, InStr(1, comas, "<strong>") + Len("<strong>"), Len(comas))
            comas = Mid(comas, 1, InStr(1, comas, "</strong>") - 1)

            Dim str3 As String = Mid(str, InStr(1, str, "<td nowrap>レベル："), Len(str))
            str3 = Mid(str3, InStr(1, str3, "<strong>") + Len("<strong>"), Len(str3))
            str3 = "レベル:" & Mid(str3, 1, InStr(1, str3, "</strong>") - 1)

            Dim str2 As String = Mid(str, InStr(1, str, "開設日：<strong>"), Len(str))
            str2 = Mid(str2, InStr(1, str2, "<strong>") + Len("<strong>"), Len(str2))
            str2 = "開設日：" & Mid(str2, 1, InStr(1, str2, "</strong>") - 1)

            Dim str1 As String = Mid(str, InStr(1, str, "参加メンバー：</td>"), Len(str))
            str1 = Mid(str1, InStr(1, str1, "<strong>") + Len("<strong>"), Len(str1))
            str1 = "参加メンバー：" & Mid(str1, 1, InStr(1, str1, "</strong>") - 1) & "人"
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Uses the same title extraction as coinfo, but on the channel page. comas is cleared and
    ''' never set, and the return value is always an empty string.
    ''' </summary>
    Private Function chinfo(ByVal co As String) As String
        Dim viewid As String = ""
        conm = ""
        comas = ""
        chinfo = ""
        Try
            Dim url As String = "http://ch.nicovideo.jp/channel/" & co
            Dim hwr As System.Net.HttpWebRequest = System.Net.WebRequest.Create(url)
            Dim str As String
            hwr.CookieContainer = cookies
            Using hwres As System.Net.HttpWebResponse = DirectCast(hwr.GetResponse(), System.Net.HttpWebResponse)
                Using stream As IO.StreamReader = New IO.StreamReader(hwres.GetResponseStream)
                    str = stream.ReadToEnd()

                End Using
            End Using


            conm = Mid(str, InStr(1, str, "<title>") + 8, Len(str))
            conm = Mid(conm, 1, InStr(1, conm, "</title>") - 2)
            conm = Replace(conm, "<title>", "")
            conm = Replace(conm, "<", "")

            conm = Replace(conm, "-ニコニコミュニティ", "")
            conm = Replace(conm, ",", "")

        Catch ex As Exception
            Return ""
        End Try
    End Function

    Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick


    End Sub

    ''' <summary>
    ''' Targets the last row in SelectedRows and sets Form1's type selector by kind: user gives
    ''' index 0, community index 1 and channel index 2. It then copies the ID into Form1.TextBox5
    ''' and arobject and closes. The context menu also calls it with Nothing arguments, which is why
    ''' it reads the selection rather than e.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        If DataGridView1.SelectedRows.Count = 0 Then
            Exit Sub
        End If
        Dim rowid As Integer
        For Each row1 As DataGridViewRow In DataGridView1.SelectedRows
            rowid = row1.Index
        Next
        If DataGridView1.RowCount = 0 Then
            Exit Sub
        End If
        Dim div As String = (DataGridView1.Rows(rowid).Cells(0).Value)
        If div = "ユーザー" Then
            Form1.ComboBox2.SelectedIndex = 0
        Else
            Form1.ComboBox2.SelectedIndex = 1
        End If
        If div = "チャンネル" Then
            Form1.ComboBox2.SelectedIndex = 2

        End If
        Form1.TextBox5.Text = (DataGridView1.Rows(rowid).Cells(1).Value)
        arobject = (DataGridView1.Rows(rowid).Cells(1).Value)
        Me.Close()
    End Sub

    Private Sub DataGridView1_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDown

        ' A right click first selects the row under the pointer, so the context menu and delete
        ' act on that row rather than on an earlier selection.
        If e.Button = Windows.Forms.MouseButtons.Right Then

            DataGridView1.ClearSelection()

            If e.RowIndex >= 0 Then
                DataGridView1.Rows(e.RowIndex).Selected = True

            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes the last selected row from the database by its ID cell, then removes it from the
    ''' grid, which is bound to dv.
    ''' </summary>
    Private Sub 削除ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 削除ToolStripMenuItem.Click
        Dim rowid As Integer = -1
        With DataGridView1

            For Each row1 As DataGridViewRow In DataGridView1.SelectedRows
                rowid = row1.Index
            Next
            If rowid = -1 Then
                Exit Sub
            End If
            If DataGridView1.Rows(rowid).DefaultCellStyle.BackColor = Nothing Then DataGridView1.Rows(rowid).DefaultCellStyle.BackColor = Color.White
            datadelete((DataGridView1.Rows(rowid).Cells(1).Value))
            DataGridView1.Rows.RemoveAt(rowid)
        End With

    End Sub

    Private Sub ContextMenuStrip1_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        ' Cancels the menu when the grid is empty. Otherwise the profile item shows only for a
        ' numeric ID and the community item only for an ID containing co.
        If DataGridView1.Rows.Count = 0 Then
            e.Cancel = True
            Exit Sub
        End If

        Dim rowid As Integer
        With DataGridView1
            For Each row1 As DataGridViewRow In DataGridView1.SelectedRows
                rowid = row1.Index
            Next
            If IsNumeric(.Rows(rowid).Cells(1).Value) = True Then
                ユーザープロフィール表示するToolStripMenuItem.Visible = True

            Else
                ユーザープロフィール表示するToolStripMenuItem.Visible = False

            End If
            Dim tex As String = ""
            If IsDBNull(DataGridView1.Rows(rowid).Cells(1).Value) = False Then
                tex = DataGridView1.Rows(rowid).Cells(1).Value
            End If
            If tex.Contains("co") Then
                コミュを表示するToolStripMenuItem.Visible = True

            Else
                コミュを表示するToolStripMenuItem.Visible = False

            End If
        End With


    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub

    Private Sub アラート連携にセットToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles アラート連携にセットToolStripMenuItem.Click
        DataGridView1_CellDoubleClick(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Wraps each [, ], * and % in brackets so the DataView LIKE treats it as a plain character;
    ''' for example, 50% becomes 50[%].
    ''' </summary>
    Private Function LikeEscape(ByVal s As String) As String
        Dim sb As New System.Text.StringBuilder()
        For Each ch As Char In s
            If ch = "["c OrElse ch = "]"c OrElse ch = "*"c OrElse ch = "%"c Then
                sb.Append("[").Append(ch).Append("]")
            Else
                sb.Append(ch)
            End If
        Next
        Return sb.ToString()
    End Function

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' Filtering is active only while the box is checked, and it searches whichever column name
        ' ComboBox2 shows.
        If CheckBox1.Checked = True Then
            ' Single quotes are doubled for the filter literal. For example, it's becomes 'it''s'.
            ' %, *, [ and ] in the keyword are matched as plain characters. The filter is rebuilt only when the box is
            ' toggled, not when the keyword changes.
            dv.RowFilter = String.Format(ComboBox2.Text + " LIKE '%{0}%'", LikeEscape(TextBox2.Text).Replace("'", "''"))
        Else
            dv.RowFilter = ""
        End If

    End Sub

    ''' <summary>
    ''' Maps the browser name chosen in Form1.ComboBox1 to a path property of WebBrowserPath, and
    ''' several names share one path. An unknown name or an exception yields an empty string.
    ''' </summary>
    Private Function bropathstring() As String
        Try
            Dim broser As New WebBrowserPath
            Dim path As String = ""

            Dim br As String = Form1.ComboBox1.Text

            Select Case br
                Case "IE"
                    Return broser.Iepath
                Case "その他IE系"
                    Return broser.Iepath
                Case "Pale Moon"
                    Return broser.palemoon
                Case "Firefox3"
                    Return broser.FirefoxPATH
                Case "Chrome"
                    Return broser.ChromePATH
                Case "Chrome Plus"
                    Return broser.ChromePluspath
                Case "Opera10"
                    Return broser.OperaPATH32

                Case "Opera(x64)"
                    Return broser.OperaPATH64
                Case "Lunascape6(Geckoのみ)"
                    Return broser.LunaPATH
                Case "Safari4"
                    Return broser.SafariPATH
                Case "Safari5"
                    Return broser.SafariPATH
                Case "Lunascape6(Webkit)"
                    Return broser.LunaPATH
                Case "Firefox4"
                    Return broser.FirefoxPATH

            End Select
        Catch

            Return ""
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' Runs the path from bropathstring with the page URL (fixed prefix plus the ID cell of the
    ''' last selected row) as its argument. Any exception from Shell is ignored.
    ''' </summary>
    Private Sub コミュを表示するToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles コミュを表示するToolStripMenuItem.Click
        Dim url As String = "http://com.nicovideo.jp/community/"

        If DataGridView1.Rows.Count = 0 Then
            Exit Sub
        End If
        With DataGridView1

            Dim rowid As Integer = -1
            For Each row1 As DataGridViewRow In DataGridView1.SelectedRows
                rowid = row1.Index
            Next
            If rowid = -1 Then
                Exit Sub
            End If

            Dim bropath1 As String = bropathstring()

            Try
                Shell(bropathstring() + " " + url + (DataGridView1.Rows(rowid).Cells(1).Value), AppWinStyle.MinimizedNoFocus)
                Exit Sub
            Catch ex As Exception

            End Try
        End With
    End Sub

    ''' <summary>
    ''' Works like the community item but with the user page prefix; Opening makes this item visible
    ''' only for numeric IDs.
    ''' </summary>
    Private Sub ユーザープロフィール表示するToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ユーザープロフィール表示するToolStripMenuItem.Click
        Dim url As String = "http://www.nicovideo.jp/user/"

        If DataGridView1.Rows.Count = 0 Then
            Exit Sub
        End If
        With DataGridView1

            Dim rowid As Integer = -1
            For Each row1 As DataGridViewRow In DataGridView1.SelectedRows
                rowid = row1.Index
            Next
            If rowid = -1 Then
                Exit Sub
            End If

            Dim bropath1 As String = bropathstring()


            Try
                Shell(bropathstring() + " " + url + (DataGridView1.Rows(rowid).Cells(1).Value), AppWinStyle.MinimizedNoFocus)
                Exit Sub
            Catch ex As Exception

            End Try
        End With
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub
End Class
