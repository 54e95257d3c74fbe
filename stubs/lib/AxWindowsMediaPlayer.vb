' Stand-in for the Windows Media Player ActiveX control (AxWMPLib), a device that can't be had here.
' It keeps URL and settings and records play/stop; it plays no sound.
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace AxWMPLib

    Public Class WmpSettings
        Public Property volume As Integer = 50
        Public Property autoStart As Boolean = True
    End Class

    Public Class WmpControls
        Public Property Playing As Boolean
        Public Sub play()
            Playing = True
        End Sub
        Public Sub [stop]()
            Playing = False
        End Sub
    End Class

    Public Class AxWindowsMediaPlayer
        Inherits Control
        Implements ISupportInitialize

        Public Property URL As String = ""
        Public Property OcxState As AxHost.State
        Public ReadOnly Property settings As New WmpSettings
        Public ReadOnly Property Ctlcontrols As New WmpControls

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
