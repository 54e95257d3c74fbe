Imports System.Web
Imports System.Data.SQLite

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart4()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()

        '
        'CheckBox88
        '
        Me.CheckBox88.Text = "枠内初ｺﾒ返し [no]でｺﾒﾝﾄ番号"
        Me.CheckBox88.UseVisualStyleBackColor = True
        '
        'TextBox27
        '
        Me.TextBox27.Location = New System.Drawing.Point(190, 101)
        Me.TextBox27.Name = "TextBox27"
        Me.TextBox27.Size = New System.Drawing.Size(176, 19)
        Me.TextBox27.TabIndex = 24
        Me.TextBox27.Text = ">[no]ようこそ"
        '
        'CheckBox70
        '
        Me.CheckBox70.AutoSize = True
        Me.CheckBox70.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox70.Location = New System.Drawing.Point(190, 71)
        Me.CheckBox70.Name = "CheckBox70"
        Me.CheckBox70.Size = New System.Drawing.Size(176, 15)
        Me.CheckBox70.TabIndex = 23
        Me.CheckBox70.Text = "ＵＲＬが含まれる場合タイトルを出す"
        Me.CheckBox70.UseVisualStyleBackColor = True
        '
        'CheckBox65
        '
        Me.CheckBox65.AutoSize = True
        Me.CheckBox65.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox65.Location = New System.Drawing.Point(190, 85)
        Me.CheckBox65.Name = "CheckBox65"
        Me.CheckBox65.Size = New System.Drawing.Size(197, 15)
        Me.CheckBox65.TabIndex = 22
        Me.CheckBox65.Text = "タグが追加されたら運営コメントを飛ばす"
        Me.CheckBox65.UseVisualStyleBackColor = True
        '
        'CheckBox24
        '
        Me.CheckBox24.AutoSize = True
        Me.CheckBox24.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox24.Location = New System.Drawing.Point(3, 85)
        Me.CheckBox24.Name = "CheckBox24"
        Me.CheckBox24.Size = New System.Drawing.Size(190, 15)
        Me.CheckBox24.TabIndex = 21
        Me.CheckBox24.Text = "市場追加通知で運営コメントを飛ばす"
        Me.CheckBox24.UseVisualStyleBackColor = True
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(202, 32)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(179, 12)
        Me.Label25.TabIndex = 20
        Me.Label25.Text = "[hito]で人数　[sanka]で名前に置換"
        '
        'TextBox12
        '
        Me.TextBox12.Location = New System.Drawing.Point(6, 47)
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(290, 19)
        Me.TextBox12.TabIndex = 19
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Red
        Me.Label24.Location = New System.Drawing.Point(4, 71)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(178, 11)
        Me.Label24.TabIndex = 18
        Me.Label24.Text = "嫌がる人も多いと思うのでお勧めしません"
        '
        'CheckBox23
        '
        Me.CheckBox23.AutoSize = True
        Me.CheckBox23.Location = New System.Drawing.Point(3, 30)
        Me.CheckBox23.Name = "CheckBox23"
        Me.CheckBox23.Size = New System.Drawing.Size(190, 16)
        Me.CheckBox23.TabIndex = 17
        Me.CheckBox23.Text = "コミュ参加時に運営コメントを飛ばす"
        Me.CheckBox23.UseVisualStyleBackColor = True
        '
        'CheckBox8
        '
        Me.CheckBox8.AutoSize = True
        Me.CheckBox8.Location = New System.Drawing.Point(4, 10)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.Size = New System.Drawing.Size(138, 16)
        Me.CheckBox8.TabIndex = 16
        Me.CheckBox8.Text = "コメント返しを反応させる"
        Me.CheckBox8.UseVisualStyleBackColor = True
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(144, 6)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(96, 22)
        Me.Button10.TabIndex = 15
        Me.Button10.Text = "コメント返し管理"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.CheckBox19)
        Me.TabPage6.Controls.Add(Me.ComboBox3)
        Me.TabPage6.Controls.Add(Me.Label23)
        Me.TabPage6.Controls.Add(Me.Label22)
        Me.TabPage6.Controls.Add(Me.Label21)
        Me.TabPage6.Controls.Add(Me.TextBox10)
        Me.TabPage6.Controls.Add(Me.TextBox9)
        Me.TabPage6.Controls.Add(Me.CheckBox18)
        Me.TabPage6.Controls.Add(Me.Label20)
        Me.TabPage6.Controls.Add(Me.TextBox8)
        Me.TabPage6.Controls.Add(Me.CheckBox13)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(396, 121)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "NＧ通知&運営権限"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'CheckBox19
        '
        Me.CheckBox19.AutoSize = True
        Me.CheckBox19.Location = New System.Drawing.Point(10, 79)
        Me.CheckBox19.Name = "CheckBox19"
        Me.CheckBox19.Size = New System.Drawing.Size(135, 16)
        Me.CheckBox19.TabIndex = 52
        Me.CheckBox19.Text = "運営コマンドを許可する"
        Me.CheckBox19.UseVisualStyleBackColor = True
        '
        'ComboBox3
        '
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Location = New System.Drawing.Point(270, 71)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(87, 20)
        Me.ComboBox3.TabIndex = 51
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(188, 79)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(77, 12)
        Me.Label23.TabIndex = 50
        Me.Label23.Text = "ＢＳＰコメント色" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(188, 102)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(100, 12)
        Me.Label22.TabIndex = 49
        Me.Label22.Text = "ＢＳＰコメントコマンド"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(8, 99)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(97, 12)
        Me.Label21.TabIndex = 48
        Me.Label21.Text = "運営コメントコマンド"
        '
        'TextBox10
        '
        Me.TextBox10.Location = New System.Drawing.Point(288, 96)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(67, 19)
        Me.TextBox10.TabIndex = 47
        Me.TextBox10.Text = "/bsp"
        '
        'TextBox9
        '
        Me.TextBox9.Location = New System.Drawing.Point(107, 97)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(67, 19)
        Me.TextBox9.TabIndex = 46
        Me.TextBox9.Text = "/unei"
        '
        'CheckBox18
        '
        Me.CheckBox18.AutoSize = True
        Me.CheckBox18.Location = New System.Drawing.Point(10, 61)
        Me.CheckBox18.Name = "CheckBox18"
        Me.CheckBox18.Size = New System.Drawing.Size(148, 16)
        Me.CheckBox18.TabIndex = 45
        Me.CheckBox18.Text = "運営権限付与を利用する" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.CheckBox18.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(105, 7)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(240, 12)
        Me.Label20.TabIndex = 1
        Me.Label20.Text = "[NO]　と入れたところがコメント番号に変換されます"
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(11, 30)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(303, 19)
        Me.TextBox8.TabIndex = 0
        Me.TextBox8.Text = "[NO]さんNGです"
        '
        'CheckBox13
        '
        Me.CheckBox13.AutoSize = True
        Me.CheckBox13.Location = New System.Drawing.Point(11, 7)
        Me.CheckBox13.Name = "CheckBox13"
        Me.CheckBox13.Size = New System.Drawing.Size(92, 16)
        Me.CheckBox13.TabIndex = 44
        Me.CheckBox13.Text = "NG通知をする"
        Me.CheckBox13.UseVisualStyleBackColor = True
        '
        'TabPage38
        '
        Me.TabPage38.Controls.Add(Me.CheckBox103)
        Me.TabPage38.Controls.Add(Me.Button69)
        Me.TabPage38.Controls.Add(Me.CheckBox102)
        Me.TabPage38.Controls.Add(Me.Label57)
        Me.TabPage38.Controls.Add(Me.CheckBox101)
        Me.TabPage38.Location = New System.Drawing.Point(4, 22)
        Me.TabPage38.Name = "TabPage38"
        Me.TabPage38.Size = New System.Drawing.Size(396, 121)
        Me.TabPage38.TabIndex = 8
        Me.TabPage38.Text = "NLE関連"
        Me.TabPage38.UseVisualStyleBackColor = True
        '
        'CheckBox103
        '
        Me.CheckBox103.AutoSize = True
        Me.CheckBox103.Location = New System.Drawing.Point(206, 10)
        Me.CheckBox103.Name = "CheckBox103"
        Me.CheckBox103.Size = New System.Drawing.Size(94, 16)
        Me.CheckBox103.TabIndex = 4
        Me.CheckBox103.Text = "CheckBox103"
        Me.CheckBox103.UseVisualStyleBackColor = True
        Me.CheckBox103.Visible = False
        '
        'Button69
        '
        Me.Button69.Location = New System.Drawing.Point(316, 98)
        Me.Button69.Name = "Button69"
        Me.Button69.Size = New System.Drawing.Size(71, 19)
        Me.Button69.TabIndex = 3
        Me.Button69.Text = "NLE起動" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Button69.UseVisualStyleBackColor = True
        '
        'CheckBox102
        '
        Me.CheckBox102.AutoSize = True
        Me.CheckBox102.Location = New System.Drawing.Point(8, 28)
        Me.CheckBox102.Name = "CheckBox102"
        Me.CheckBox102.Size = New System.Drawing.Size(191, 16)
        Me.CheckBox102.TabIndex = 2
        Me.CheckBox102.Text = "ロスタイムがあっても配信を停止する"
        Me.CheckBox102.UseVisualStyleBackColor = True
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(5, 67)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(366, 24)
        Me.Label57.TabIndex = 1
        Me.Label57.Text = "先にNLEを起動しておいてください" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "また、配信終了時には自動的には配信停止は押しませんの注意してください。"
        '
        'CheckBox101
        '
        Me.CheckBox101.AutoSize = True
        Me.CheckBox101.Location = New System.Drawing.Point(8, 10)
        Me.CheckBox101.Name = "CheckBox101"
        Me.CheckBox101.Size = New System.Drawing.Size(179, 16)
        Me.CheckBox101.TabIndex = 0
        Me.CheckBox101.Text = "接続時にNLEの配信開始を押す" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.CheckBox101.UseVisualStyleBackColor = True
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.CheckBox100)
        Me.TabPage7.Controls.Add(Me.Label49)
        Me.TabPage7.Controls.Add(Me.CheckBox85)
        Me.TabPage7.Controls.Add(Me.NumericUpDown4)
        Me.TabPage7.Controls.Add(Me.CheckBox72)
        Me.TabPage7.Controls.Add(Me.Button44)
        Me.TabPage7.Controls.Add(Me.TextBox17)
        Me.TabPage7.Controls.Add(Me.RadioButton2)
        Me.TabPage7.Controls.Add(Me.RadioButton1)
        Me.TabPage7.Controls.Add(Me.Button43)
        Me.TabPage7.Controls.Add(Me.Button42)
        Me.TabPage7.Controls.Add(Me.Button41)
        Me.TabPage7.Controls.Add(Me.Label26)
        Me.TabPage7.Controls.Add(Me.CheckBox25)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(396, 121)
        Me.TabPage7.TabIndex = 6
        Me.TabPage7.Text = "KeepAlive&ETC"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'CheckBox100
        '
        Me.CheckBox100.AutoSize = True
        Me.CheckBox100.Location = New System.Drawing.Point(7, 102)
        Me.CheckBox100.Name = "CheckBox100"
        Me.CheckBox100.Size = New System.Drawing.Size(165, 16)
        Me.CheckBox100.TabIndex = 67
        Me.CheckBox100.Text = "コミュの増減を通知する(暫定)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.CheckBox100.UseVisualStyleBackColor = True
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(281, 33)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(110, 12)
        Me.Label49.TabIndex = 3
        Me.Label49.Text = "TCP:20891で受けます"
        '
        'CheckBox85
        '
        Me.CheckBox85.AutoSize = True
        Me.CheckBox85.Location = New System.Drawing.Point(9, 30)
        Me.CheckBox85.Name = "CheckBox85"
        Me.CheckBox85.Size = New System.Drawing.Size(276, 16)
        Me.CheckBox85.TabIndex = 2
        Me.CheckBox85.Text = "外部プログラムからソケット通信で運営コメントを飛ばす" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.CheckBox85.UseVisualStyleBackColor = True
        '
        'NumericUpDown4
        '
        Me.NumericUpDown4.Location = New System.Drawing.Point(118, 7)
        Me.NumericUpDown4.Maximum = New Decimal(New Integer() {1800, 0, 0, 0})
        Me.NumericUpDown4.Minimum = New Decimal(New Integer() {120, 0, 0, 0})
        Me.NumericUpDown4.Name = "NumericUpDown4"
        Me.NumericUpDown4.Size = New System.Drawing.Size(64, 19)
        Me.NumericUpDown4.TabIndex = 10
        Me.NumericUpDown4.Value = New Decimal(New Integer() {180, 0, 0, 0})
        '
        'CheckBox72
        '
        Me.CheckBox72.AutoSize = True
        Me.CheckBox72.Location = New System.Drawing.Point(103, 81)
        Me.CheckBox72.Name = "CheckBox72"
        Me.CheckBox72.Size = New System.Drawing.Size(268, 16)
        Me.CheckBox72.TabIndex = 11
        Me.CheckBox72.Text = "残り1分前に順番待ち人数を運営コメントにに飛ばす"
        Me.CheckBox72.UseVisualStyleBackColor = True
        '
        'Button44
        '
        Me.Button44.Location = New System.Drawing.Point(326, 53)
        Me.Button44.Name = "Button44"
        Me.Button44.Size = New System.Drawing.Size(55, 25)
        Me.Button44.TabIndex = 9
        Me.Button44.Text = "再生"
        Me.Button44.UseVisualStyleBackColor = True
        '
        'TextBox17
        '
        Me.TextBox17.Location = New System.Drawing.Point(238, 56)
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.Size = New System.Drawing.Size(82, 19)
        Me.TextBox17.TabIndex = 8
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(190, 65)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(42, 16)
        Me.RadioButton2.TabIndex = 7
        Me.RadioButton2.Text = "サブ"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(190, 49)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(49, 16)
        Me.RadioButton1.TabIndex = 6
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "メイン"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'Button43
        '
        Me.Button43.Location = New System.Drawing.Point(78, 50)
        Me.Button43.Name = "Button43"
        Me.Button43.Size = New System.Drawing.Size(69, 21)
        Me.Button43.TabIndex = 5
        Me.Button43.Text = "/play"
        Me.Button43.UseVisualStyleBackColor = True
        '
        'Button42
        '
        Me.Button42.Location = New System.Drawing.Point(6, 76)
        Me.Button42.Name = "Button42"
        Me.Button42.Size = New System.Drawing.Size(69, 21)
        Me.Button42.TabIndex = 4
        Me.Button42.Text = "/stopsub"
        Me.Button42.UseVisualStyleBackColor = True
        '
        'Button41
        '
        Me.Button41.Location = New System.Drawing.Point(7, 52)
        Me.Button41.Name = "Button41"
        Me.Button41.Size = New System.Drawing.Size(69, 22)
        Me.Button41.TabIndex = 3
        Me.Button41.Text = "強制更新"
        Me.Button41.UseVisualStyleBackColor = True
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(188, 12)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(75, 12)
        Me.Label26.TabIndex = 2
        Me.Label26.Text = "秒ごとに飛ばす"
        '
        'CheckBox25
        '
        Me.CheckBox25.AutoSize = True
        Me.CheckBox25.Location = New System.Drawing.Point(9, 11)
        Me.CheckBox25.Name = "CheckBox25"
        Me.CheckBox25.Size = New System.Drawing.Size(103, 16)
        Me.CheckBox25.TabIndex = 0
        Me.CheckBox25.Text = "KeepAliveを使う"
        Me.CheckBox25.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(653, 281)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(35, 12)
        Me.Label12.TabIndex = 12
        Me.Label12.Text = "回答4"
        Me.Label12.Visible = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(653, 258)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(35, 12)
        Me.Label11.TabIndex = 11
        Me.Label11.Text = "回答3"
        Me.Label11.Visible = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(653, 236)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(35, 12)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "回答2"
        Me.Label10.Visible = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(653, 212)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(35, 12)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "回答1"
        Me.Label9.Visible = False
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(115, 32)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(76, 20)
        Me.Button4.TabIndex = 8
        Me.Button4.Text = "設定を開く"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'StatusBar1
        '
        Me.StatusBar1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StatusBar1.Location = New System.Drawing.Point(0, 340)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(995, 22)
        Me.StatusBar1.TabIndex = 15
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(3, 32)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(106, 20)
        Me.Button8.TabIndex = 16
        Me.Button8.Text = "コメントウィンド表示"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'CheckBox7
        '
        Me.CheckBox7.AutoSize = True
        Me.CheckBox7.Location = New System.Drawing.Point(204, 31)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(69, 16)
        Me.CheckBox7.TabIndex = 17
        Me.CheckBox7.Text = "常に手前"
        Me.CheckBox7.UseVisualStyleBackColor = True
        '
        'AlertWindow1
        '
        Me.AlertWindow1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.AlertWindow1.BackColor2 = System.Drawing.Color.White
        Me.AlertWindow1.MinimumSize = New System.Drawing.Size(10, 10)
        Me.AlertWindow1.Time = 5000
        Me.AlertWindow1.TitleFont = New System.Drawing.Font("MS UI Gothic", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ContextMenuStrip = Me.ContextMenuStrip5
        Me.Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(296, 32)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(135, 15)
        Me.Label4.TabIndex = 29
        Me.Label4.Text = "経過時間:0:00:00"
        '
        'ContextMenuStrip5
        '
        Me.ContextMenuStrip5.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.経過時間表示ToolStripMenuItem, Me.現在時刻表示ToolStripMenuItem, Me.右側を消すToolStripMenuItem})
        Me.ContextMenuStrip5.Name = "ContextMenuStrip5"
        Me.ContextMenuStrip5.Size = New System.Drawing.Size(143, 70)
        '
        '経過時間表示ToolStripMenuItem
        '
        Me.経過時間表示ToolStripMenuItem.Name = "経過時間表示ToolStripMenuItem"
        Me.経過時間表示ToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.経過時間表示ToolStripMenuItem.Text = "経過時間表示"
        '
        '現在時刻表示ToolStripMenuItem
        '
        Me.現在時刻表示ToolStripMenuItem.Name = "現在時刻表示ToolStripMenuItem"
        Me.現在時刻表示ToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.現在時刻表示ToolStripMenuItem.Text = "現在時刻表示"
        '
        '右側を消すToolStripMenuItem
        '
        Me.右側を消すToolStripMenuItem.Name = "右側を消すToolStripMenuItem"
        Me.右側を消すToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.右側を消すToolStripMenuItem.Text = "右側を消す"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.CheckBox11)
        Me.Panel1.Controls.Add(Me.Button14)
        Me.Panel1.Controls.Add(Me.TextBox7)
        Me.Panel1.Controls.Add(Me.TextBox6)
        Me.Panel1.Location = New System.Drawing.Point(0, 314)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(528, 22)
        Me.Panel1.TabIndex = 33
        '
        'CheckBox11
        '
        Me.CheckBox11.AutoSize = True
        Me.CheckBox11.Checked = True
        Me.CheckBox11.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox11.Location = New System.Drawing.Point(477, 2)
        Me.CheckBox11.Name = "CheckBox11"
        Me.CheckBox11.Size = New System.Drawing.Size(42, 16)
        Me.CheckBox11.TabIndex = 3
        Me.CheckBox11.Text = "184"
        Me.CheckBox11.UseVisualStyleBackColor = True
        '
        'Button14
        '
        Me.Button14.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button14.Location = New System.Drawing.Point(413, 3)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(60, 17)
        Me.Button14.TabIndex = 2
        Me.Button14.Text = "投稿"
        Me.Button14.UseVisualStyleBackColor = True
        '
        'TextBox7
        '
        Me.TextBox7.ContextMenuStrip = Me.ContextMenuStrip7
        Me.TextBox7.Location = New System.Drawing.Point(98, 1)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(309, 19)
        Me.TextBox7.TabIndex = 1
        '
        'ContextMenuStrip7
        '
        Me.ContextMenuStrip7.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.twitterpost, Me.URLを短縮するToolStripMenuItem, Me.貼り付けToolStripMenuItem1, Me.切り取りToolStripMenuItem1, Me.すべてを選択ToolStripMenuItem, Me.元に戻すToolStripMenuItem, Me.常にpermToolStripMenuItem})
        Me.ContextMenuStrip7.Name = "ContextMenuStrip7"
        Me.ContextMenuStrip7.Size = New System.Drawing.Size(151, 158)
        '
        'twitterpost
        '
        Me.twitterpost.Name = "twitterpost"
        Me.twitterpost.Size = New System.Drawing.Size(150, 22)
        Me.twitterpost.Text = "Twitterで投稿"
        '
        'URLを短縮するToolStripMenuItem
        '
        Me.URLを短縮するToolStripMenuItem.Name = "URLを短縮するToolStripMenuItem"
        Me.URLを短縮するToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.URLを短縮するToolStripMenuItem.Text = "URLを短縮する"
        '
        '貼り付けToolStripMenuItem1
        '
        Me.貼り付けToolStripMenuItem1.Name = "貼り付けToolStripMenuItem1"
        Me.貼り付けToolStripMenuItem1.Size = New System.Drawing.Size(150, 22)
        Me.貼り付けToolStripMenuItem1.Text = "貼り付け"
        '
        '切り取りToolStripMenuItem1
        '
        Me.切り取りToolStripMenuItem1.Name = "切り取りToolStripMenuItem1"
        Me.切り取りToolStripMenuItem1.Size = New System.Drawing.Size(150, 22)
        Me.切り取りToolStripMenuItem1.Text = "切り取り"
        '
        'すべてを選択ToolStripMenuItem
        '
        Me.すべてを選択ToolStripMenuItem.Name = "すべてを選択ToolStripMenuItem"
        Me.すべてを選択ToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.すべてを選択ToolStripMenuItem.Text = "すべてを選択"
        '
        '元に戻すToolStripMenuItem
        '
        Me.元に戻すToolStripMenuItem.Name = "元に戻すToolStripMenuItem"
        Me.元に戻すToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.元に戻すToolStripMenuItem.Text = "元に戻す"
        '
        '常にpermToolStripMenuItem
        '
        Me.常にpermToolStripMenuItem.Name = "常にpermToolStripMenuItem"
        Me.常にpermToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.常にpermToolStripMenuItem.Text = "常に/permを使う"
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(4, 1)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(89, 19)
        Me.TextBox6.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label50)
        Me.Panel3.Controls.Add(Me.Button59)
        Me.Panel3.Controls.Add(Me.Button58)
        Me.Panel3.Controls.Add(Me.Label44)
        Me.Panel3.Controls.Add(Me.Button11)
        Me.Panel3.Controls.Add(Me.CheckBox7)
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Controls.Add(Me.ComboBox1)
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Controls.Add(Me.TextBox1)
        Me.Panel3.Controls.Add(Me.Button1)
        Me.Panel3.Controls.Add(Me.Button8)
        Me.Panel3.Controls.Add(Me.Button4)
        Me.Panel3.Location = New System.Drawing.Point(1, 2)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(515, 54)
        Me.Panel3.TabIndex = 35
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label50.Location = New System.Drawing.Point(269, 33)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(41, 11)
        Me.Label50.TabIndex = 52
        Me.Label50.Text = "Label50"
        Me.Label50.Visible = False
        '
        'Button59
        '
        Me.Button59.Location = New System.Drawing.Point(449, 32)
        Me.Button59.Name = "Button59"
        Me.Button59.Size = New System.Drawing.Size(75, 23)
        Me.Button59.TabIndex = 52
        Me.Button59.Text = "Button59"
        Me.Button59.UseVisualStyleBackColor = True
        Me.Button59.Visible = False
        '
        'Button58
        '
        Me.Button58.Location = New System.Drawing.Point(169, 5)
        Me.Button58.Name = "Button58"
        Me.Button58.Size = New System.Drawing.Size(44, 20)
        Me.Button58.TabIndex = 51
        Me.Button58.Text = "更新"
        Me.Button58.UseVisualStyleBackColor = True
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label44.Location = New System.Drawing.Point(443, 28)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(0, 12)
        Me.Label44.TabIndex = 50
        Me.Label44.Visible = False
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(437, 2)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(72, 20)
        Me.Button11.TabIndex = 21
        Me.Button11.Text = "放送プレビュー"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowDrop = True
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToOrderColumns = True
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.ColumnHeadersHeight = 25
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView1.ContextMenuStrip = Me.ContextMenuStrip1
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView1.GridColor = System.Drawing.SystemColors.ControlLight
        Me.DataGridView1.Location = New System.Drawing.Point(0, 59)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowHeadersWidth = 50
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(993, 282)
        Me.DataGridView1.TabIndex = 30
        Me.DataGridView1.VirtualMode = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.色をつけるToolStripMenuItem, Me.名前をつけるToolStripMenuItem, Me.メモを追加ToolStripMenuItem, Me.ToolStripSeparator1, Me.コメントをコピーToolStripMenuItem, Me.IDをコピーToolStripMenuItem, Me.IDから名前を取得ToolStripMenuItem, Me.ユーザーページを開くToolStripMenuItem, Me.ToolStripSeparator2, Me.動画を再生するToolStripMenuItem, Me.動画プレビューで見る, Me.YoutubeプレビューToolStripMenuItem, Me.とりあえずマイリストToolStripMenuItem, Me.URLを開くToolStripMenuItem, Me.アンケートに答えるToolStripMenuItem, Me.ToolStripSeparator3, Me.運営コマンドToolStripMenuItem, Me.NGユーザーと追加ToolStripMenuItem, Me.NwayローカルNGに追加, Me.このユーザの放送内コメントToolStripMenuItem, Me.運営権限付与ToolStripMenuItem, Me.ToolStripSeparator4, Me.フォント設定ToolStripMenuItem, Me.表示するビューToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(208, 468)
        '
        '色をつけるToolStripMenuItem
        '
        Me.色をつけるToolStripMenuItem.Name = "色をつけるToolStripMenuItem"
        Me.色をつけるToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.色をつけるToolStripMenuItem.Text = "色をつける"
        '
        '名前をつけるToolStripMenuItem
        '
        Me.名前をつけるToolStripMenuItem.Name = "名前をつけるToolStripMenuItem"
        Me.名前をつけるToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.名前をつけるToolStripMenuItem.Text = "名前をつける"
        '
        'メモを追加ToolStripMenuItem
        '
        Me.メモを追加ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MEMO1ToolStripMenuItem1, Me.MEMO2ToolStripMenuItem1})
        Me.メモを追加ToolStripMenuItem.Name = "メモを追加ToolStripMenuItem"
        Me.メモを追加ToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.メモを追加ToolStripMenuItem.Text = "メモを追加"
        '
        'MEMO1ToolStripMenuItem1
        '
        Me.MEMO1ToolStripMenuItem1.Name = "MEMO1ToolStripMenuItem1"
        Me.MEMO1ToolStripMenuItem1.Size = New System.Drawing.Size(109, 22)
        Me.MEMO1ToolStripMenuItem1.Text = "MEMO1"
        '
        'MEMO2ToolStripMenuItem1
        '
        Me.MEMO2ToolStripMenuItem1.Name = "MEMO2ToolStripMenuItem1"
        Me.MEMO2ToolStripMenuItem1.Size = New System.Drawing.Size(109, 22)
        Me.MEMO2ToolStripMenuItem1.Text = "MEMO2"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(204, 6)
        '
        'コメントをコピーToolStripMenuItem
        '
        Me.コメントをコピーToolStripMenuItem.Name = "コメントをコピーToolStripMenuItem"
        Me.コメントをコピーToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.コメントをコピーToolStripMenuItem.Text = "コメントをコピー"
        '
        'IDをコピーToolStripMenuItem
        '
        Me.IDをコピーToolStripMenuItem.Name = "IDをコピーToolStripMenuItem"
        Me.IDをコピーToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.IDをコピーToolStripMenuItem.Text = "IDをコピー"
        '
        'IDから名前を取得ToolStripMenuItem
        '
        Me.IDから名前を取得ToolStripMenuItem.Name = "IDから名前を取得ToolStripMenuItem"
        Me.IDから名前を取得ToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.IDから名前を取得ToolStripMenuItem.Text = "IDから名前を取得"
        '
        'ユーザーページを開くToolStripMenuItem
        '
        Me.ユーザーページを開くToolStripMenuItem.Name = "ユーザーページを開くToolStripMenuItem"
        Me.ユーザーページを開くToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.ユーザーページを開くToolStripMenuItem.Text = "ユーザーページを開く"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(204, 6)
        '
        '動画を再生するToolStripMenuItem
        '
        Me.動画を再生するToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.メインToolStripMenuItem, Me.メイン音のみToolStripMenuItem, Me.サブToolStripMenuItem, Me.サブ音のみToolStripMenuItem})
        Me.動画を再生するToolStripMenuItem.Name = "動画を再生するToolStripMenuItem"
        Me.動画を再生するToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.動画を再生するToolStripMenuItem.Text = "動画を再生する"
        Me.動画を再生するToolStripMenuItem.Visible = False
        '
        'メインToolStripMenuItem
        '
        Me.メインToolStripMenuItem.Name = "メインToolStripMenuItem"
        Me.メインToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.メインToolStripMenuItem.Text = "メイン"
        '
        'メイン音のみToolStripMenuItem
        '
        Me.メイン音のみToolStripMenuItem.Name = "メイン音のみToolStripMenuItem"
        Me.メイン音のみToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.メイン音のみToolStripMenuItem.Text = "メイン音のみ"
        '
        'サブToolStripMenuItem
        '
        Me.サブToolStripMenuItem.Name = "サブToolStripMenuItem"
        Me.サブToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.サブToolStripMenuItem.Text = "サブ"
        '
        'サブ音のみToolStripMenuItem
        '
        Me.サブ音のみToolStripMenuItem.Name = "サブ音のみToolStripMenuItem"
        Me.サブ音のみToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.サブ音のみToolStripMenuItem.Text = "サブ音のみ"
        '
        '動画プレビューで見る
        '
        Me.動画プレビューで見る.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem3, Me.ToolStripMenuItem4, Me.ToolStripSeparator5, Me.外部用約512384ToolStripMenuItem, Me.外部用約320240ToolStripMenuItem, Me.ToolStripSeparator6, Me.常に新しいウィンドで開くToolStripMenuItem})
        Me.動画プレビューで見る.Name = "動画プレビューで見る"
        Me.動画プレビューで見る.Size = New System.Drawing.Size(207, 22)
        Me.動画プレビューで見る.Text = "動画プレビューで見る"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(184, 22)
        Me.ToolStripMenuItem3.Text = "約512*384"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(184, 22)
        Me.ToolStripMenuItem4.Text = "約320*240"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(181, 6)
        '
        '外部用約512384ToolStripMenuItem
        '
        Me.外部用約512384ToolStripMenuItem.Name = "外部用約512384ToolStripMenuItem"
        Me.外部用約512384ToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.外部用約512384ToolStripMenuItem.Text = "外部用約512*384"
        '
        '外部用約320240ToolStripMenuItem
        '
        Me.外部用約320240ToolStripMenuItem.Name = "外部用約320240ToolStripMenuItem"
        Me.外部用約320240ToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.外部用約320240ToolStripMenuItem.Text = "外部用約320*240"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(181, 6)
        '
        '常に新しいウィンドで開くToolStripMenuItem
        '
        Me.常に新しいウィンドで開くToolStripMenuItem.Name = "常に新しいウィンドで開くToolStripMenuItem"
        Me.常に新しいウィンドで開くToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.常に新しいウィンドで開くToolStripMenuItem.Text = "常に新しいウィンドで開く"
        '
        'YoutubeプレビューToolStripMenuItem
        '
        Me.YoutubeプレビューToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.約512384ToolStripMenuItem, Me.約320240ToolStripMenuItem})
        Me.YoutubeプレビューToolStripMenuItem.Name = "YoutubeプレビューToolStripMenuItem"
        Me.YoutubeプレビューToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.YoutubeプレビューToolStripMenuItem.Text = "youtubeプレビュー"
        '
        '約512384ToolStripMenuItem
        '
        Me.約512384ToolStripMenuItem.Name = "約512384ToolStripMenuItem"
        Me.約512384ToolStripMenuItem.Size = New System.Drawing.Size(124, 22)
        Me.約512384ToolStripMenuItem.Text = "約512*384"
        '
        '約320240ToolStripMenuItem
        '
        Me.約320240ToolStripMenuItem.Name = "約320240ToolStripMenuItem"
        Me.約320240ToolStripMenuItem.Size = New System.Drawing.Size(124, 22)
        Me.約320240ToolStripMenuItem.Text = "約320*240"
        '
        'とりあえずマイリストToolStripMenuItem
        '
        Me.とりあえずマイリストToolStripMenuItem.Name = "とりあえずマイリストToolStripMenuItem"
        Me.とりあえずマイリストToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.とりあえずマイリストToolStripMenuItem.Text = "とりあえずマイリスト"
        Me.とりあえずマイリストToolStripMenuItem.Visible = False
        '
        'URLを開くToolStripMenuItem
        '
        Me.URLを開くToolStripMenuItem.Name = "URLを開くToolStripMenuItem"
        Me.URLを開くToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.URLを開くToolStripMenuItem.Text = "URLを開く"
        Me.URLを開くToolStripMenuItem.Visible = False
        '
        'アンケートに答えるToolStripMenuItem
        '
        Me.アンケートに答えるToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AToolStripMenuItem, Me.BToolStripMenuItem, Me.CToolStripMenuItem, Me.DToolStripMenuItem, Me.EToolStripMenuItem, Me.FToolStripMenuItem, Me.GToolStripMenuItem, Me.HToolStripMenuItem, Me.IToolStripMenuItem})
        Me.アンケートに答えるToolStripMenuItem.Name = "アンケートに答えるToolStripMenuItem"
        Me.アンケートに答えるToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.アンケートに答えるToolStripMenuItem.Text = "アンケートに答える"
        Me.アンケートに答えるToolStripMenuItem.Visible = False
        '
        'AToolStripMenuItem
        '
        Me.AToolStripMenuItem.Name = "AToolStripMenuItem"
        Me.AToolStripMenuItem.Size = New System.Drawing.Size(78, 22)
        Me.AToolStripMenuItem.Text = "A"
        Me.AToolStripMenuItem.Visible = False
        '
        'BToolStripMenuItem
        '
        Me.BToolStripMenuItem.Name = "BToolStripMenuItem"
        Me.BToolStripMenuItem.Size = New System.Drawing.Size(78, 22)
        Me.BToolStripMenuItem.Text = "B"
        Me.BToolStripMenuItem.Visible = False
        '
        'CToolStripMenuItem
        '
        Me.CToolStripMenuItem.Name = "CToolStripMenuItem"
        Me.CToolStripMenuItem.Size = New System.Drawing.Size(78, 22)
        Me.CToolStripMenuItem.Text = "C"
        Me.CToolStripMenuItem.Visible = False
        '
        'DToolStripMenuItem
        '
        Me.DToolStripMenuItem.Name = "DToolStripMenuItem"
        Me.DToolStripMenuItem.Size = New System.Drawing.Size(78, 22)
        Me.DToolStripMenuItem.Text = "D"
        Me.DToolStripMenuItem.Visible = False
        '
        'EToolStripMenuItem
        '
        Me.EToolStripMenuItem.Name = "EToolStripMenuItem"
        Me.EToolStripMenuItem.Size = New System.Drawing.Size(78, 22)
        Me.EToolStripMenuItem.Text = "E"
        Me.EToolStripMenuItem.Visible = False
        '
        'FToolStripMenuItem
        '
        Me.FToolStripMenuItem.Name = "FToolStripMenuItem"
        Me.FToolStripMenuItem.Size = New System.Drawing.Size(78, 22)
        Me.FToolStripMenuItem.Text = "F"
        Me.FToolStripMenuItem.Visible = False
        '
        'GToolStripMenuItem
        '
        Me.GToolStripMenuItem.Name = "GToolStripMenuItem"
        Me.GToolStripMenuItem.Size = New System.Drawing.Size(78, 22)
        Me.GToolStripMenuItem.Text = "G"
        Me.GToolStripMenuItem.Visible = False
        '
        'HToolStripMenuItem
        '
        Me.HToolStripMenuItem.Name = "HToolStripMenuItem"
        Me.HToolStripMenuItem.Size = New System.Drawing.Size(78, 22)
        Me.HToolStripMenuItem.Text = "H"
        Me.HToolStripMenuItem.Visible = False
        '
        'IToolStripMenuItem
        '
        Me.IToolStripMenuItem.Name = "IToolStripMenuItem"
        Me.IToolStripMenuItem.Size = New System.Drawing.Size(78, 22)
        Me.IToolStripMenuItem.Text = "I"
        Me.IToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(204, 6)
        '
        '運営コマンドToolStripMenuItem
        '
        Me.運営コマンドToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StopSubToolStripMenuItem, Me.SwpToolStripMenuItem, Me.StopToolStripMenuItem, Me.PlayToolStripMenuItem, Me.コメント表示位置ToolStripMenuItem})
        Me.運営コマンドToolStripMenuItem.Name = "運営コマンドToolStripMenuItem"
        Me.運営コマンドToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.運営コマンドToolStripMenuItem.Text = "運営コマンド"
        Me.運営コマンドToolStripMenuItem.Visible = False
        '
        'StopSubToolStripMenuItem
        '
        Me.StopSubToolStripMenuItem.Name = "StopSubToolStripMenuItem"
        Me.StopSubToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.StopSubToolStripMenuItem.Text = "/stop sub"
        '
        'SwpToolStripMenuItem
        '
        Me.SwpToolStripMenuItem.Name = "SwpToolStripMenuItem"
        Me.SwpToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.SwpToolStripMenuItem.Text = "/swap"
        '
        'StopToolStripMenuItem
        '
        Me.StopToolStripMenuItem.Name = "StopToolStripMenuItem"
        Me.StopToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.StopToolStripMenuItem.Text = "/stop"
        '
        'PlayToolStripMenuItem
        '
        Me.PlayToolStripMenuItem.Name = "PlayToolStripMenuItem"
        Me.PlayToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.PlayToolStripMenuItem.Text = "/play"
        '
        'コメント表示位置ToolStripMenuItem
        '
        Me.コメント表示位置ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.上のみToolStripMenuItem, Me.下のみToolStripMenuItem, Me.上下ToolStripMenuItem, Me.裏流しToolStripMenuItem, Me.通常ToolStripMenuItem})
        Me.コメント表示位置ToolStripMenuItem.Name = "コメント表示位置ToolStripMenuItem"
        Me.コメント表示位置ToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.コメント表示位置ToolStripMenuItem.Text = "コメント表示位置"
        '
        '上のみToolStripMenuItem
        '
        Me.上のみToolStripMenuItem.Name = "上のみToolStripMenuItem"
        Me.上のみToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.上のみToolStripMenuItem.Text = "上のみ"
        '
        '下のみToolStripMenuItem
        '
        Me.下のみToolStripMenuItem.Name = "下のみToolStripMenuItem"
        Me.下のみToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.下のみToolStripMenuItem.Text = "下のみ"
        '
        '上下ToolStripMenuItem
        '
        Me.上下ToolStripMenuItem.Name = "上下ToolStripMenuItem"
        Me.上下ToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.上下ToolStripMenuItem.Text = "上下"
        '
        '裏流しToolStripMenuItem
        '
        Me.裏流しToolStripMenuItem.Name = "裏流しToolStripMenuItem"
        Me.裏流しToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.裏流しToolStripMenuItem.Text = "裏流し"
        '
        '通常ToolStripMenuItem
        '
        Me.通常ToolStripMenuItem.Name = "通常ToolStripMenuItem"
        Me.通常ToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.通常ToolStripMenuItem.Text = "通常"
        '
        'NGユーザーと追加ToolStripMenuItem
        '
        Me.NGユーザーと追加ToolStripMenuItem.Name = "NGユーザーと追加ToolStripMenuItem"
        Me.NGユーザーと追加ToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.NGユーザーと追加ToolStripMenuItem.Text = "NGユーザーに追加(生主NG)"
        Me.NGユーザーと追加ToolStripMenuItem.Visible = False
        '
        'NwayローカルNGに追加
        '
        Me.NwayローカルNGに追加.Name = "NwayローカルNGに追加"
        Me.NwayローカルNGに追加.Size = New System.Drawing.Size(207, 22)
        Me.NwayローカルNGに追加.Text = "NwayローカルNGに追加"
        Me.NwayローカルNGに追加.Visible = False
        '
        'このユーザの放送内コメントToolStripMenuItem
        '
        Me.このユーザの放送内コメントToolStripMenuItem.Name = "このユーザの放送内コメントToolStripMenuItem"
        Me.このユーザの放送内コメントToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.このユーザの放送内コメントToolStripMenuItem.Text = "このユーザの放送内コメント"
        '
        '運営権限付与ToolStripMenuItem
        '
        Me.運営権限付与ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ＢＳＰコメントToolStripMenuItem, Me.運営コメントToolStripMenuItem})
        Me.運営権限付与ToolStripMenuItem.Name = "運営権限付与ToolStripMenuItem"
        Me.運営権限付与ToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.運営権限付与ToolStripMenuItem.Text = "運営権限付与"
        '
        'ＢＳＰコメントToolStripMenuItem
        '
        Me.ＢＳＰコメントToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BSP付与ToolStripMenuItem, Me.BSP剥奪ToolStripMenuItem})
        Me.ＢＳＰコメントToolStripMenuItem.Name = "ＢＳＰコメントToolStripMenuItem"
        Me.ＢＳＰコメントToolStripMenuItem.Size = New System.Drawing.Size(130, 22)
        Me.ＢＳＰコメントToolStripMenuItem.Text = "ＢＳＰコメント"
        '
        'BSP付与ToolStripMenuItem
        '
        Me.BSP付与ToolStripMenuItem.Name = "BSP付与ToolStripMenuItem"
        Me.BSP付与ToolStripMenuItem.Size = New System.Drawing.Size(94, 22)
        Me.BSP付与ToolStripMenuItem.Text = "付与"
        '
        'BSP剥奪ToolStripMenuItem
        '
        Me.BSP剥奪ToolStripMenuItem.Name = "BSP剥奪ToolStripMenuItem"
        Me.BSP剥奪ToolStripMenuItem.Size = New System.Drawing.Size(94, 22)
        Me.BSP剥奪ToolStripMenuItem.Text = "剥奪"
        '
        '運営コメントToolStripMenuItem
        '
        Me.運営コメントToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.付与ToolStripMenuItem1, Me.剥奪ToolStripMenuItem2})
        Me.運営コメントToolStripMenuItem.Name = "運営コメントToolStripMenuItem"
        Me.運営コメントToolStripMenuItem.Size = New System.Drawing.Size(130, 22)
        Me.運営コメントToolStripMenuItem.Text = "運営コメント"
        '
        '付与ToolStripMenuItem1
        '
        Me.付与ToolStripMenuItem1.Name = "付与ToolStripMenuItem1"
    End Sub

#End Region

End Class
