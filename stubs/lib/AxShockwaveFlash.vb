' Stand-in for the Shockwave Flash ActiveX control (AxShockwaveFlashObjects), a renderer that can't be had here.
' It keeps the movie and FlashVars it is given and draws nothing.
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace AxShockwaveFlashObjects

    Public Class _IShockwaveFlashEvents_FlashCallEvent
        Public request As String
        Public Sub New(request As String)
            Me.request = request
        End Sub
    End Class

    Public Class _IShockwaveFlashEvents_FSCommandEvent
        Public command As String
        Public args As String
        Public Sub New(command As String, args As String)
            Me.command = command
            Me.args = args
        End Sub
    End Class

    Public Delegate Sub _IShockwaveFlashEvents_FlashCallEventHandler(sender As Object, e As _IShockwaveFlashEvents_FlashCallEvent)
    Public Delegate Sub _IShockwaveFlashEvents_FSCommandEventHandler(sender As Object, e As _IShockwaveFlashEvents_FSCommandEvent)

    Public Class AxShockwaveFlash
        Inherits Control
        Implements ISupportInitialize

        Public Event FlashCall As _IShockwaveFlashEvents_FlashCallEventHandler
        Public Event FSCommand As _IShockwaveFlashEvents_FSCommandEventHandler
        Public Property OcxState As AxHost.State
        Public Property FlashVars As String = ""
        Public Property Movie As String = ""

        Public Sub LoadMovie(layer As Integer, url As String)
            ' Here LoadMovie only records url in Movie and ignores layer, whereas the real Flash
            ' control loads and plays the movie in that layer.
            Movie = url
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
