Partial Class Form1
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.CheckBox87.Location = New System.Drawing.Point(6, 44)
        Me.CheckBox87.Name = "CheckBox87"
        Me.CheckBox87.Size = New System.Drawing.Size(130, 16)
        Me.CheckBox87.TabIndex = 65
        Me.CheckBox87.Text = "海外コメントを緑にする"
        Me.CheckBox87.UseVisualStyleBackColor = True
        Me.Button62.Location = New System.Drawing.Point(245, 26)
        Me.Button62.Name = "Button62"
        Me.Button62.Size = New System.Drawing.Size(83, 23)
        Me.Button62.TabIndex = 19
        Me.Button62.Text = "fcg設定起動"
        Me.Button62.UseVisualStyleBackColor = True
        Me.Button61.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button61.Location = New System.Drawing.Point(154, 25)
        Me.Button61.Name = "Button61"
        Me.Button61.Size = New System.Drawing.Size(85, 23)
        Me.Button61.TabIndex = 18
        Me.Button61.Text = "Fcg_Nway起動"
        Me.Button61.UseVisualStyleBackColor = True
        Me.oldpreviewcheck.AutoSize = True
        Me.oldpreviewcheck.Location = New System.Drawing.Point(6, 27)
        Me.oldpreviewcheck.Name = "oldpreviewcheck"
        Me.oldpreviewcheck.Size = New System.Drawing.Size(142, 16)
        Me.oldpreviewcheck.TabIndex = 17
        Me.oldpreviewcheck.Text = "旧の放送プレビューを使う"
        Me.oldpreviewcheck.UseVisualStyleBackColor = True
        Me.Label48.AutoSize = True
        Me.Label48.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label48.Location = New System.Drawing.Point(222, 13)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(120, 11)
        Me.Label48.TabIndex = 1
        Me.Label48.Text = "TCP:20890で送信します。"
        Me.CheckBox84.AutoSize = True
        Me.CheckBox84.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox84.Location = New System.Drawing.Point(6, 10)
        Me.CheckBox84.Name = "CheckBox84"
        Me.CheckBox84.Size = New System.Drawing.Size(217, 15)
        Me.CheckBox84.TabIndex = 0
        Me.CheckBox84.Text = "外部プログラムへソケット通信でコメントを送る"
        Me.CheckBox84.UseVisualStyleBackColor = True
        Me.urltansyukuflag.AutoSize = True
        Me.urltansyukuflag.Location = New System.Drawing.Point(156, 50)
        Me.urltansyukuflag.Name = "urltansyukuflag"
        Me.urltansyukuflag.Size = New System.Drawing.Size(176, 16)
        Me.urltansyukuflag.TabIndex = 12
        Me.urltansyukuflag.Text = "コメント送信時にURLを短縮する"
        Me.urltansyukuflag.UseVisualStyleBackColor = True
        Me.urltansyukuflag.Visible = False
        Me.TabPage36.Controls.Add(Me.LinkLabel2)
        Me.TabPage36.Controls.Add(Me.Button66)
        Me.TabPage36.Controls.Add(Me.Button65)
        Me.TabPage36.Controls.Add(Me.PictureBox5)
        Me.TabPage36.Controls.Add(Me.Button57)
        Me.TabPage36.Location = New System.Drawing.Point(4, 22)
        Me.TabPage36.Name = "TabPage36"
        Me.TabPage36.Size = New System.Drawing.Size(345, 118)
        Me.TabPage36.TabIndex = 7
        Me.TabPage36.Text = "スポンサーなど"
        Me.TabPage36.UseVisualStyleBackColor = True
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Location = New System.Drawing.Point(10, 99)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(217, 12)
        Me.LinkLabel2.TabIndex = 26
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "協賛店舗 ExampleShop"
        Me.Button66.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button66.Location = New System.Drawing.Point(238, 32)
        Me.Button66.Name = "Button66"
        Me.Button66.Size = New System.Drawing.Size(94, 23)
        Me.Button66.TabIndex = 25
        Me.Button66.Text = "ニコ市場ランキング"
        Me.Button66.UseVisualStyleBackColor = True
        Me.Button66.Visible = False
        Me.Button65.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button65.Location = New System.Drawing.Point(247, 61)
        Me.Button65.Name = "Button65"
        Me.Button65.Size = New System.Drawing.Size(92, 23)
        Me.Button65.TabIndex = 24
        Me.Button65.Text = "作者のツイッター"
        Me.Button65.UseVisualStyleBackColor = True
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(12, 6)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(143, 55)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox5.TabIndex = 23
        Me.PictureBox5.TabStop = False
        Me.Button57.Location = New System.Drawing.Point(247, 90)
        Me.Button57.Name = "Button57"
        Me.Button57.Size = New System.Drawing.Size(92, 23)
        Me.Button57.TabIndex = 19
        Me.Button57.Text = "Nwayのサイト"
        Me.Button57.UseVisualStyleBackColor = True
        Me.Button23.Location = New System.Drawing.Point(363, 120)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(96, 22)
        Me.Button23.TabIndex = 53
        Me.Button23.Text = "左右入れ替え"
        Me.Button23.UseVisualStyleBackColor = True
        Me.Button17.Location = New System.Drawing.Point(364, 96)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(96, 21)
        Me.Button17.TabIndex = 47
        Me.Button17.Text = "過去ログ"
        Me.ToolTip1.SetToolTip(Me.Button17, "とりあえず暫定")
        Me.Button17.UseVisualStyleBackColor = True
        Me.Panel4.Controls.Add(Me.Button22)
        Me.Panel4.Controls.Add(Me.Button19)
        Me.Panel4.Controls.Add(Me.ListBox1)
        Me.Panel4.Controls.Add(Me.Button16)
        Me.Panel4.Controls.Add(Me.Button6)
        Me.Panel4.Controls.Add(Me.Button2)
        Me.Panel4.Controls.Add(Me.Button3)
        Me.Panel4.Controls.Add(Me.TabControl1)
        Me.Panel4.Location = New System.Drawing.Point(6, 9)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(503, 150)
        Me.Panel4.TabIndex = 46
        Me.Button22.Location = New System.Drawing.Point(411, 124)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(82, 22)
        Me.Button22.TabIndex = 44
        Me.Button22.Text = "左右入れ替え"
        Me.Button22.UseVisualStyleBackColor = True
        Me.Button19.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button19.Location = New System.Drawing.Point(411, 77)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(84, 22)
        Me.Button19.TabIndex = 38
        Me.Button19.Text = "IDから名前取得"
        Me.Button19.UseVisualStyleBackColor = True
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 12
        Me.ListBox1.Items.AddRange(New Object() {"sm", "nm", "fz", "ut", "ax", "ca", "cd", "cw", "fx", "ig", "na", "nl", "om", "sd", "sk", "yk", "yo", "za", "zb", "zc", "zd", "ze", "so"})
        Me.ListBox1.Location = New System.Drawing.Point(395, 115)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(51, 28)
        Me.ListBox1.TabIndex = 44
        Me.ListBox1.Visible = False
        Me.Button16.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button16.Location = New System.Drawing.Point(411, 53)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(85, 22)
        Me.Button16.TabIndex = 37
        Me.Button16.Text = "リアルタイムカウンター"
        Me.Button16.UseVisualStyleBackColor = True
        Me.Button6.Location = New System.Drawing.Point(411, 29)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(85, 22)
        Me.Button6.TabIndex = 14
        Me.Button6.Text = "NG管理"
        Me.Button6.UseVisualStyleBackColor = True
        Me.Button2.Location = New System.Drawing.Point(411, 5)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(85, 22)
        Me.Button2.TabIndex = 7
        Me.Button2.Text = "コテハン管理"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button3.Location = New System.Drawing.Point(411, 100)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(83, 22)
        Me.Button3.TabIndex = 0
        Me.Button3.Text = "設定を閉じる"
        Me.Button3.UseVisualStyleBackColor = True
        Me.TabControl1.Controls.Add(Me.TabPage42)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage8)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage38)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Location = New System.Drawing.Point(1, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Padding = New System.Drawing.Point(2, 3)
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(404, 147)
        Me.TabControl1.TabIndex = 13
        Me.TabPage42.Controls.Add(Me.Button78)
        Me.TabPage42.Controls.Add(Me.Button77)
        Me.TabPage42.Controls.Add(Me.Label61)
        Me.TabPage42.Controls.Add(Me.Label60)
        Me.TabPage42.Controls.Add(Me.TextBox32)
        Me.TabPage42.Controls.Add(Me.TextBox31)
        Me.TabPage42.Controls.Add(Me.CheckBox107)
        Me.TabPage42.Controls.Add(Me.Button76)
        Me.TabPage42.Location = New System.Drawing.Point(4, 22)
        Me.TabPage42.Name = "TabPage42"
        Me.TabPage42.Size = New System.Drawing.Size(396, 121)
        Me.TabPage42.TabIndex = 9
        Me.TabPage42.Text = "枠取"
        Me.TabPage42.UseVisualStyleBackColor = True
        Me.Button78.Location = New System.Drawing.Point(211, 86)
        Me.Button78.Name = "Button78"
        Me.Button78.Size = New System.Drawing.Size(77, 21)
        Me.Button78.TabIndex = 7
        Me.Button78.Text = "枠呼出"
        Me.Button78.UseVisualStyleBackColor = True
        Me.Button77.Location = New System.Drawing.Point(294, 60)
        Me.Button77.Name = "Button77"
        Me.Button77.Size = New System.Drawing.Size(75, 23)
        Me.Button77.TabIndex = 6
        Me.Button77.Text = "枠詳細設定"
        Me.Button77.UseVisualStyleBackColor = True
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(12, 74)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(34, 12)
        Me.Label61.TabIndex = 5
        Me.Label61.Text = "コミュ："
        Me.Label61.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(3, 39)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(46, 12)
        Me.Label60.TabIndex = 4
        Me.Label60.Text = "タイトル："
        Me.TextBox32.Location = New System.Drawing.Point(52, 67)
        Me.TextBox32.Name = "TextBox32"
        Me.TextBox32.Size = New System.Drawing.Size(129, 19)
        Me.TextBox32.TabIndex = 3
        Me.TextBox31.Location = New System.Drawing.Point(52, 36)
        Me.TextBox31.Name = "TextBox31"
        Me.TextBox31.Size = New System.Drawing.Size(315, 19)
        Me.TextBox31.TabIndex = 2
        Me.CheckBox107.AutoSize = True
        Me.CheckBox107.Location = New System.Drawing.Point(5, 10)
        Me.CheckBox107.Name = "CheckBox107"
        Me.CheckBox107.Size = New System.Drawing.Size(134, 16)
        Me.CheckBox107.TabIndex = 1
        Me.CheckBox107.Text = "次枠も自動で取得する"
        Me.CheckBox107.UseVisualStyleBackColor = True
        Me.Button76.Location = New System.Drawing.Point(294, 86)
        Me.Button76.Name = "Button76"
        Me.Button76.Size = New System.Drawing.Size(77, 21)
        Me.Button76.TabIndex = 0
        Me.Button76.Text = "枠取スタート"
        Me.Button76.UseVisualStyleBackColor = True
        Me.TabPage1.Controls.Add(Me.Label15)
        Me.TabPage1.Controls.Add(Me.Button60)
        Me.TabPage1.Controls.Add(Me.CheckBox93)
        Me.TabPage1.Controls.Add(Me.Label18)
        Me.TabPage1.Controls.Add(Me.TrackBar1)
        Me.TabPage1.Controls.Add(Me.Button18)
        Me.TabPage1.Controls.Add(Me.Button13)
        Me.TabPage1.Controls.Add(Me.lestsoundopen)
        Me.TabPage1.Controls.Add(Me.lestsoundCombo)
        Me.TabPage1.Controls.Add(Me.lestsoundfilepath)
        Me.TabPage1.Controls.Add(Me.lestsoundCheck)
        Me.TabPage1.Controls.Add(Me.lestcomentCombo)
        Me.TabPage1.Controls.Add(Me.lestcomenttext)
        Me.TabPage1.Controls.Add(Me.lestcomentcheck)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(396, 121)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "残り時間通知1"
        Me.TabPage1.UseVisualStyleBackColor = True
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Red
        Me.Label15.Location = New System.Drawing.Point(1, 56)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(370, 29)
        Me.Label15.TabIndex = 17
        Me.Label15.Text = "　放送主しかつかえませんよ！"
        Me.Button60.Location = New System.Drawing.Point(334, 52)
        Me.Button60.Name = "Button60"
        Me.Button60.Size = New System.Drawing.Size(52, 18)
        Me.Button60.TabIndex = 43
        Me.Button60.Text = "Button60"
        Me.Button60.UseVisualStyleBackColor = True
        Me.Button60.Visible = False
        Me.CheckBox93.AutoSize = True
        Me.CheckBox93.Location = New System.Drawing.Point(272, 53)
        Me.CheckBox93.Name = "CheckBox93"
        Me.CheckBox93.Size = New System.Drawing.Size(60, 16)
        Me.CheckBox93.TabIndex = 42
        Me.CheckBox93.Text = "ランダム"
        Me.CheckBox93.UseVisualStyleBackColor = True
        Me.CheckBox93.Visible = False
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(14, 102)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(44, 12)
        Me.Label18.TabIndex = 41
        Me.Label18.Text = "Label18"
        Me.TrackBar1.Location = New System.Drawing.Point(99, 96)
        Me.TrackBar1.Maximum = 100
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(66, 42)
        Me.TrackBar1.SmallChange = 5
        Me.TrackBar1.TabIndex = 40
        Me.TrackBar1.TickFrequency = 5
        Me.TrackBar1.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TrackBar1.Value = 80
        Me.Button18.Location = New System.Drawing.Point(261, 96)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(81, 20)
        Me.Button18.TabIndex = 25
        Me.Button18.Text = "STOP"
        Me.Button18.UseVisualStyleBackColor = True
        Me.Button13.Location = New System.Drawing.Point(172, 96)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(81, 20)
        Me.Button13.TabIndex = 24
        Me.Button13.Text = "テスト"
        Me.Button13.UseVisualStyleBackColor = True
        Me.lestsoundopen.Location = New System.Drawing.Point(307, 74)
        Me.lestsoundopen.Name = "lestsoundopen"
        Me.lestsoundopen.Size = New System.Drawing.Size(39, 19)
        Me.lestsoundopen.TabIndex = 23
        Me.lestsoundopen.Text = "参照"
        Me.lestsoundopen.UseVisualStyleBackColor = True
        Me.lestsoundCombo.FormattingEnabled = True
        Me.lestsoundCombo.Location = New System.Drawing.Point(13, 74)
        Me.lestsoundCombo.Name = "lestsoundCombo"
        Me.lestsoundCombo.Size = New System.Drawing.Size(64, 20)
        Me.lestsoundCombo.TabIndex = 22
        Me.lestsoundfilepath.Location = New System.Drawing.Point(83, 74)
        Me.lestsoundfilepath.Name = "lestsoundfilepath"
        Me.lestsoundfilepath.Size = New System.Drawing.Size(222, 19)
        Me.lestsoundfilepath.TabIndex = 20
        Me.lestsoundCheck.AutoSize = True
        Me.lestsoundCheck.Location = New System.Drawing.Point(13, 53)
        Me.lestsoundCheck.Name = "lestsoundCheck"
        Me.lestsoundCheck.Size = New System.Drawing.Size(263, 16)
        Me.lestsoundCheck.TabIndex = 21
        Me.lestsoundCheck.Text = "指定時間に音を鳴らす(wav,mp3,wmaファイルのみ)"
        Me.lestsoundCheck.UseVisualStyleBackColor = True
        Me.lestcomentCombo.FormattingEnabled = True
        Me.lestcomentCombo.Location = New System.Drawing.Point(13, 29)
        Me.lestcomentCombo.Name = "lestcomentCombo"
        Me.lestcomentCombo.Size = New System.Drawing.Size(64, 20)
        Me.lestcomentCombo.TabIndex = 19
        Me.lestcomenttext.Location = New System.Drawing.Point(83, 28)
        Me.lestcomenttext.Name = "lestcomenttext"
        Me.lestcomenttext.Size = New System.Drawing.Size(258, 19)
        Me.lestcomenttext.TabIndex = 17
        Me.lestcomentcheck.AutoSize = True
        Me.lestcomentcheck.Location = New System.Drawing.Point(13, 7)
        Me.lestcomentcheck.Name = "lestcomentcheck"
        Me.lestcomentcheck.Size = New System.Drawing.Size(179, 16)
        Me.lestcomentcheck.TabIndex = 18
        Me.lestcomentcheck.Text = "指定時間に運営コメントを飛ばす"
        Me.lestcomentcheck.UseVisualStyleBackColor = True
        Me.TabPage8.Controls.Add(Me.Label28)
        Me.TabPage8.Controls.Add(Me.TrackBar3)
        Me.TabPage8.Controls.Add(Me.Button28)
        Me.TabPage8.Controls.Add(Me.Button29)
        Me.TabPage8.Controls.Add(Me.lestsoundopen2)
        Me.TabPage8.Controls.Add(Me.lestsoundCombo2)
        Me.TabPage8.Controls.Add(Me.lestsoundfilepath2)
        Me.TabPage8.Controls.Add(Me.lestsoundCheck2)
        Me.TabPage8.Controls.Add(Me.lestcomentCombo2)
        Me.TabPage8.Controls.Add(Me.lestcomenttext2)
        Me.TabPage8.Controls.Add(Me.lestcomentcheck2)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(396, 121)
        Me.TabPage8.TabIndex = 7
        Me.TabPage8.Text = "残り時間通知2"
        Me.TabPage8.UseVisualStyleBackColor = True
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(14, 102)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(44, 12)
        Me.Label28.TabIndex = 52
        Me.Label28.Text = "Label28"
        Me.TrackBar3.Location = New System.Drawing.Point(98, 96)
        Me.TrackBar3.Maximum = 100
        Me.TrackBar3.Name = "TrackBar3"
        Me.TrackBar3.Size = New System.Drawing.Size(67, 42)
        Me.TrackBar3.SmallChange = 5
        Me.TrackBar3.TabIndex = 51
        Me.TrackBar3.TickFrequency = 5
        Me.TrackBar3.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TrackBar3.Value = 80
        Me.Button28.Location = New System.Drawing.Point(260, 96)
        Me.Button28.Name = "Button28"
        Me.Button28.Size = New System.Drawing.Size(83, 20)
        Me.Button28.TabIndex = 50
        Me.Button28.Text = "STOP"
        Me.Button28.UseVisualStyleBackColor = True
        Me.Button29.Location = New System.Drawing.Point(170, 96)
        Me.Button29.Name = "Button29"
        Me.Button29.Size = New System.Drawing.Size(83, 20)
        Me.Button29.TabIndex = 49
        Me.Button29.Text = "テスト"
        Me.Button29.UseVisualStyleBackColor = True
        Me.lestsoundopen2.Location = New System.Drawing.Point(307, 74)
        Me.lestsoundopen2.Name = "lestsoundopen2"
        Me.lestsoundopen2.Size = New System.Drawing.Size(39, 19)
        Me.lestsoundopen2.TabIndex = 48
        Me.lestsoundopen2.Text = "参照"
        Me.lestsoundopen2.UseVisualStyleBackColor = True
        Me.lestsoundCombo2.FormattingEnabled = True
        Me.lestsoundCombo2.Location = New System.Drawing.Point(13, 74)
        Me.lestsoundCombo2.Name = "lestsoundCombo2"
        Me.lestsoundCombo2.Size = New System.Drawing.Size(64, 20)
        Me.lestsoundCombo2.TabIndex = 47
        Me.lestsoundfilepath2.Location = New System.Drawing.Point(83, 74)
        Me.lestsoundfilepath2.Name = "lestsoundfilepath2"
        Me.lestsoundfilepath2.Size = New System.Drawing.Size(222, 19)
        Me.lestsoundfilepath2.TabIndex = 45
        Me.lestsoundCheck2.AutoSize = True
        Me.lestsoundCheck2.Location = New System.Drawing.Point(13, 53)
        Me.lestsoundCheck2.Name = "lestsoundCheck2"
        Me.lestsoundCheck2.Size = New System.Drawing.Size(263, 16)
        Me.lestsoundCheck2.TabIndex = 46
        Me.lestsoundCheck2.Text = "指定時間に音を鳴らす(wav,mp3,wmaファイルのみ)"
        Me.lestsoundCheck2.UseVisualStyleBackColor = True
        Me.lestcomentCombo2.FormattingEnabled = True
        Me.lestcomentCombo2.Location = New System.Drawing.Point(13, 29)
        Me.lestcomentCombo2.Name = "lestcomentCombo2"
        Me.lestcomentCombo2.Size = New System.Drawing.Size(64, 20)
        Me.lestcomentCombo2.TabIndex = 44
        Me.lestcomenttext2.Location = New System.Drawing.Point(83, 28)
        Me.lestcomenttext2.Name = "lestcomenttext2"
        Me.lestcomenttext2.Size = New System.Drawing.Size(258, 19)
        Me.lestcomenttext2.TabIndex = 42
        Me.lestcomentcheck2.AutoSize = True
        Me.lestcomentcheck2.Location = New System.Drawing.Point(13, 7)
        Me.lestcomentcheck2.Name = "lestcomentcheck2"
        Me.lestcomentcheck2.Size = New System.Drawing.Size(179, 16)
        Me.lestcomentcheck2.TabIndex = 43
        Me.lestcomentcheck2.Text = "指定時間に運営コメントを飛ばす"
        Me.lestcomentcheck2.UseVisualStyleBackColor = True
        Me.TabPage2.Controls.Add(Me.TabControl7)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(396, 121)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "無料延長"
        Me.TabPage2.UseVisualStyleBackColor = True
        Me.TabControl7.Controls.Add(Me.TabPage37)
        Me.TabControl7.Controls.Add(Me.TabPage39)
        Me.TabControl7.Controls.Add(Me.TabPage40)
        Me.TabControl7.Controls.Add(Me.TabPage41)
        Me.TabControl7.Location = New System.Drawing.Point(1, 1)
        Me.TabControl7.Name = "TabControl7"
        Me.TabControl7.SelectedIndex = 0
        Me.TabControl7.Size = New System.Drawing.Size(390, 117)
        Me.TabControl7.TabIndex = 55
        Me.TabPage37.Controls.Add(Me.CheckBox3)
        Me.TabPage37.Controls.Add(Me.Label19)
        Me.TabPage37.Controls.Add(Me.Label5)
        Me.TabPage37.Controls.Add(Me.Button5)
        Me.TabPage37.Controls.Add(Me.TextBox2)
        Me.TabPage37.Controls.Add(Me.Label6)
        Me.TabPage37.Controls.Add(Me.TextBox3)
        Me.TabPage37.Location = New System.Drawing.Point(4, 22)
        Me.TabPage37.Name = "TabPage37"
        Me.TabPage37.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage37.Size = New System.Drawing.Size(382, 91)
        Me.TabPage37.TabIndex = 0
        Me.TabPage37.Text = "延長設定"
        Me.TabPage37.UseVisualStyleBackColor = True
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(6, 4)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(171, 16)
        Me.CheckBox3.TabIndex = 0
        Me.CheckBox3.Text = "無料延長可能な時は延長する"
        Me.CheckBox3.UseVisualStyleBackColor = True
        Me.Label19.AutoSize = True
        Me.Label19.ForeColor = System.Drawing.Color.Red
        Me.Label19.Location = New System.Drawing.Point(4, 69)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(283, 24)
        Me.Label19.TabIndex = 6
        Me.Label19.Text = "あくまでも保険ですこの機能は延長を失敗することもあります" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 23)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(74, 12)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "成功時コメント"
        Me.Button5.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button5.Location = New System.Drawing.Point(300, 1)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(79, 19)
        Me.Button5.TabIndex = 3
        Me.Button5.Text = "延長ボタン"
        Me.Button5.UseVisualStyleBackColor = True
        Me.TextBox2.Location = New System.Drawing.Point(80, 20)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(257, 19)
        Me.TextBox2.TabIndex = 1
        Me.TextBox2.Text = "延長が成功しました　止まった際は更新してください"
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 46)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(74, 12)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "失敗時コメント"
        Me.TextBox3.Location = New System.Drawing.Point(80, 42)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(256, 19)
        Me.TextBox3.TabIndex = 2
        Me.TextBox3.Text = "延長が失敗しました　可能だと思われる場合は手動で行ってください"
        Me.TabPage39.Controls.Add(Me.CheckBox64)
        Me.TabPage39.Controls.Add(Me.Button48)
        Me.TabPage39.Controls.Add(Me.exvollabel)
        Me.TabPage39.Controls.Add(Me.Button47)
        Me.TabPage39.Controls.Add(Me.Label41)
        Me.TabPage39.Controls.Add(Me.TextBox25)
        Me.TabPage39.Controls.Add(Me.Button46)
        Me.TabPage39.Controls.Add(Me.TrackBar4)
        Me.TabPage39.Location = New System.Drawing.Point(4, 22)
        Me.TabPage39.Name = "TabPage39"
        Me.TabPage39.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage39.Size = New System.Drawing.Size(382, 91)
        Me.TabPage39.TabIndex = 1
        Me.TabPage39.Text = "SE設定"
        Me.TabPage39.UseVisualStyleBackColor = True
        Me.CheckBox64.AutoSize = True
        Me.CheckBox64.Location = New System.Drawing.Point(6, 6)
        Me.CheckBox64.Name = "CheckBox64"
        Me.CheckBox64.Size = New System.Drawing.Size(142, 16)
        Me.CheckBox64.TabIndex = 54
        Me.CheckBox64.Text = "延長成功時に音をならす"
        Me.CheckBox64.UseVisualStyleBackColor = True
        Me.Button48.Location = New System.Drawing.Point(345, 17)
        Me.Button48.Name = "Button48"
        Me.Button48.Size = New System.Drawing.Size(36, 20)
        Me.Button48.TabIndex = 52
        Me.Button48.Text = "stop"
        Me.Button48.UseVisualStyleBackColor = True
        Me.exvollabel.AutoSize = True
        Me.exvollabel.Location = New System.Drawing.Point(260, 22)
        Me.exvollabel.Name = "exvollabel"
        Me.exvollabel.Size = New System.Drawing.Size(44, 12)
        Me.exvollabel.TabIndex = 53
        Me.exvollabel.Text = "vol=100"
        Me.Button47.Location = New System.Drawing.Point(307, 17)
        Me.Button47.Name = "Button47"
        Me.Button47.Size = New System.Drawing.Size(36, 20)
        Me.Button47.TabIndex = 51
        Me.Button47.Text = "Test"
        Me.Button47.UseVisualStyleBackColor = True
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(6, 27)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(55, 12)
        Me.Label41.TabIndex = 7
        Me.Label41.Text = "成功時SE"
        Me.TextBox25.Location = New System.Drawing.Point(61, 22)
        Me.TextBox25.Name = "TextBox25"
        Me.TextBox25.Size = New System.Drawing.Size(104, 19)
        Me.TextBox25.TabIndex = 8
        Me.Button46.Location = New System.Drawing.Point(171, 22)
        Me.Button46.Name = "Button46"
        Me.Button46.Size = New System.Drawing.Size(39, 19)
        Me.Button46.TabIndex = 49
        Me.Button46.Text = "参照"
        Me.Button46.UseVisualStyleBackColor = True
        Me.TrackBar4.Location = New System.Drawing.Point(204, 19)
        Me.TrackBar4.Maximum = 100
        Me.TrackBar4.Name = "TrackBar4"
        Me.TrackBar4.Size = New System.Drawing.Size(60, 42)
        Me.TrackBar4.SmallChange = 5
        Me.TrackBar4.TabIndex = 50
        Me.TrackBar4.TickFrequency = 5
        Me.TrackBar4.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TrackBar4.Value = 80
        Me.TabPage40.Controls.Add(Me.NumericUpDown6)
        Me.TabPage40.Controls.Add(Me.Label53)
        Me.TabPage40.Controls.Add(Me.Button67)
        Me.TabPage40.Controls.Add(Me.Button64)
        Me.TabPage40.Controls.Add(Me.TextBox29)
        Me.TabPage40.Controls.Add(Me.CheckBox104)
        Me.TabPage40.Location = New System.Drawing.Point(4, 22)
        Me.TabPage40.Name = "TabPage40"
        Me.TabPage40.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage40.Size = New System.Drawing.Size(382, 91)
        Me.TabPage40.TabIndex = 2
        Me.TabPage40.Text = "延長後起動"
        Me.TabPage40.UseVisualStyleBackColor = True
        Me.NumericUpDown6.Location = New System.Drawing.Point(185, 52)
        Me.NumericUpDown6.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.NumericUpDown6.Name = "NumericUpDown6"
        Me.NumericUpDown6.Size = New System.Drawing.Size(73, 19)
        Me.NumericUpDown6.TabIndex = 5
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(13, 56)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(168, 12)
        Me.Label53.TabIndex = 4
        Me.Label53.Text = "延長後実行するまで待つ時間(秒)"
        Me.Button67.Location = New System.Drawing.Point(294, 4)
        Me.Button67.Name = "Button67"
        Me.Button67.Size = New System.Drawing.Size(82, 20)
        Me.Button67.TabIndex = 3
        Me.Button67.Text = "テスト実行"
        Me.Button67.UseVisualStyleBackColor = True
        Me.Button64.Location = New System.Drawing.Point(278, 27)
        Me.Button64.Name = "Button64"
        Me.Button64.Size = New System.Drawing.Size(75, 23)
        Me.Button64.TabIndex = 2
        Me.Button64.Text = "参照"
        Me.Button64.UseVisualStyleBackColor = True
        Me.TextBox29.Location = New System.Drawing.Point(7, 29)
        Me.TextBox29.Name = "TextBox29"
        Me.TextBox29.Size = New System.Drawing.Size(267, 19)
        Me.TextBox29.TabIndex = 1
        Me.CheckBox104.AutoSize = True
        Me.CheckBox104.Location = New System.Drawing.Point(8, 6)
        Me.CheckBox104.Name = "CheckBox104"
        Me.CheckBox104.Size = New System.Drawing.Size(153, 16)
        Me.CheckBox104.TabIndex = 0
        Me.CheckBox104.Text = "延長成功時プログラム実行"
        Me.CheckBox104.UseVisualStyleBackColor = True
        Me.TabPage41.Controls.Add(Me.Label59)
        Me.TabPage41.Controls.Add(Me.Label58)
        Me.TabPage41.Controls.Add(Me.TextBox30)
        Me.TabPage41.Controls.Add(Me.extendtwitterpostcheck)
        Me.TabPage41.Location = New System.Drawing.Point(4, 22)
        Me.TabPage41.Name = "TabPage41"
        Me.TabPage41.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage41.Size = New System.Drawing.Size(382, 91)
        Me.TabPage41.TabIndex = 3
        Me.TabPage41.Text = "twitter投稿"
        Me.TabPage41.UseVisualStyleBackColor = True
        Me.Label59.AutoSize = True
        Me.Label59.ForeColor = System.Drawing.Color.Red
        Me.Label59.Location = New System.Drawing.Point(176, 7)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(135, 12)
        Me.Label59.TabIndex = 3
        Me.Label59.Text = "ニコ動でツイッター連動必須"
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(273, 24)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(99, 60)
        Me.Label58.TabIndex = 2
        Me.Label58.Text = "[lv]でLiveID" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "[title]でタイトル" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "[url]でURL" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "[time]で経過時間" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "[hash]でハッシュタグ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.TextBox30.Location = New System.Drawing.Point(8, 26)
        Me.TextBox30.Multiline = True
        Me.TextBox30.Name = "TextBox30"
        Me.TextBox30.Size = New System.Drawing.Size(259, 59)
        Me.TextBox30.TabIndex = 1
        Me.extendtwitterpostcheck.AutoSize = True
        Me.extendtwitterpostcheck.Location = New System.Drawing.Point(8, 5)
        Me.extendtwitterpostcheck.Name = "extendtwitterpostcheck"
        Me.extendtwitterpostcheck.Size = New System.Drawing.Size(162, 16)
        Me.extendtwitterpostcheck.TabIndex = 0
        Me.extendtwitterpostcheck.Text = "延長成功時にTwitterに投稿"
        Me.extendtwitterpostcheck.UseVisualStyleBackColor = True
        Me.TabPage3.Controls.Add(Me.ans9)
        Me.TabPage3.Controls.Add(Me.ans8)
        Me.TabPage3.Controls.Add(Me.ans7)
        Me.TabPage3.Controls.Add(Me.ans6)
        Me.TabPage3.Controls.Add(Me.ans5)
        Me.TabPage3.Controls.Add(Me.Label8)
        Me.TabPage3.Controls.Add(Me.anend)
        Me.TabPage3.Controls.Add(Me.anresult)
        Me.TabPage3.Controls.Add(Me.anstart)
        Me.TabPage3.Controls.Add(Me.ans4)
        Me.TabPage3.Controls.Add(Me.ans3)
        Me.TabPage3.Controls.Add(Me.ans2)
        Me.TabPage3.Controls.Add(Me.ans1)
        Me.TabPage3.Controls.Add(Me.que)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(396, 121)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "アンケート"
        Me.TabPage3.UseVisualStyleBackColor = True
        Me.ans9.Location = New System.Drawing.Point(230, 78)
        Me.ans9.Name = "ans9"
        Me.ans9.Size = New System.Drawing.Size(108, 19)
        Me.ans9.TabIndex = 9
        Me.ans8.Location = New System.Drawing.Point(230, 55)
        Me.ans8.Name = "ans8"
        Me.ans8.Size = New System.Drawing.Size(108, 19)
        Me.ans8.TabIndex = 8
        Me.ans7.Location = New System.Drawing.Point(230, 32)
        Me.ans7.Name = "ans7"
        Me.ans7.Size = New System.Drawing.Size(108, 19)
        Me.ans7.TabIndex = 7
        Me.ans6.Location = New System.Drawing.Point(117, 78)
        Me.ans6.Name = "ans6"
        Me.ans6.Size = New System.Drawing.Size(108, 19)
        Me.ans6.TabIndex = 6
        Me.ans5.Location = New System.Drawing.Point(117, 55)
        Me.ans5.Name = "ans5"
        Me.ans5.Size = New System.Drawing.Size(108, 19)
        Me.ans5.TabIndex = 5
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 8)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(29, 12)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "質問"
        Me.anend.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.anend.Location = New System.Drawing.Point(348, 79)
        Me.anend.Name = "anend"
        Me.anend.Size = New System.Drawing.Size(43, 33)
        Me.anend.TabIndex = 12
        Me.anend.Text = "終了"
        Me.anend.UseVisualStyleBackColor = True
        Me.anresult.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.anresult.Location = New System.Drawing.Point(348, 43)
        Me.anresult.Name = "anresult"
        Me.anresult.Size = New System.Drawing.Size(43, 31)
        Me.anresult.TabIndex = 11
        Me.anresult.Text = "結果"
        Me.anresult.UseVisualStyleBackColor = True
        Me.anstart.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.anstart.Location = New System.Drawing.Point(348, 6)
        Me.anstart.Name = "anstart"
        Me.anstart.Size = New System.Drawing.Size(42, 31)
        Me.anstart.TabIndex = 10
        Me.anstart.Text = "開始"
        Me.anstart.UseVisualStyleBackColor = True
        Me.ans4.Location = New System.Drawing.Point(117, 32)
        Me.ans4.Name = "ans4"
        Me.ans4.Size = New System.Drawing.Size(108, 19)
        Me.ans4.TabIndex = 4
        Me.ans3.Location = New System.Drawing.Point(3, 79)
        Me.ans3.Name = "ans3"
        Me.ans3.Size = New System.Drawing.Size(108, 19)
        Me.ans3.TabIndex = 3
        Me.ans2.Location = New System.Drawing.Point(3, 56)
        Me.ans2.Name = "ans2"
        Me.ans2.Size = New System.Drawing.Size(108, 19)
        Me.ans2.TabIndex = 2
        Me.ans1.Location = New System.Drawing.Point(3, 33)
        Me.ans1.Name = "ans1"
        Me.ans1.Size = New System.Drawing.Size(108, 19)
        Me.ans1.TabIndex = 1
        Me.que.Location = New System.Drawing.Point(39, 4)
        Me.que.Name = "que"
        Me.que.Size = New System.Drawing.Size(250, 19)
        Me.que.TabIndex = 0
        Me.TabPage4.Controls.Add(Me.ankacote)
        Me.TabPage4.Controls.Add(Me.CheckBox15)
        Me.TabPage4.Controls.Add(Me.Button7)
        Me.TabPage4.Controls.Add(Me.CheckBox5)
        Me.TabPage4.Controls.Add(Me.Label14)
        Me.TabPage4.Controls.Add(Me.TextBox4)
        Me.TabPage4.Controls.Add(Me.Label13)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(396, 121)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "安価確認"
        Me.TabPage4.UseVisualStyleBackColor = True
        Me.ankacote.AutoSize = True
        Me.ankacote.Location = New System.Drawing.Point(213, 38)
        Me.ankacote.Name = "ankacote"
        Me.ankacote.Size = New System.Drawing.Size(177, 16)
        Me.ankacote.TabIndex = 6
        Me.ankacote.Text = "コテハンがある場合はコテもつける"
        Me.ankacote.UseVisualStyleBackColor = True
        Me.CheckBox15.AutoSize = True
        Me.CheckBox15.Location = New System.Drawing.Point(7, 38)
        Me.CheckBox15.Name = "CheckBox15"
        Me.CheckBox15.Size = New System.Drawing.Size(204, 16)
        Me.CheckBox15.TabIndex = 5
        Me.CheckBox15.Text = "指定安価番号を運営コメントで飛ばす"
        Me.CheckBox15.UseVisualStyleBackColor = True
        Me.Button7.Location = New System.Drawing.Point(140, 16)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(89, 20)
        Me.Button7.TabIndex = 4
        Me.Button7.Text = "セット"
        Me.Button7.UseVisualStyleBackColor = True
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Location = New System.Drawing.Point(7, 58)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(213, 16)
        Me.CheckBox5.TabIndex = 3
        Me.CheckBox5.Text = "指定安価コメントを運営コメントで飛ばす"
        Me.CheckBox5.UseVisualStyleBackColor = True
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(13, 19)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(53, 12)
        Me.Label14.TabIndex = 2
        Me.Label14.Text = "安価番号"
        Me.TextBox4.Location = New System.Drawing.Point(65, 16)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(72, 19)
        Me.TextBox4.TabIndex = 1
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Red
        Me.Label13.Location = New System.Drawing.Point(8, 85)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(74, 15)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "ここに表示"
        Me.TabPage5.Controls.Add(Me.CheckBox88)
        Me.TabPage5.Controls.Add(Me.TextBox27)
        Me.TabPage5.Controls.Add(Me.CheckBox70)
        Me.TabPage5.Controls.Add(Me.CheckBox65)
        Me.TabPage5.Controls.Add(Me.CheckBox24)
        Me.TabPage5.Controls.Add(Me.Label25)
        Me.TabPage5.Controls.Add(Me.TextBox12)
        Me.TabPage5.Controls.Add(Me.Label24)
        Me.TabPage5.Controls.Add(Me.CheckBox23)
        Me.TabPage5.Controls.Add(Me.CheckBox8)
        Me.TabPage5.Controls.Add(Me.Button10)
        Me.TabPage5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(396, 121)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "コメ返し"
        Me.TabPage5.UseVisualStyleBackColor = True
        Me.CheckBox88.AutoSize = True
        Me.CheckBox88.Location = New System.Drawing.Point(3, 102)
        Me.CheckBox88.Name = "CheckBox88"
        Me.CheckBox88.Size = New System.Drawing.Size(176, 16)
        Me.CheckBox88.TabIndex = 25
    End Sub

End Class
