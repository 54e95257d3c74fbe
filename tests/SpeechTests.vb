Imports WindowsApplication1

''' <summary>
''' Feeds comment rows into Form1 and checks the line that a speech program, run as a separate
''' process, prints for what it was sent.
''' </summary>
<Collection("Form1")>
Public Class SpeechTests
    ''' <summary>Starts a speech stand-in under its process name and waits for its first line.</summary>
    Private Function StartStandIn(name As String) As Process
        ' Mono names a process after its binary, so the stand-in runs on a copy of mono named like it.
        Dim host = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, name)
        ' The runtime binary is copied only when no file of that name exists yet, so later runs
        ' reuse the copy.
        If Not IO.File.Exists(host) Then Process.Start("cp", Process.GetCurrentProcess().MainModule.FileName & " " & host).WaitForExit()
        ' The renamed runtime runs the assembly name.exe beside it. Output is redirected as UTF-8
        ' so Japanese lines read back intact.
        Dim p = Process.Start(New ProcessStartInfo(host, host & ".exe") With {.UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8})
        ' StartStandIn returns only after the process prints its first line, so comments sent
        ' afterwards are not missed.
        p.StandardOutput.ReadLine()
        Return p
    End Function

    ''' <summary>The next line the stand-in prints (Nothing after 15 s).</summary>
    Private Function Heard(p As Process) As String
        Dim line = p.StandardOutput.ReadLineAsync()
        ' A timeout gives Nothing, so a missing line fails the assertion instead of hanging the
        ' test.
        Return If(line.Wait(15000), line.Result, Nothing)
    End Function

    ''' <summary>
    ''' The counter is shared by all tests and starts at 900000, so the first Comment uses 900001.
    ''' </summary>
    Private Shared number As Integer = 900000

    ''' <summary>A new comment row, each with its own number: the grid's table keeps numbers unique and a repeat is dropped before speech.</summary>
    Private Sub Comment(message As String, command As String, id As String, onlyname As String)
        number += 1
        GetType(Form1).GetField("tcp", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(App.Main, Nothing)
        ' adddatagrid takes the row's fields by position: number, message, command, a time of
        ' 0:01, the name and id, and ja-jp as the language.
        CallForm("adddatagrid", number, message, command, "0:01", onlyname, id, 0, 0, "", "", onlyname, "", "", "ja-jp", "")
    End Sub

    <Fact>
    Public Sub CommentReachesBouyomiChanNameFirstAnd184Skipped()
        Dim f = App.Main
        Dim p = StartStandIn("BouyomiChan")
        Try
            GetType(Form1).Assembly.GetType("WindowsApplication1.Module1").GetField("Bouyomiflag").SetValue(Nothing, True)
            Ui(Sub()
                   f.CheckBox1.Checked = True
                   f.CheckBox17.Checked = True
                   f.CheckBox22.Checked = True
                   f.bouuomi184.Checked = True
               End Sub)
            ' The first comment carries the 184 command, and with bouuomi184 checked it must be
            ' skipped. The first line heard is then the second comment: 太郎, then さん, then the
            ' text.
            Comment("読まない", "184", "a1", "")
            Comment("こんにちは", "", "1234", "太郎")
            Assert.Equal("太郎さんこんにちは", Heard(p))
        Finally
            ' Only CheckBox1 is unchecked afterwards; the other boxes keep the values set above.
            Ui(Sub() f.CheckBox1.Checked = False)
            p.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub CommentReachesTamiyasuOperatorWithVoicePrefixAndShortened()
        Dim f = App.Main
        Dim p = StartStandIn("TamiyasuOperator")
        Try
            Ui(Sub()
                   f.CheckBox75.Checked = True
                   f.ComboBox10.SelectedIndex = 1
                   f.CheckBox96.Checked = True
                   f.ComboBox13.Text = "月読アイ"
                   f.CheckBox91.Checked = True
                   f.NumericUpDown5.Value = 5
               End Sub)
            ' Button51_Click is called directly with no sender or arguments. Button52_Click runs
            ' in Finally whether or not the assertion passes.
            CallForm("Button51_Click", Nothing, Nothing)
            Comment("abcdefgh", "", "1234", "")
            ' The expected line is 1 and a tab, then a) before the text. The text is cut from
            ' abcdefgh to abc and followed by 以下略, as the choices above set.
            Assert.Equal("1" & vbTab & "a)abc 以下略", Heard(p))
        Finally
            CallForm("Button52_Click", Nothing, Nothing)
            p.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub TamiyasuOperatorReadsFromConnectWhenStartOnConnectIsChecked()
        Dim f = App.Main
        Dim p = StartStandIn("TamiyasuOperator")
        Try
            ' Button52_Click runs before any comment, so a line heard later can only come from the
            ' connect with CheckBox76 checked.
            CallForm("Button52_Click", Nothing, Nothing)
            Ui(Sub()
                   f.CheckBox75.Checked = True
                   f.CheckBox76.Checked = True
               End Sub)
            Connect("lv2252")
            ' User 583 posts tami into lv2252, and only tam has to appear in the line heard.
            Stub("/post?lv=2252&user=583&text=tami")
            Assert.Contains("tam", Heard(p))
        Finally
            Disconnect()
            Ui(Sub() f.CheckBox76.Checked = False)
            CallForm("Button52_Click", Nothing, Nothing)
            p.Kill()
        End Try
    End Sub
End Class
