''' <summary>
''' コメントウィンド: 放送のコメント(No、コメント、ID&NAME、時間)を届くたびに出す。
''' </summary>
Public Class Form5
    Inherits System.Windows.Forms.Form

    Friend WithEvents DataGridView1 As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False}

    Public Sub New()
        Text = "コメント"
        Controls.Add(DataGridView1)
    End Sub

    Private Sub Form5_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Binding to Form1's own data source makes this grid show the same rows, including ones
        ' added there later.
        DataGridView1.DataSource = Form1.DataGridView1.DataSource
        ' Only columns 0 to 3 stay visible; with four or fewer columns the loop does nothing.
        For i = 4 To DataGridView1.Columns.Count - 1
            DataGridView1.Columns(i).Visible = False
        Next
    End Sub
End Class
