<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class command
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.purple2 = New System.Windows.Forms.Button
        Me.white2 = New System.Windows.Forms.Button
        Me.blue2 = New System.Windows.Forms.Button
        Me.green2 = New System.Windows.Forms.Button
        Me.yellow2 = New System.Windows.Forms.Button
        Me.orange2 = New System.Windows.Forms.Button
        Me.red2 = New System.Windows.Forms.Button
        Me.black = New System.Windows.Forms.Button
        Me.purple = New System.Windows.Forms.Button
        Me.blue = New System.Windows.Forms.Button
        Me.cayn = New System.Windows.Forms.Button
        Me.Green = New System.Windows.Forms.Button
        Me.yellow = New System.Windows.Forms.Button
        Me.orange = New System.Windows.Forms.Button
        Me.pink = New System.Windows.Forms.Button
        Me.red = New System.Windows.Forms.Button
        Me.white = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.small = New System.Windows.Forms.Button
        Me.mide = New System.Windows.Forms.Button
        Me.big = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.ue = New System.Windows.Forms.Button
        Me.shita = New System.Windows.Forms.Button
        Me.nom = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.purple2)
        Me.GroupBox1.Controls.Add(Me.white2)
        Me.GroupBox1.Controls.Add(Me.blue2)
        Me.GroupBox1.Controls.Add(Me.green2)
        Me.GroupBox1.Controls.Add(Me.yellow2)
        Me.GroupBox1.Controls.Add(Me.orange2)
        Me.GroupBox1.Controls.Add(Me.red2)
        Me.GroupBox1.Controls.Add(Me.black)
        Me.GroupBox1.Controls.Add(Me.purple)
        Me.GroupBox1.Controls.Add(Me.blue)
        Me.GroupBox1.Controls.Add(Me.cayn)
        Me.GroupBox1.Controls.Add(Me.Green)
        Me.GroupBox1.Controls.Add(Me.yellow)
        Me.GroupBox1.Controls.Add(Me.orange)
        Me.GroupBox1.Controls.Add(Me.pink)
        Me.GroupBox1.Controls.Add(Me.red)
        Me.GroupBox1.Controls.Add(Me.white)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(144, 65)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "カラー"
        '
        'purple2
        '
        Me.purple2.BackColor = System.Drawing.Color.Purple
        Me.purple2.Location = New System.Drawing.Point(111, 34)
        Me.purple2.Name = "purple2"
        Me.purple2.Size = New System.Drawing.Size(10, 10)
        Me.purple2.TabIndex = 19
        Me.purple2.UseVisualStyleBackColor = False
        '
        'white2
        '
        Me.white2.BackColor = System.Drawing.Color.White
        Me.white2.Location = New System.Drawing.Point(21, 34)
        Me.white2.Name = "white2"
        Me.white2.Size = New System.Drawing.Size(10, 10)
        Me.white2.TabIndex = 18
        Me.white2.UseVisualStyleBackColor = False
        '
        'blue2
        '
        Me.blue2.BackColor = System.Drawing.Color.Blue
        Me.blue2.Location = New System.Drawing.Point(95, 34)
        Me.blue2.Name = "blue2"
        Me.blue2.Size = New System.Drawing.Size(10, 10)
        Me.blue2.TabIndex = 17
        Me.blue2.UseVisualStyleBackColor = False
        '
        'green2
        '
        Me.green2.BackColor = System.Drawing.Color.Green
        Me.green2.Location = New System.Drawing.Point(80, 34)
        Me.green2.Name = "green2"
        Me.green2.Size = New System.Drawing.Size(10, 10)
        Me.green2.TabIndex = 14
        Me.green2.UseVisualStyleBackColor = False
        '
        'yellow2
        '
        Me.yellow2.BackColor = System.Drawing.Color.Yellow
        Me.yellow2.Location = New System.Drawing.Point(65, 34)
        Me.yellow2.Name = "yellow2"
        Me.yellow2.Size = New System.Drawing.Size(10, 10)
        Me.yellow2.TabIndex = 13
        Me.yellow2.UseVisualStyleBackColor = False
        '
        'orange2
        '
        Me.orange2.BackColor = System.Drawing.Color.Orange
        Me.orange2.Location = New System.Drawing.Point(50, 34)
        Me.orange2.Name = "orange2"
        Me.orange2.Size = New System.Drawing.Size(10, 10)
        Me.orange2.TabIndex = 11
        Me.orange2.UseVisualStyleBackColor = False
        '
        'red2
        '
        Me.red2.BackColor = System.Drawing.Color.Red
        Me.red2.Location = New System.Drawing.Point(35, 34)
        Me.red2.Name = "red2"
        Me.red2.Size = New System.Drawing.Size(10, 10)
        Me.red2.TabIndex = 10
        Me.red2.UseVisualStyleBackColor = False
        '
        'black
        '
        Me.black.BackColor = System.Drawing.Color.Black
        Me.black.Location = New System.Drawing.Point(6, 34)
        Me.black.Name = "black"
        Me.black.Size = New System.Drawing.Size(10, 10)
        Me.black.TabIndex = 9
        Me.black.UseVisualStyleBackColor = False
        '
        'purple
        '
        Me.purple.BackColor = System.Drawing.Color.Purple
        Me.purple.Location = New System.Drawing.Point(126, 18)
        Me.purple.Name = "purple"
        Me.purple.Size = New System.Drawing.Size(10, 10)
        Me.purple.TabIndex = 7
        Me.purple.UseVisualStyleBackColor = False
        '
        'blue
        '
        Me.blue.BackColor = System.Drawing.Color.Blue
        Me.blue.Location = New System.Drawing.Point(111, 18)
        Me.blue.Name = "blue"
        Me.blue.Size = New System.Drawing.Size(10, 10)
        Me.blue.TabIndex = 8
        Me.blue.UseVisualStyleBackColor = False
        '
        'cayn
        '
        Me.cayn.BackColor = System.Drawing.Color.Cyan
        Me.cayn.Location = New System.Drawing.Point(96, 18)
        Me.cayn.Name = "cayn"
        Me.cayn.Size = New System.Drawing.Size(10, 10)
        Me.cayn.TabIndex = 7
        Me.cayn.UseVisualStyleBackColor = False
        '
        'Green
        '
        Me.Green.BackColor = System.Drawing.Color.Green
        Me.Green.Location = New System.Drawing.Point(81, 18)
        Me.Green.Name = "Green"
        Me.Green.Size = New System.Drawing.Size(10, 10)
        Me.Green.TabIndex = 6
        Me.Green.UseVisualStyleBackColor = False
        '
        'yellow
        '
        Me.yellow.BackColor = System.Drawing.Color.Yellow
        Me.yellow.Location = New System.Drawing.Point(66, 18)
        Me.yellow.Name = "yellow"
        Me.yellow.Size = New System.Drawing.Size(10, 10)
        Me.yellow.TabIndex = 5
        Me.yellow.UseVisualStyleBackColor = False
        '
        'orange
        '
        Me.orange.BackColor = System.Drawing.Color.Orange
        Me.orange.Location = New System.Drawing.Point(51, 18)
        Me.orange.Name = "orange"
        Me.orange.Size = New System.Drawing.Size(10, 10)
        Me.orange.TabIndex = 4
        Me.orange.UseVisualStyleBackColor = False
        '
        'pink
        '
        Me.pink.BackColor = System.Drawing.Color.Pink
        Me.pink.Location = New System.Drawing.Point(36, 18)
        Me.pink.Name = "pink"
        Me.pink.Size = New System.Drawing.Size(10, 10)
        Me.pink.TabIndex = 3
        Me.pink.UseVisualStyleBackColor = False
        '
        'red
        '
        Me.red.BackColor = System.Drawing.Color.Red
        Me.red.Location = New System.Drawing.Point(21, 18)
        Me.red.Name = "red"
        Me.red.Size = New System.Drawing.Size(10, 10)
        Me.red.TabIndex = 2
        Me.red.UseVisualStyleBackColor = False
        '
        'white
        '
        Me.white.BackColor = System.Drawing.Color.White
        Me.white.Location = New System.Drawing.Point(6, 18)
        Me.white.Name = "white"
        Me.white.Size = New System.Drawing.Size(10, 10)
        Me.white.TabIndex = 1
        Me.white.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.small)
        Me.GroupBox2.Controls.Add(Me.mide)
        Me.GroupBox2.Controls.Add(Me.big)
        Me.GroupBox2.Location = New System.Drawing.Point(9, 74)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(144, 43)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "サイズ"
        '
        'small
        '
        Me.small.Location = New System.Drawing.Point(82, 11)
        Me.small.Name = "small"
        Me.small.Size = New System.Drawing.Size(23, 23)
        Me.small.TabIndex = 4
        Me.small.Text = "小"
        Me.small.UseVisualStyleBackColor = True
        '
        'mide
        '
        Me.mide.Location = New System.Drawing.Point(51, 11)
        Me.mide.Name = "mide"
        Me.mide.Size = New System.Drawing.Size(23, 23)
        Me.mide.TabIndex = 3
        Me.mide.Text = "中"
        Me.mide.UseVisualStyleBackColor = True
        '
        'big
        '
        Me.big.Location = New System.Drawing.Point(20, 11)
        Me.big.Name = "big"
        Me.big.Size = New System.Drawing.Size(23, 23)
        Me.big.TabIndex = 2
        Me.big.Text = "大"
        Me.big.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ue)
        Me.GroupBox3.Controls.Add(Me.shita)
        Me.GroupBox3.Controls.Add(Me.nom)
        Me.GroupBox3.Location = New System.Drawing.Point(9, 123)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(144, 43)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "位置"
        '
        'ue
        '
        Me.ue.Location = New System.Drawing.Point(82, 11)
        Me.ue.Name = "ue"
        Me.ue.Size = New System.Drawing.Size(23, 23)
        Me.ue.TabIndex = 4
        Me.ue.Text = "上"
        Me.ue.UseVisualStyleBackColor = True
        '
        'shita
        '
        Me.shita.Location = New System.Drawing.Point(51, 11)
        Me.shita.Name = "shita"
        Me.shita.Size = New System.Drawing.Size(23, 23)
        Me.shita.TabIndex = 3
        Me.shita.Text = "下"
        Me.shita.UseVisualStyleBackColor = True
        '
        'nom
        '
        Me.nom.Location = New System.Drawing.Point(20, 11)
        Me.nom.Name = "nom"
        Me.nom.Size = New System.Drawing.Size(23, 23)
        Me.nom.TabIndex = 2
        Me.nom.Text = "普"
        Me.nom.UseVisualStyleBackColor = True
        '
        'command
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(160, 169)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "command"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "command"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents pink As System.Windows.Forms.Button
    Friend WithEvents red As System.Windows.Forms.Button
    Friend WithEvents white As System.Windows.Forms.Button
    Friend WithEvents orange As System.Windows.Forms.Button
    Friend WithEvents yellow As System.Windows.Forms.Button
    Friend WithEvents cayn As System.Windows.Forms.Button
    Friend WithEvents Green As System.Windows.Forms.Button
    Friend WithEvents purple As System.Windows.Forms.Button
    Friend WithEvents blue As System.Windows.Forms.Button
    Friend WithEvents blue2 As System.Windows.Forms.Button
    Friend WithEvents green2 As System.Windows.Forms.Button
    Friend WithEvents yellow2 As System.Windows.Forms.Button
    Friend WithEvents orange2 As System.Windows.Forms.Button
    Friend WithEvents red2 As System.Windows.Forms.Button
    Friend WithEvents black As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents small As System.Windows.Forms.Button
    Friend WithEvents mide As System.Windows.Forms.Button
    Friend WithEvents big As System.Windows.Forms.Button
    Friend WithEvents purple2 As System.Windows.Forms.Button
    Friend WithEvents white2 As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ue As System.Windows.Forms.Button
    Friend WithEvents shita As System.Windows.Forms.Button
    Friend WithEvents nom As System.Windows.Forms.Button
End Class
