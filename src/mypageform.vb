''' <summary>
''' Lists the user's running broadcast in DataGridView1 and connects to it on a double-click. On
''' load the form asks Form1 for its my-page broadcast and positions itself near the mouse. A
''' double-click puts the broadcast number into Form1.TextBox1 and drives Form1.Button1 to connect.
''' Ctrl+S opens Form11.
''' </summary>
Public Class mypageform
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean

        Select Case keyData
            ' Matches only the exact Ctrl+S combination. Ctrl+Shift+S and every other key go on to
            ' the base handling.
            Case Keys.S Or Keys.Control
                Form11.Show()
                Return True
            Case Else
                Return MyBase.ProcessDialogKey(keyData)
        End Select

    End Function
    Private Sub mypageform_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DataGridView1.Dock = DockStyle.Fill

        Me.Text = "放送中の番組一覧、ダブルクリックで接続"
        ' The my page shows the user's running broadcast; its number goes in the 放送番号 column.
        Dim lv As String = Form1.mypage()
        ' Adds one row only when a broadcast was returned, with the number in column index 2, the
        ' column the double-click reads.
        If lv <> "" Then DataGridView1.Rows.Add("", "", lv)

        Dim px As Integer
        Dim py As Integer

        ' Places the window 200 px left of and 100 px above the cursor, keeping the cursor
        ' coordinate on any axis where that would go negative. A cursor at (150, 300) gives (150,
        ' 200).
        If MousePosition.X - 200 < 0 Then
            px = MousePosition.X
        Else
            px = MousePosition.X - 200
        End If
        If MousePosition.Y - 100 < 0 Then
            py = MousePosition.Y
        Else
            py = MousePosition.Y - 100
        End If

        Me.Location = New Point(px, py)
    End Sub

    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        Dim qwe As Integer
        Try
            With DataGridView1
                ' qwe ends as the index of the last selected row, or stays 0 when none is
                ' selected.
                For Each row As DataGridViewRow In DataGridView1.SelectedRows
                    qwe = row.Index
                Next row
                ' A header double-click reports RowIndex -1.
                If e.RowIndex = -1 Then
                    Exit Sub
                ElseIf DataGridView1.RowCount = 0 Then
                    mypagelive = ""
                    ' Close does not leave the handler, so the lines below still run.
                    Me.Close()
                End If
                mypagelive = DataGridView1.Rows.Item(qwe).Cells(2).Value
                ' Form1 connects to it as its 接続 button does, after 切断 if it is connected.
                If Form1.Button1.Text = "切断" Then Form1.Button1.PerformClick()
                Form1.TextBox1.Text = mypagelive
                Form1.Button1.PerformClick()
                Me.Close()
            End With
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)
        Form11.Show()
    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub
End Class
