''' <summary>
''' 放送中一覧(mypageform)の設定。
''' </summary>
Public Class Form11
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The caption is the only setup this constructor performs.
    ''' </summary>
    Public Sub New()
        Text = "放送中一覧の設定"
    End Sub
End Class
