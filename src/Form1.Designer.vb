<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        '
        'CheckBox89
        '
        Me.CheckBox89.TabIndex = 65
        Me.CheckBox89.Text = "URL含む場合ダブルクリックで開く"
        Me.CheckBox89.UseVisualStyleBackColor = True
        '
        'CheckBox74
        '
        Me.CheckBox74.AutoSize = True
        Me.CheckBox74.Location = New System.Drawing.Point(186, 52)
        Me.CheckBox74.Name = "CheckBox74"
        Me.CheckBox74.Size = New System.Drawing.Size(146, 16)
        Me.CheckBox74.TabIndex = 63
        Me.CheckBox74.Text = "来場者数等を表示しない"
        Me.CheckBox74.UseVisualStyleBackColor = True
        '
        'CheckBox66
        '
        Me.CheckBox66.AutoSize = True
        Me.CheckBox66.Location = New System.Drawing.Point(186, 38)
        Me.CheckBox66.Name = "CheckBox66"
        Me.CheckBox66.Size = New System.Drawing.Size(104, 16)
        Me.CheckBox66.TabIndex = 62
        Me.CheckBox66.Text = "184を表示しない"
        Me.ToolTip1.SetToolTip(Me.CheckBox66, "大量にコメントがある状態で" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "チェックを変えるとフリーズする可能性があります。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.CheckBox66.UseVisualStyleBackColor = True
        '
        'Button45
        '
        Me.Button45.Location = New System.Drawing.Point(168, 69)
        Me.Button45.Name = "Button45"
        Me.Button45.Size = New System.Drawing.Size(80, 16)
        Me.Button45.TabIndex = 61
        Me.Button45.Text = "コメントフィルター"
        Me.Button45.UseVisualStyleBackColor = True
        Me.Button45.Visible = False
        '
        'Button40
        '
        Me.Button40.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button40.Location = New System.Drawing.Point(168, 101)
        Me.Button40.Name = "Button40"
        Me.Button40.Size = New System.Drawing.Size(53, 17)
        Me.Button40.TabIndex = 60
        Me.Button40.Text = "色選択"
        Me.Button40.UseVisualStyleBackColor = True
        '
        'CheckBox63
        '
        Me.CheckBox63.AutoSize = True
        Me.CheckBox63.Location = New System.Drawing.Point(3, 102)
        Me.CheckBox63.Name = "CheckBox63"
        Me.CheckBox63.Size = New System.Drawing.Size(169, 16)
        Me.CheckBox63.TabIndex = 59
        Me.CheckBox63.Text = "枠初コメのNoセルに色を付ける"
        Me.CheckBox63.UseVisualStyleBackColor = True
        '
        'CheckBox28
        '
        Me.CheckBox28.AutoSize = True
        Me.CheckBox28.Location = New System.Drawing.Point(205, 8)
        Me.CheckBox28.Name = "CheckBox28"
        Me.CheckBox28.Size = New System.Drawing.Size(137, 16)
        Me.CheckBox28.TabIndex = 58
        Me.CheckBox28.Text = "NGであることを表示する"
        Me.CheckBox28.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Checked = True
        Me.CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox2.Location = New System.Drawing.Point(3, 6)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(94, 16)
        Me.CheckBox2.TabIndex = 33
        Me.CheckBox2.Text = "過去ログを拾う"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(96, 5)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(55, 19)
        Me.NumericUpDown1.TabIndex = 50
        Me.NumericUpDown1.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(154, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 12)
        Me.Label3.TabIndex = 51
        Me.Label3.Text = "コメ前まで"
        '
        'CheckBox16
        '
        Me.CheckBox16.AutoSize = True
        Me.CheckBox16.Location = New System.Drawing.Point(3, 40)
        Me.CheckBox16.Name = "CheckBox16"
        Me.CheckBox16.Size = New System.Drawing.Size(158, 16)
        Me.CheckBox16.TabIndex = 46
        Me.CheckBox16.Text = "折り返しと改行を有効にする"
        Me.CheckBox16.UseVisualStyleBackColor = True
        '
        'CheckBox9
        '
        Me.CheckBox9.AutoSize = True
        Me.CheckBox9.Checked = True
        Me.CheckBox9.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox9.Location = New System.Drawing.Point(3, 25)
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.Size = New System.Drawing.Size(178, 16)
        Me.CheckBox9.TabIndex = 41
        Me.CheckBox9.Text = "コメントクリックで動画詳細を表示"
        Me.CheckBox9.UseVisualStyleBackColor = True
        '
        'logsavecheck
        '
        Me.logsavecheck.AutoSize = True
        Me.logsavecheck.Location = New System.Drawing.Point(186, 24)
        Me.logsavecheck.Name = "logsavecheck"
        Me.logsavecheck.Size = New System.Drawing.Size(137, 16)
        Me.logsavecheck.TabIndex = 49
        Me.logsavecheck.Text = "コメントのログを保存する"
        Me.ToolTip1.SetToolTip(Me.logsavecheck, "チェックをいれると動作が遅くなります" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　また、過去ログが大量に取得される放送では現状のコメント" &
        Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　追いつくまで時間がかかる場合があります")
        Me.logsavecheck.UseVisualStyleBackColor = True
        '
        'CheckBox94
        '
        Me.CheckBox94.AutoSize = True
        Me.CheckBox94.Location = New System.Drawing.Point(3, 55)
        Me.CheckBox94.Name = "CheckBox94"
        Me.CheckBox94.Size = New System.Drawing.Size(156, 16)
        Me.CheckBox94.TabIndex = 69
        Me.CheckBox94.Text = "短縮URLでも元URLを表示"
        Me.CheckBox94.UseVisualStyleBackColor = True
        '
        'TabPage34
        '
        Me.TabPage34.Controls.Add(Me.CheckBox92)
        Me.TabPage34.Controls.Add(Me.CheckBox10)
        Me.TabPage34.Controls.Add(Me.CheckBox4)
        Me.TabPage34.Location = New System.Drawing.Point(4, 22)
        Me.TabPage34.Name = "TabPage34"
        Me.TabPage34.Size = New System.Drawing.Size(345, 118)
        Me.TabPage34.TabIndex = 6
        Me.TabPage34.Text = "コテハン設定"
        Me.TabPage34.UseVisualStyleBackColor = True
        '
        'CheckBox92
        '
        Me.CheckBox92.AutoSize = True
        Me.CheckBox92.Location = New System.Drawing.Point(153, 27)
        Me.CheckBox92.Name = "CheckBox92"
        Me.CheckBox92.Size = New System.Drawing.Size(189, 16)
        Me.CheckBox92.TabIndex = 51
        Me.CheckBox92.Text = "＠～でのコテハン上書きを許可する"
        Me.ToolTip1.SetToolTip(Me.CheckBox92, "@～で自動で名前をつけるにチェックが入っていない場合は無効")
        Me.CheckBox92.UseVisualStyleBackColor = True
        '
        'CheckBox10
        '
        Me.CheckBox10.AutoSize = True
        Me.CheckBox10.Location = New System.Drawing.Point(3, 6)
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.Size = New System.Drawing.Size(148, 16)
        Me.CheckBox10.TabIndex = 50
        Me.CheckBox10.Text = "生IDの場合は名前を取得"
        Me.ToolTip1.SetToolTip(Me.CheckBox10, "(過去コメは反映されませんまた失敗することも)")
        Me.CheckBox10.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(3, 27)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(149, 16)
        Me.CheckBox4.TabIndex = 49
        Me.CheckBox4.Text = "@～で自動で名前をつける"
        Me.ToolTip1.SetToolTip(Me.CheckBox4, "@以降一文字目が数字の場合は無視します")
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.CheckBox95)
        Me.TabPage9.Controls.Add(Me.CheckBox86)
        Me.TabPage9.Controls.Add(Me.CheckBox73)
        Me.TabPage9.Controls.Add(Me.CheckBox71)
        Me.TabPage9.Controls.Add(Me.ComboBox2)
        Me.TabPage9.Controls.Add(Me.TextBox5)
        Me.TabPage9.Controls.Add(Me.Button24)
        Me.TabPage9.Controls.Add(Me.Button9)
        Me.TabPage9.Controls.Add(Me.CheckBox20)
        Me.TabPage9.Controls.Add(Me.CheckBox6)
        Me.TabPage9.Location = New System.Drawing.Point(4, 22)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Size = New System.Drawing.Size(345, 118)
        Me.TabPage9.TabIndex = 2
        Me.TabPage9.Text = "アラート連携"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'CheckBox95
        '
        Me.CheckBox95.AutoSize = True
        Me.CheckBox95.Location = New System.Drawing.Point(5, 90)
        Me.CheckBox95.Name = "CheckBox95"
        Me.CheckBox95.Size = New System.Drawing.Size(183, 16)
        Me.CheckBox95.TabIndex = 59
        Me.CheckBox95.Text = "アラート連携時に新しく立ち上げる"
        Me.ToolTip1.SetToolTip(Me.CheckBox95, "起動に時間かかります" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.CheckBox95.UseVisualStyleBackColor = True
        '
        'CheckBox86
        '
        Me.CheckBox86.AutoSize = True
        Me.CheckBox86.Location = New System.Drawing.Point(5, 71)
        Me.CheckBox86.Name = "CheckBox86"
        Me.CheckBox86.Size = New System.Drawing.Size(203, 16)
        Me.CheckBox86.TabIndex = 58
        Me.CheckBox86.Text = "ｱﾗｰﾄ連携した際に右下に通知を出す"
        Me.CheckBox86.UseVisualStyleBackColor = True
        '
        'CheckBox73
        '
        Me.CheckBox73.AutoSize = True
        Me.CheckBox73.Location = New System.Drawing.Point(162, 94)
        Me.CheckBox73.Name = "CheckBox73"
        Me.CheckBox73.Size = New System.Drawing.Size(180, 16)
        Me.CheckBox73.TabIndex = 57
        Me.CheckBox73.Text = "放送ページを開いたのを検知する"
        Me.CheckBox73.UseVisualStyleBackColor = True
        Me.CheckBox73.Visible = False
        '
        'CheckBox71
        '
        Me.CheckBox71.AutoSize = True
        Me.CheckBox71.Location = New System.Drawing.Point(5, 53)
        Me.CheckBox71.Name = "CheckBox71"
        Me.CheckBox71.Size = New System.Drawing.Size(189, 16)
        Me.CheckBox71.TabIndex = 56
        Me.CheckBox71.Text = "起動時にアラート連携を有効にする"
        Me.CheckBox71.UseVisualStyleBackColor = True
        '
        'ComboBox2
        '
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(3, 27)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(62, 20)
        Me.ComboBox2.TabIndex = 38
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(71, 27)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(113, 19)
        Me.TextBox5.TabIndex = 39
        '
        'Button24
        '
        Me.Button24.Location = New System.Drawing.Point(249, 27)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(45, 20)
        Me.Button24.TabIndex = 54
        Me.Button24.Text = "リスト"
        Me.Button24.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(189, 27)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(56, 20)
        Me.Button9.TabIndex = 40
        Me.Button9.Text = "セット"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'CheckBox20
        '
        Me.CheckBox20.AutoSize = True
        Me.CheckBox20.Location = New System.Drawing.Point(162, 9)
        Me.CheckBox20.Name = "CheckBox20"
        Me.CheckBox20.Size = New System.Drawing.Size(87, 16)
        Me.CheckBox20.TabIndex = 55
        Me.CheckBox20.Text = "ブラウザも開く"
        Me.CheckBox20.UseVisualStyleBackColor = True
        '
        'CheckBox6
        '
        Me.CheckBox6.AutoSize = True
        Me.CheckBox6.Location = New System.Drawing.Point(4, 9)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(159, 16)
        Me.CheckBox6.TabIndex = 37
        Me.CheckBox6.Text = "アラート連携(IDorコミュ番号)"
        Me.CheckBox6.UseVisualStyleBackColor = True
        '
        'bouyomi
        '
        Me.bouyomi.Controls.Add(Me.CheckBox97)
        Me.bouyomi.Controls.Add(Me.bouuomi184)
        Me.bouyomi.Controls.Add(Me.CheckBox1)
        Me.bouyomi.Controls.Add(Me.CheckBox14)
        Me.bouyomi.Controls.Add(Me.CheckBox22)
        Me.bouyomi.Controls.Add(Me.CheckBox17)
        Me.bouyomi.Controls.Add(Me.CheckBox12)
        Me.bouyomi.Controls.Add(Me.TextBox11)
        Me.bouyomi.Controls.Add(Me.CheckBox21)
        Me.bouyomi.Location = New System.Drawing.Point(4, 22)
        Me.bouyomi.Name = "bouyomi"
        Me.bouyomi.Padding = New System.Windows.Forms.Padding(3)
        Me.bouyomi.Size = New System.Drawing.Size(345, 118)
        Me.bouyomi.TabIndex = 0
        Me.bouyomi.Text = "棒読み設定"
        Me.bouyomi.UseVisualStyleBackColor = True
        '
        'CheckBox97
        '
        Me.CheckBox97.AutoSize = True
        Me.CheckBox97.Location = New System.Drawing.Point(178, 8)
        Me.CheckBox97.Name = "CheckBox97"
        Me.CheckBox97.Size = New System.Drawing.Size(137, 16)
        Me.CheckBox97.TabIndex = 66
        Me.CheckBox97.Text = "クルーズは読み上げない"
        Me.CheckBox97.UseVisualStyleBackColor = True
        '
        'bouuomi184
        '
        Me.bouuomi184.AutoSize = True
        Me.bouuomi184.Location = New System.Drawing.Point(178, 24)
        Me.bouuomi184.Name = "bouuomi184"
        Me.bouuomi184.Size = New System.Drawing.Size(149, 16)
        Me.bouuomi184.TabIndex = 65
        Me.bouuomi184.Text = "184コメントを読み上げない"
        Me.bouuomi184.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(4, 7)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(114, 16)
        Me.CheckBox1.TabIndex = 32
        Me.CheckBox1.Text = "棒読みちゃんを使う"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'CheckBox14
        '
        Me.CheckBox14.AutoSize = True
        Me.CheckBox14.Location = New System.Drawing.Point(4, 42)
        Me.CheckBox14.Name = "CheckBox14"
        Me.CheckBox14.Size = New System.Drawing.Size(155, 16)
        Me.CheckBox14.TabIndex = 45
        Me.CheckBox14.Text = "運営コメントを読み上げない"
        Me.CheckBox14.UseVisualStyleBackColor = True
        '
        'CheckBox22
        '
        Me.CheckBox22.AutoSize = True
        Me.CheckBox22.Location = New System.Drawing.Point(4, 93)
        Me.CheckBox22.Name = "CheckBox22"
        Me.CheckBox22.Size = New System.Drawing.Size(144, 16)
        Me.CheckBox22.TabIndex = 45
        Me.CheckBox22.Text = "コテハンを先に読み上げる"
        Me.CheckBox22.UseVisualStyleBackColor = True
        '
        'CheckBox17
        '
        Me.CheckBox17.AutoSize = True
        Me.CheckBox17.Location = New System.Drawing.Point(4, 76)
        Me.CheckBox17.Name = "CheckBox17"
        Me.CheckBox17.Size = New System.Drawing.Size(123, 16)
        Me.CheckBox17.TabIndex = 52
        Me.CheckBox17.Text = "コテハンを読み上げる"
        Me.CheckBox17.UseVisualStyleBackColor = True
        '
        'CheckBox12
        '
        Me.CheckBox12.AutoSize = True
        Me.CheckBox12.Checked = True
        Me.CheckBox12.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox12.Location = New System.Drawing.Point(4, 24)
        Me.CheckBox12.Name = "CheckBox12"
        Me.CheckBox12.Size = New System.Drawing.Size(178, 16)
        Me.CheckBox12.TabIndex = 43
        Me.CheckBox12.Text = "運営コマンド付きを読み上げない" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.CheckBox12.UseVisualStyleBackColor = True
        '
        'TextBox11
        '
        Me.TextBox11.Location = New System.Drawing.Point(178, 58)
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(62, 19)
        Me.TextBox11.TabIndex = 57
        Me.TextBox11.Text = "/"
        '
        'CheckBox21
        '
        Me.CheckBox21.AutoSize = True
        Me.CheckBox21.Location = New System.Drawing.Point(4, 60)
        Me.CheckBox21.Name = "CheckBox21"
        Me.CheckBox21.Size = New System.Drawing.Size(175, 16)
        Me.CheckBox21.TabIndex = 56
        Me.CheckBox21.Text = "次の文字が頭なら読み上げない"
        Me.CheckBox21.UseVisualStyleBackColor = True
        '
        'TabPage10
        '
        Me.TabPage10.Controls.Add(Me.TabControl3)
        Me.TabPage10.Location = New System.Drawing.Point(4, 22)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Size = New System.Drawing.Size(345, 118)
        Me.TabPage10.TabIndex = 3
        Me.TabPage10.Text = "VOICEROID"
        Me.TabPage10.UseVisualStyleBackColor = True
        '
        'TabControl3
        '
        Me.TabControl3.Controls.Add(Me.TabPage11)
        Me.TabControl3.Controls.Add(Me.TabPage12)
        Me.TabControl3.Controls.Add(Me.TabPage13)
        Me.TabControl3.Controls.Add(Me.TabPage14)
        Me.TabControl3.Location = New System.Drawing.Point(3, 4)
        Me.TabControl3.Name = "TabControl3"
        Me.TabControl3.SelectedIndex = 0
        Me.TabControl3.Size = New System.Drawing.Size(339, 115)
        Me.TabControl3.TabIndex = 0
        '
        'TabPage11
        '
        Me.TabPage11.Controls.Add(Me.Label42)
        Me.TabPage11.Controls.Add(Me.Label30)
        Me.TabPage11.Controls.Add(Me.ComboBox6)
        Me.TabPage11.Controls.Add(Me.Button32)
        Me.TabPage11.Controls.Add(Me.auto_voiceroid_check)
        Me.TabPage11.Controls.Add(Me.user_voiceroid_check)
        Me.TabPage11.Location = New System.Drawing.Point(4, 22)
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage11.Size = New System.Drawing.Size(331, 89)
        Me.TabPage11.TabIndex = 0
        Me.TabPage11.Text = "基本設定"
        Me.TabPage11.UseVisualStyleBackColor = True
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.ForeColor = System.Drawing.Color.Red
        Me.Label42.Location = New System.Drawing.Point(97, 64)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(200, 12)
        Me.Label42.TabIndex = 9
        Me.Label42.Text = "先にVOICEROIDを起動しておいてください"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(6, 31)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(109, 12)
        Me.Label30.TabIndex = 8
        Me.Label30.Text = "使用するVOICEROID"
        '
        'ComboBox6
        '
        Me.ComboBox6.FormattingEnabled = True
        Me.ComboBox6.Location = New System.Drawing.Point(121, 28)
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.Size = New System.Drawing.Size(113, 20)
        Me.ComboBox6.TabIndex = 7
        '
        'Button32
        '
        Me.Button32.Location = New System.Drawing.Point(6, 52)
        Me.Button32.Name = "Button32"
        Me.Button32.Size = New System.Drawing.Size(66, 31)
        Me.Button32.TabIndex = 6
        Me.Button32.Text = "開始"
        Me.Button32.UseVisualStyleBackColor = True
        '
        'auto_voiceroid_check
        '
        Me.auto_voiceroid_check.AutoSize = True
        Me.auto_voiceroid_check.Location = New System.Drawing.Point(125, 9)
        Me.auto_voiceroid_check.Name = "auto_voiceroid_check"
        Me.auto_voiceroid_check.Size = New System.Drawing.Size(165, 16)
        Me.auto_voiceroid_check.TabIndex = 5
        Me.auto_voiceroid_check.Text = "放送接続時時自動的に開始"
        Me.auto_voiceroid_check.UseVisualStyleBackColor = True
        '
        'user_voiceroid_check
        '
        Me.user_voiceroid_check.AutoSize = True
        Me.user_voiceroid_check.Location = New System.Drawing.Point(6, 8)
        Me.user_voiceroid_check.Name = "user_voiceroid_check"
        Me.user_voiceroid_check.Size = New System.Drawing.Size(113, 16)
        Me.user_voiceroid_check.TabIndex = 2
        Me.user_voiceroid_check.Text = "VOICEROIDを使う"
        Me.user_voiceroid_check.UseVisualStyleBackColor = True
        '
        'TabPage12
        '
        Me.TabPage12.Controls.Add(Me.yoshidatext)
        Me.TabPage12.Controls.Add(Me.aitext)
        Me.TabPage12.Controls.Add(Me.Button31)
        Me.TabPage12.Controls.Add(Me.Button30)
        Me.TabPage12.Controls.Add(Me.tamiyasutext)
        Me.TabPage12.Controls.Add(Me.Label31)
        Me.TabPage12.Controls.Add(Me.TextBox16)
        Me.TabPage12.Controls.Add(Me.Label29)
        Me.TabPage12.Location = New System.Drawing.Point(4, 22)
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage12.Size = New System.Drawing.Size(331, 89)
        Me.TabPage12.TabIndex = 1
        Me.TabPage12.Text = "PATH設定"
        Me.TabPage12.UseVisualStyleBackColor = True
        '
        'yoshidatext
        '
        Me.yoshidatext.Location = New System.Drawing.Point(3, 54)
        Me.yoshidatext.Name = "yoshidatext"
        Me.yoshidatext.Size = New System.Drawing.Size(285, 19)
        Me.yoshidatext.TabIndex = 27
        '
        'aitext
        '
        Me.aitext.Location = New System.Drawing.Point(3, 54)
        Me.aitext.Name = "aitext"
        Me.aitext.Size = New System.Drawing.Size(285, 19)
        Me.aitext.TabIndex = 26
        '
        'Button31
        '
        Me.Button31.Location = New System.Drawing.Point(289, 54)
        Me.Button31.Name = "Button31"
        Me.Button31.Size = New System.Drawing.Size(39, 19)
        Me.Button31.TabIndex = 25
        Me.Button31.Text = "参照"
        Me.Button31.UseVisualStyleBackColor = True
        '
        'Button30
        '
        Me.Button30.Location = New System.Drawing.Point(289, 21)
        Me.Button30.Name = "Button30"
        Me.Button30.Size = New System.Drawing.Size(39, 19)
        Me.Button30.TabIndex = 24
        Me.Button30.Text = "参照"
        Me.Button30.UseVisualStyleBackColor = True
        '
        'tamiyasutext
        '
        Me.tamiyasutext.Location = New System.Drawing.Point(3, 54)
        Me.tamiyasutext.Name = "tamiyasutext"
        Me.tamiyasutext.Size = New System.Drawing.Size(285, 19)
        Me.tamiyasutext.TabIndex = 6
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(6, 43)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(120, 12)
        Me.Label31.TabIndex = 5
        Me.Label31.Text = "VOICEROID.exeの場所"
        '
        'TextBox16
        '
        Me.TextBox16.Location = New System.Drawing.Point(3, 21)
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.Size = New System.Drawing.Size(285, 19)
        Me.TextBox16.TabIndex = 0
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(6, 8)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(147, 12)
        Me.Label29.TabIndex = 1
        Me.Label29.Text = "民安★TALKの場所(vrx.exe)"
        '
        'TabPage13
        '
        Me.TabPage13.Controls.Add(Me.CheckBox98)
        Me.TabPage13.Controls.Add(Me.VOICE184)
        Me.TabPage13.Controls.Add(Me.CheckBox68)
        Me.TabPage13.Controls.Add(Me.CheckBox69)
        Me.TabPage13.Controls.Add(Me.CheckBox67)
        Me.TabPage13.Controls.Add(Me.CheckBox46)
        Me.TabPage13.Controls.Add(Me.TextBox22)
        Me.TabPage13.Controls.Add(Me.CheckBox47)
        Me.TabPage13.Location = New System.Drawing.Point(4, 22)
        Me.TabPage13.Name = "TabPage13"
        Me.TabPage13.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage13.Size = New System.Drawing.Size(331, 89)
        Me.TabPage13.TabIndex = 2
        Me.TabPage13.Text = "読み上げ設定"
        Me.TabPage13.UseVisualStyleBackColor = True
        '
        'CheckBox98
        '
        Me.CheckBox98.AutoSize = True
        Me.CheckBox98.Location = New System.Drawing.Point(188, 5)
        Me.CheckBox98.Name = "CheckBox98"
        Me.CheckBox98.Size = New System.Drawing.Size(137, 16)
        Me.CheckBox98.TabIndex = 67
        Me.CheckBox98.Text = "クルーズは読み上げない"
        Me.CheckBox98.UseVisualStyleBackColor = True
        '
        'VOICE184
        '
        Me.VOICE184.AutoSize = True
        Me.VOICE184.Location = New System.Drawing.Point(161, 70)
        Me.VOICE184.Name = "VOICE184"
        Me.VOICE184.Size = New System.Drawing.Size(149, 16)
        Me.VOICE184.TabIndex = 66
        Me.VOICE184.Text = "184コメントを読み上げない"
        Me.VOICE184.UseVisualStyleBackColor = True
        '
        'CheckBox68
        '
        Me.CheckBox68.AutoSize = True
        Me.CheckBox68.Location = New System.Drawing.Point(6, 70)
        Me.CheckBox68.Name = "CheckBox68"
        Me.CheckBox68.Size = New System.Drawing.Size(144, 16)
        Me.CheckBox68.TabIndex = 62
        Me.CheckBox68.Text = "コテハンを先に読み上げる"
        Me.CheckBox68.UseVisualStyleBackColor = True
        '
        'CheckBox69
        '
        Me.CheckBox69.AutoSize = True
        Me.CheckBox69.Location = New System.Drawing.Point(6, 53)
        Me.CheckBox69.Name = "CheckBox69"
        Me.CheckBox69.Size = New System.Drawing.Size(123, 16)
        Me.CheckBox69.TabIndex = 63
        Me.CheckBox69.Text = "コテハンを読み上げる"
        Me.CheckBox69.UseVisualStyleBackColor = True
        '
        'CheckBox67
        '
        Me.CheckBox67.AutoSize = True
        Me.CheckBox67.Location = New System.Drawing.Point(6, 21)
        Me.CheckBox67.Name = "CheckBox67"
        Me.CheckBox67.Size = New System.Drawing.Size(155, 16)
        Me.CheckBox67.TabIndex = 61
        Me.CheckBox67.Text = "運営コメントを読み上げない"
        Me.CheckBox67.UseVisualStyleBackColor = True
        '
        'CheckBox46
        '
        Me.CheckBox46.AutoSize = True
        Me.CheckBox46.Checked = True
        Me.CheckBox46.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox46.Location = New System.Drawing.Point(6, 6)
        Me.CheckBox46.Name = "CheckBox46"
        Me.CheckBox46.Size = New System.Drawing.Size(178, 16)
        Me.CheckBox46.TabIndex = 58
        Me.CheckBox46.Text = "運営コマンド付きを読み上げない" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.CheckBox46.UseVisualStyleBackColor = True
        '
        'TextBox22
        '
        Me.TextBox22.Location = New System.Drawing.Point(180, 34)
        Me.TextBox22.Name = "TextBox22"
        Me.TextBox22.Size = New System.Drawing.Size(62, 19)
        Me.TextBox22.TabIndex = 60
        Me.TextBox22.Text = "/"
        '
        'CheckBox47
        '
        Me.CheckBox47.AutoSize = True
        Me.CheckBox47.Location = New System.Drawing.Point(6, 36)
        Me.CheckBox47.Name = "CheckBox47"
        Me.CheckBox47.Size = New System.Drawing.Size(175, 16)
        Me.CheckBox47.TabIndex = 59
        Me.CheckBox47.Text = "次の文字が頭なら読み上げない"
        Me.CheckBox47.UseVisualStyleBackColor = True
        '
        'TabPage14
        '
        Me.TabPage14.Controls.Add(Me.voicecap)
        Me.TabPage14.Location = New System.Drawing.Point(4, 22)
        Me.TabPage14.Name = "TabPage14"
        Me.TabPage14.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage14.Size = New System.Drawing.Size(331, 89)
        Me.TabPage14.TabIndex = 3
        Me.TabPage14.Text = "注意事項"
        Me.TabPage14.UseVisualStyleBackColor = True
        '
        'voicecap
        '
        Me.voicecap.AutoSize = True
        Me.voicecap.Location = New System.Drawing.Point(10, 6)
        Me.voicecap.Name = "voicecap"
        Me.voicecap.Size = New System.Drawing.Size(302, 108)
        Me.voicecap.TabIndex = 0
        Me.voicecap.Text = "使用にはVOICEROIDが必要です" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "現状では民安ともえと月読アイのみ対応です" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "また" & _
            "　民安★TALKが必要になります" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "途中で閉じてしまった場合" & "　基本設定内の開始を押してください" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "また、民安★TALKの設" & _
            "定ファイルを書き換えますので" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　ご注意ください " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "アイを使う際は" & "　民安★TALKのVer0.92αつか" & _
            "ってください" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'TabPage27
        '
        Me.TabPage27.Controls.Add(Me.TabControl4)
        Me.TabPage27.Location = New System.Drawing.Point(4, 22)
        Me.TabPage27.Name = "TabPage27"
        Me.TabPage27.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage27.Size = New System.Drawing.Size(345, 118)
        Me.TabPage27.TabIndex = 4
        Me.TabPage27.Text = "たみおれ通信"
        Me.TabPage27.UseVisualStyleBackColor = True
        '
        'TabControl4
        '
        Me.TabControl4.Controls.Add(Me.TabPage28)
        Me.TabControl4.Controls.Add(Me.TabPage29)
        Me.TabControl4.Controls.Add(Me.TabPage31)
        Me.TabControl4.Controls.Add(Me.TabPage35)
        Me.TabControl4.Controls.Add(Me.TabPage33)
        Me.TabControl4.Location = New System.Drawing.Point(3, 5)
        Me.TabControl4.Name = "TabControl4"
        Me.TabControl4.SelectedIndex = 0
        Me.TabControl4.Size = New System.Drawing.Size(333, 110)
        Me.TabControl4.TabIndex = 0
        '
        'TabPage28
        '
        Me.TabPage28.Controls.Add(Me.Label47)
        Me.TabPage28.Controls.Add(Me.CheckBox76)
        Me.TabPage28.Controls.Add(Me.CheckBox75)
        Me.TabPage28.Controls.Add(Me.ComboBox10)
        Me.TabPage28.Controls.Add(Me.Label45)
        Me.TabPage28.Controls.Add(Me.Button52)
        Me.TabPage28.Controls.Add(Me.Button51)
        Me.TabPage28.Location = New System.Drawing.Point(4, 22)
        Me.TabPage28.Name = "TabPage28"
        Me.TabPage28.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage28.Size = New System.Drawing.Size(325, 84)
        Me.TabPage28.TabIndex = 0
        Me.TabPage28.Text = "基本設定"
        Me.TabPage28.UseVisualStyleBackColor = True
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.ForeColor = System.Drawing.Color.Red
        Me.Label47.Location = New System.Drawing.Point(6, 67)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(200, 12)
        Me.Label47.TabIndex = 17
        Me.Label47.Text = "先にVOICEROIDを起動しておいてください"
        '
        'CheckBox76
        '
        Me.CheckBox76.AutoSize = True
        Me.CheckBox76.Location = New System.Drawing.Point(104, 7)
        Me.CheckBox76.Name = "CheckBox76"
        Me.CheckBox76.Size = New System.Drawing.Size(112, 16)
        Me.CheckBox76.TabIndex = 16
        Me.CheckBox76.Text = "接続時に開始する"
        Me.CheckBox76.UseVisualStyleBackColor = True
        '
        'CheckBox75
        '
        Me.CheckBox75.AutoSize = True
        Me.CheckBox75.Location = New System.Drawing.Point(5, 7)
        Me.CheckBox75.Name = "CheckBox75"
        Me.CheckBox75.Size = New System.Drawing.Size(93, 16)
        Me.CheckBox75.TabIndex = 15
        Me.CheckBox75.Text = "たみおれを使う"
        Me.CheckBox75.UseVisualStyleBackColor = True
        '
        'ComboBox10
        '
        Me.ComboBox10.FormattingEnabled = True
        Me.ComboBox10.Location = New System.Drawing.Point(123, 29)
        Me.ComboBox10.Name = "ComboBox10"
        Me.ComboBox10.Size = New System.Drawing.Size(111, 20)
        Me.ComboBox10.TabIndex = 14
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(10, 34)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(109, 12)
        Me.Label45.TabIndex = 13
        Me.Label45.Text = "使用するVOICEROID"
        '
        'Button52
        '
        Me.Button52.Location = New System.Drawing.Point(240, 56)
        Me.Button52.Name = "Button52"
        Me.Button52.Size = New System.Drawing.Size(75, 23)
        Me.Button52.TabIndex = 12
        Me.Button52.Text = "停止"
        Me.Button52.UseVisualStyleBackColor = True
        '
        'Button51
        '
        Me.Button51.Location = New System.Drawing.Point(240, 29)
        Me.Button51.Name = "Button51"
        Me.Button51.Size = New System.Drawing.Size(75, 24)
        Me.Button51.TabIndex = 11
        Me.Button51.Text = "開始"
        Me.Button51.UseVisualStyleBackColor = True
        '
        'TabPage29
        '
        Me.TabPage29.Controls.Add(Me.Label46)
        Me.TabPage29.Controls.Add(Me.Button50)
        Me.TabPage29.Controls.Add(Me.Button49)
        Me.TabPage29.Controls.Add(Me.TextBox13)
        Me.TabPage29.Location = New System.Drawing.Point(4, 22)
        Me.TabPage29.Name = "TabPage29"
        Me.TabPage29.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage29.Size = New System.Drawing.Size(325, 84)
        Me.TabPage29.TabIndex = 1
        Me.TabPage29.Text = "PATH設定"
        Me.TabPage29.UseVisualStyleBackColor = True
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(11, 14)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(119, 12)
        Me.Label46.TabIndex = 5
        Me.Label46.Text = "民安オペレーターの場所"
        '
        'Button50
        '
        Me.Button50.Location = New System.Drawing.Point(278, 30)
        Me.Button50.Name = "Button50"
        Me.Button50.Size = New System.Drawing.Size(44, 20)
        Me.Button50.TabIndex = 4
        Me.Button50.Text = "起動"
        Me.Button50.UseVisualStyleBackColor = True
        '
        'Button49
        '
        Me.Button49.Location = New System.Drawing.Point(230, 30)
        Me.Button49.Name = "Button49"
        Me.Button49.Size = New System.Drawing.Size(44, 20)
        Me.Button49.TabIndex = 3
        Me.Button49.Text = "参照"
        Me.Button49.UseVisualStyleBackColor = True
        '
        'TextBox13
        '
        Me.TextBox13.Location = New System.Drawing.Point(3, 29)
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(222, 19)
        Me.TextBox13.TabIndex = 2
        '
        'TabPage31
        '
        Me.TabPage31.Controls.Add(Me.CheckBox99)
        Me.TabPage31.Controls.Add(Me.CheckBox83)
        Me.TabPage31.Controls.Add(Me.CheckBox77)
        Me.TabPage31.Controls.Add(Me.CheckBox78)
        Me.TabPage31.Controls.Add(Me.CheckBox79)
        Me.TabPage31.Controls.Add(Me.CheckBox80)
        Me.TabPage31.Controls.Add(Me.CheckBox81)
        Me.TabPage31.Controls.Add(Me.TextBox26)
        Me.TabPage31.Controls.Add(Me.CheckBox82)
        Me.TabPage31.Location = New System.Drawing.Point(4, 22)
        Me.TabPage31.Name = "TabPage31"
        Me.TabPage31.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage31.Size = New System.Drawing.Size(325, 84)
        Me.TabPage31.TabIndex = 2
        Me.TabPage31.Text = "読上げ設定"
        Me.TabPage31.UseVisualStyleBackColor = True
        '
        'CheckBox99
        '
        Me.CheckBox99.AutoSize = True
        Me.CheckBox99.Location = New System.Drawing.Point(185, 8)
        Me.CheckBox99.Name = "CheckBox99"
        Me.CheckBox99.Size = New System.Drawing.Size(137, 16)
        Me.CheckBox99.TabIndex = 75
        Me.CheckBox99.Text = "クルーズは読み上げない"
        Me.CheckBox99.UseVisualStyleBackColor = True
        '
        'CheckBox83
        '
        Me.CheckBox83.AutoSize = True
        Me.CheckBox83.Location = New System.Drawing.Point(165, 50)
        Me.CheckBox83.Name = "CheckBox83"
        Me.CheckBox83.Size = New System.Drawing.Size(81, 16)
        Me.CheckBox83.TabIndex = 74
        Me.CheckBox83.Text = "教育を無効"
        Me.CheckBox83.UseVisualStyleBackColor = True
        '
        'CheckBox77
        '
        Me.CheckBox77.AutoSize = True
        Me.CheckBox77.Location = New System.Drawing.Point(165, 66)
        Me.CheckBox77.Name = "CheckBox77"
        Me.CheckBox77.Size = New System.Drawing.Size(149, 16)
        Me.CheckBox77.TabIndex = 73
        Me.CheckBox77.Text = "184コメントを読み上げない"
        Me.CheckBox77.UseVisualStyleBackColor = True
        '
        'CheckBox78
        '
        Me.CheckBox78.AutoSize = True
        Me.CheckBox78.Location = New System.Drawing.Point(10, 66)
        Me.CheckBox78.Name = "CheckBox78"
        Me.CheckBox78.Size = New System.Drawing.Size(144, 16)
        Me.CheckBox78.TabIndex = 71
        Me.CheckBox78.Text = "コテハンを先に読み上げる"
        Me.CheckBox78.UseVisualStyleBackColor = True
        '
        'CheckBox79
        '
        Me.CheckBox79.AutoSize = True
        Me.CheckBox79.Location = New System.Drawing.Point(10, 49)
        Me.CheckBox79.Name = "CheckBox79"
        Me.CheckBox79.Size = New System.Drawing.Size(123, 16)
        Me.CheckBox79.TabIndex = 72
        Me.CheckBox79.Text = "コテハンを読み上げる"
        Me.CheckBox79.UseVisualStyleBackColor = True
        '
        'CheckBox80
        '
        Me.CheckBox80.AutoSize = True
        Me.CheckBox80.Location = New System.Drawing.Point(10, 17)
        Me.CheckBox80.Name = "CheckBox80"
        Me.CheckBox80.Size = New System.Drawing.Size(155, 16)
        Me.CheckBox80.TabIndex = 70
        Me.CheckBox80.Text = "運営コメントを読み上げない"
        Me.CheckBox80.UseVisualStyleBackColor = True
        '
        'CheckBox81
        '
        Me.CheckBox81.AutoSize = True
        Me.CheckBox81.Checked = True
        Me.CheckBox81.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox81.Location = New System.Drawing.Point(10, 2)
        Me.CheckBox81.Name = "CheckBox81"
        Me.CheckBox81.Size = New System.Drawing.Size(178, 16)
        Me.CheckBox81.TabIndex = 67
        Me.CheckBox81.Text = "運営コマンド付きを読み上げない" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.CheckBox81.UseVisualStyleBackColor = True
        '
        'TextBox26
        '
        Me.TextBox26.Location = New System.Drawing.Point(184, 30)
        Me.TextBox26.Name = "TextBox26"
        Me.TextBox26.Size = New System.Drawing.Size(62, 19)
        Me.TextBox26.TabIndex = 69
        Me.TextBox26.Text = "/"
        '
        'CheckBox82
        '
        Me.CheckBox82.AutoSize = True
        Me.CheckBox82.Location = New System.Drawing.Point(10, 32)
        Me.CheckBox82.Name = "CheckBox82"
        Me.CheckBox82.Size = New System.Drawing.Size(175, 16)
        Me.CheckBox82.TabIndex = 68
        Me.CheckBox82.Text = "次の文字が頭なら読み上げない"
        Me.CheckBox82.UseVisualStyleBackColor = True
        '
        'TabPage35
        '
        Me.TabPage35.Controls.Add(Me.ComboBox15)
        Me.TabPage35.Controls.Add(Me.Label55)
        Me.TabPage35.Controls.Add(Me.ComboBox14)
        Me.TabPage35.Controls.Add(Me.Label54)
        Me.TabPage35.Controls.Add(Me.ComboBox13)
        Me.TabPage35.Controls.Add(Me.Label40)
        Me.TabPage35.Controls.Add(Me.ComboBox12)
        Me.TabPage35.Controls.Add(Me.Label39)
        Me.TabPage35.Controls.Add(Me.CheckBox96)
        Me.TabPage35.Location = New System.Drawing.Point(4, 22)
        Me.TabPage35.Name = "TabPage35"
        Me.TabPage35.Size = New System.Drawing.Size(325, 84)
        Me.TabPage35.TabIndex = 5
        Me.TabPage35.Text = "振分設定"
        Me.TabPage35.UseVisualStyleBackColor = True
        '
        'ComboBox15
        '
        Me.ComboBox15.FormattingEnabled = True
        Me.ComboBox15.Location = New System.Drawing.Point(200, 49)
        Me.ComboBox15.Name = "ComboBox15"
        Me.ComboBox15.Size = New System.Drawing.Size(97, 20)
        Me.ComboBox15.TabIndex = 8
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(162, 55)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(27, 12)
        Me.Label55.TabIndex = 7
        Me.Label55.Text = "BSP"
        '
        'ComboBox14
        '
        Me.ComboBox14.FormattingEnabled = True
        Me.ComboBox14.Location = New System.Drawing.Point(50, 51)
        Me.ComboBox14.Name = "ComboBox14"
        Me.ComboBox14.Size = New System.Drawing.Size(97, 20)
        Me.ComboBox14.TabIndex = 6
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(12, 57)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(23, 12)
        Me.Label54.TabIndex = 5
        Me.Label54.Text = "184"
        '
        'ComboBox13
        '
        Me.ComboBox13.FormattingEnabled = True
        Me.ComboBox13.Location = New System.Drawing.Point(200, 20)
        Me.ComboBox13.Name = "ComboBox13"
        Me.ComboBox13.Size = New System.Drawing.Size(97, 20)
        Me.ComboBox13.TabIndex = 4
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(162, 26)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(28, 12)
        Me.Label40.TabIndex = 3
        Me.Label40.Text = "生ID"
        '
        'ComboBox12
        '
        Me.ComboBox12.FormattingEnabled = True
        Me.ComboBox12.Location = New System.Drawing.Point(50, 21)
        Me.ComboBox12.Name = "ComboBox12"
        Me.ComboBox12.Size = New System.Drawing.Size(97, 20)
        Me.ComboBox12.TabIndex = 2
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(12, 27)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(33, 12)
        Me.Label39.TabIndex = 1
        Me.Label39.Text = "運コメ"
        '
        'CheckBox96
        '
        Me.CheckBox96.AutoSize = True
        Me.CheckBox96.Location = New System.Drawing.Point(5, 5)
        Me.CheckBox96.Name = "CheckBox96"
        Me.CheckBox96.Size = New System.Drawing.Size(91, 16)
        Me.CheckBox96.TabIndex = 0
        Me.CheckBox96.Text = "振分設定使う"
        Me.CheckBox96.UseVisualStyleBackColor = True
        '
        'TabPage33
        '
        Me.TabPage33.Controls.Add(Me.TextBox28)
        Me.TabPage33.Controls.Add(Me.Label52)
        Me.TabPage33.Controls.Add(Me.Label51)
        Me.TabPage33.Controls.Add(Me.NumericUpDown5)
        Me.TabPage33.Controls.Add(Me.CheckBox91)
        Me.TabPage33.Location = New System.Drawing.Point(4, 22)
        Me.TabPage33.Name = "TabPage33"
        Me.TabPage33.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage33.Size = New System.Drawing.Size(325, 84)
        Me.TabPage33.TabIndex = 3
        Me.TabPage33.Text = "文字数制限"
        Me.TabPage33.UseVisualStyleBackColor = True
        '
        'TextBox28
        '
        Me.TextBox28.Location = New System.Drawing.Point(8, 49)
        Me.TextBox28.Name = "TextBox28"
        Me.TextBox28.Size = New System.Drawing.Size(231, 19)
        Me.TextBox28.TabIndex = 4
        Me.TextBox28.Text = "以下略"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(6, 34)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(129, 12)
        Me.Label52.TabIndex = 3
        Me.Label52.Text = "省略時に追加する文字列"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(185, 10)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(114, 12)
        Me.Label51.TabIndex = 2
        Me.Label51.Text = "文字以上なら省略する"
        '
        'NumericUpDown5
        '
        Me.NumericUpDown5.Location = New System.Drawing.Point(124, 5)
        Me.NumericUpDown5.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown5.Name = "NumericUpDown5"
        Me.NumericUpDown5.Size = New System.Drawing.Size(55, 19)
        Me.NumericUpDown5.TabIndex = 1
        Me.NumericUpDown5.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'CheckBox91
        '
        Me.CheckBox91.AutoSize = True
        Me.CheckBox91.Location = New System.Drawing.Point(6, 6)
        Me.CheckBox91.Name = "CheckBox91"
        Me.CheckBox91.Size = New System.Drawing.Size(112, 16)
        Me.CheckBox91.TabIndex = 0
        Me.CheckBox91.Text = "文字数制限を使う"
        Me.CheckBox91.UseVisualStyleBackColor = True
        '
        'TabPage32
        '
        Me.TabPage32.Controls.Add(Me.CheckBox108)
        Me.TabPage32.Controls.Add(Me.NumericUpDown7)
        Me.TabPage32.Controls.Add(Me.CheckBox106)
        Me.TabPage32.Controls.Add(Me.CheckBox105)
        Me.TabPage32.Controls.Add(Me.Button68)
        Me.TabPage32.Controls.Add(Me.CheckBox87)
        Me.TabPage32.Controls.Add(Me.Button62)
        Me.TabPage32.Controls.Add(Me.Button61)
        Me.TabPage32.Controls.Add(Me.oldpreviewcheck)
        Me.TabPage32.Controls.Add(Me.Label48)
        Me.TabPage32.Controls.Add(Me.CheckBox84)
        Me.TabPage32.Controls.Add(Me.urltansyukuflag)
        Me.TabPage32.Location = New System.Drawing.Point(4, 22)
        Me.TabPage32.Name = "TabPage32"
        Me.TabPage32.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage32.Size = New System.Drawing.Size(345, 118)
        Me.TabPage32.TabIndex = 5
        Me.TabPage32.Text = "その他"
        Me.TabPage32.UseVisualStyleBackColor = True
        '
        'CheckBox108
        '
        Me.CheckBox108.AutoSize = True
        Me.CheckBox108.Location = New System.Drawing.Point(6, 99)
        Me.CheckBox108.Name = "CheckBox108"
        Me.CheckBox108.Size = New System.Drawing.Size(217, 16)
        Me.CheckBox108.TabIndex = 68
        Me.CheckBox108.Text = "最前面以外でコメントが来たら点滅させる"
        Me.CheckBox108.UseVisualStyleBackColor = True
        '
        'NumericUpDown7
        '
        Me.NumericUpDown7.Location = New System.Drawing.Point(175, 62)
        Me.NumericUpDown7.Maximum = New Decimal(New Integer() {2000, 0, 0, 0})
        Me.NumericUpDown7.Name = "NumericUpDown7"
        Me.NumericUpDown7.Size = New System.Drawing.Size(42, 19)
        Me.NumericUpDown7.TabIndex = 69
        Me.NumericUpDown7.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'CheckBox106
        '
        Me.CheckBox106.AutoSize = True
        Me.CheckBox106.Location = New System.Drawing.Point(6, 64)
        Me.CheckBox106.Name = "CheckBox106"
        Me.CheckBox106.Size = New System.Drawing.Size(171, 16)
        Me.CheckBox106.TabIndex = 68
        Me.CheckBox106.Text = "指定文字数以上は表示しない"
        Me.CheckBox106.UseVisualStyleBackColor = True
        '
        'CheckBox105
        '
        Me.CheckBox105.AutoSize = True
        Me.CheckBox105.Location = New System.Drawing.Point(6, 81)
        Me.CheckBox105.Name = "CheckBox105"
        Me.CheckBox105.Size = New System.Drawing.Size(124, 16)
        Me.CheckBox105.TabIndex = 67
        Me.CheckBox105.Text = "改行文字を削除する"
        Me.CheckBox105.UseVisualStyleBackColor = True
        '
        'Button68
        '
        Me.Button68.Location = New System.Drawing.Point(224, 89)
        Me.Button68.Name = "Button68"
        Me.Button68.Size = New System.Drawing.Size(104, 23)
        Me.Button68.TabIndex = 66
        Me.Button68.Text = "IEキャッシュクリア"
        Me.Button68.UseVisualStyleBackColor = True
        '
        'CheckBox87
        '
        Me.CheckBox87.AutoSize = True
    End Sub

End Class
