''' <summary>
''' Edits the shared text in Form1.TextBox6 from three groups of buttons: colour, size, and the
''' ue/shita pair. Each button handler first strips any word from its own group that is already in
''' the text, then appends its own word after a space, and finally calls fsc to drop the leading
''' spaces that appending to an empty or stripped text leaves behind. The white, mide and nom
''' buttons only strip and trim. On load the window is placed near the pointer and kept on top, and
''' the swatches are painted. Some buttons are enabled only when is_premium is not 0.
''' </summary>
Public Class command

    ''' <summary>
    ''' Trims leading spaces from TextBox6 by finding the 1-based position of the first non-space
    ''' character and keeping the text from there on. For "  red" the loop stops at i = 3 and Mid
    ''' returns "red". Trailing spaces are left alone.
    ''' </summary>
    Private Sub fsc()

        Dim i As Integer = 1
        Dim str As String
        Dim str1 As Integer


        ' str1 is set before the test. After the loop it holds the first non-space position, or
        ' the length when every character is a space, which keeps one space. On empty text the
        ' loop never runs and str1 stays 0.
        For i = 1 To Form1.TextBox6.Text.Length

            str = Mid(Form1.TextBox6.Text, i, 1)
            str1 = i

            If str <> " " Then

                Exit For
            End If


        Next
        ' Mid with a start of 0 throws, so on empty text the exception is swallowed here and the
        ' text is left unchanged.
        Try
            Form1.TextBox6.Text = Mid(Form1.TextBox6.Text, str1, Len(Form1.TextBox6.Text))
        Catch

        End Try
    End Sub
    Private Sub command_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The left edge lines up with Form1, and the bottom edge sits 20 pixels above the
        ' pointer's screen Y.
        Me.Location = New Point(Form1.Location.X, Control.MousePosition.Y - Me.Height - 20)

        Me.TopMost = True

        white.BackColor = Color.FromArgb(255, 255, 255)
        red.BackColor = Color.FromArgb(255, 0, 0)
        pink.BackColor = Color.FromArgb(255, 128, 128)
        orange.BackColor = Color.FromArgb(255, 204, 0)
        yellow.BackColor = Color.FromArgb(255, 255, 0)
        Green.BackColor = Color.FromArgb(0, 255, 0)
        cayn.BackColor = Color.FromArgb(0, 255, 255)
        blue.BackColor = Color.FromArgb(0, 0, 255)
        purple.BackColor = Color.FromArgb(192, 0, 255)
        black.BackColor = Color.FromArgb(0, 0, 0)


        white2.BackColor = Color.FromArgb(204, 204, 153)
        red2.BackColor = Color.FromArgb(204, 0, 51)
        orange2.BackColor = Color.FromArgb(255, 96, 0)
        yellow2.BackColor = Color.FromArgb(153, 153, 0)
        green2.BackColor = Color.FromArgb(0, 204, 102)
        blue2.BackColor = Color.FromArgb(51, 255, 252)
        purple2.BackColor = Color.FromArgb(102, 51, 204)

        ' When is_premium is 0, the black swatch, the whole second colour row, big, shita and ue
        ' are disabled. Any other value enables all of them.
        If is_premium = 0 Then
            black.Enabled = False
            white2.Enabled = False
            red2.Enabled = False
            orange2.Enabled = False
            yellow2.Enabled = False
            green2.Enabled = False
            blue2.Enabled = False
            purple2.Enabled = False
            big.Enabled = False
            shita.Enabled = False
            ue.Enabled = False
        Else

            black.Enabled = True
            white2.Enabled = True
            red2.Enabled = True
            orange2.Enabled = True
            yellow2.Enabled = True
            green2.Enabled = True
            blue2.Enabled = True
            purple2.Enabled = True
            big.Enabled = True
            shita.Enabled = True
            ue.Enabled = True


        End If


    End Sub

    ''' <summary>
    ''' Removes every colour word listed in str from TextBox6 by plain substring replacement, so a
    ''' listed name is also cut out of any longer word that contains it.
    ''' </summary>
    Private Sub colorreplace()

        Dim str() As String = {"red", "pink", "orange", "yellow", "green", "cyan", "blue", "purple", "black", "white2", "red2", "orage2", "yellow2", "green2", "blue2", "purple2", "white2"}


        For Each d As String In str

            ' "white2" is stripped on every pass, whatever d is.
            Form1.TextBox6.Text = Form1.TextBox6.Text.Replace("white2", "")
            Form1.TextBox6.Text = Form1.TextBox6.Text.Replace("white2 ", "")
            Form1.TextBox6.Text = Form1.TextBox6.Text.Replace(" white2", "")
            ' Removing the name together with its trailing space first takes the separator along
            ' with it. The bare replacement on the next line then catches a name at the end of the
            ' text.
            Form1.TextBox6.Text = Form1.TextBox6.Text.Replace(d & " ", "")
            Form1.TextBox6.Text = Form1.TextBox6.Text.Replace(d, "")
            ' Removes every "2" character anywhere in the text. This also clears the leftover
            ' digit when "red" is cut out of "red2" before "red2" itself comes up in the list.
            Form1.TextBox6.Text = Form1.TextBox6.Text.Replace("2", "")
            Form1.TextBox6.Text = Form1.TextBox6.Text.Replace(" " & d, "")

        Next

    End Sub

    ''' <summary>
    ''' Clears the colour word and appends nothing.
    ''' </summary>
    Private Sub white_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles white.Click
        colorreplace()
        fsc()
    End Sub

    Private Sub red_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles red.Click

        colorreplace()
        ' Appending " red" to empty text gives " red", which fsc then trims to "red". The other
        ' colour and size handlers follow the same strip, append and trim order.
        Form1.TextBox6.Text = Form1.TextBox6.Text & " " & "red"
        fsc()
    End Sub

    Private Sub pink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pink.Click

        colorreplace()

        Form1.TextBox6.Text = Form1.TextBox6.Text & " " & "pink"
        fsc()
    End Sub

    Private Sub orange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles orange.Click

        colorreplace()

        Form1.TextBox6.Text = Form1.TextBox6.Text & " " & "orange"
        fsc()
    End Sub

    Private Sub yellow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles yellow.Click

        colorreplace()

        Form1.TextBox6.Text = Form1.TextBox6.Text & " " & "yellow"
        fsc()
    End Sub

    Private Sub Green_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Green.Click

        colorreplace()

        Form1.TextBox6.Text = Form1.TextBox6.Text & " " & "green"
        fsc()
    End Sub

    Private Sub cayn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cayn.Click

        colorreplace()

        Form1.TextBox6.Text = Form1.TextBox6.Text & " " & "cyan"
        fsc()
    End Sub

    Private Sub blue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles blue.Click

        colorreplace()
        Form1.TextBox6.Text = Form1.TextBox6.Text & " " & "blue"
        fsc()
    End Sub

    Private Sub purple_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles purple.Click

        colorreplace()
        Form1.TextBox6.Text = Form1.TextBox6.Text & " " & "purple"
        fsc()
    End Sub

    Private Sub black_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles black.Click

        colorreplace()
        Form1.TextBox6.Text = Form1.TextBox6.Text & " " & "black"
        fsc()
    End Sub

    Private Sub white2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles white2.Click

        colorreplace()
        Form1.TextBox6.Text = Form1.TextBox6.Text & " " & "white2"
        fsc()
    End Sub

    Private Sub red2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles red2.Click

        colorreplace()
        Form1.TextBox6.Text = Form1.TextBox6.Text & " " & "red2"
        fsc()
    End Sub

    Private Sub orange2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles orange2.Click

        colorreplace()
        Form1.TextBox6.Text = Form1.TextBox6.Text & " " & "orange2"
        fsc()
    End Sub

    Private Sub yellow2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles yellow2.Click

        colorreplace()
        Form1.TextBox6.Text = Form1.TextBox6.Text & " " & "yellow2"
        fsc()
    End Sub

    Private Sub green2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles green2.Click

        colorreplace()
        Form1.TextBox6.Text = Form1.TextBox6.Text & " " & "green2"
        fsc()
    End Sub

    Private Sub blue2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles blue2.Click

        colorreplace()
        Form1.TextBox6.Text = Form1.TextBox6.Text & " " & "blue2"
        fsc()
    End Sub

    Private Sub purple2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles purple2.Click

        colorreplace()
        Form1.TextBox6.Text = Form1.TextBox6.Text & " " & "purple2"
        fsc()
    End Sub
    ''' <summary>
    ''' Uses the same plain substring removal as colorreplace, for the size words big and small.
    ''' </summary>
    Private Sub sizereplace()

        Dim str() As String = {"big", "small"}

        For Each d As String In str
            Form1.TextBox6.Text = Form1.TextBox6.Text.Replace(d & " ", "")
            Form1.TextBox6.Text = Form1.TextBox6.Text.Replace(d, "")
            Form1.TextBox6.Text = Form1.TextBox6.Text.Replace(" " & d, "")
        Next


    End Sub

    ''' <summary>
    ''' Clears the size word without adding one.
    ''' </summary>
    Private Sub mide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mide.Click

        sizereplace()

        fsc()
    End Sub

    Private Sub big_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles big.Click

        sizereplace()
        Form1.TextBox6.Text = Form1.TextBox6.Text & " " & "big"

        fsc()
    End Sub

    Private Sub small_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles small.Click

        sizereplace()
        Form1.TextBox6.Text = Form1.TextBox6.Text & " " & "small"
        fsc()
    End Sub
    ''' <summary>
    ''' Removes ue and shita only as whole space-delimited tokens. The regex needs start-of-text or
    ''' a space before the word, and a space or end-of-text after it, so "blue" keeps its "ue".
    ''' </summary>
    Private Sub poji()
        Dim str() As String = {"ue", "shita"}

        For Each d As String In str
            ' For "red ue big" the match is " ue", giving "red big". For "ue red" the match is
            ' "ue", leaving " red" for fsc to trim.
            Form1.TextBox6.Text = System.Text.RegularExpressions.Regex.Replace(Form1.TextBox6.Text, "(^| )" & d & "(?= |$)", "")
        Next
    End Sub

    ''' <summary>
    ''' Clears the ue/shita token without adding one.
    ''' </summary>
    Private Sub nom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nom.Click

        poji()
        fsc()
    End Sub

    ''' <summary>
    ''' poji runs before the append, so the text ends with exactly one shita or ue token.
    ''' </summary>
    Private Sub shita_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles shita.Click
        poji()
        Form1.TextBox6.Text = Form1.TextBox6.Text & " " & "shita"

        fsc()
    End Sub

    Private Sub ue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ue.Click
        poji()

        Form1.TextBox6.Text = Form1.TextBox6.Text & " " & "ue"

        fsc()

    End Sub


End Class
