' Runs the right-click menu actions of the comment grid. Handlers act on the grid row in focus:
' they read the user id from column 6 or the comment text from column 1, then name that user, list
' the user's comments, add an NG entry, send a play command or open a URL. A name is looked up
' first through a user-info XML API and, if that fails, from the title of the user's profile page.
' Chosen names are written into the shared table tbl by giveaname and stored by KOTEINSERT.
' Removal goes through the shared cmd and deleteuser. Every web request carries the shared cookies
' container and the same user-agent string.
Imports System.Net
Imports System.IO
Imports System.Xml
Imports System.Data.SQLite
Imports System.ComponentModel
Imports System.Threading
Imports System.Text
Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    '---------Localkoté--------------
    Dim cmd As SQLiteCommand
    '-----------NG-------------------
    Dim datagridindex As Long ''datagridviewのインデックス、新着コメのタイムスタンプを示している。
    ''' <summary>
    ''' Looks up a name for the user in the current row and shows it in column 2. If the lookup
    ''' returns an empty string, neither the grid nor the store is changed.
    ''' </summary>
    Private Sub IDから名前を取得ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles IDから名前を取得ToolStripMenuItem.Click

        Dim index As Integer
        For Each dr As DataGridViewRow In DataGridView1.SelectedRows
            index = dr.Index
        Next
        ' The current row overrides whatever the loop above picked, so this row is the one acted
        ' on.
        index = DataGridView1.CurrentRow.Index
        With DataGridView1
            Name = getuser(.Rows(index).Cells(6).Value)
            If Name = "" Then
            Else
                DataGridView1.Rows(index).Cells(2).Value = Name
                ' A row with no colour set is given White first, so the "R,G,B" string below is
                ' built from a real colour. For example, white gives "255,255,255".
                If DataGridView1.Rows(index).DefaultCellStyle.BackColor = Nothing Then
                    DataGridView1.Rows(index).DefaultCellStyle.BackColor = Color.White
                End If
                Dim Col As Color = .Rows(index).DefaultCellStyle.BackColor
                Dim colstr As String = Col.R.ToString + "," + Col.G.ToString + "," + Col.B.ToString
                ' These two fields are set before BackgroundWorker2_DoWork, which is called here
                ' as a plain method with Nothing arguments and so runs synchronously on the UI
                ' thread.
                givenameid = .Rows(index).Cells(6).Value
                givenamename = Name
                BackgroundWorker2_DoWork(Nothing, Nothing)
                KOTEINSERT(.Rows(index).Cells(6).Value, Name, colstr)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Asks the user-info API for the nickname in response/user/nickname. If that node is empty, or
    ''' any exception occurs (network error, bad XML, or a missing node that leaves a null
    ''' reference), it falls back to getuser2.
    ''' </summary>
    Private Function getuser(ByVal userid As Object)
        Dim uri As String = "http://seiga.nicovideo.jp/api/user/info?id=" & userid
        Dim req As HttpWebRequest = DirectCast(WebRequest.Create(uri), HttpWebRequest)
        req.CookieContainer = cookies
        ' Timeout is in milliseconds, so a slow server makes the request fail after two seconds
        ' and control goes to the Catch.
        req.Timeout = 2000
        req.UserAgent = mever & "/co1000001/userid:" & uauser
        Try
            Dim yomikomi As String
            Using res As HttpWebResponse = DirectCast(req.GetResponse(), HttpWebResponse)
                Using sr As StreamReader = New StreamReader(res.GetResponseStream())
                    yomikomi = sr.ReadToEnd()
                End Using
                Dim xd As XmlDocument
                Dim root As XmlNode
                xd = New XmlDocument()
                xd.XmlResolver = Nothing
                xd.LoadXml(yomikomi)
                root = xd("response")
                Dim nickname As String
                If Not root("user")("nickname").InnerText = "" Then
                    '一般はここを通る
                    nickname = root("user")("nickname").InnerText
                    Return nickname
                Else
                    'エラー処理
                    Return getuser2(userid)
                End If
            End Using

        Catch
            '未ログイン時はみれないらしい

            Return getuser2(userid)
        End Try
    End Function
    ''' <summary>
    ''' Gets the name from the title of the user's profile page and returns "" on any failure.
    ''' </summary>
    Private Function getuser2(ByVal userid As Object)
        Dim uri As String = "http://www.nicovideo.jp/user/" & userid & "/friend"
        Dim req As HttpWebRequest = DirectCast(WebRequest.Create(uri), HttpWebRequest)
        req.CookieContainer = cookies
        req.Timeout = 2000
        req.UserAgent = mever & "/co1000001/userid:" & uauser
        Dim yomikomi As String
        Try
            Using res As HttpWebResponse = DirectCast(req.GetResponse(), HttpWebResponse)
                Using sr As StreamReader = New StreamReader(res.GetResponseStream())
                    yomikomi = sr.ReadToEnd()
                End Using
            End Using
            ' If the page contains the login-form marker, cookieget is called to refresh cookies,
            ' an error window is shown and "" is returned without parsing.
            If InStr(1, yomikomi, "ログインフォーム") > 1 Then
                cookieget()
                getuser2 = ""
                Msgboxform.Text = "エラー"
                Msgboxform.Label1.Text = "名前の取得に失敗しました"
                Msgboxform.Show()
                Exit Function
            End If
            Dim titlestr As String
            ' Keeps everything after "<title>". The next step cuts at "さんのユーザーページ". For example,
            ' "<title>Taroさんのユーザーページ..." gives "Taro". If that marker is absent, InStr gives 0,
            ' Mid gets length -1 and throws, and the Catch returns "".
            titlestr = Mid(yomikomi, InStr(1, yomikomi, "<title>") + Len("<title>"), Len(yomikomi))
            If titlestr.Contains("非公開プロフィール‐ニコニコ動画") = True Then

            End If
            titlestr = Mid(titlestr, 1, InStr(1, titlestr, "さんのユーザーページ") - 1)
            Return titlestr
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Writes the name into columns 2 and 5 of every tbl row whose column 6 equals id, so all
    ''' earlier comments by that user are renamed, not just one.
    ''' </summary>
    Public Sub giveaname(ByVal id As String, ByVal name As String)
        Dim i As Integer
        With tbl
            For i = 0 To tbl.Rows.Count - 1
                Dim userid As String = .Rows(i).Item(6)
                If userid = id Then
                    .Rows(i).Item(2) = name
                    .Rows(i).Item(5) = name
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' Opens Form2 as a modal dialog so the user can type a name for the current row's user. An
    ''' empty answer does nothing, "/delete/" removes the stored name, and any other text is saved
    ''' with the row colour.
    ''' </summary>
    Private Sub 名前をつけるToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 名前をつけるToolStripMenuItem.Click
        Form2.Text = "名前をつける"
        Dim datagridindex As Long = Me.datagridindex
        datagridindex = DataGridView1.CurrentRow.Index

        Dim userid As String = DataGridView1.Rows(datagridindex).Cells(6).Value
        Dim uesrname As String = DataGridView1.Rows(datagridindex).Cells(5).Value
        Dim user As String = DataGridView1.Rows(datagridindex).Cells(1).Value
        ' The stored name in column 5 is only a default. An "＠" in the comment text replaces it
        ' with the text after the mark, and the half-width "@" check runs last, so it wins when
        ' both appear. For example, "hi@Taro" pre-fills "Taro".
        If Not uesrname = "" Then
            Form2.TextBox1.Text = uesrname
        End If
        If InStr(1, user, "＠") > 0 Then
            Form2.TextBox1.Text = Mid(user, InStr(1, user, "＠") + 1, Len(user))
        End If
        If InStr(1, user, "@") > 0 Then
            Form2.TextBox1.Text = Mid(user, InStr(1, user, "@") + 1, Len(user))
        End If
        Form2.TextBox1.TabIndex = 0
        Form2.TextBox1.Focus()
        Form2.ShowDialog()
        ' The answer is read after ShowDialog returns, and the textbox is cleared so the next use
        ' starts empty.
        Dim Text As String = Form2.TextBox1.Text
        Form2.TextBox1.Text = ""
        If Text = "" Then
            '何もせず抜ける
        ElseIf Text = "/delete/" Then
            ' Deletes the stored name by parameterised id. deleteuser then resets the grid's table
            ' rows, and the handler exits before the save branch.
            cmd.CommandText = "DELETE FROM kote WHERE id = @id"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@id", userid)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            deleteuser(userid)
            Exit Sub
        Else
            If DataGridView1.Rows(datagridindex).DefaultCellStyle.BackColor = Nothing Then
                DataGridView1.Rows(datagridindex).DefaultCellStyle.BackColor = Color.White
            End If
            Dim Col As Color = DataGridView1.Rows(datagridindex).DefaultCellStyle.BackColor
            Dim Col1 As String = Col.R.ToString + "," + Col.G.ToString + "," + Col.B.ToString
            giveaname(userid, Text)
            KOTEINSERT(userid, Text, Col1)
        End If
    End Sub
    ''' <summary>
    ''' Undoes giveaname for every tbl row with this id: column 5 becomes "" and column 2 shows the
    ''' id again.
    ''' </summary>
    Private Sub deleteuser(ByVal id As Object)
        Dim i As Integer
        For i = 0 To tbl.Rows.Count - 1
            If tbl.Rows(i).Item(6) = id Then
                tbl.Rows(i).Item(5) = ""
                tbl.Rows(i).Item(2) = tbl.Rows(i).Item(6)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Opens the NowcastUser window listing every comment in tbl from the current row's user, with
    ''' the user's icon, stored name and comment count.
    ''' </summary>
    Private Sub このユーザの放送内コメントToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles このユーザの放送内コメントToolStripMenuItem.Click
        ' An already open window is closed first, so the window shown below holds only this user's
        ' data.
        If NowcastUser.Visible = True Then
            NowcastUser.Close()
        End If
        Dim index As Integer
        For Each dr As DataGridViewRow In DataGridView1.SelectedRows
            index = dr.Index
        Next
        index = DataGridView1.CurrentRow.Index
        Dim id As String = DataGridView1.Rows(index).Cells(6).Value
        Dim dt As DataTable = New DataTable()
        Dim col As DataColumn
        col = New DataColumn()
        ' "No" is typed Int32 so that the bound grid sorts it as a number, and it is read-only so
        ' that the copied numbers cannot be edited.
        col.DataType = System.Type.GetType("System.Int32")
        col.ColumnName = "No"
        col.AutoIncrement = False
        col.Caption = "No"
        col.ReadOnly = True
        col.Unique = False
        dt.Columns.Add(col)
        dt.Columns.Add("Message")
        Dim i As Integer = 0
        For i = 0 To tbl.Rows.Count - 1
            If tbl.Rows(i).Item(6) = id Then
                dt.Rows.Add(tbl.Rows(i).Item(0), tbl.Rows(i).Item(1))
            End If
        Next
        Dim url As String = "http://ext.nicovideo.jp/thumb_user/" + id + "/friend"
        Dim req As HttpWebRequest = DirectCast(WebRequest.Create(url), HttpWebRequest)
        req.CookieContainer = cookies
        req.UserAgent = mever & "/co1000001/userid:" & uauser
        Try
            Dim yomikomi As String
            Using res As HttpWebResponse = DirectCast(req.GetResponse(), HttpWebResponse)
                Using sr As StreamReader = New StreamReader(res.GetResponseStream())
                    yomikomi = sr.ReadToEnd()
                End Using
            End Using
            Dim iconurl As String
            ' Cuts from the icon URL prefix to the next double quote. If the prefix is not found,
            ' InStr gives 0, Mid with start 0 throws, and the Catch skips the icon while the rest
            ' of the window is still filled.
            iconurl = Mid(yomikomi, InStr(1, yomikomi, "http://usericon.nimg.jp/usericon/"), Len(yomikomi))
            iconurl = Mid(iconurl, 1, InStr(1, iconurl, """") - 1)
            NowcastUser.PictureBox1.Load(iconurl)
        Catch ex As Exception

        End Try
        NowcastUser.Label3.Text = id
        NowcastUser.Label4.Text = coteselect(id)
        ' The count is the number of matched rows and is 0 if the user has no comments in tbl.
        NowcastUser.Label6.Text = dt.Rows.Count
        NowcastUser.Label7.Text = "main"
        NowcastUser.DataGridView1.AutoGenerateColumns = True
        NowcastUser.DataGridView1.DataSource = dt
        NowcastUser.Show()
    End Sub
    ''' <summary>
    ''' Asks for confirmation and then adds the user in the last selected row to the local NG list
    ''' through localnginsert. This handler uses SelectedRows, not CurrentRow.
    ''' </summary>
    Private Sub NwayローカルNGに追加_Click(sender As System.Object, e As System.EventArgs) Handles NwayローカルNGに追加.Click
        Dim index As Integer
        For Each dr As DataGridViewRow In DataGridView1.SelectedRows
            index = dr.Index
        Next
        Dim id As String = DataGridView1.Rows(index).Cells(6).Value
        Dim res As DialogResult = MessageBox.Show(id + "をNwayローカルＮＧユーザーに追加しますか？",
    "NwayローカルＮＧユーザー追加",
    MessageBoxButtons.YesNo,
    MessageBoxIcon.Question)
        If res = DialogResult.Yes Then
            If localnginsert(id) = True Then
            End If
        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation and then registers the user id as an NG word for the live broadcast in
    ''' LIVEID. The status bar changes only when the response_ngword status attribute is "ok".
    ''' </summary>
    Private Sub NGユーザーと追加ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles NGユーザーと追加ToolStripMenuItem.Click
        Dim index As Integer
        For Each dr As DataGridViewRow In DataGridView1.SelectedRows
            index = dr.Index
        Next
        Dim id As String = DataGridView1.Rows(index).Cells(6).Value
        Dim res As DialogResult = MessageBox.Show(id + "をＮＧユーザーに追加しますか？",
    "ＮＧユーザー追加",
    MessageBoxButtons.YesNo,
    MessageBoxIcon.Question)
        If res = DialogResult.Yes Then
            Dim uri As String = String.Format("http://watch.live.nicovideo.jp/api/configurengword?video={0}&mode=add&source={1}&type=id&use_case_unify=false", LIVEID, id)
            Dim req As HttpWebRequest = DirectCast(WebRequest.Create(uri), HttpWebRequest)
            req.CookieContainer = cookies
            req.UserAgent = mever & "/co1000001/userid:" & uauser
            Try
                Dim yomikomi As String
                Using res2 As HttpWebResponse = DirectCast(req.GetResponse(), HttpWebResponse)
                    Using sr As StreamReader = New StreamReader(res2.GetResponseStream())
                        yomikomi = sr.ReadToEnd()
                        Dim xd As XmlDocument
                        Dim root As XmlNode
                        xd = New XmlDocument()
                        xd.XmlResolver = Nothing
                        xd.LoadXml(yomikomi)
                        root = xd("response_ngword")
                        If root.Attributes("status").Value = "ok" Then
                            StatusBar1.Text = "NGに追加しました"
                        End If
                    End Using
                End Using
            Catch ex As WebException
            Catch ex As XmlException
            End Try
        End If
    End Sub
    '再生時再生済みに固定
    Private Sub メインToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles メインToolStripMenuItem.Click


        ' Sends the play command for sm through mastercoment, then marks the current row's column
        ' 3 as played.
        mastercoment(LIVEID, "", "/play " + sm, cookies)
        Dim index As Integer
        For Each dr As DataGridViewRow In DataGridView1.SelectedRows
            index = dr.Index
        Next
        index = DataGridView1.CurrentRow.Index
        DataGridView1.Rows(index).Cells(3).Value = "再生済"
    End Sub

    Private Sub メイン音のみToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles メイン音のみToolStripMenuItem.Click

        ' Same as the main play, but with "/playsound" so that only audio is played.
        mastercoment(LIVEID, "", "/playsound " + sm, cookies)
        Dim index As Integer
        For Each dr As DataGridViewRow In DataGridView1.SelectedRows
            index = dr.Index
        Next
        index = DataGridView1.CurrentRow.Index
        DataGridView1.Rows(index).Cells(3).Value = "再生済"
    End Sub

    Private Sub サブToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles サブToolStripMenuItem.Click

        ' The " sub" suffix sends the play command to the sub target instead of the main one.
        mastercoment(LIVEID, "", "/play " + sm + " sub", cookies)
        Dim index As Integer
        For Each dr As DataGridViewRow In DataGridView1.SelectedRows
            index = dr.Index
        Next
        index = DataGridView1.CurrentRow.Index
        DataGridView1.Rows(index).Cells(3).Value = "再生済"
    End Sub

    Private Sub サブ音のみToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles サブ音のみToolStripMenuItem.Click
        ' Audio-only play on the sub target. The current row is marked played as in the other
        ' three play handlers.
        mastercoment(LIVEID, "", "/playsound " + sm + " sub", cookies)
        Dim index As Integer
        For Each dr As DataGridViewRow In DataGridView1.SelectedRows
            index = dr.Index
        Next
        index = DataGridView1.CurrentRow.Index
        DataGridView1.Rows(index).Cells(3).Value = "再生済"
    End Sub

    ''' <summary>
    ''' Fetches the title of sm only to show it in the confirmation. On any fetch or parse failure
    ''' the title stays "" and the dialog still appears.
    ''' </summary>
    Private Sub とりあえずマイリストToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles とりあえずマイリストToolStripMenuItem.Click
        Dim title As String = ""
        Dim xml As String
        Try
            Dim wc As New Net.WebClient
            Dim st As Stream = wc.OpenRead("http://ext.nicovideo.jp/api/getthumbinfo/" & sm)
            Dim sr As StreamReader = New StreamReader(st, System.Text.Encoding.GetEncoding("UTF-8"))
            xml = sr.ReadToEnd()
            wc.Dispose()
            Dim xd As New XmlDocument()
            xd.XmlResolver = Nothing
            xd.LoadXml(xml)
            Dim root As XmlNode = xd("nicovideo_thumb_response")
            If root.Attributes("status").Value = "ok" Then
                title = root("thumb")("title").InnerText
            End If
        Catch
        End Try

        Dim index As Integer
        For Each dr As DataGridViewRow In DataGridView1.SelectedRows
            index = dr.Index
        Next
        index = DataGridView1.CurrentRow.Index

        ' Only Yes calls gettoken and then clears CurrentCell. No exits with the selection
        ' unchanged.
        If MessageBox.Show(sm & ControlChars.NewLine & title, "とりあえずマイリスト登録確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            gettoken()
        Else
            Exit Sub
        End If
        DataGridView1.CurrentCell = Nothing
    End Sub

    Private Sub URLを開くToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles URLを開くToolStripMenuItem.Click
        Dim index As Integer
        For Each dr As DataGridViewRow In DataGridView1.SelectedRows
            index = dr.Index
        Next
        index = DataGridView1.CurrentRow.Index
        ' The whole comment text in column 1 is passed to urlfilter as is.
        Dim url As String = DataGridView1.Rows(index).Cells(1).Value
        Call urlfilter(url)
    End Sub
    Private Function urlnuki(ByVal come As String) As String
        Try
            Dim mojisuu As Integer
            Dim seki As Integer
            Console.WriteLine(Len(come))
            If come.Contains("http://") = True Then
                come = Mid(come, InStr(1, come, "http://"), Len(come))
                For seki = 1 To Len(come)
                    Console.WriteLine(Mid(come, seki, 1))
                    mojisuu = LenB(StrConv(Mid(come, seki, 1), VbStrConv.Narrow))
                    ''全角なら２になる
                    If mojisuu = 2 Or Mid(come, seki, 1) = " " Or Mid(come, seki, 1) = "　" Then
                        Exit For
                    End If
                Next
            End If
            If come.Contains("https://") = True Then
                come = Mid(come, InStr(1, come, "https://"), Len(come))
                For seki = 1 To Len(come)
                    Console.WriteLine(Mid(come, seki, 1))
                    mojisuu = LenB(StrConv(Mid(come, seki, 1), VbStrConv.Narrow))
                    ''全角なら２になる
                    If mojisuu = 2 Or Mid(come, seki, 1) = " " Or Mid(come, seki, 1) = "　" Then
                        Exit For
                    End If
                Next
            End If
            Try
                ' If neither scheme was found, seki is still 0, so Mid gets length -1 and throws,
                ' and the inner Catch returns "". Leftover spaces and double quotes are then
                ' removed.
                come = Mid(come, 1, seki - 1)
                come = Replace(come, " ", "")
                come = Replace(come, "　", "")
                come = Replace(come, """", "")
            Catch
                Return ""
            End Try
            Return come
        Catch
            Return ""
        End Try
    End Function

End Class
