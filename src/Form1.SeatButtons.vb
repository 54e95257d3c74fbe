' Handles several Form1 controls and declares helper types. Sponsor links first call cookieget
' when the cookies collection is empty, then launch bropath through Shell with a URL. Each
' standing button copies NumericUpDown1 into kakocount, then shows its own form only when the
' matching message-server string is non-empty. Two context menus decide in their Opening handlers
' whether to appear, using Button1's caption, the ComboBox1 browser choice, nusi and perm. The
' nested types add a SQLite REGEXP scalar function, a plain comment record, Win32 interop shapes
' and the delegate signatures the form declares.
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.Collections.Concurrent
Imports System.Text.RegularExpressions
Imports TamioreRemoting
Imports System.Text.Encoding
Imports System.Runtime.CompilerServices
Imports System.Data.SQLite

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Cancels the menu whenever Button1's caption is "切断", before the browser choice is even
    ''' looked at.
    ''' </summary>
    Private Sub brocombocontext_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles brocombocontext.Opening
        If Button1.Text = "切断" Then
            e.Cancel = True
            Exit Sub
        End If
        ' The five listed values have empty Case arms, so they fall through to End Select and
        ' leave e.Cancel False, which lets the menu open.
        Select Case ComboBox1.Text
            Case "IE"
            Case "Chrome"
            Case "Firefox4"
            Case "Firefox4/5/6"
            Case "Firefox4以降"
            ' Any other ComboBox1 text, including an empty one or a value differing only in
            ' spacing or case, suppresses the menu.
            Case Else
                e.Cancel = True
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Loads cookies only when none are held yet, so repeated clicks don't reload them; the URL is
    ''' appended to bropath after a single space and run through Shell.
    ''' </summary>
    Private Sub PictureBox5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If cookies.Count = 0 Then
            cookieget()
        End If
        Shell(bropath + " http://sponsor-one.example/")
    End Sub
    ''' <summary>
    ''' Reuses the handler above; that handler never reads sender or e, so passing Nothing is
    ''' harmless.
    ''' </summary>
    Private Sub PictureBox3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PictureBox5_Click(Nothing, Nothing)
    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' kakocount is updated before the check, so the value is stored even when the form is not
    ''' shown.
    ''' </summary>
    Private Sub Button53_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button53.Click
        kakocount = NumericUpDown1.Value
        ' An empty server string makes the click do nothing else; the button stays enabled.
        If Arena_Messagesever = "" Then
        Else
            ' Once disabled, further clicks do nothing until other code enables the button again.
            Button53.Enabled = False
            NwaystadingArena.Show()
        End If

    End Sub

    ''' <summary>
    ''' Same pattern as Button53, but gated on StadingA_Messagesever and showing NwayStandingA.
    ''' </summary>
    Private Sub Button54_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button54.Click
        kakocount = NumericUpDown1.Value
        If StadingA_Messagesever = "" Then
        Else
            Button54.Enabled = False
            NwayStandingA.Show()
        End If
    End Sub

    Private Sub Button55_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button55.Click
        kakocount = NumericUpDown1.Value
        If StadingB_Messagesever = "" Then
        Else

            Button55.Enabled = False
            NwayStandingB.Show()
        End If
    End Sub

    Private Sub Button56_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button56.Click
        kakocount = NumericUpDown1.Value
        If StadingC_Messagesever = "" Then
        Else

            Button56.Enabled = False
            NwayStandingC.Show()
        End If
    End Sub

    ''' <summary>
    ''' Button15 follows the same pattern for the D server and form despite its lower number.
    ''' </summary>
    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        kakocount = NumericUpDown1.Value
        If StadingD_Messagesever = "" Then
        Else

            Button15.Enabled = False
            NwayStandingD.Show()
        End If
    End Sub
    Private Sub Button70_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button70.Click
        kakocount = NumericUpDown1.Value
        If StadingE_Messagesever = "" Then
        Else

            Button70.Enabled = False
            NwayStandingE.Show()
        End If
    End Sub

    ''' <summary>
    ''' Unlike the standing buttons, this opens the form unconditionally and touches neither
    ''' kakocount nor its own Enabled state.
    ''' </summary>
    Private Sub Button71_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button71.Click

        Nwayallcomment.Show()

    End Sub

    Private Sub Button72_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button72.Click
        kakocount = NumericUpDown1.Value
        If StadingF_Messagesever = "" Then
        Else
            Button72.Enabled = False
            NwayStandingF.Show()
        End If

    End Sub

    Private Sub Button73_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button73.Click
        kakocount = NumericUpDown1.Value
        If StadingG_Messagesever = "" Then
        Else
            Button73.Enabled = False
            NwayStandingG.Show()
        End If
    End Sub

    Private Sub Button74_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button74.Click
        kakocount = NumericUpDown1.Value
        If StadingH_Messagesever = "" Then
        Else
            Button74.Enabled = False
            NwayStandingH.Show()
        End If
    End Sub

    Private Sub Button75_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button75.Click
        kakocount = NumericUpDown1.Value
        If StadingI_Messagesever = "" Then
        Else
            Button75.Enabled = False
            NwayStandingI.Show()
        End If
    End Sub

    Private Sub twitterpost_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles twitterpost.Click
        twitterpostform.Show()
    End Sub

    ''' <summary>
    ''' Mirrors the check box into extendtwitterflag on every change, so the flag always equals the
    ''' box's current state.
    ''' </summary>
    Private Sub extendtwitterpostcheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles extendtwitterpostcheck.CheckedChanged
        extendtwitterflag = extendtwitterpostcheck.Checked
    End Sub

    ''' <summary>
    ''' Same flow as PictureBox5_Click, with a different URL.
    ''' </summary>
    Private Sub LinkLabel2_LinkClicked_1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        If cookies.Count = 0 Then
            cookieget()
        End If
        Shell(bropath + " http://sponsor-two.example/")
    End Sub


    Private Sub LinkLabel3_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        LinkLabel2_LinkClicked_1(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' The item is visible only while nusi is True, and its check mark is re-read from perm each
    ''' time the menu opens, so changes to perm made elsewhere show up.
    ''' </summary>
    Private Sub ContextMenuStrip7_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip7.Opening
        常にpermToolStripMenuItem.Visible = nusi
        If perm Then
            常にpermToolStripMenuItem.Checked = True
        Else

            常にpermToolStripMenuItem.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' Flips the check mark and perm together, keeping them equal; for example, an unchecked item
    ''' becomes checked and perm becomes True.
    ''' </summary>
    Private Sub 常にpermToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 常にpermToolStripMenuItem.Click
        If 常にpermToolStripMenuItem.Checked = False Then
            常にpermToolStripMenuItem.Checked = True
            perm = True
        Else
            常にpermToolStripMenuItem.Checked = False
            perm = False
        End If
    End Sub

    Private Sub Button77_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button77.Click

    End Sub

    Private Sub aiconfig_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Registers a three-argument SQL function, called as REGEXP(text, pattern, options); options
    ''' is cast to RegexOptions, so passing 1 gives IgnoreCase.
    ''' </summary>
    <SQLiteFunction(Name:="REGEXP", Arguments:=3, FuncType:=FunctionType.Scalar)> _
    Public Class Regexp
        Inherits SQLiteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            ' args(0) is the input and args(1) the pattern; Convert.ToString turns a NULL value
            ' into an empty string instead of throwing, and an invalid pattern throws from
            ' Regex.IsMatch.
            Dim e As Object = Regex.IsMatch(System.Convert.ToString(args(0)), System.Convert.ToString(args(1)), CType(args(2), RegexOptions))
            Return e
        End Function
    End Class

    ''' <summary>
    ''' Only public fields and no constructor, so a new instance starts with 0 for the integers and
    ''' Nothing for the strings.
    ''' </summary>
    Public Class comentyou
        Public _no As Integer
        Public _comment As String
        Public _id As String
        Public _mail As String
        Public _vpost As String
        Public _prepre As Integer
    End Class

    ''' <summary>
    ''' Has the shape of a Win32 EnumWindows callback: it receives each window handle, and a nonzero
    ''' return continues the enumeration.
    ''' </summary>
    Private Delegate Function EnumerateWindowsCallback(ByVal hWnd As IntPtr, ByVal lParam As Integer) As Integer

    ''' <summary>
    ''' Mirrors the Win32 FLASHWINFO layout used by FlashWindowEx; fields are laid out sequentially,
    ''' so their order must not change, and cbSize must hold the structure's byte size before the
    ''' call.
    ''' </summary>
    Private Structure FLASHWINFO
        Public cbSize As Integer
        Public hwnd As IntPtr
        Public dwFlags As Integer
        Public uCount As Integer
        Public dwTimeout As Integer
    End Structure

    ''' <summary>
    ''' Negative indexes for GetWindowLong and SetWindowLong, matching the Win32 GWL_ constants; the
    ''' values must not be renumbered.
    ''' </summary>
    Private Enum GWL As Integer
        WINDPROC = -4
        HINSTANCE = -6
        HWNDPARENT = -8
        STYLE = -16
        EXSTYLE = -20
        USERDATA = -21
        ID = -12
    End Enum

    Private Delegate Sub _givethcolor(ByVal row As Integer, ByVal color As System.Drawing.Color)
    Private Delegate Sub anketolabel(ByVal ankestring As List(Of String))
    Public Delegate Sub ativeview(ByVal cometime As Object, ByVal ippanid As Object)
    Public Delegate Sub autocone(ByVal message As String)
    Private Delegate Sub bo()
    Private Delegate Sub coirai()
    ''' <summary>
    ''' Every parameter is typed Object, so a delegate of this type accepts any argument without
    ''' compile-time checks.
    ''' </summary>
    Public Delegate Sub come(ByVal no As Object, ByVal message As Object, ByVal command As Object, ByVal time As Object, ByVal name As Object, ByVal id As Object, ByVal pre As Object, ByVal prepre As Object, ByVal vpost As Object, ByVal color As Object, ByVal onlyname As Object, ByVal memo1 As Object, ByVal memo2 As Object, ByVal locale As Object, ByVal socre As Object)
    Private Delegate Sub comes(ByVal no2 As Object, ByVal comment As Object, ByVal id As Object, ByVal mail As Object, ByVal data As Object, ByVal prepre As Object)
    Public Delegate Sub cometest(ByVal res As Object)
    Private Delegate Sub cometopop(ByVal lv As String, ByVal title As String, ByVal imgurl As String)
    Private Delegate Sub cookiegetsub()
    Private Delegate Sub datagridviewsort()
    Public Delegate Sub dis()
    Public Delegate Sub dougasyutoku2(ByVal Status As String, ByVal amesssage As String, ByVal url As String)
    Private Delegate Sub eae()
    Public Delegate Sub exsound()
    Public Delegate Sub extwitter()
    Public Delegate Sub forlabel4(ByVal mina As Integer)
    Private Delegate Sub ngchecktuuti(ByVal no2 As Integer)
    Public Delegate Sub nusiforlabel4(ByVal lestsecond As Integer, ByVal mina As Integer)
    Public Delegate Sub nusistop()
    Public Delegate Sub nusitime(ByVal lestsecond As Double, ByVal mina As Double)
    Public Delegate Sub nusiyoucom(ByVal msg As Object, ByVal url As Object)
    Public Delegate Sub previewclose()
    Public Delegate Sub ps()
    Public Delegate Sub ps3()
    Public Delegate Sub realtimetuti(ByVal count As Object, ByVal come As Object)
    Public Delegate Sub scroll1()
    Public Delegate Sub timerend()
    Public Delegate Sub timet(ByVal nowtime As DateTime)
    Public Delegate Sub youtube(ByVal title As String, ByVal title2 As String)

End Class
