Public Class TabPageManager
  Private Shadows _tabPageInfos() As TabPageInfo = Nothing
  Private Shadows _tabControl As TabControl = Nothing

  Private Class TabPageInfo
    Public TabPage As TabPage
    Public Visible As Boolean
    Public Sub New(ByVal page As TabPage, ByVal v As Boolean)
      Me.TabPage = page
      Me.Visible = v
    End Sub
  End Class

  ''' <summary>
  ''' Pages are recorded once, all visible; pages added to the control later are not tracked.
  ''' </summary>
  Public Sub New(ByVal crl As TabControl)
    'タブコントロールからタブページオブジェクトを取得
    _tabControl = crl

    ReDim _tabPageInfos(_tabControl.TabPages.Count - 1)
    For i As Integer = 0 To _tabControl.TabPages.Count - 1
      _tabPageInfos(i) = New TabPageInfo(_tabControl.TabPages(i), True)
    Next i
  End Sub

  ''' <summary>
  ''' index counts recorded pages, not the control's current pages.
  ''' </summary>
  Public Sub ChangeTabPageVisible(ByVal index As Integer, ByVal v As Boolean)
    'コレクションを直接操作する前に、タブコントロールのレイアウトを一時中断する
    '中断せずにやるとすごく点滅してしまう
    If _tabPageInfos(index).Visible = v Then Exit Sub
    _tabPageInfos(index).Visible = v
    Me._tabControl.SuspendLayout()
    ' Rebuilding from the full list puts a shown page back in its original place.
    Me._tabControl.TabPages.Clear()
    For i As Integer = 0 To _tabPageInfos.Length - 1
      If _tabPageInfos(i).Visible Then
        Me._tabControl.TabPages.Add(_tabPageInfos(i).TabPage)
      End If
    Next i
    Me._tabControl.ResumeLayout()
  End Sub

End Class
