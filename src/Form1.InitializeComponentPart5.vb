Partial Class Form1
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.付与ToolStripMenuItem1.Size = New System.Drawing.Size(94, 22)
        Me.付与ToolStripMenuItem1.Text = "付与"
        Me.剥奪ToolStripMenuItem2.Name = "剥奪ToolStripMenuItem2"
        Me.剥奪ToolStripMenuItem2.Size = New System.Drawing.Size(94, 22)
        Me.剥奪ToolStripMenuItem2.Text = "剥奪"
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(204, 6)
        Me.フォント設定ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.デフォルトに戻すToolStripMenuItem, Me.設定ダイアログToolStripMenuItem})
        Me.フォント設定ToolStripMenuItem.Name = "フォント設定ToolStripMenuItem"
        Me.フォント設定ToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.フォント設定ToolStripMenuItem.Text = "フォント設定"
        Me.デフォルトに戻すToolStripMenuItem.Name = "デフォルトに戻すToolStripMenuItem"
        Me.デフォルトに戻すToolStripMenuItem.Size = New System.Drawing.Size(145, 22)
        Me.デフォルトに戻すToolStripMenuItem.Text = "デフォルトに戻す"
        Me.設定ダイアログToolStripMenuItem.Name = "設定ダイアログToolStripMenuItem"
        Me.設定ダイアログToolStripMenuItem.Size = New System.Drawing.Size(145, 22)
        Me.設定ダイアログToolStripMenuItem.Text = "設定ダイアログ"
        Me.表示するビューToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.MessageToolStripMenuItem, Me.IDNAMEToolStripMenuItem, Me.TIMEToolStripMenuItem, Me.CommandToolStripMenuItem, Me.NAMEToolStripMenuItem, Me.IDToolStripMenuItem, Me.PreToolStripMenuItem, Me.Memo1ToolStripMenuItem, Me.Memo2ToolStripMenuItem})
        Me.表示するビューToolStripMenuItem.Name = "表示するビューToolStripMenuItem"
        Me.表示するビューToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.表示するビューToolStripMenuItem.Text = "表示するビュー"
        Me.ToolStripMenuItem1.Checked = True
        Me.ToolStripMenuItem1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(120, 22)
        Me.ToolStripMenuItem1.Text = "No"
        Me.MessageToolStripMenuItem.Checked = True
        Me.MessageToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MessageToolStripMenuItem.Name = "MessageToolStripMenuItem"
        Me.MessageToolStripMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.MessageToolStripMenuItem.Text = "Message"
        Me.IDNAMEToolStripMenuItem.Checked = True
        Me.IDNAMEToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.IDNAMEToolStripMenuItem.Name = "IDNAMEToolStripMenuItem"
        Me.IDNAMEToolStripMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.IDNAMEToolStripMenuItem.Text = "ID&NAME"
        Me.TIMEToolStripMenuItem.Checked = True
        Me.TIMEToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TIMEToolStripMenuItem.Name = "TIMEToolStripMenuItem"
        Me.TIMEToolStripMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.TIMEToolStripMenuItem.Text = "TIME"
        Me.CommandToolStripMenuItem.Checked = True
        Me.CommandToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CommandToolStripMenuItem.Name = "CommandToolStripMenuItem"
        Me.CommandToolStripMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.CommandToolStripMenuItem.Text = "Command"
        Me.NAMEToolStripMenuItem.Checked = True
        Me.NAMEToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.NAMEToolStripMenuItem.Name = "NAMEToolStripMenuItem"
        Me.NAMEToolStripMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.NAMEToolStripMenuItem.Text = "Name"
        Me.IDToolStripMenuItem.Checked = True
        Me.IDToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.IDToolStripMenuItem.Name = "IDToolStripMenuItem"
        Me.IDToolStripMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.IDToolStripMenuItem.Text = "ID"
        Me.PreToolStripMenuItem.Checked = True
        Me.PreToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.PreToolStripMenuItem.Name = "PreToolStripMenuItem"
        Me.PreToolStripMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.PreToolStripMenuItem.Text = "Pre"
        Me.Memo1ToolStripMenuItem.Name = "Memo1ToolStripMenuItem"
        Me.Memo1ToolStripMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.Memo1ToolStripMenuItem.Text = "Memo1"
        Me.Memo2ToolStripMenuItem.Name = "Memo2ToolStripMenuItem"
        Me.Memo2ToolStripMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.Memo2ToolStripMenuItem.Text = "Memo2"
        Me.AxWindowsMediaPlayer1.Enabled = True
        Me.AxWindowsMediaPlayer1.Location = New System.Drawing.Point(-1, 146)
        Me.AxWindowsMediaPlayer1.Name = "AxWindowsMediaPlayer1"
        Me.AxWindowsMediaPlayer1.OcxState = CType(resources.GetObject("AxWindowsMediaPlayer1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxWindowsMediaPlayer1.Size = New System.Drawing.Size(75, 23)
        Me.AxWindowsMediaPlayer1.TabIndex = 38
        Me.AxWindowsMediaPlayer1.Visible = False
        Me.CheckBox32.AutoSize = True
        Me.CheckBox32.Location = New System.Drawing.Point(3, 57)
        Me.CheckBox32.Name = "CheckBox32"
        Me.CheckBox32.Size = New System.Drawing.Size(148, 16)
        Me.CheckBox32.TabIndex = 48
        Me.CheckBox32.Text = "生IDの場合は名前を取得"
        Me.ToolTip1.SetToolTip(Me.CheckBox32, "(過去コメは反映されませんまた失敗することも)")
        Me.CheckBox32.UseVisualStyleBackColor = True
        Me.CheckBox35.AutoSize = True
        Me.CheckBox35.Location = New System.Drawing.Point(3, 87)
        Me.CheckBox35.Name = "CheckBox35"
        Me.CheckBox35.Size = New System.Drawing.Size(137, 16)
        Me.CheckBox35.TabIndex = 49
        Me.CheckBox35.Text = "コメントのログを保存する"
        Me.ToolTip1.SetToolTip(Me.CheckBox35, "チェックをいれると動作が遅くなります" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　また、過去ログが大量に取得される放送では現状のコメント" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　追いつくまで時間がかかる場合があります")
        Me.CheckBox35.UseVisualStyleBackColor = True
        Me.CheckBox36.AutoSize = True
        Me.CheckBox36.Location = New System.Drawing.Point(3, 72)
        Me.CheckBox36.Name = "CheckBox36"
        Me.CheckBox36.Size = New System.Drawing.Size(149, 16)
        Me.CheckBox36.TabIndex = 35
        Me.CheckBox36.Text = "@～で自動で名前をつける"
        Me.ToolTip1.SetToolTip(Me.CheckBox36, "@以降一文字目が数字の場合は無視します")
        Me.CheckBox36.UseVisualStyleBackColor = True
        Me.CheckBox50.AutoSize = True
        Me.CheckBox50.Location = New System.Drawing.Point(3, 57)
        Me.CheckBox50.Name = "CheckBox50"
        Me.CheckBox50.Size = New System.Drawing.Size(148, 16)
        Me.CheckBox50.TabIndex = 48
        Me.CheckBox50.Text = "生IDの場合は名前を取得"
        Me.ToolTip1.SetToolTip(Me.CheckBox50, "(過去コメは反映されませんまた失敗することも)")
        Me.CheckBox50.UseVisualStyleBackColor = True
        Me.CheckBox53.AutoSize = True
        Me.CheckBox53.Location = New System.Drawing.Point(3, 87)
        Me.CheckBox53.Name = "CheckBox53"
        Me.CheckBox53.Size = New System.Drawing.Size(137, 16)
        Me.CheckBox53.TabIndex = 49
        Me.CheckBox53.Text = "コメントのログを保存する"
        Me.ToolTip1.SetToolTip(Me.CheckBox53, "チェックをいれると動作が遅くなります" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　また、過去ログが大量に取得される放送では現状のコメント" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　追いつくまで時間がかかる場合があります")
        Me.CheckBox53.UseVisualStyleBackColor = True
        Me.CheckBox54.AutoSize = True
        Me.CheckBox54.Location = New System.Drawing.Point(3, 72)
        Me.CheckBox54.Name = "CheckBox54"
        Me.CheckBox54.Size = New System.Drawing.Size(149, 16)
        Me.CheckBox54.TabIndex = 35
        Me.CheckBox54.Text = "@～で自動で名前をつける"
        Me.ToolTip1.SetToolTip(Me.CheckBox54, "@以降一文字目が数字の場合は無視します")
        Me.CheckBox54.UseVisualStyleBackColor = True
        Me.Button20.Location = New System.Drawing.Point(570, 185)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(54, 20)
        Me.Button20.TabIndex = 39
        Me.Button20.Text = "Button20"
        Me.Button20.UseVisualStyleBackColor = True
        Me.Button20.Visible = False
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(782, 263)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(109, 36)
        Me.Label7.TabIndex = 40
        Me.Label7.Text = "送信先ユーザー</th>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & New String(Global.Microsoft.VisualBasic.ChrW(9), 7) & "<td>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & New String(Global.Microsoft.VisualBasic.ChrW(9), 15)
        Me.Label7.Visible = False
        Me.Panel6.Controls.Add(Me.Button21)
        Me.Panel6.Controls.Add(Me.BSPCOME)
        Me.Panel6.Controls.Add(Me.BSPNAMETEXT)
        Me.Panel6.Controls.Add(Me.BSPComboBox)
        Me.Panel6.Location = New System.Drawing.Point(525, 314)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(464, 22)
        Me.Panel6.TabIndex = 43
        Me.Panel6.Visible = False
        Me.Button21.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button21.Location = New System.Drawing.Point(422, 3)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(38, 17)
        Me.Button21.TabIndex = 42
        Me.Button21.Text = "BSP"
        Me.Button21.UseVisualStyleBackColor = True
        Me.BSPCOME.Location = New System.Drawing.Point(167, 1)
        Me.BSPCOME.Name = "BSPCOME"
        Me.BSPCOME.Size = New System.Drawing.Size(254, 19)
        Me.BSPCOME.TabIndex = 2
        Me.BSPNAMETEXT.Location = New System.Drawing.Point(79, 1)
        Me.BSPNAMETEXT.Name = "BSPNAMETEXT"
        Me.BSPNAMETEXT.Size = New System.Drawing.Size(85, 19)
        Me.BSPNAMETEXT.TabIndex = 1
        Me.BSPComboBox.FormattingEnabled = True
        Me.BSPComboBox.Location = New System.Drawing.Point(0, 1)
        Me.BSPComboBox.Name = "BSPComboBox"
        Me.BSPComboBox.Size = New System.Drawing.Size(78, 20)
        Me.BSPComboBox.TabIndex = 0
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(63, 35)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(44, 12)
        Me.Label17.TabIndex = 32
        Me.Label17.Text = "Label17"
        Me.Label16.AutoSize = True
        Me.Label16.ContextMenuStrip = Me.ContextMenuStrip4
        Me.Label16.Location = New System.Drawing.Point(63, 7)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(44, 12)
        Me.Label16.TabIndex = 31
        Me.Label16.Text = "Label16"
        Me.ContextMenuStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.放送詳細表示ToolStripMenuItem, Me.市場表示編集不可ToolStripMenuItem, Me.放送詳細変更ToolStripMenuItem, Me.広告をするToolStripMenuItem})
        Me.ContextMenuStrip4.Name = "ContextMenuStrip4"
        Me.ContextMenuStrip4.Size = New System.Drawing.Size(175, 92)
        Me.放送詳細表示ToolStripMenuItem.Name = "放送詳細表示ToolStripMenuItem"
        Me.放送詳細表示ToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.放送詳細表示ToolStripMenuItem.Text = "放送詳細表示"
        Me.市場表示編集不可ToolStripMenuItem.Name = "市場表示編集不可ToolStripMenuItem"
        Me.市場表示編集不可ToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.市場表示編集不可ToolStripMenuItem.Text = "市場表示(編集不可)"
        Me.放送詳細変更ToolStripMenuItem.Name = "放送詳細変更ToolStripMenuItem"
        Me.放送詳細変更ToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.放送詳細変更ToolStripMenuItem.Text = "放送詳細変更"
        Me.広告をするToolStripMenuItem.Name = "広告をするToolStripMenuItem"
        Me.広告をするToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.広告をするToolStripMenuItem.Text = "広告をする"
        Me.Button12.Location = New System.Drawing.Point(388, 3)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(79, 20)
        Me.Button12.TabIndex = 23
        Me.Button12.Text = "ブラウザで開く"
        Me.Button12.UseVisualStyleBackColor = True
        Me.Panel2.Controls.Add(Me.PictureBox3)
        Me.Panel2.Controls.Add(Me.Label38)
        Me.Panel2.Controls.Add(Me.Button63)
        Me.Panel2.Controls.Add(Me.Button12)
        Me.Panel2.Controls.Add(Me.PictureBox1)
        Me.Panel2.Controls.Add(Me.Label16)
        Me.Panel2.Controls.Add(Me.Label17)
        Me.Panel2.Location = New System.Drawing.Point(517, 1)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(472, 55)
        Me.Panel2.TabIndex = 34
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(0, 2)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(143, 55)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 56
        Me.PictureBox3.TabStop = False
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label38.ForeColor = System.Drawing.Color.Red
        Me.Label38.Location = New System.Drawing.Point(72, 22)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(102, 11)
        Me.Label38.TabIndex = 34
        Me.Label38.Text = "コミュニティー限定放送"
        Me.Label38.Visible = False
        Me.Button63.Location = New System.Drawing.Point(388, 26)
        Me.Button63.Name = "Button63"
        Me.Button63.Size = New System.Drawing.Size(79, 20)
        Me.Button63.TabIndex = 33
        Me.Button63.Text = "VLCで見る"
        Me.Button63.UseVisualStyleBackColor = True
        Me.Button63.Visible = False
        Me.PictureBox1.ContextMenuStrip = Me.ContextMenuStrip3
        Me.PictureBox1.Location = New System.Drawing.Point(3, 1)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(54, 48)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 30
        Me.PictureBox1.TabStop = False
        Me.ContextMenuStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.アラート連携にするToolStripMenuItem, Me.コミュに参加するToolStripMenuItem, Me.コミュを退会するToolStripMenuItem, Me.アラート連携リストに追加ToolStripMenuItem})
        Me.ContextMenuStrip3.Name = "ContextMenuStrip3"
        Me.ContextMenuStrip3.Size = New System.Drawing.Size(187, 92)
        Me.アラート連携にするToolStripMenuItem.Name = "アラート連携にするToolStripMenuItem"
        Me.アラート連携にするToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.アラート連携にするToolStripMenuItem.Text = "アラート連携にする"
        Me.コミュに参加するToolStripMenuItem.Name = "コミュに参加するToolStripMenuItem"
        Me.コミュに参加するToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.コミュに参加するToolStripMenuItem.Text = "コミュに参加する"
        Me.コミュを退会するToolStripMenuItem.Name = "コミュを退会するToolStripMenuItem"
        Me.コミュを退会するToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.コミュを退会するToolStripMenuItem.Text = "コミュを退会する"
        Me.アラート連携リストに追加ToolStripMenuItem.Name = "アラート連携リストに追加ToolStripMenuItem"
        Me.アラート連携リストに追加ToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.アラート連携リストに追加ToolStripMenuItem.Text = "アラート連携リストに追加"
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(14, 102)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(44, 12)
        Me.Label27.TabIndex = 41
        Me.Label27.Text = "Label27"
        Me.TrackBar2.Location = New System.Drawing.Point(99, 96)
        Me.TrackBar2.Maximum = 100
        Me.TrackBar2.Name = "TrackBar2"
        Me.TrackBar2.Size = New System.Drawing.Size(67, 42)
        Me.TrackBar2.SmallChange = 5
        Me.TrackBar2.TabIndex = 40
        Me.TrackBar2.TickFrequency = 5
        Me.TrackBar2.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TrackBar2.Value = 80
        Me.Button25.Location = New System.Drawing.Point(172, 96)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(82, 20)
        Me.Button25.TabIndex = 24
        Me.Button25.Text = "テスト"
        Me.Button25.UseVisualStyleBackColor = True
        Me.Button26.Location = New System.Drawing.Point(307, 74)
        Me.Button26.Name = "Button26"
        Me.Button26.Size = New System.Drawing.Size(39, 19)
        Me.Button26.TabIndex = 23
        Me.Button26.Text = "参照"
        Me.Button26.UseVisualStyleBackColor = True
        Me.Button27.Location = New System.Drawing.Point(261, 96)
        Me.Button27.Name = "Button27"
        Me.Button27.Size = New System.Drawing.Size(82, 20)
        Me.Button27.TabIndex = 25
        Me.Button27.Text = "STOP"
        Me.Button27.UseVisualStyleBackColor = True
        Me.ComboBox4.FormattingEnabled = True
        Me.ComboBox4.Location = New System.Drawing.Point(13, 74)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(64, 20)
        Me.ComboBox4.TabIndex = 22
        Me.TextBox14.Location = New System.Drawing.Point(83, 74)
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.Size = New System.Drawing.Size(222, 19)
        Me.TextBox14.TabIndex = 20
        Me.CheckBox26.AutoSize = True
        Me.CheckBox26.Location = New System.Drawing.Point(13, 53)
        Me.CheckBox26.Name = "CheckBox26"
        Me.CheckBox26.Size = New System.Drawing.Size(251, 16)
        Me.CheckBox26.TabIndex = 21
        Me.CheckBox26.Text = "指定時間に音を鳴らす(wave、MP3ファイルのみ)"
        Me.CheckBox26.UseVisualStyleBackColor = True
        Me.ComboBox5.FormattingEnabled = True
        Me.ComboBox5.Location = New System.Drawing.Point(13, 29)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(64, 20)
        Me.ComboBox5.TabIndex = 19
        Me.TextBox15.Location = New System.Drawing.Point(83, 28)
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(258, 19)
        Me.TextBox15.TabIndex = 17
        Me.CheckBox27.AutoSize = True
        Me.CheckBox27.Location = New System.Drawing.Point(13, 7)
        Me.CheckBox27.Name = "CheckBox27"
        Me.CheckBox27.Size = New System.Drawing.Size(179, 16)
        Me.CheckBox27.TabIndex = 18
        Me.CheckBox27.Text = "指定時間に運営コメントを飛ばす"
        Me.CheckBox27.UseVisualStyleBackColor = True
        Me.AxWindowsMediaPlayer2.Enabled = True
        Me.AxWindowsMediaPlayer2.Location = New System.Drawing.Point(549, 100)
        Me.AxWindowsMediaPlayer2.Name = "AxWindowsMediaPlayer2"
        Me.AxWindowsMediaPlayer2.OcxState = CType(resources.GetObject("AxWindowsMediaPlayer2.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxWindowsMediaPlayer2.Size = New System.Drawing.Size(75, 23)
        Me.AxWindowsMediaPlayer2.TabIndex = 45
        Me.AxWindowsMediaPlayer2.Visible = False
        Me.aiconfig.Location = New System.Drawing.Point(387, 78)
        Me.aiconfig.Multiline = True
        Me.aiconfig.Name = "aiconfig"
        Me.aiconfig.Size = New System.Drawing.Size(300, 115)
        Me.aiconfig.TabIndex = 46
        Me.aiconfig.Text = "[INI]" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "BTN_STOP=0" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "BTN_IN" & _
            "TERVAL=100" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "TRY=10" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "STUDY=0" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "NCV=2" & _
            "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "EXE_PATH=*PATH*" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "WIN_NAME=VOICEROID - アイ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "PLA" & _
            "Y=*PLAY*" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "WIN=*WIN*" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "STOP=*STOP*"
        Me.aiconfig.Visible = False
        Me.aiconfig.WordWrap = False
        Me.tomoeconfig.Location = New System.Drawing.Point(657, 78)
        Me.tomoeconfig.Multiline = True
        Me.tomoeconfig.Name = "tomoeconfig"
        Me.tomoeconfig.Size = New System.Drawing.Size(155, 172)
        Me.tomoeconfig.TabIndex = 47
        Me.tomoeconfig.Text = "[INI]" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "BTN_STOP=0" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "BTN_IN" & _
            "TERVAL=100" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "TRY=10" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "STUDY=0" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "NCV=2" & _
            "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "EXE_PATH=*PATH*" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "WIN_NAME=VOICEROID＋ 民安ともえ"
        Me.tomoeconfig.Visible = False
        Me.tomoeconfig.WordWrap = False
        Me.TextBox18.Location = New System.Drawing.Point(178, 58)
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.Size = New System.Drawing.Size(62, 19)
        Me.TextBox18.TabIndex = 57
        Me.TextBox18.Text = "/"
        Me.CheckBox29.AutoSize = True
        Me.CheckBox29.Location = New System.Drawing.Point(4, 60)
        Me.CheckBox29.Name = "CheckBox29"
        Me.CheckBox29.Size = New System.Drawing.Size(175, 16)
        Me.CheckBox29.TabIndex = 56
        Me.CheckBox29.Text = "次の文字が頭なら読み上げない"
        Me.CheckBox29.UseVisualStyleBackColor = True
        Me.TabPage15.Controls.Add(Me.CheckBox30)
        Me.TabPage15.Controls.Add(Me.CheckBox31)
        Me.TabPage15.Controls.Add(Me.NumericUpDown2)
        Me.TabPage15.Controls.Add(Me.Label32)
        Me.TabPage15.Controls.Add(Me.CheckBox32)
        Me.TabPage15.Controls.Add(Me.CheckBox33)
        Me.TabPage15.Controls.Add(Me.CheckBox34)
        Me.TabPage15.Controls.Add(Me.CheckBox35)
        Me.TabPage15.Controls.Add(Me.CheckBox36)
        Me.TabPage15.Location = New System.Drawing.Point(4, 22)
        Me.TabPage15.Name = "TabPage15"
        Me.TabPage15.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage15.Size = New System.Drawing.Size(345, 118)
        Me.TabPage15.TabIndex = 1
        Me.TabPage15.Text = "表示&過去ログ"
        Me.TabPage15.UseVisualStyleBackColor = True
        Me.CheckBox30.AutoSize = True
        Me.CheckBox30.Location = New System.Drawing.Point(186, 26)
        Me.CheckBox30.Name = "CheckBox30"
        Me.CheckBox30.Size = New System.Drawing.Size(137, 16)
        Me.CheckBox30.TabIndex = 58
        Me.CheckBox30.Text = "NGであることを表示する"
        Me.CheckBox30.UseVisualStyleBackColor = True
        Me.CheckBox31.AutoSize = True
        Me.CheckBox31.Checked = True
        Me.CheckBox31.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox31.Location = New System.Drawing.Point(3, 10)
        Me.CheckBox31.Name = "CheckBox31"
        Me.CheckBox31.Size = New System.Drawing.Size(94, 16)
        Me.CheckBox31.TabIndex = 33
        Me.CheckBox31.Text = "過去ログを拾う"
        Me.CheckBox31.UseVisualStyleBackColor = True
        Me.NumericUpDown2.Location = New System.Drawing.Point(102, 8)
        Me.NumericUpDown2.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(55, 19)
        Me.NumericUpDown2.TabIndex = 50
        Me.NumericUpDown2.Value = New Decimal(New Integer() {100, 0, 0, 0})
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(160, 11)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(52, 12)
        Me.Label32.TabIndex = 51
        Me.Label32.Text = "コメ前まで"
        Me.CheckBox33.AutoSize = True
        Me.CheckBox33.Location = New System.Drawing.Point(3, 42)
        Me.CheckBox33.Name = "CheckBox33"
        Me.CheckBox33.Size = New System.Drawing.Size(158, 16)
        Me.CheckBox33.TabIndex = 46
        Me.CheckBox33.Text = "折り返しと改行を有効にする"
        Me.CheckBox33.UseVisualStyleBackColor = True
        Me.CheckBox34.AutoSize = True
        Me.CheckBox34.Checked = True
        Me.CheckBox34.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox34.Location = New System.Drawing.Point(3, 27)
        Me.CheckBox34.Name = "CheckBox34"
        Me.CheckBox34.Size = New System.Drawing.Size(178, 16)
        Me.CheckBox34.TabIndex = 41
        Me.CheckBox34.Text = "コメントクリックで動画詳細を表示"
        Me.CheckBox34.UseVisualStyleBackColor = True
        Me.TabPage16.Controls.Add(Me.ComboBox7)
        Me.TabPage16.Controls.Add(Me.TextBox19)
        Me.TabPage16.Controls.Add(Me.Button33)
        Me.TabPage16.Controls.Add(Me.Button34)
        Me.TabPage16.Controls.Add(Me.CheckBox37)
        Me.TabPage16.Controls.Add(Me.CheckBox38)
        Me.TabPage16.Location = New System.Drawing.Point(4, 22)
        Me.TabPage16.Name = "TabPage16"
        Me.TabPage16.Size = New System.Drawing.Size(345, 118)
        Me.TabPage16.TabIndex = 2
        Me.TabPage16.Text = "アラート連携"
        Me.TabPage16.UseVisualStyleBackColor = True
        Me.ComboBox7.FormattingEnabled = True
        Me.ComboBox7.Location = New System.Drawing.Point(3, 27)
        Me.ComboBox7.Name = "ComboBox7"
        Me.ComboBox7.Size = New System.Drawing.Size(62, 20)
        Me.ComboBox7.TabIndex = 38
        Me.TextBox19.Location = New System.Drawing.Point(71, 27)
        Me.TextBox19.Name = "TextBox19"
        Me.TextBox19.Size = New System.Drawing.Size(113, 19)
        Me.TextBox19.TabIndex = 39
        Me.Button33.Location = New System.Drawing.Point(249, 27)
        Me.Button33.Name = "Button33"
        Me.Button33.Size = New System.Drawing.Size(45, 20)
        Me.Button33.TabIndex = 54
        Me.Button33.Text = "リスト"
        Me.Button33.UseVisualStyleBackColor = True
        Me.Button34.Location = New System.Drawing.Point(189, 27)
        Me.Button34.Name = "Button34"
        Me.Button34.Size = New System.Drawing.Size(56, 20)
        Me.Button34.TabIndex = 40
        Me.Button34.Text = "セット"
        Me.Button34.UseVisualStyleBackColor = True
        Me.CheckBox37.AutoSize = True
        Me.CheckBox37.Location = New System.Drawing.Point(162, 9)
        Me.CheckBox37.Name = "CheckBox37"
        Me.CheckBox37.Size = New System.Drawing.Size(87, 16)
        Me.CheckBox37.TabIndex = 55
        Me.CheckBox37.Text = "ブラウザも開く"
        Me.CheckBox37.UseVisualStyleBackColor = True
        Me.CheckBox38.AutoSize = True
        Me.CheckBox38.Location = New System.Drawing.Point(4, 9)
        Me.CheckBox38.Name = "CheckBox38"
        Me.CheckBox38.Size = New System.Drawing.Size(159, 16)
        Me.CheckBox38.TabIndex = 37
        Me.CheckBox38.Text = "アラート連携(IDorコミュ番号)"
        Me.CheckBox38.UseVisualStyleBackColor = True
        Me.TabPage17.Controls.Add(Me.CheckBox39)
        Me.TabPage17.Controls.Add(Me.CheckBox40)
        Me.TabPage17.Controls.Add(Me.CheckBox41)
        Me.TabPage17.Controls.Add(Me.CheckBox42)
        Me.TabPage17.Controls.Add(Me.CheckBox43)
        Me.TabPage17.Controls.Add(Me.TextBox18)
        Me.TabPage17.Controls.Add(Me.CheckBox29)
        Me.TabPage17.Location = New System.Drawing.Point(4, 22)
        Me.TabPage17.Name = "TabPage17"
        Me.TabPage17.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage17.Size = New System.Drawing.Size(345, 118)
        Me.TabPage17.TabIndex = 0
        Me.TabPage17.Text = "棒読み設定"
        Me.TabPage17.UseVisualStyleBackColor = True
        Me.CheckBox39.AutoSize = True
        Me.CheckBox39.Location = New System.Drawing.Point(4, 7)
        Me.CheckBox39.Name = "CheckBox39"
        Me.CheckBox39.Size = New System.Drawing.Size(114, 16)
        Me.CheckBox39.TabIndex = 32
        Me.CheckBox39.Text = "棒読みちゃんを使う"
        Me.CheckBox39.UseVisualStyleBackColor = True
        Me.CheckBox40.AutoSize = True
        Me.CheckBox40.Location = New System.Drawing.Point(4, 42)
        Me.CheckBox40.Name = "CheckBox40"
        Me.CheckBox40.Size = New System.Drawing.Size(155, 16)
        Me.CheckBox40.TabIndex = 45
        Me.CheckBox40.Text = "運営コメントを読み上げない"
        Me.CheckBox40.UseVisualStyleBackColor = True
        Me.CheckBox41.AutoSize = True
        Me.CheckBox41.Location = New System.Drawing.Point(4, 93)
        Me.CheckBox41.Name = "CheckBox41"
        Me.CheckBox41.Size = New System.Drawing.Size(144, 16)
        Me.CheckBox41.TabIndex = 45
        Me.CheckBox41.Text = "コテハンを先に読み上げる"
        Me.CheckBox41.UseVisualStyleBackColor = True
        Me.CheckBox42.AutoSize = True
        Me.CheckBox42.Location = New System.Drawing.Point(4, 76)
        Me.CheckBox42.Name = "CheckBox42"
        Me.CheckBox42.Size = New System.Drawing.Size(123, 16)
        Me.CheckBox42.TabIndex = 52
        Me.CheckBox42.Text = "コテハンを読み上げる"
        Me.CheckBox42.UseVisualStyleBackColor = True
        Me.CheckBox43.AutoSize = True
        Me.CheckBox43.Checked = True
        Me.CheckBox43.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox43.Location = New System.Drawing.Point(4, 24)
        Me.CheckBox43.Name = "CheckBox43"
        Me.CheckBox43.Size = New System.Drawing.Size(178, 16)
        Me.CheckBox43.TabIndex = 43
        Me.CheckBox43.Text = "運営コマンド付きを読み上げない" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.CheckBox43.UseVisualStyleBackColor = True
        Me.TabPage18.Controls.Add(Me.TabControl5)
        Me.TabPage18.Location = New System.Drawing.Point(4, 22)
        Me.TabPage18.Name = "TabPage18"
        Me.TabPage18.Size = New System.Drawing.Size(345, 118)
        Me.TabPage18.TabIndex = 3
        Me.TabPage18.Text = "VOICEROID"
        Me.TabPage18.UseVisualStyleBackColor = True
        Me.TabControl5.Controls.Add(Me.TabPage19)
        Me.TabControl5.Controls.Add(Me.TabPage20)
        Me.TabControl5.Controls.Add(Me.TabPage21)
        Me.TabControl5.Controls.Add(Me.TabPage22)
        Me.TabControl5.Location = New System.Drawing.Point(3, 4)
        Me.TabControl5.Name = "TabControl5"
        Me.TabControl5.SelectedIndex = 0
        Me.TabControl5.Size = New System.Drawing.Size(339, 115)
        Me.TabControl5.TabIndex = 0
        Me.TabPage19.Controls.Add(Me.Label33)
        Me.TabPage19.Controls.Add(Me.ComboBox8)
        Me.TabPage19.Controls.Add(Me.Button35)
        Me.TabPage19.Controls.Add(Me.CheckBox44)
        Me.TabPage19.Controls.Add(Me.CheckBox45)
        Me.TabPage19.Location = New System.Drawing.Point(4, 22)
        Me.TabPage19.Name = "TabPage19"
        Me.TabPage19.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage19.Size = New System.Drawing.Size(331, 89)
        Me.TabPage19.TabIndex = 0
        Me.TabPage19.Text = "基本設定"
        Me.TabPage19.UseVisualStyleBackColor = True
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(6, 31)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(109, 12)
        Me.Label33.TabIndex = 8
        Me.Label33.Text = "使用するVOICEROID"
        Me.ComboBox8.FormattingEnabled = True
        Me.ComboBox8.Location = New System.Drawing.Point(121, 28)
        Me.ComboBox8.Name = "ComboBox8"
        Me.ComboBox8.Size = New System.Drawing.Size(113, 20)
        Me.ComboBox8.TabIndex = 7
        Me.Button35.Location = New System.Drawing.Point(6, 52)
        Me.Button35.Name = "Button35"
        Me.Button35.Size = New System.Drawing.Size(66, 31)
        Me.Button35.TabIndex = 6
        Me.Button35.Text = "開始"
        Me.Button35.UseVisualStyleBackColor = True
        Me.CheckBox44.AutoSize = True
        Me.CheckBox44.Location = New System.Drawing.Point(125, 9)
        Me.CheckBox44.Name = "CheckBox44"
        Me.CheckBox44.Size = New System.Drawing.Size(165, 16)
        Me.CheckBox44.TabIndex = 5
        Me.CheckBox44.Text = "放送接続時時自動的に開始"
        Me.CheckBox44.UseVisualStyleBackColor = True
        Me.CheckBox45.AutoSize = True
        Me.CheckBox45.Location = New System.Drawing.Point(6, 8)
        Me.CheckBox45.Name = "CheckBox45"
        Me.CheckBox45.Size = New System.Drawing.Size(113, 16)
        Me.CheckBox45.TabIndex = 2
        Me.CheckBox45.Text = "VOICEROIDを使う"
        Me.CheckBox45.UseVisualStyleBackColor = True
        Me.TabPage20.Controls.Add(Me.Button36)
        Me.TabPage20.Controls.Add(Me.Button37)
        Me.TabPage20.Controls.Add(Me.TextBox20)
        Me.TabPage20.Controls.Add(Me.Label34)
        Me.TabPage20.Controls.Add(Me.TextBox21)
        Me.TabPage20.Controls.Add(Me.Label35)
        Me.TabPage20.Location = New System.Drawing.Point(4, 22)
        Me.TabPage20.Name = "TabPage20"
        Me.TabPage20.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage20.Size = New System.Drawing.Size(331, 89)
        Me.TabPage20.TabIndex = 1
        Me.TabPage20.Text = "PATH設定"
        Me.TabPage20.UseVisualStyleBackColor = True
        Me.Button36.Location = New System.Drawing.Point(289, 54)
        Me.Button36.Name = "Button36"
        Me.Button36.Size = New System.Drawing.Size(39, 19)
        Me.Button36.TabIndex = 25
        Me.Button36.Text = "参照"
        Me.Button36.UseVisualStyleBackColor = True
        Me.Button37.Location = New System.Drawing.Point(289, 21)
        Me.Button37.Name = "Button37"
        Me.Button37.Size = New System.Drawing.Size(39, 19)
        Me.Button37.TabIndex = 24
        Me.Button37.Text = "参照"
        Me.Button37.UseVisualStyleBackColor = True
        Me.TextBox20.Location = New System.Drawing.Point(3, 54)
        Me.TextBox20.Name = "TextBox20"
        Me.TextBox20.Size = New System.Drawing.Size(285, 19)
        Me.TextBox20.TabIndex = 6
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(6, 43)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(120, 12)
        Me.Label34.TabIndex = 5
        Me.Label34.Text = "VOICEROID.exeの場所"
        Me.TextBox21.Location = New System.Drawing.Point(3, 21)
        Me.TextBox21.Name = "TextBox21"
        Me.TextBox21.Size = New System.Drawing.Size(285, 19)
        Me.TextBox21.TabIndex = 0
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(6, 8)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(147, 12)
        Me.Label35.TabIndex = 1
        Me.Label35.Text = "民安★TALKの場所(vrx.exe)"
        Me.TabPage21.Location = New System.Drawing.Point(4, 22)
        Me.TabPage21.Name = "TabPage21"
        Me.TabPage21.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage21.Size = New System.Drawing.Size(331, 89)
        Me.TabPage21.TabIndex = 2
        Me.TabPage21.Text = "読み上げ設定"
        Me.TabPage21.UseVisualStyleBackColor = True
        Me.TabPage22.Location = New System.Drawing.Point(4, 22)
        Me.TabPage22.Name = "TabPage22"
        Me.TabPage22.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage22.Size = New System.Drawing.Size(331, 89)
        Me.TabPage22.TabIndex = 3
        Me.TabPage22.Text = "注意事項"
        Me.TabPage22.UseVisualStyleBackColor = True
        Me.TabPage23.Controls.Add(Me.CheckBox48)
        Me.TabPage23.Controls.Add(Me.CheckBox49)
        Me.TabPage23.Controls.Add(Me.NumericUpDown3)
        Me.TabPage23.Controls.Add(Me.Label36)
        Me.TabPage23.Controls.Add(Me.CheckBox50)
        Me.TabPage23.Controls.Add(Me.CheckBox51)
        Me.TabPage23.Controls.Add(Me.CheckBox52)
        Me.TabPage23.Controls.Add(Me.CheckBox53)
        Me.TabPage23.Controls.Add(Me.CheckBox54)
        Me.TabPage23.Location = New System.Drawing.Point(4, 22)
        Me.TabPage23.Name = "TabPage23"
        Me.TabPage23.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage23.Size = New System.Drawing.Size(345, 118)
        Me.TabPage23.TabIndex = 1
        Me.TabPage23.Text = "表示&過去ログ"
        Me.TabPage23.UseVisualStyleBackColor = True
        Me.CheckBox48.AutoSize = True
        Me.CheckBox48.Location = New System.Drawing.Point(186, 26)
        Me.CheckBox48.Name = "CheckBox48"
        Me.CheckBox48.Size = New System.Drawing.Size(137, 16)
        Me.CheckBox48.TabIndex = 58
        Me.CheckBox48.Text = "NGであることを表示する"
        Me.CheckBox48.UseVisualStyleBackColor = True
        Me.CheckBox49.AutoSize = True
        Me.CheckBox49.Checked = True
        Me.CheckBox49.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox49.Location = New System.Drawing.Point(3, 10)
        Me.CheckBox49.Name = "CheckBox49"
        Me.CheckBox49.Size = New System.Drawing.Size(94, 16)
        Me.CheckBox49.TabIndex = 33
        Me.CheckBox49.Text = "過去ログを拾う"
        Me.CheckBox49.UseVisualStyleBackColor = True
        Me.NumericUpDown3.Location = New System.Drawing.Point(102, 8)
        Me.NumericUpDown3.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Size = New System.Drawing.Size(55, 19)
        Me.NumericUpDown3.TabIndex = 50
        Me.NumericUpDown3.Value = New Decimal(New Integer() {100, 0, 0, 0})
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(160, 11)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(52, 12)
        Me.Label36.TabIndex = 51
        Me.Label36.Text = "コメ前まで"
        Me.CheckBox51.AutoSize = True
        Me.CheckBox51.Location = New System.Drawing.Point(3, 42)
        Me.CheckBox51.Name = "CheckBox51"
        Me.CheckBox51.Size = New System.Drawing.Size(158, 16)
        Me.CheckBox51.TabIndex = 46
        Me.CheckBox51.Text = "折り返しと改行を有効にする"
        Me.CheckBox51.UseVisualStyleBackColor = True
        Me.CheckBox52.AutoSize = True
        Me.CheckBox52.Checked = True
        Me.CheckBox52.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox52.Location = New System.Drawing.Point(3, 27)
        Me.CheckBox52.Name = "CheckBox52"
        Me.CheckBox52.Size = New System.Drawing.Size(178, 16)
        Me.CheckBox52.TabIndex = 41
        Me.CheckBox52.Text = "コメントクリックで動画詳細を表示"
        Me.CheckBox52.UseVisualStyleBackColor = True
        Me.TabPage24.Controls.Add(Me.ComboBox9)
        Me.TabPage24.Controls.Add(Me.TextBox23)
        Me.TabPage24.Controls.Add(Me.Button38)
        Me.TabPage24.Controls.Add(Me.Button39)
        Me.TabPage24.Controls.Add(Me.CheckBox55)
        Me.TabPage24.Controls.Add(Me.CheckBox56)
        Me.TabPage24.Location = New System.Drawing.Point(4, 22)
        Me.TabPage24.Name = "TabPage24"
        Me.TabPage24.Size = New System.Drawing.Size(345, 118)
        Me.TabPage24.TabIndex = 2
        Me.TabPage24.Text = "アラート連携"
        Me.TabPage24.UseVisualStyleBackColor = True
        Me.ComboBox9.FormattingEnabled = True
        Me.ComboBox9.Location = New System.Drawing.Point(3, 27)
        Me.ComboBox9.Name = "ComboBox9"
        Me.ComboBox9.Size = New System.Drawing.Size(62, 20)
        Me.ComboBox9.TabIndex = 38
        Me.TextBox23.Location = New System.Drawing.Point(71, 27)
        Me.TextBox23.Name = "TextBox23"
        Me.TextBox23.Size = New System.Drawing.Size(113, 19)
        Me.TextBox23.TabIndex = 39
        Me.Button38.Location = New System.Drawing.Point(249, 27)
        Me.Button38.Name = "Button38"
        Me.Button38.Size = New System.Drawing.Size(45, 20)
        Me.Button38.TabIndex = 54
        Me.Button38.Text = "リスト"
        Me.Button38.UseVisualStyleBackColor = True
        Me.Button39.Location = New System.Drawing.Point(189, 27)
        Me.Button39.Name = "Button39"
        Me.Button39.Size = New System.Drawing.Size(56, 20)
        Me.Button39.TabIndex = 40
        Me.Button39.Text = "セット"
        Me.Button39.UseVisualStyleBackColor = True
        Me.CheckBox55.AutoSize = True
        Me.CheckBox55.Location = New System.Drawing.Point(162, 9)
        Me.CheckBox55.Name = "CheckBox55"
        Me.CheckBox55.Size = New System.Drawing.Size(87, 16)
        Me.CheckBox55.TabIndex = 55
        Me.CheckBox55.Text = "ブラウザも開く"
        Me.CheckBox55.UseVisualStyleBackColor = True
        Me.CheckBox56.AutoSize = True
        Me.CheckBox56.Location = New System.Drawing.Point(4, 9)
        Me.CheckBox56.Name = "CheckBox56"
        Me.CheckBox56.Size = New System.Drawing.Size(159, 16)
        Me.CheckBox56.TabIndex = 37
        Me.CheckBox56.Text = "アラート連携(IDorコミュ番号)"
        Me.CheckBox56.UseVisualStyleBackColor = True
        Me.TabPage25.Controls.Add(Me.CheckBox57)
        Me.TabPage25.Controls.Add(Me.CheckBox58)
        Me.TabPage25.Controls.Add(Me.CheckBox59)
        Me.TabPage25.Controls.Add(Me.CheckBox60)
        Me.TabPage25.Controls.Add(Me.CheckBox61)
        Me.TabPage25.Controls.Add(Me.TextBox24)
        Me.TabPage25.Controls.Add(Me.CheckBox62)
        Me.TabPage25.Location = New System.Drawing.Point(4, 22)
        Me.TabPage25.Name = "TabPage25"
        Me.TabPage25.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage25.Size = New System.Drawing.Size(345, 118)
        Me.TabPage25.TabIndex = 0
        Me.TabPage25.Text = "棒読み設定"
        Me.TabPage25.UseVisualStyleBackColor = True
        Me.CheckBox57.AutoSize = True
        Me.CheckBox57.Location = New System.Drawing.Point(4, 7)
        Me.CheckBox57.Name = "CheckBox57"
        Me.CheckBox57.Size = New System.Drawing.Size(114, 16)
        Me.CheckBox57.TabIndex = 32
        Me.CheckBox57.Text = "棒読みちゃんを使う"
        Me.CheckBox57.UseVisualStyleBackColor = True
        Me.CheckBox58.AutoSize = True
        Me.CheckBox58.Location = New System.Drawing.Point(4, 42)
        Me.CheckBox58.Name = "CheckBox58"
        Me.CheckBox58.Size = New System.Drawing.Size(155, 16)
        Me.CheckBox58.TabIndex = 45
        Me.CheckBox58.Text = "運営コメントを読み上げない"
        Me.CheckBox58.UseVisualStyleBackColor = True
        Me.CheckBox59.AutoSize = True
        Me.CheckBox59.Location = New System.Drawing.Point(4, 93)
        Me.CheckBox59.Name = "CheckBox59"
        Me.CheckBox59.Size = New System.Drawing.Size(144, 16)
        Me.CheckBox59.TabIndex = 45
        Me.CheckBox59.Text = "コテハンを先に読み上げる"
        Me.CheckBox59.UseVisualStyleBackColor = True
        Me.CheckBox60.AutoSize = True
        Me.CheckBox60.Location = New System.Drawing.Point(4, 76)
        Me.CheckBox60.Name = "CheckBox60"
        Me.CheckBox60.Size = New System.Drawing.Size(123, 16)
        Me.CheckBox60.TabIndex = 52
        Me.CheckBox60.Text = "コテハンを読み上げる"
        Me.CheckBox60.UseVisualStyleBackColor = True
        Me.CheckBox61.AutoSize = True
        Me.CheckBox61.Checked = True
        Me.CheckBox61.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox61.Location = New System.Drawing.Point(4, 24)
        Me.CheckBox61.Name = "CheckBox61"
        Me.CheckBox61.Size = New System.Drawing.Size(178, 16)
        Me.CheckBox61.TabIndex = 43
        Me.CheckBox61.Text = "運営コマンド付きを読み上げない" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.CheckBox61.UseVisualStyleBackColor = True
    End Sub

End Class
