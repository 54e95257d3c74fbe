' Hosts a Flash live-stream player in a borderless-style form whose height and player offset
' follow four menu toggles, and lets the user post comments through shared variables that
' background threads consume. Form8_Load reads the saved layout values (prelocation, pretopmost,
' preunei, precome, prebar) and builds the layout from them. Each CheckedChanged handler writes
' the matching value back, so every Checked assignment in this class is also persisted. max and
' mini swap between a docked, maximized player and the normal layout, and mini re-runs Form8_Load
' to rebuild it.
Imports System.Threading
Imports System.IO

Public Class Form8
    Dim ippanthre As Thread 'ニコニコ動画内の一般thread
    Dim ippan As String 'ニコニコ動画のthread番号
    Dim mousePoint As Point
    ''' <summary>
    ''' True only between max() and mini(); FlashCall reads it to pick which of the two to call, and
    ''' the T key is ignored while it is set.
    ''' </summary>
    Dim maxflash As Boolean
    ''' <summary>
    ''' Holds the window title saved before a full-screen switch, so the restore path can put it
    ''' back.
    ''' </summary>
    Dim metxt As String
    ''' <summary>
    ''' Win32 message for a right mouse button press outside the client area.
    ''' </summary>
    Const WM_NCRBUTTONDOWN As Integer = &HA4
    ''' <summary>
    ''' Hit-test code meaning the press landed on the title bar; WndProc compares it to WParam.
    ''' </summary>
    Const HTCAPTION As Integer = &H2

    Public Sub New()
        InitializeComponent()
        ' Button1_Click and Button2_Click have no Handles clause, so they are wired here, after
        ' InitializeComponent has created the buttons.
        AddHandler Button1.Click, AddressOf Button1_Click
        AddHandler Button2.Click, AddressOf Button2_Click
    End Sub

    Private Sub 閉じるToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 閉じるToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub 調整バーToolStripMenuItem_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles 調整バーToolStripMenuItem.CheckedChanged
        prebar = 調整バーToolStripMenuItem.Checked
    End Sub

    Private Sub 調整バーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 調整バーToolStripMenuItem.Click
        ' The menu item's check state is flipped here by hand, and its CheckedChanged handler
        ' stores it in prebar. The height comes from a table keyed on the operator-comment and
        ' comment-panel items. For example, turning the bar off with both of those checked gives
        ' 472 + Panel1.Height.
        If 調整バーToolStripMenuItem.Checked = True Then
            調整バーToolStripMenuItem.Checked = False
            If 運営コメント欄ToolStripMenuItem.Checked = True Then
                If コメント欄ToolStripMenuItem.Checked = True Then
                    Me.Height = 472 + Panel1.Height
                Else
                    Me.Height = 472
                End If
            Else
                If コメント欄ToolStripMenuItem.Checked = True Then
                    Me.Height = 411 + Panel1.Height
                Else
                    Me.Height = 411
                End If
            End If
        Else

            ' Turning the bar on uses the same table as Form8_Load. With the operator row off and
            ' the comment panel on, the height is 444 + Panel1.Height.
            If 運営コメント欄ToolStripMenuItem.Checked = True Then
                If コメント欄ToolStripMenuItem.Checked = True Then
                    Me.Height = 533
                Else
                    Me.Height = 533 - Panel1.Height
                End If
            Else
                If コメント欄ToolStripMenuItem.Checked = True Then
                    Me.Height = 444 + Panel1.Height
                Else
                    Me.Height = 444
                End If
            End If
            調整バーToolStripMenuItem.Checked = True
        End If
    End Sub
    <Security.Permissions.UIPermissionAttribute(Security.Permissions.SecurityAction.LinkDemand, Window:=Security.Permissions.UIPermissionWindow.AllWindows)> _
      Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Escape and T are only swallowed (return True) when the Flash control has focus;
        ' otherwise the base class handles them as usual.
        Select Case keyData
            Case Keys.Escape
                If TypeOf Me.ActiveControl Is AxShockwaveFlashObjects.AxShockwaveFlash Then
                    If maxflash Then
                    End If

                    Return True
                End If

            Case Keys.T
                If TypeOf Me.ActiveControl Is AxShockwaveFlashObjects.AxShockwaveFlash Then
                    ' T toggles the adjustment bar exactly as a menu click would, but only while
                    ' the player is not maximized.
                    If maxflash = False Then
                        調整バーToolStripMenuItem_Click(Nothing, Nothing)
                    End If
                    Return True
                End If
        End Select
        Return MyBase.ProcessDialogKey(keyData)

    End Function

    Private Sub Form8_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.Dispose()
        AxShockwaveFlash1.Dispose()

    End Sub
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' A right-click on the title bar opens ContextMenuStrip1 at the cursor, converted to
        ' client coordinates. That message is not passed on, so the default system menu does not
        ' appear.
        If m.Msg = WM_NCRBUTTONDOWN And m.WParam.ToInt32 = HTCAPTION Then
            'コンテキストメニューを表示
            ContextMenuStrip1.Show(Me, Me.PointToClient(Cursor.Position))
        Else
            MyBase.WndProc(m)
        End If
    End Sub

    Private Sub Form8_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' prelocation must hold two integer parts joined by "/", as Form8_LocationChanged writes
        ' it; for example "120/80" gives Point(120, 80).
        ' On a first run it is still empty and the window opens where the save's default puts it.
        If prelocation = "" Then prelocation = "88/88"
        ' CInt throws if either part is not an integer, for example if "/" is missing. Negative
        ' positions such as "-8/-8" parse fine.
        Dim loc() As String = prelocation.Split("/"c)
        Me.Location = New Point(CInt(loc(0).ToString), CInt(loc(1).ToString))
        ゼロプレイヤーToolStripMenuItem.Visible = False
        ' Shifting the player by (-5, -63) pushes its left edge and top strip outside the form,
        ' and the 5-pixel width cut matches the left shift.
        AxShockwaveFlash1.Location = New Point(-5, -63)
        Me.Width -= 5
        Me.Icon = My.Forms.Form1.Icon
        ' Height 411 is the base for the operator row off, panel hidden and bar off. The blocks
        ' below adjust it in a fixed order: operator row, then comment panel, then bar.
        Me.Height = 411
        Panel1.Visible = False
        常に手前ToolStripMenuItem.Checked = pretopmost
        ' Setting Checked here also fires the CheckedChanged handlers, which write the same values
        ' straight back to their stored settings.
        CheckBox3.Checked = ippan184

        If pretopmost Then
            常に手前ToolStripMenuItem.Checked = pretopmost
            Me.TopMost = True
        End If
        ' The operator row is shown by moving the player back to (0, 0), which reveals its top
        ' strip. The height becomes 471 whichever way the comment panel is set at this point.
        If preunei Then
            運営コメント欄ToolStripMenuItem.Checked = True

            AxShockwaveFlash1.Location = New Point(0, 0)
            If コメント欄ToolStripMenuItem.Checked = True Then
                Me.Height = 471
            Else
                Me.Height = 471
            End If
        End If
        ' The panel is added on top of the current height. With preunei set and prebar not set,
        ' the result is 471 + Panel1.Height.
        If precome Then
            TextBox4.MaxLength = 60
            Panel1.Visible = True
            Me.Height += Panel1.Height
            コメント欄ToolStripMenuItem.Checked = True
        End If
        ' If prebar is set, the height is replaced outright from the 533/444 table, so the earlier
        ' height steps only matter when the bar is off.
        If prebar Then

            If 運営コメント欄ToolStripMenuItem.Checked = True Then
                If コメント欄ToolStripMenuItem.Checked = True Then
                    Me.Height = 533
                Else
                    Me.Height = 533 - Panel1.Height
                End If
            Else
                If コメント欄ToolStripMenuItem.Checked = True Then
                    Me.Height = 444 + Panel1.Height
                Else
                    Me.Height = 444
                End If
            End If
            調整バーToolStripMenuItem.Checked = True
        End If
    End Sub

    Private Sub 常に手前ToolStripMenuItem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 常に手前ToolStripMenuItem.CheckedChanged
        pretopmost = 常に手前ToolStripMenuItem.Checked
    End Sub

    Private Sub 常に手前ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 常に手前ToolStripMenuItem.Click
        ' The check state and TopMost change together, and CheckedChanged stores the new state in
        ' pretopmost.
        If 常に手前ToolStripMenuItem.Checked Then
            Me.TopMost = False
            常に手前ToolStripMenuItem.Checked = False
        Else
            常に手前ToolStripMenuItem.Checked = True
            Me.TopMost = True
        End If
    End Sub


    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub
    Private Sub WebBrowser1_ContextMenuChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub WebBrowser1_ContextMenuShowing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.HtmlElementEventArgs)
        e.ReturnValue = False
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        ' Marking Enter and Escape as handled stops those characters from reaching the text box;
        ' KeyDown has already run for the same key by then.
        If e.KeyChar = ControlChars.Cr OrElse e.KeyChar = Chr(27) Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        If TextBox4.Text = "" Then Exit Sub
        ' Enter with non-empty text posts through Button1_Click and then clears the box. Empty
        ' text is ignored before the key is even checked.
        If e.KeyValue = 13 Then
            Button1_Click(Nothing, Nothing)
            TextBox4.Text = ""
        End If
    End Sub

    Private Sub コメント欄ToolStripMenuItem_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles コメント欄ToolStripMenuItem.CheckedChanged
        precome = コメント欄ToolStripMenuItem.Checked
    End Sub

    Private Sub コメント欄ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles コメント欄ToolStripMenuItem.Click
        ' The panel's height is removed from or added to the current form height, so this stays
        ' correct whatever height the other toggles produced.
        If コメント欄ToolStripMenuItem.Checked Then

            Panel1.Visible = False
            Me.Height -= Panel1.Height
            コメント欄ToolStripMenuItem.Checked = False
        Else
            TextBox4.MaxLength = 60
            Panel1.Visible = True
            Me.Height += Panel1.Height
            コメント欄ToolStripMenuItem.Checked = True
        End If
       
    End Sub

    Private Sub 運営コメント欄ToolStripMenuItem_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles 運営コメント欄ToolStripMenuItem.CheckedChanged
        preunei = 運営コメント欄ToolStripMenuItem.Checked
    End Sub

    Private Sub 運営コメント欄ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 運営コメント欄ToolStripMenuItem.Click
        ' Operator-row toggle: off moves the player back to (-5, -63) with a base of 411, and on
        ' moves it to (0, 0) with a base of 471. Either way the comment panel's height is added
        ' when that panel is shown.
        If 運営コメント欄ToolStripMenuItem.Checked = True Then
            運営コメント欄ToolStripMenuItem.Checked = False
            AxShockwaveFlash1.Location = New Point(-5, -63)

            If コメント欄ToolStripMenuItem.Checked = True Then
                Me.Height = 411 + Panel1.Height
            Else
                Me.Height = 411
            End If
        Else
            運営コメント欄ToolStripMenuItem.Checked = True
            AxShockwaveFlash1.Location = New Point(0, 0)
            If コメント欄ToolStripMenuItem.Checked = True Then
                Me.Height = 471 + Panel1.Height
            Else
                Me.Height = 471
            End If

        End If

        ' The adjustment bar is switched off whenever this row is toggled, because the heights set
        ' above are the bar-off values.
        If 調整バーToolStripMenuItem.Checked = True Then
            調整バーToolStripMenuItem.Checked = False

        End If
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        If e.KeyChar = ControlChars.Cr OrElse e.KeyChar = Chr(27) Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If TextBox1.Text = "" Then Exit Sub
        ' Same posting pattern as TextBox4, but through Button2_Click, which always uses the
        ' operator route.
        If e.KeyValue = 13 Then
            Button2_Click(Nothing, Nothing)
            TextBox1.Text = ""
        End If
    End Sub
    Private Sub AxShockwaveFlash1_FlashCall(ByVal sender As Object, ByVal e As AxShockwaveFlashObjects._IShockwaveFlashEvents_FlashCallEvent) Handles AxShockwaveFlash1.FlashCall
        ' InStr returns a 1-based position, so "> 1" requires the text to appear after the first
        ' character of the request; a match at position 1 or no match (0) does nothing.
        If InStr(1, e.request, "toggleMaximizePlayer") > 1 Then
            If maxflash = False Then
                max()
            Else
                mini()
            End If

        End If
        ' Every Flash call request is written to the console, whether or not it matched.
        Console.WriteLine(e.request.ToString)
    End Sub
    Private Sub AxShockwaveFlash1_FSCommand(ByVal sender As Object, ByVal e As AxShockwaveFlashObjects._IShockwaveFlashEvents_FSCommandEvent) Handles AxShockwaveFlash1.FSCommand
        Console.WriteLine(e.command)
    End Sub
    Private Sub max()
        ' The size limit is raised before maximizing, because MaximumSize caps the maximized size.
        ' The player is docked to fill the form and the title is saved into metxt for mini.
        Me.MaximumSize = New Size(Dw + 10, Dh)
        maxflash = True
        AxShockwaveFlash1.Location = New Point(0, 0)
        AxShockwaveFlash1.Dock = DockStyle.Fill
        ControlBox = False
        metxt = Me.Text
        Me.Text = ""
        Panel1.Visible = False
        Me.WindowState = FormWindowState.Maximized
        ' The form is only moved to the origin when oldprereconnect is off; LocationChanged also
        ' skips saving under that same flag.
        If oldprereconnect = False Then
            Me.Location = New Point(0, 0)
        End If

    End Sub
    Private Sub mini()
        Me.WindowState = FormWindowState.Normal
        maxflash = False
        ' The player-menu text picks the restored size: "4:3プレイヤー" gives an 860-wide window, and
        ' anything else gives 562.
        Select Case プレイヤーToolStripMenuItem.Text
            Case "4:3プレイヤー"
                Me.MaximumSize = New Size(860, 539)
                Me.Size = New Size(860, 539)
            Case Else
                Me.MaximumSize = New Size(562, 539)
                Me.Size = New Size(562, 539)
        End Select


        ControlBox = True
        Me.Text = metxt
        AxShockwaveFlash1.Dock = DockStyle.None
        ' The undocked player gets its fixed size and offset back. Form8_Load then rebuilds the
        ' height, menu checks and position from the stored settings.
        AxShockwaveFlash1.Size = New Size(954, 518)
        AxShockwaveFlash1.Location = New Point(-5, -63)
        Form8_Load(Nothing, Nothing)
    End Sub

    Private Sub 全画面コメント欄付ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 全画面コメント欄付ToolStripMenuItem.Click
        ' Full screen with comments works like max/mini but keeps the title bar buttons and the
        ' title text. It still saves metxt so the restore branch can reuse it.
        If 全画面コメント欄付ToolStripMenuItem.Checked = True Then
            全画面コメント欄付ToolStripMenuItem.Checked = False
            Me.WindowState = FormWindowState.Normal
            Select Case プレイヤーToolStripMenuItem.Text
                Case "4:3プレイヤー"
                    Me.MaximumSize = New Size(860, 539)
                    Me.Size = New Size(860, 539)
                Case Else
                    Me.MaximumSize = New Size(562, 539)
                    Me.Size = New Size(562, 539)
            End Select


            Me.Text = metxt
            AxShockwaveFlash1.Dock = DockStyle.None
            AxShockwaveFlash1.Size = New Size(954, 518)
            AxShockwaveFlash1.Location = New Point(-5, -63)
            Form8_Load(Nothing, Nothing)
        Else
            全画面コメント欄付ToolStripMenuItem.Checked = True
            ' Unlike max(), the limit here is exactly Dw by Dh, with no extra 10 pixels.
            Me.MaximumSize = New Size(Dw, Dh)
            AxShockwaveFlash1.Location = New Point(0, 0)
            AxShockwaveFlash1.Dock = DockStyle.Fill
            metxt = Me.Text
            Panel1.Visible = False
            Me.WindowState = FormWindowState.Maximized


        End If
    End Sub

    ''' <summary>
    ''' Re-enables the three menu items that the zero player disables. Every load error is
    ''' swallowed, so a failed load leaves the previous movie in place.
    ''' </summary>
    Private Sub プレイヤーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles プレイヤーToolStripMenuItem.Click
        コメント欄ToolStripMenuItem.Enabled = True
        運営コメント欄ToolStripMenuItem.Enabled = True
        全画面コメント欄付ToolStripMenuItem.Enabled = True
        Try
            ' The menu text names the layout that applies after the switch. From "16:9プレイヤー" it
            ' loads one movie, relabels the item "4:3プレイヤー" and widens the window to 860; the
            ' other branch narrows it to 562.
            If プレイヤーToolStripMenuItem.Text = "16:9プレイヤー" Then
                Try
                    AxShockwaveFlash1.LoadMovie(0, "http://nl.nimg.jp/public/swf/nicoliveplayer.swf?120412102902&v=" & LIVEID & "&languagecode=ja-jp")
                Catch
                End Try


                プレイヤーToolStripMenuItem.Text = "4:3プレイヤー"
                Me.MaximumSize = New Size(860, 539)
                Me.Size = New Size(860, 485)
            Else
                Try
                    ' In this branch the label only changes if LoadMovie does not throw. In the
                    ' branch above it changes regardless.
                    AxShockwaveFlash1.LoadMovie(0, "http://nl.nimg.jp/public/swf/liveplayer11.swf?120329093008&v=" & LIVEID)
                    プレイヤーToolStripMenuItem.Text = "16:9プレイヤー"
                Catch
                End Try
                Me.MaximumSize = New Size(562, 539)
                Me.Size = New Size(562, 539)
            End If
        Catch
        End Try
    End Sub

    Private Sub ContextMenuStrip1_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening

    End Sub

    Private Sub AxShockwaveFlash1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxShockwaveFlash1.Enter

    End Sub

    ''' <summary>
    ''' This item is hidden in Form8_Load. When used, it locks out the comment-layout menus because
    ''' their height tables do not apply at the 860x540 size.
    ''' </summary>
    Private Sub ゼロプレイヤーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ゼロプレイヤーToolStripMenuItem.Click

        Me.MaximumSize = New Size(860, 540)
        Me.Size = New Size(860, 540)
        コメント欄ToolStripMenuItem.Enabled = False
        運営コメント欄ToolStripMenuItem.Enabled = False
        全画面コメント欄付ToolStripMenuItem.Enabled = False
        AxShockwaveFlash1.Location = New Point(0, 0)

        Try
            AxShockwaveFlash1.LoadMovie(0, "http://live.nicovideo.jp/nicoliveplayer.swf?120412102902&standard2&v=" & LIVEID & "&userLanguage=ja-jp")
        Catch

        End Try
    End Sub

    Private Sub WebBrowser1_Navigated(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs)

    End Sub

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs)
        ' File.Delete does not throw when the file is already gone.
        File.Delete(My.Application.Info.DirectoryPath & "\zero.html")
    End Sub

    Private Sub Form8_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        ' Position is only stored while visible and not under oldprereconnect, in the "X/Y" form
        ' that Form8_Load parses; for example Location (120, 80) is saved as "120/80".
        If oldprereconnect Then
            Exit Sub
        End If
        If Me.Visible = False Then Exit Sub
        prelocation = Me.Location.X & "/" & Me.Location.Y
               
    End Sub
    ''' <summary>
    ''' 投稿: Form1のButton14と同じく、放送主なら運営コメント、そうでなければ一般コメント(184)。
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The shared variables are set before the thread starts, because Form1's posting routines
        ' read them rather than taking arguments. For example, with CheckBox3 checked and TextBox3
        ' "red", ippancmd becomes "184 red".
        If TextBox4.Text = "" Then Exit Sub
        If nusi Then
            uneicmd = TextBox3.Text
            uneicome = TextBox4.Text
            Dim th As New System.Threading.Thread(AddressOf Form1.postmastarcoment)
            th.Start()
        Else
            ippancmd = If(CheckBox3.Checked, "184 ", "") & TextBox3.Text
            ippancome = TextBox4.Text
            Dim th As New System.Threading.Thread(AddressOf Form1.postippancome)
            th.Start()
        End If
    End Sub

    ''' <summary>
    ''' TextBox1の文をTextBox2のコマンドで運営コメントにする。
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Unlike Button1_Click, this always uses the operator-comment route, whatever nusi is.
        If TextBox1.Text = "" Then Exit Sub
        uneicmd = TextBox2.Text
        uneicome = TextBox1.Text
        Dim th As New System.Threading.Thread(AddressOf Form1.postmastarcoment)
        th.Start()
    End Sub
End Class
