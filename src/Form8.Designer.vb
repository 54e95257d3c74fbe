<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form8
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form8))
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.閉じるToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.調整バーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.常に手前ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.コメント欄ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.運営コメント欄ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.全画面コメント欄付ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.プレイヤーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ゼロプレイヤーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.AxShockwaveFlash1 = New AxShockwaveFlashObjects.AxShockwaveFlash()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.AxShockwaveFlash1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.閉じるToolStripMenuItem, Me.調整バーToolStripMenuItem, Me.常に手前ToolStripMenuItem, Me.コメント欄ToolStripMenuItem, Me.運営コメント欄ToolStripMenuItem, Me.全画面コメント欄付ToolStripMenuItem, Me.プレイヤーToolStripMenuItem, Me.ゼロプレイヤーToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(164, 202)
        '
        '閉じるToolStripMenuItem
        '
        Me.閉じるToolStripMenuItem.Name = "閉じるToolStripMenuItem"
        Me.閉じるToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.閉じるToolStripMenuItem.Text = "閉じる"
        '
        '調整バーToolStripMenuItem
        '
        Me.調整バーToolStripMenuItem.Name = "調整バーToolStripMenuItem"
        Me.調整バーToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.調整バーToolStripMenuItem.Text = "調整バー"
        '
        '常に手前ToolStripMenuItem
        '
        Me.常に手前ToolStripMenuItem.Checked = True
        Me.常に手前ToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.常に手前ToolStripMenuItem.Name = "常に手前ToolStripMenuItem"
        Me.常に手前ToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.常に手前ToolStripMenuItem.Text = "常に手前"
        '
        'コメント欄ToolStripMenuItem
        '
        Me.コメント欄ToolStripMenuItem.Name = "コメント欄ToolStripMenuItem"
        Me.コメント欄ToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.コメント欄ToolStripMenuItem.Text = "コメント欄"
        '
        '運営コメント欄ToolStripMenuItem
        '
        Me.運営コメント欄ToolStripMenuItem.Name = "運営コメント欄ToolStripMenuItem"
        Me.運営コメント欄ToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.運営コメント欄ToolStripMenuItem.Text = "運営コメント欄表示"
        '
        '全画面コメント欄付ToolStripMenuItem
        '
        Me.全画面コメント欄付ToolStripMenuItem.Name = "全画面コメント欄付ToolStripMenuItem"
        Me.全画面コメント欄付ToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.全画面コメント欄付ToolStripMenuItem.Text = "全画面コメント欄付"
        '
        'プレイヤーToolStripMenuItem
        '
        Me.プレイヤーToolStripMenuItem.Name = "プレイヤーToolStripMenuItem"
        Me.プレイヤーToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.プレイヤーToolStripMenuItem.Text = "16:9プレイヤー"
        '
        'ゼロプレイヤーToolStripMenuItem
        '
        Me.ゼロプレイヤーToolStripMenuItem.Name = "ゼロプレイヤーToolStripMenuItem"
        Me.ゼロプレイヤーToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.ゼロプレイヤーToolStripMenuItem.Text = "ゼロプレイヤー"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.CheckBox3)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.TextBox4)
        Me.Panel1.Controls.Add(Me.TextBox3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 480)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(542, 24)
        Me.Panel1.TabIndex = 5
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(444, 3)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(42, 16)
        Me.CheckBox3.TabIndex = 7
        Me.CheckBox3.Text = "184"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(389, 3)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(50, 19)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "投稿"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(114, 3)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(269, 19)
        Me.TextBox4.TabIndex = 5
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(6, 3)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(100, 19)
        Me.TextBox3.TabIndex = 4
        '
        'AxShockwaveFlash1
        '
        Me.AxShockwaveFlash1.Enabled = True
        Me.AxShockwaveFlash1.Location = New System.Drawing.Point(3, -3)
        Me.AxShockwaveFlash1.Name = "AxShockwaveFlash1"
        Me.AxShockwaveFlash1.OcxState = CType(resources.GetObject("AxShockwaveFlash1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxShockwaveFlash1.Size = New System.Drawing.Size(954, 518)
        Me.AxShockwaveFlash1.TabIndex = 6
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(180, 424)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(289, 22)
        Me.TextBox1.TabIndex = 8
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(0, 424)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(176, 22)
        Me.TextBox2.TabIndex = 9
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(0, 0)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 8
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(100, 50)
        Me.PictureBox1.TabIndex = 7
        Me.PictureBox1.TabStop = False
        '
        'Form8
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(542, 504)
        Me.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.AxShockwaveFlash1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximumSize = New System.Drawing.Size(562, 539)
        Me.Name = "Form8"
        Me.Text = "プレビュー"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.AxShockwaveFlash1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 閉じるToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 調整バーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 常に手前ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents コメント欄ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AxShockwaveFlash1 As AxShockwaveFlashObjects.AxShockwaveFlash
    Friend WithEvents 運営コメント欄ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents 全画面コメント欄付ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents プレイヤーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ゼロプレイヤーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
