' Restores the form's saved settings from config.sav and handles the grid's column, command, vote
' and clipboard menus. configload deserializes a save object with XmlSerializer and copies its
' values into controls and form fields. On a single monitor it clamps the saved positions, and if
' parsing or applying fails it retries once from config.bak, guarded by the configloadretrying
' flag. The column menu handlers toggle DataGridView1 columns and their menu check marks together,
' starting from the state configload sets. The other handlers pass fixed slash commands to
' mastercoment, cast votes through ankekaitou, or pull lv/co ids from the clipboard or TextBox1.
Imports System.Web
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Net
Imports System.Data.SQLite


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' True only while configload is re-running itself after restoring config.bak. This limits the
    ''' fallback to one level of recursion: a second failure inside the retry exits instead of
    ''' deleting and copying again.
    ''' </summary>
    Private configloadretrying As Boolean

    Private Sub configload()
        ' The stream is opened before the Try, so a failure to open the file is not handled by the
        ' Catch in this call. Inside the retry, that failure is caught by the outer call's ex2
        ' handler instead.
        Dim fs As New System.IO.FileStream(My.Application.Info.DirectoryPath & "\config.sav", System.IO.FileMode.Open)
        Try
            '逆シリアル化して読み込む
            Dim serializer As New XmlSerializer(GetType(save))


            ' Any failure from here to the end of the Try goes to the Catch, which restores
            ' config.bak. That includes malformed XML, and also out-of-range control values such
            ' as a TrackBar or NumericUpDown value outside its Minimum..Maximum.
            Dim se As save = CType(serializer.Deserialize(fs), save)
            fs.Close()
            ' Runs only after the file has deserialized and the stream is closed, so configbackup
            ' is never reached for a file that failed to parse.
            configbackup()   'バックアップを作成

            fs = Nothing
            ' Forces a full collection across all generations after the serializer work. It has no
            ' effect on which values are applied.
            GC.Collect(2)
            NumericUpDown6.Value = se.extendaftersleep
            CheckBox104.Checked = se.extendaftercheck
            TextBox29.Text = se.extendafterexe
            CheckBox101.Checked = se.NLESC
            CheckBox102.Checked = se.NLEZEROSTOP
            CheckBox100.Checked = se.coupdown
            CheckBox94.Checked = se.beforurl
            CheckBox96.Checked = se.tamihan
            ComboBox12.Text = se.uncome
            ComboBox13.Text = se.namacome
            ComboBox14.Text = se.come184
            ComboBox15.Text = se.bspcomeh
            CheckBox95.Checked = se.alertnew
            oidasicheck.Checked = se.oidasic
            ' An empty saved value falls back to "無", so the combo box never ends up blank on
            ' load.
            If se.ngkinou = "" Then
                ComboBox11.Text = "無"
            Else
                ComboBox11.Text = se.ngkinou
            End If

            ' On a single monitor the saved "x/y" string is checked against Dw and Dh. With more
            ' than one monitor it is kept as saved, because coordinates on a second screen can
            ' legitimately fall outside those bounds.
            If Screen.AllScreens.Length = 1 Then
                If se.prelocations <> "" Then

                    ' The string must have at least two parts, and each part must convert to
                    ' Integer. Otherwise the indexing or the conversion throws and the backup path
                    ' in the Catch runs.
                    Dim pre() As String = se.prelocations.Split("/")
                    Dim pre1 As Integer = CStr(pre(0).ToString)
                    Dim pre2 As Integer = CStr(pre(1).ToString)
                    ' Each axis is clamped on its own, and an out-of-range value becomes 88. For
                    ' example, "-5/40" gives pre1 = 88 and leaves pre2 at 40, so the result is
                    ' "88/40".
                    If pre1 > Dw Then
                        pre1 = 88
                    End If
                    If pre2 > Dh Then
                        pre2 = 88
                    End If
                    If pre1 < 0 Then
                        pre1 = 88
                    End If
                    If pre2 < 0 Then
                        pre2 = 88
                    End If
                    prelocation = pre1 & "/" & pre2
                Else
                    ' No saved value is stored as the "88/88" default.
                    prelocation = "88/88"
                End If
            Else
                If se.prelocations <> "" Then
                    prelocation = se.prelocations
                Else
                    prelocation = "88/88"
                End If

            End If

            Button63.Visible = se.vlc
            vlcpath = se.vlcpathn
            rtmppath = se.rtmppathn
            CheckBox89.Checked = se.clickurl
            oldpreviewcheck.Checked = se.oldpreview
            CheckBox92.Checked = se.atnamarerewritecheck
            cohaiteru = se.cocheck
            TextBox28.Text = se.ryakustring
            ' A zero or default value skips the assignment, so the control keeps whatever value it
            ' had before.
            If se.ryakulenge <> Nothing Then
                NumericUpDown5.Value = se.ryakulenge
            End If
            CheckBox91.Checked = se.ryakuflage
            CheckBox88.Checked = se.hatucomecheck
            CheckBox90.Checked = se.dc_color

            ' An empty saved greeting is replaced with a template that contains the [no]
            ' placeholder.
            If se.hatucomecoment = "" Then
                TextBox27.Text = ">>[no]さん　ようこそ"
            Else
                TextBox27.Text = se.hatucomecoment
            End If
            CheckBox87.Checked = se.kaigai
            CheckBox86.Checked = se.alertpop
            CheckBox84.Checked = se.sokectpost
            CheckBox85.Checked = se.sokectrec
            CheckBox70.Checked = se.urlsend
            CheckBox72.Checked = se.sixsecond

            Select Case se.sortoder
                Case 0

                Case 1

                Case 2

            End Select
            CheckBox66.Checked = se.hi184
            CheckBox7.Checked = se.topmostc
            '手動化光度設定
            If se.kakovalue = Nothing Then
                NumericUpDown1.Value = 100
            Else
                NumericUpDown1.Value = se.kakovalue
            End If
            CheckBox65.Checked = se.tagc
            TrackBar1.Value = se.vol
            TrackBar3.Value = se.vol2
            CheckBox16.Checked = se.kaigyou
            CheckBox14.Checked = se.nusiyomic
            CheckBox13.Checked = se.ngc
            ' An empty saved NG string leaves TextBox8 with its existing text rather than clearing
            ' it.
            If se.ngs <> "" Then
                TextBox8.Text = se.ngs
            End If

            CheckBox17.Checked = se.koteyomi
            CheckBox2.Checked = se.kakocome
            CheckBox1.Checked = se.bouche
            bouuomi184.Checked = se.b184
            CheckBox6.Checked = se.arche
            ComboBox2.Text = se.userorcom
            TextBox5.Text = se.aleart
            CheckBox4.Checked = se.attocote

            extendsoundfinename = se.exfilename
            TrackBar4.Value = se.exvol
            CheckBox64.Checked = se.exscc

            user_voiceroid_check.Checked = se.usevoiceroid
            auto_voiceroid_check.Checked = se.autovoiceroid
            ComboBox6.Text = se.voiceroidaname
            TextBox16.Text = se.vrxpath
            tamiyasutext.Text = se.tamiyasupath
            aitext.Text = se.aipath
            yoshidatext.Text = se.yoshidapath
            CheckBox46.Checked = se.voiceunei
            CheckBox67.Checked = se.voiceuneicmd
            CheckBox47.Checked = se.voicestrpass
            TextBox22.Text = se.voicestrpassword
            CheckBox69.Checked = se.voicekote
            CheckBox68.Checked = se.voiceprekote
            VOICE184.Checked = se.v184

            CheckBox75.Checked = se.usetamiore
            CheckBox76.Checked = se.tamioreauto
            ComboBox10.Text = se.tamiorevoice
            TextBox13.Text = se.tamiorepathh
            CheckBox81.Checked = se.tamiorecommand
            CheckBox80.Checked = se.tamioreunei
            CheckBox79.Checked = se.tamiorekote
            CheckBox78.Checked = se.tamiorekotepre
            CheckBox77.Checked = se.tamiore184
            CheckBox82.Checked = se.tamioreatama

            TextBox26.Text = se.tamioreatamastring
            CheckBox83.Checked = se.tamiorekyouiku
            CheckBox63.Checked = se.firstcommentcheck
            ' An unset colour is stored as -1, which Color.FromArgb turns into opaque white
            ' (0xFFFFFFFF). Any other stored Integer is used directly as an ARGB value.
            If se.firstcommentcolorsave = Nothing Then
                firstcomentcolor = -1
            Else
                firstcomentcolor = se.firstcommentcolorsave
            End If

            Button40.BackColor = System.Drawing.Color.FromArgb(firstcomentcolor)
            lestcomentcheck.Checked = se.lestc
            lestcomentCombo.Text = se.lesttimecom
            lestcomenttext.Text = se.lesttext
            lestsoundCheck.Checked = se.lestsoundc
            lestsoundCombo.Text = se.lestsoundcom
            wavepath = se.lestsounfile
            ' The block runs whenever the path is non-empty. The InStr test cannot add a case of
            ' its own, because a path containing "\" is already non-empty. For example,
            ' "C:\snd\alarm.wav" splits on "\" and shows "alarm.wav" in the text box, while the
            ' player gets the full path.
            If wavepath <> Nothing Or InStr(1, wavepath, "\") <> Nothing Then
                Dim lestt() As String
                lestt = wavepath.Split("\")
                lestsoundfilepath.Text = lestt(lestt.Count - 1).ToString
                AxWindowsMediaPlayer1.URL = wavepath
            End If
            '２
            lestcomentcheck2.Checked = se.lestc2
            lestcomentCombo2.Text = se.lesttimecom2
            lestcomenttext2.Text = se.lesttext2
            lestsoundCheck2.Checked = se.lestsoundc2
            lestsoundCombo2.Text = se.lestsoundcom2
            wavepath2 = se.lestsounfile2
            ' Applies the same rule to the second sound slot: only the file name after the last
            ' "\" is displayed, and the full path goes to player 2.
            If wavepath2 <> Nothing Or InStr(1, wavepath2, "\") <> Nothing Then
                Dim lestt() As String
                lestt = wavepath2.Split("\")
                lestsoundfilepath2.Text = lestt(lestt.Count - 1).ToString
                AxWindowsMediaPlayer2.URL = wavepath2
            End If
            extendsoundfinename = se.exfilename
            ' Applies the same display and player rule to the extend sound, using player 3.
            If extendsoundfinename <> Nothing Or InStr(1, extendsoundfinename, "\") <> Nothing Then
                Dim extendr() As String
                extendr = extendsoundfinename.Split("\")
                TextBox25.Text = extendr(extendr.Count - 1).ToString
                AxWindowsMediaPlayer3.URL = extendsoundfinename
            End If

            TrackBar4.Value = se.exvol
            CheckBox3.Checked = se.extendc
            TextBox2.Text = se.extendtrue
            TextBox3.Text = se.extendfalse
            ComboBox1.Text = se.bro '読み上げソフト

            ippan184 = se.ippan184c
            CheckBox11.Checked = se.ippan184c
            CheckBox8.Checked = se.kaeshicc
            CheckBox9.Checked = se.dougasyusai
            Me.Height = se.meheight
            Me.Width = se.mewidth
            ' Each column's visibility is applied first and then copied into its menu item's check
            ' mark, so the toggle handlers below start in step with the grid.
            DataGridView1.Columns(0).Visible = se.novisible
            DataGridView1.Columns(0).Width = se.nowidth
            ToolStripMenuItem1.Checked = DataGridView1.Columns(0).Visible
            DataGridView1.Columns(1).Visible = se.messagevisble
            DataGridView1.Columns(1).Width = se.messagewidth
            MessageToolStripMenuItem.Checked = DataGridView1.Columns(1).Visible
            DataGridView1.Columns(2).Visible = se.idnamevisible
            DataGridView1.Columns(2).Width = se.idnamewidth
            IDNAMEToolStripMenuItem.Checked = DataGridView1.Columns(2).Visible
            DataGridView1.Columns(3).Visible = se.timevisble
            DataGridView1.Columns(3).Width = se.timeidwidth

            TIMEToolStripMenuItem.Checked = DataGridView1.Columns(3).Visible
            DataGridView1.Columns(4).Visible = se.commandvisble
            DataGridView1.Columns(4).Width = se.commandwidth
            CommandToolStripMenuItem.Checked = DataGridView1.Columns(4).Visible
            DataGridView1.Columns(5).Visible = se.namevisble
            DataGridView1.Columns(5).Width = se.namewidth
            NAMEToolStripMenuItem.Checked = DataGridView1.Columns(5).Visible
            DataGridView1.Columns(6).Visible = se.idvisble
            DataGridView1.Columns(6).Width = se.idwidth
            IDToolStripMenuItem.Checked = DataGridView1.Columns(6).Visible
            DataGridView1.Columns(7).Visible = se.previsble
            DataGridView1.Columns(7).Width = se.prewidth
            PreToolStripMenuItem.Checked = DataGridView1.Columns(7).Visible
            ' The column indexed by FLASHW_TIMERNOFG holds memo 1, and column 13 holds memo 2.
            ' memo1visible and memo2visible mirror their visibility for use elsewhere in Form1.
            DataGridView1.Columns(FLASHW_TIMERNOFG).Visible = se.memo1visble
            memo1visible = se.memo1visble
            ' A zero saved width leaves the column's current width in place.
            If se.memo1width <> Nothing Then
                DataGridView1.Columns(FLASHW_TIMERNOFG).Width = se.memo1width
            End If

            Memo1ToolStripMenuItem.Checked = DataGridView1.Columns(FLASHW_TIMERNOFG).Visible
            DataGridView1.Columns(13).Visible = se.memo2visble
            If se.memo2width <> Nothing Then
                DataGridView1.Columns(13).Width = se.memo2width
            End If

            Memo2ToolStripMenuItem.Checked = DataGridView1.Columns(13).Visible
            memo2visible = se.memo2visble

            ' On a single monitor, any coordinate beyond Dw or Dh, or below zero, resets that axis
            ' to 0. For example, x = -30 becomes 0 while a valid y is kept. With more monitors the
            ' saved point is used unchanged.
            Dim x As Long = se.mexpos
            Dim y As Long = se.meypos
            Console.WriteLine(Screen.AllScreens.Length)
            If Screen.AllScreens.Length = 1 Then
                If x > Dw Then
                    x = 0

                End If
                If y > Dh Then
                    y = 0

                End If
                If x < 0 Then
                    x = 0

                End If
                If y < 0 Then
                    y = 0

                End If
            End If
            CheckBox10.Checked = se.ue
            Me.Location = New Point(x, y)

            ' Setting DisplayIndex on one column shifts the display indexes of the other columns.
            ' The final column order therefore depends on assigning them in this sequence, from
            ' column 13 down to column 0.
            DataGridView1.Columns(13).DisplayIndex = se.memo2index
            DataGridView1.Columns(FLASHW_TIMERNOFG).DisplayIndex = se.memo1index
            DataGridView1.Columns(7).DisplayIndex = se.preindex
            DataGridView1.Columns(6).DisplayIndex = se.idindex
            DataGridView1.Columns(5).DisplayIndex = se.nameindex
            DataGridView1.Columns(4).DisplayIndex = se.commandindex
            DataGridView1.Columns(3).DisplayIndex = se.timeindex
            DataGridView1.Columns(2).DisplayIndex = se.idnameindex
            DataGridView1.Columns(1).DisplayIndex = se.messageindex
            DataGridView1.Columns(0).DisplayIndex = se.noindex
            CheckBox12.Checked = se.uniecmdc
            logsavecheck.Checked = se.logsavec
            ' A hidden name column with zero width is treated as having no saved layout. The
            ' column is forced visible at width 100 and display position 5. The NAME menu check
            ' set earlier is left as it was.
            If se.namevisble = False And se.namewidth = 0 Then
                DataGridView1.Columns(5).Visible = True
                DataGridView1.Columns(5).Width = 100
                DataGridView1.Columns(5).DisplayIndex = 5

            End If

            ' A font is applied only when both a name and a non-zero size are saved. Bold and
            ' italic are not combined: if both flags are true, the italic font replaces the bold
            ' one. Row height is the size plus 10, so size 12 gives 22-pixel rows.
            If se.fontname <> "" And se.fontsize <> 0 Then
                DataGridView1.RowsDefaultCellStyle.Font = New Font(se.fontname, se.fontsize)
                If se.fontb = True Then
                    DataGridView1.RowsDefaultCellStyle.Font = New Font(se.fontname, se.fontsize, FontStyle.Bold)
                End If
                If se.fontI = True Then
                    DataGridView1.RowsDefaultCellStyle.Font = New Font(se.fontname, se.fontsize, FontStyle.Italic)
                End If
                DataGridView1.RowTemplate.Height = se.fontsize + 10
            End If

            CheckBox18.Checked = se.uc
            CheckBox19.Checked = se.ucc
            If se.ukt <> "" Then
                TextBox9.Text = se.ukt
            End If

            If se.bkc <> "" Then
                ComboBox3.Text = se.bkc
            End If


            If se.bkt <> "" Then
                TextBox10.Text = se.bkt
            End If


            CheckBox20.Checked = se.broc

            CheckBox21.Checked = se.bouyomic
            TextBox11.Text = se.bouyomistr
            pretopmost = se._pretopmost
            preunei = se._preunei
            precome = se._precome
            prebar = se._prebar
            CheckBox22.Checked = se.maekote
            CheckBox23.Checked = se.sankaco
            TextBox12.Text = se.sanakame
            CheckBox24.Checked = se.sijyouc

            CheckBox25.Checked = se.keepalivesave
            ' The keep-alive interval has a floor of 120. A saved 60 shows as 120, and a saved 300
            ' shows as 300.
            If se.keepalivetimesave < 120 Then
                NumericUpDown4.Value = 120
            Else
                NumericUpDown4.Value = se.keepalivetimesave
            End If

            CheckBox28.Checked = se.ngadd
            CheckBox71.Checked = se.Starttoalert
            CheckBox74.Checked = se.raijyouvisble


            extendtwitterpostcheck.Checked = se.twittercheck
            Dim twittestrhgh As String
            twittestrhgh = se.extwitterpost
            ' The saved text stores line breaks as the literal word "vbcrlf", and here that word
            ' is turned back into CR LF. For example, "line1vbcrlfline2" becomes two lines. A
            ' Nothing value skips the replace call.
            If twittestrhgh <> Nothing Then
                twittestrhgh = twittestrhgh.Replace("vbcrlf", vbCrLf)
            End If

            TextBox30.Text = twittestrhgh

            perm = se.perm  'パーミッション
            CheckBox108.Checked = se.taskbarflashcheck
            se = Nothing
            GC.Collect(2)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            ' The stream must be closed before config.sav can be deleted below.
            If fs IsNot Nothing Then fs.Close()
            ' While a retry is already running, the Catch stops here, so a bad config.bak cannot
            ' trigger endless delete, copy and reload cycles.
            If configloadretrying Then Exit Sub
            Try
                System.IO.File.Delete(My.Application.Info.DirectoryPath & "\config.sav")
                ' The notice row is added to tbl before the copy, so it appears even if copying
                ' config.bak then fails.
                tbl.Rows.Add(0, "設定ファイルの読み込みに失敗しましたバックアップを適用しました")

                ' File.Copy throws if config.bak is missing. That lands in ex2, which only clears
                ' the flag, leaving the form with its designer defaults and no config.sav.
                System.IO.File.Copy(My.Application.Info.DirectoryPath & "\config.bak", My.Application.Info.DirectoryPath & "\config.sav")
                configloadretrying = True
                ' The retry starts from the top, so a successful retry also runs configbackup on
                ' the restored file.
                configload()
                configloadretrying = False
            Catch ex2 As Exception
                ' The flag is cleared on every exit from the fallback path, so a later configload
                ' call can retry again.
                configloadretrying = False
            End Try

        End Try


    End Sub

    ''' <summary>
    ''' Each column handler flips the column's visibility and its own check mark together, keeping
    ''' the two in step with the state configload set.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        If ToolStripMenuItem1.Checked = True Then
            ToolStripMenuItem1.Checked = False
            DataGridView1.Columns(0).Visible = False
        Else
            ToolStripMenuItem1.Checked = True
            DataGridView1.Columns(0).Visible = True

        End If
    End Sub
    Private Sub MessageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MessageToolStripMenuItem.Click
        If MessageToolStripMenuItem.Checked = True Then
            DataGridView1.Columns(1).Visible = False
            MessageToolStripMenuItem.Checked = False
        Else
            DataGridView1.Columns(1).Visible = True
            MessageToolStripMenuItem.Checked = True

        End If
    End Sub

    Private Sub IDNAMEToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IDNAMEToolStripMenuItem.Click
        If IDNAMEToolStripMenuItem.Checked = True Then
            DataGridView1.Columns(2).Visible = False
            IDNAMEToolStripMenuItem.Checked = False
        Else
            IDNAMEToolStripMenuItem.Checked = True
            DataGridView1.Columns(2).Visible = True
        End If
    End Sub

    Private Sub TIMEToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TIMEToolStripMenuItem.Click
        If TIMEToolStripMenuItem.Checked = True Then
            DataGridView1.Columns(3).Visible = False
            TIMEToolStripMenuItem.Checked = False
        Else
            DataGridView1.Columns(3).Visible = True
            TIMEToolStripMenuItem.Checked = True
        End If
    End Sub

    Private Sub CommandToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommandToolStripMenuItem.Click
        If CommandToolStripMenuItem.Checked = True Then
            DataGridView1.Columns(4).Visible = False
            CommandToolStripMenuItem.Checked = False
        Else
            DataGridView1.Columns(4).Visible = True
            CommandToolStripMenuItem.Checked = True
        End If
    End Sub

    Private Sub NAMEToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NAMEToolStripMenuItem.Click
        If NAMEToolStripMenuItem.Checked = True Then
            DataGridView1.Columns(5).Visible = False
            NAMEToolStripMenuItem.Checked = False
        Else
            DataGridView1.Columns(5).Visible = True
            NAMEToolStripMenuItem.Checked = True
        End If
    End Sub

    Private Sub IDToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IDToolStripMenuItem.Click
        If IDToolStripMenuItem.Checked = True Then
            DataGridView1.Columns(6).Visible = False
            IDToolStripMenuItem.Checked = False
        Else
            DataGridView1.Columns(6).Visible = True
            IDToolStripMenuItem.Checked = True
        End If
    End Sub

    Private Sub PreToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreToolStripMenuItem.Click
        If PreToolStripMenuItem.Checked = True Then
            DataGridView1.Columns(7).Visible = False
            PreToolStripMenuItem.Checked = False
        Else
            PreToolStripMenuItem.Checked = True
            DataGridView1.Columns(7).Visible = True
        End If
    End Sub

    ''' <summary>
    ''' The memo handlers also update memo1visible or memo2visible, unlike the other column
    ''' handlers, so those fields stay equal to the columns' visibility.
    ''' </summary>
    Private Sub Memo1ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Memo1ToolStripMenuItem.Click
        If Memo1ToolStripMenuItem.Checked = True Then
            DataGridView1.Columns(FLASHW_TIMERNOFG).Visible = False
            Memo1ToolStripMenuItem.Checked = False
            memo1visible = False
        Else
            Memo1ToolStripMenuItem.Checked = True

            DataGridView1.Columns(FLASHW_TIMERNOFG).Visible = True
            memo1visible = True
        End If
    End Sub

    Private Sub Memo2ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Memo2ToolStripMenuItem.Click
        If Memo2ToolStripMenuItem.Checked = True Then
            DataGridView1.Columns(13).Visible = False
            Memo2ToolStripMenuItem.Checked = False
            memo2visible = False
        Else
            Memo2ToolStripMenuItem.Checked = True
            DataGridView1.Columns(13).Visible = True
            memo2visible = True

        End If

    End Sub

    ''' <summary>
    ''' Each of these handlers passes LIVEID, an empty second argument, a fixed slash command and
    ''' the cookies to mastercoment. The only difference between them is the command text.
    ''' </summary>
    Private Sub StopSubToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopSubToolStripMenuItem.Click
        mastercoment(LIVEID, "", "/stop sub", cookies)
    End Sub

    Private Sub SwpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwpToolStripMenuItem.Click
        mastercoment(LIVEID, "", "/swap", cookies)
    End Sub

    Private Sub StopToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopToolStripMenuItem.Click
        mastercoment(LIVEID, "", "/stop", cookies)
    End Sub

    Private Sub PlayToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlayToolStripMenuItem.Click
        mastercoment(LIVEID, "", "/play", cookies)
    End Sub

    ''' <summary>
    ''' The commentmode handlers differ only in the mode word: ue, shita, jouge, background or
    ''' normal.
    ''' </summary>
    Private Sub 上のみToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 上のみToolStripMenuItem.Click
        mastercoment(LIVEID, "", "/commentmode ue", cookies)
    End Sub

    Private Sub 下のみToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 下のみToolStripMenuItem.Click
        mastercoment(LIVEID, "", "/commentmode shita", cookies)
    End Sub

    Private Sub 上下ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 上下ToolStripMenuItem.Click
        mastercoment(LIVEID, "", "/commentmode jouge", cookies)
    End Sub

    Private Sub 裏流しToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 裏流しToolStripMenuItem.Click
        mastercoment(LIVEID, "", "/commentmode background", cookies)
    End Sub

    Private Sub 通常ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 通常ToolStripMenuItem.Click
        mastercoment(LIVEID, "", "/commentmode normal", cookies)
    End Sub

    ''' <summary>
    ''' Sends one GET to the vote endpoint with liveid as v and i as id, attaching the session
    ''' cookies. All three parameters are untyped, so callers pass the choice index as a string.
    ''' </summary>
    Private Sub ankekaitou(ByVal liveid, ByVal i, ByVal cookies)
        Try
            Dim url As String = "http://live.nicovideo.jp/api/vote?v=" & liveid & "&id=" & i

            Dim webreq As HttpWebRequest = DirectCast(WebRequest.Create(url), HttpWebRequest)
            webreq.CookieContainer = cookies
            ' The response is read fully but never inspected, and the empty Catch swallows every
            ' error. Callers therefore cannot tell whether the vote was accepted.
            Using webres As HttpWebResponse = DirectCast(webreq.GetResponse(), HttpWebResponse)

                Using Rs As New System.IO.StreamReader(webres.GetResponseStream())

                    Dim locationBody As String = Rs.ReadToEnd()
                End Using
            End Using
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Choice A sends index 0, running up to I, which sends 8. Items(14) (アンケートに答える) is picked by position, so
    ''' adding or removing entries above it in ContextMenuStrip1 changes which item gets hidden.
    ''' </summary>
    Private Sub AToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AToolStripMenuItem.Click
        ' The choice is sent before the menu changes, and ankekaitou swallows its own errors, so
        ' the menu is hidden whether or not the request succeeded.
        ankekaitou(LIVEID, "0", cookies)
        ContextMenuStrip1.Items(14).Visible = False
        AToolStripMenuItem.Visible = False
        BToolStripMenuItem.Visible = False
        CToolStripMenuItem.Visible = False
        DToolStripMenuItem.Visible = False
    End Sub

    Private Sub BToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BToolStripMenuItem.Click
        ankekaitou(LIVEID, "1", cookies)
        ContextMenuStrip1.Items(14).Visible = False
        AToolStripMenuItem.Visible = False
        BToolStripMenuItem.Visible = False
        CToolStripMenuItem.Visible = False
        DToolStripMenuItem.Visible = False
    End Sub

    Private Sub CToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CToolStripMenuItem.Click
        ankekaitou(LIVEID, "2", cookies)
        ContextMenuStrip1.Items(14).Visible = False
        AToolStripMenuItem.Visible = False
        BToolStripMenuItem.Visible = False
        CToolStripMenuItem.Visible = False
        DToolStripMenuItem.Visible = False
    End Sub

    Private Sub DToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DToolStripMenuItem.Click
        ankekaitou(LIVEID, "3", cookies)
        ContextMenuStrip1.Items(14).Visible = False
        AToolStripMenuItem.Visible = False
        BToolStripMenuItem.Visible = False
        CToolStripMenuItem.Visible = False
        DToolStripMenuItem.Visible = False
    End Sub

    Private Sub EToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EToolStripMenuItem.Click
        ankekaitou(LIVEID, "4", cookies)
        ContextMenuStrip1.Items(14).Visible = False
        AToolStripMenuItem.Visible = False
        BToolStripMenuItem.Visible = False
        CToolStripMenuItem.Visible = False
        DToolStripMenuItem.Visible = False
    End Sub

    Private Sub FToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FToolStripMenuItem.Click
        ankekaitou(LIVEID, "5", cookies)
        ContextMenuStrip1.Items(14).Visible = False
        AToolStripMenuItem.Visible = False
        BToolStripMenuItem.Visible = False
        CToolStripMenuItem.Visible = False
        DToolStripMenuItem.Visible = False
    End Sub

    Private Sub GToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GToolStripMenuItem.Click
        ankekaitou(LIVEID, "6", cookies)
        ContextMenuStrip1.Items(14).Visible = False
        AToolStripMenuItem.Visible = False
        BToolStripMenuItem.Visible = False
        CToolStripMenuItem.Visible = False
        DToolStripMenuItem.Visible = False
    End Sub

    Private Sub HToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HToolStripMenuItem.Click
        ankekaitou(LIVEID, "7", cookies)
        ContextMenuStrip1.Items(14).Visible = False
        AToolStripMenuItem.Visible = False
        BToolStripMenuItem.Visible = False
        CToolStripMenuItem.Visible = False
        DToolStripMenuItem.Visible = False
    End Sub

    Private Sub IToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IToolStripMenuItem.Click
        ankekaitou(LIVEID, "8", cookies)
        ContextMenuStrip1.Items(14).Visible = False
        AToolStripMenuItem.Visible = False
        BToolStripMenuItem.Visible = False
        CToolStripMenuItem.Visible = False
        DToolStripMenuItem.Visible = False
    End Sub

    Private Sub 貼り付けて接続ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 貼り付けて接続ToolStripMenuItem.Click
        ' The \b boundaries let the id sit inside surrounding text. For example, "watch lv12345
        ' now" yields "lv12345". Groups(1) is the named group, since it is the pattern's only
        ' group.
        Dim cobp As String = Clipboard.GetText
        Dim twlv As Match = Regex.Match(cobp, "\b(?<lv>lv[0-9]+)\b")
        ' An lv id takes precedence. A co id is used only when no lv id is found, and it is first
        ' converted through CotoLIVEID.
        If twlv.Success Then
            TextBox1.Text = twlv.Groups(1).Value
            ' The connect button's handler is called directly with Nothing for both sender and e,
            ' so it must not depend on them.
            Button1_Click(Nothing, Nothing)
        Else
            Dim twco As Match = Regex.Match(cobp, "\b(?<co>co[0-9]+)\b")
            ' If neither pattern matches, the clipboard text is ignored and nothing is connected.
            If twco.Success Then
                TextBox1.Text = CotoLIVEID(twco.Groups(1).Value)
                Button1_Click(Nothing, Nothing)

            End If
        End If
    End Sub

    Private Sub コピーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles コピーToolStripMenuItem.Click

        ' An empty box is skipped, because Clipboard.SetText throws on an empty string.
        If TextBox1.Text = "" Then
            Exit Sub
        Else
            Try
                ' Clipboard access can fail while another process holds the clipboard, and that
                ' error is ignored here.
                Clipboard.SetText(TextBox1.Text)
            Catch ex As Exception

            End Try

        End If
    End Sub

    Private Sub IDコピーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IDコピーToolStripMenuItem.Click
        ' Copies only the id, not the whole text. An lv id wins over a co id, and when neither
        ' matches the clipboard is left unchanged.
        Dim twlv As Match = Regex.Match(TextBox1.Text, "\b(?<lv>lv[0-9]+)\b")
        If twlv.Success Then
            Clipboard.SetText(twlv.Groups(1).Value)
        Else
            Dim twco As Match = Regex.Match(TextBox1.Text, "\b(?<co>co[0-9]+)\b")
            If twco.Success Then
                Clipboard.SetText(twco.Groups(1).Value)
            End If

        End If
    End Sub


End Class
