' Stand-in for the Youryella AlertWindow component (a popup notification), which can't be had here.
' Show() opens a small topmost window with Title, Message, the colours and background image for Time ms;
' clicking it raises Click.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace Youryella.Windows.Forms

    Public Enum AlertIcons
        None
        Information
        Warning
        [Error]
    End Enum

    Public Class AlertWindow
        Inherits Component

        Public Event Click As EventHandler
        Public Property Title As String = ""
        Public Property Message As String = ""
        Public Property Time As Integer = 5000
        Public Property BackColor As Color = SystemColors.Control
        Public Property BackColor2 As Color = Color.White
        Public Property TitleForeColor As Color = Color.Black
        Public Property TitleFont As Font = SystemFonts.CaptionFont
        Public Property BackgroundImage As Image
        Public Property BackgroundImageLayout As ImageLayout = ImageLayout.Tile
        Public Property Icon As AlertIcons
        Public Property ShowCloseButton As Boolean = True
        Public Property MinimumSize As Size
        Public Property IconSize As Size
        Public Property Margin As Padding

        Public Sub Show()
            Dim f As New Form With {.FormBorderStyle = FormBorderStyle.FixedToolWindow, .TopMost = True, .ShowInTaskbar = False,
                .StartPosition = FormStartPosition.Manual, .Size = New Size(Math.Max(260, MinimumSize.Width), Math.Max(110, MinimumSize.Height)),
                .BackColor = BackColor, .BackgroundImage = BackgroundImage, .BackgroundImageLayout = BackgroundImageLayout,
                .ControlBox = ShowCloseButton, .Text = Title}
            Dim area = Screen.PrimaryScreen.WorkingArea
            f.Location = New Point(area.Right - f.Width, area.Bottom - f.Height)
            Dim t As New Label With {.Text = Title, .Font = TitleFont, .ForeColor = TitleForeColor, .Dock = DockStyle.Top, .AutoSize = False, .Height = 24, .BackColor = Color.Transparent}
            Dim m As New Label With {.Text = Message, .Dock = DockStyle.Fill, .BackColor = Color.Transparent}
            f.Controls.Add(m)
            f.Controls.Add(t)
            Dim clicked As EventHandler = Sub(s, e)
                                              RaiseEvent Click(Me, EventArgs.Empty)
                                              f.Close()
                                          End Sub
            AddHandler f.Click, clicked
            AddHandler t.Click, clicked
            AddHandler m.Click, clicked
            Dim timer As New Timer With {.Interval = Math.Max(1, Time)}
            AddHandler timer.Tick, Sub(s, e)
                                       timer.Dispose()
                                       f.Close()
                                   End Sub
            f.Show()
            timer.Start()
        End Sub
    End Class

End Namespace
