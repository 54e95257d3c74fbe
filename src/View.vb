''' <summary>
''' cometodatagridに渡す一コメント分の値。
''' </summary>
Public Class View
    ''' <summary>
    ''' no and pre are the only Integer fields; every other value, time included, is carried as a
    ''' string.
    ''' </summary>
    Public no As Integer
    Public message As String
    Public command As String
    Public time As String
    Public name As String
    Public id As String
    Public pre As Integer
    Public vpost As String
End Class

Public Class zerocheck
End Class

''' <summary>
''' Serializable lets the runtime's serializers write instances; Number is held as a string, not as
''' a numeric type.
''' </summary>
<Serializable()> Public Class TestClass
    Public Property Message As String
    Public Property Number As String

    Public Sub New(ByVal message As String, ByVal number As String)
        Me.Message = message
        Me.Number = number
    End Sub
End Class
