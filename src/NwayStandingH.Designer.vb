<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NwayStandingH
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.常に手前ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.閉じるToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.number = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Message = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IDNAME = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Time = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.color = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.pre = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.名前をつけるToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.色をつけるToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IDから名前を取得 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.コメントをコピーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IDをコピーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.URLを開くToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ユーザーページを開くToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.このユーザーの枠内コメント座席内ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NGユーザーに追加ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.フォント設定ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.デフォルトに戻すToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.設定ダイアログToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ContextMenuStrip2.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStrip2
        '
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.常に手前ToolStripMenuItem, Me.閉じるToolStripMenuItem})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        Me.ContextMenuStrip2.Size = New System.Drawing.Size(116, 48)
        '
        '常に手前ToolStripMenuItem
        '
        Me.常に手前ToolStripMenuItem.Name = "常に手前ToolStripMenuItem"
        Me.常に手前ToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.常に手前ToolStripMenuItem.Text = "常に手前"
        '
        '閉じるToolStripMenuItem
        '
        Me.閉じるToolStripMenuItem.Name = "閉じるToolStripMenuItem"
        Me.閉じるToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.閉じるToolStripMenuItem.Text = "閉じる"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.number, Me.Message, Me.IDNAME, Me.Time, Me.color, Me.pre})
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(292, 273)
        Me.DataGridView1.TabIndex = 3
        '
        'number
        '
        Me.number.HeaderText = "No"
        Me.number.Name = "number"
        Me.number.Width = 40
        '
        'Message
        '
        Me.Message.HeaderText = "Message"
        Me.Message.Name = "Message"
        Me.Message.Width = 300
        '
        'IDNAME
        '
        Me.IDNAME.HeaderText = "ID&NAME"
        Me.IDNAME.Name = "IDNAME"
        '
        'Time
        '
        Me.Time.HeaderText = "Time"
        Me.Time.Name = "Time"
        '
        'color
        '
        Me.color.HeaderText = "color"
        Me.color.Name = "color"
        '
        'pre
        '
        Me.pre.HeaderText = "pre"
        Me.pre.Name = "pre"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.名前をつけるToolStripMenuItem, Me.色をつけるToolStripMenuItem, Me.IDから名前を取得, Me.ToolStripSeparator1, Me.コメントをコピーToolStripMenuItem, Me.IDをコピーToolStripMenuItem, Me.ToolStripSeparator2, Me.URLを開くToolStripMenuItem, Me.ユーザーページを開くToolStripMenuItem, Me.ToolStripSeparator3, Me.このユーザーの枠内コメント座席内ToolStripMenuItem, Me.NGユーザーに追加ToolStripMenuItem, Me.フォント設定ToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(242, 242)
        '
        '名前をつけるToolStripMenuItem
        '
        Me.名前をつけるToolStripMenuItem.Name = "名前をつけるToolStripMenuItem"
        Me.名前をつけるToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.名前をつけるToolStripMenuItem.Text = "名前をつける"
        '
        '色をつけるToolStripMenuItem
        '
        Me.色をつけるToolStripMenuItem.Name = "色をつけるToolStripMenuItem"
        Me.色をつけるToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.色をつけるToolStripMenuItem.Text = "色をつける"
        '
        'IDから名前を取得
        '
        Me.IDから名前を取得.Name = "IDから名前を取得"
        Me.IDから名前を取得.Size = New System.Drawing.Size(241, 22)
        Me.IDから名前を取得.Text = "IDから名前を取得"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(238, 6)
        '
        'コメントをコピーToolStripMenuItem
        '
        Me.コメントをコピーToolStripMenuItem.Name = "コメントをコピーToolStripMenuItem"
        Me.コメントをコピーToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.コメントをコピーToolStripMenuItem.Text = "コメントをコピー"
        '
        'IDをコピーToolStripMenuItem
        '
        Me.IDをコピーToolStripMenuItem.Name = "IDをコピーToolStripMenuItem"
        Me.IDをコピーToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.IDをコピーToolStripMenuItem.Text = "IDをコピー"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(238, 6)
        '
        'URLを開くToolStripMenuItem
        '
        Me.URLを開くToolStripMenuItem.Name = "URLを開くToolStripMenuItem"
        Me.URLを開くToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.URLを開くToolStripMenuItem.Text = "URLを開く"
        '
        'ユーザーページを開くToolStripMenuItem
        '
        Me.ユーザーページを開くToolStripMenuItem.Name = "ユーザーページを開くToolStripMenuItem"
        Me.ユーザーページを開くToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.ユーザーページを開くToolStripMenuItem.Text = "ユーザーページを開く"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(238, 6)
        '
        'このユーザーの枠内コメント座席内ToolStripMenuItem
        '
        Me.このユーザーの枠内コメント座席内ToolStripMenuItem.Name = "このユーザーの枠内コメント座席内ToolStripMenuItem"
        Me.このユーザーの枠内コメント座席内ToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.このユーザーの枠内コメント座席内ToolStripMenuItem.Text = "このユーザーの枠内コメント(座席内）"
        '
        'NGユーザーに追加ToolStripMenuItem
        '
        Me.NGユーザーに追加ToolStripMenuItem.Name = "NGユーザーに追加ToolStripMenuItem"
        Me.NGユーザーに追加ToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.NGユーザーに追加ToolStripMenuItem.Text = "NGユーザーに追加"
        '
        'フォント設定ToolStripMenuItem
        '
        Me.フォント設定ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.デフォルトに戻すToolStripMenuItem, Me.設定ダイアログToolStripMenuItem})
        Me.フォント設定ToolStripMenuItem.Name = "フォント設定ToolStripMenuItem"
        Me.フォント設定ToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.フォント設定ToolStripMenuItem.Text = "フォント設定"
        '
        'デフォルトに戻すToolStripMenuItem
        '
        Me.デフォルトに戻すToolStripMenuItem.Name = "デフォルトに戻すToolStripMenuItem"
        Me.デフォルトに戻すToolStripMenuItem.Size = New System.Drawing.Size(145, 22)
        Me.デフォルトに戻すToolStripMenuItem.Text = "デフォルトに戻す"
        '
        '設定ダイアログToolStripMenuItem
        '
        Me.設定ダイアログToolStripMenuItem.Name = "設定ダイアログToolStripMenuItem"
        Me.設定ダイアログToolStripMenuItem.Size = New System.Drawing.Size(145, 22)
        Me.設定ダイアログToolStripMenuItem.Text = "設定ダイアログ"
        '
        'Timer1
        '
        '
        'NwayStandingH
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 273)
        Me.Controls.Add(Me.DataGridView1)
        Me.Name = "NwayStandingH"
        Me.Text = "NwayStandingH"
        Me.ContextMenuStrip2.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 常に手前ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 閉じるToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents number As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Message As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IDNAME As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Time As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents color As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents pre As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 名前をつけるToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 色をつけるToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IDから名前を取得 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents コメントをコピーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IDをコピーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents URLを開くToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ユーザーページを開くToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents このユーザーの枠内コメント座席内ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NGユーザーに追加ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents フォント設定ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents デフォルトに戻すToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 設定ダイアログToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
