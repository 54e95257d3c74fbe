' Launches a live stream in an external player by piping rtmpdump into VLC, and lets the user pick
' both executables. A click starts a worker thread that closes any earlier pair, records the IDs
' of the vlc and rtmpdump processes already running, and asks the getplayerstatus API for the
' stream. It then builds a one-line command for a community or an official broadcast, writes it to
' vlcpre.bat and runs it hidden. After a fixed wait the worker compares the process lists with its
' earlier record to find the new IDs, which vlckill and rtmpkill later use to close them.
Imports System.Net
Imports System.IO
Imports CookieGetterSharp

Public Class VLCsetting
    ''' <summary>
    ''' Command tail for community streams, appended after the quoted rtmpdump path: {0} is the RTMP
    ''' URL, {1} the ticket, {2} the stream ID and {3} the quoted player path; "-o -" sends the dump
    ''' to standard output, and the pipe feeds it to the player reading "-" (stdin).
    ''' </summary>
    Public Const ippanvlccommand = " -vr ""{0}"" -C S:""{1}"" -N ""{2}"" -m 10 -o - | {3} -"
    ''' <summary>
    ''' Command tail for official streams: {0}?{1} becomes one quoted URL-plus-ticket argument,
    ''' because the caller puts the opening quote on {0} and the closing quote on {1}; {2} is the
    ''' watch page URL and {3} the quoted player path.
    ''' </summary>
    Public Const officialvlccommand = " -vr {0}?{1} -p ""{2}"" -m 10 -o - | {3} -"
    Const GETPLAYERSTATUS_FORMAT As String = "http://live.nicovideo.jp/api/getplayerstatus?v={0}"
    ''' <summary>
    ''' Worker thread running vlcgetplayerstatus; Button4 aborts it.
    ''' </summary>
    Dim vlcp As Threading.Thread

    Private Delegate Sub RPTT(ByVal text As String)
    ''' <summary>
    ''' Marshals text to TextBox3 on the UI thread, because the worker thread may not touch controls
    ''' directly.
    ''' </summary>
    Dim _RPTT As New RPTT(AddressOf __RPTT)

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Playback is refused while the main form's label shows time-shift mode.
        If Not Form1.Label4.Text = "タイムシフト" Then
            vlcp = New System.Threading.Thread(AddressOf vlcgetplayerstatus)
            vlcp.Start()
        Else
            MsgBox("タイムシフトでは利用できません")
        End If

    End Sub
    Private Sub __RPTT(ByVal text As String)
        TextBox3.Text = text
    End Sub
    Public Sub vlckill()
        ' A value equal to Nothing means no player is tracked; otherwise the player is asked to
        ' close its main window rather than being killed.
        Try
            If vlcproid = Nothing Then
                Exit Sub
            End If
            Dim myProcess As System.Diagnostics.Process
            myProcess = System.Diagnostics.Process.GetProcessById(vlcproid)
            myProcess.CloseMainWindow()
            vlcproid = Nothing
        Catch ex As Exception
            ' The ID is cleared even when the lookup throws (for example when the process has
            ' already exited), so a stale ID is never retried.
            vlcproid = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as vlckill, applied to the tracked rtmpdump process.
    ''' </summary>
    Private Sub rtmpkill()
        Try
            If rtmpdumpproid = Nothing Then
                Exit Sub
            End If
            Dim myProcess As System.Diagnostics.Process
            myProcess = System.Diagnostics.Process.GetProcessById(rtmpdumpproid)
            myProcess.CloseMainWindow()
            rtmpdumpproid = Nothing
        Catch ex As Exception
            rtmpdumpproid = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Runs on the worker thread: it clears the previous pair, fetches the stream data, launches
    ''' the batch file and then records the new process IDs. Any failure, including the
    ''' FormatException from BatchArgument, ends in the error message box.
    ''' </summary>
    Sub vlcgetplayerstatus()


        vlckill()
        rtmpkill()

        If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\vlcpre.bat") Then
        End If


        Try

            ' The request carries the shared cookie container, so the API answers for the
            ' logged-in session.
            Dim url As String = String.Format(GETPLAYERSTATUS_FORMAT, LIVEID)

            Dim req As HttpWebRequest = DirectCast(WebRequest.Create(url), HttpWebRequest)
            req.CookieContainer = cookies
            req.UserAgent = mever + "/co9176/userid:" + uauser


            ' These lists snapshot the IDs of players and dumpers already running before launch,
            ' so processes the user started elsewhere are never taken as ours.
            Dim preid As New List(Of Integer)
            Dim pretoid As New List(Of Integer)

            Dim process As String
            Dim p As System.Diagnostics.Process


            process = "vlc"
            Dim ps As System.Diagnostics.Process() = System.Diagnostics.Process.GetProcessesByName(process)

            For Each p In ps
                Try
                    ' Reading Id can throw for a process that has just exited; such entries are
                    ' skipped silently.
                    If preid.Contains(p.Id) = False Then
                        preid.Add(p.Id)
                    End If

                Catch

                End Try
            Next p

            Dim process2 As String
            Dim p2 As System.Diagnostics.Process

            process2 = "rtmpdump"
            Dim ps2 As System.Diagnostics.Process() = System.Diagnostics.Process.GetProcessesByName(process2)

            For Each p2 In ps2
                Try
                    If pretoid.Contains(p2.Id) = False Then
                        pretoid.Add(p2.Id)
                    End If

                Catch

                End Try
            Next p2


            Using res = DirectCast(req.GetResponse(), HttpWebResponse), sr = New StreamReader(res.GetResponseStream())
                ' データを読み込み
                Dim uxml As String = sr.ReadToEnd()
                Dim xdoc As New System.Xml.XmlDocument
                xdoc.LoadXml(uxml)

                Dim root As System.Xml.XmlNode = xdoc("getplayerstatus")
                If root.Attributes("status").Value = "ok" Then
                ' VB precedence reads this as (Not official) Or title match, so non-official
                ' streams and official streams with this exact title both take the community path.
                If Not root("stream")("provider_type").InnerText = "official" Or root("stream")("title").InnerText = "ニコ生クルーズ" Then
                    'コミュ
                    vlcticket = root("rtmp")("ticket").InnerText
                    vlcurl = root("rtmp")("url").InnerText
                    Dim streamid As String = root("stream")("contents_list")("contents").InnerText
                    Console.WriteLine(streamid)
                    ' Drops the first five characters of the contents value, e.g. "rtmp:abc"
                    ' becomes "abc".
                    streamid = streamid.Substring(5, Len(streamid) - 5)
                    Console.WriteLine(streamid)
                    Module1.streamid = streamid
                        ' Each value goes through BatchArgument before being placed in quotes, so
                        ' a quote or line break aborts the launch and a % survives batch
                        ' expansion.
                        Dim vlccommand As String = String.Format("""" & rtmppath & """" + ippanvlccommand, BatchArgument(vlcurl), BatchArgument(vlcticket), BatchArgument(Module1.streamid), """" & vlcpath & """")

                        Console.WriteLine(vlccommand)

                        Invoke(_RPTT, vlccommand)

                        ' The batch file is overwritten on every launch, not appended to.
                        Dim sws As New StreamWriter(My.Application.Info.DirectoryPath & "\vlcpre.bat", False, System.Text.Encoding.GetEncoding("shift_jis"))
                        sws.Write(vlccommand)

                        sws.Close()


                        Dim shellresult As Integer
                        ' Shell returns the ID of the hidden process running the batch, not the ID
                        ' of rtmpdump or VLC; those are found later by comparing process lists.
                        shellresult = Shell(My.Application.Info.DirectoryPath & "\vlcpre.bat", AppWinStyle.Hide)
                        Console.WriteLine(shellresult)
                    Else
                        ' 公式番組中
                        Dim utf8Decoder As System.Text.Encoding = System.Text.Encoding.GetEncoding("UTF-8")

                        Dim playback As String = root("stream")("contents_list")("contents").InnerText

                        ' The contents text is URL-encoded and must be decoded before its commas
                        ' and prefixes can be matched.
                        playback = System.Web.HttpUtility.UrlDecode(playback, utf8Decoder)

                        If Not playback.Contains("premium:") Then

                            If InStr(1, playback, "case") = 0 Then
                                Dim use1, use2 As String
                                use1 = Mid(playback, InStr(1, playback, ",", CompareMethod.Binary) + 1, Len(playback)) + Chr(34) + Chr(62) + "auth="
                                use2 = Mid(playback, InStr(1, playback, ",", CompareMethod.Binary) + 1, Len(playback)) + Chr(34) + Chr(62) + "uid="

                                Try

                                    ' The auth= marker is tried first; the uid= form is the
                                    ' fallback.
                                    vlcticket = Mid(uxml, InStr(1, uxml, use1, CompareMethod.Binary), Len(uxml))

                                Catch

                                    vlcticket = Mid(uxml, InStr(1, uxml, use2, CompareMethod.Binary), Len(uxml))

                                End Try

                                vlcticket = Mid(vlcticket, 1, InStr(1, vlcticket, "</stream>", CompareMethod.Binary) - 1)

                                ' Replacing the marker leaves only "auth=..." or "uid=...", e.g.
                                ' s1">auth=XYZ becomes auth=XYZ.
                                vlcticket = vlcticket.Replace(use1, "auth=")
                                vlcticket = vlcticket.Replace(use2, "uid=")

                                playback = playback.Replace(",", "/")

                                vlcurl = playback
                            Else
                                ' When the contents list several sources, only the part from
                                ' "default:" onward is used, with the akamai provider prefix
                                ' stripped.
                                playback = Mid(playback, InStr(1, playback, "default:", CompareMethod.Binary), Len(playback))
                                playback = playback.Replace("default:akamai:", "")
                                Console.WriteLine(playback)
                                Dim usea As String = Mid(playback, InStr(1, playback, ",", CompareMethod.Binary) + 1, Len(playback)) + Chr(34) + Chr(62) + "auth="
                                vlcticket = Mid(uxml, InStr(1, uxml, usea, CompareMethod.Binary), Len(uxml))
                                vlcticket = Mid(vlcticket, 1, InStr(1, vlcticket, "</stream>", CompareMethod.Binary) - 1)
                                vlcticket = vlcticket.Replace(usea, "auth=")
                                playback = playback.Replace(",", "/")
                                vlcurl = playback

                                vlcticket = vlcticket.Replace("&amp;", "&")
                            End If


                        Else

                            ' Premium contents are cut from "premium:" with the provider prefix
                            ' removed.
                            playback = Mid(playback, InStr(1, playback, "premium:", CompareMethod.Binary), Len(playback))
                            playback = playback.Replace("premium:akamai:", "")

                            playback = Mid(playback, 1, InStr(1, playback, "default:", CompareMethod.Binary) - 2)
                            playback = playback.Replace("premium:limelight:", "")
                            Console.WriteLine(playback)

                            ' Sources containing "sub" carry a uid= ticket instead of auth=.
                            If playback.Contains("sub") = True Then
                                Dim usec As String = Mid(playback, InStr(1, playback, ",", CompareMethod.Binary) + 1, Len(playback)) + Chr(34) + Chr(62) + "uid="
                                vlcticket = Mid(uxml, InStr(1, uxml, usec, CompareMethod.Binary), Len(uxml))
                                vlcticket = Mid(vlcticket, 1, InStr(1, vlcticket, "</stream>", CompareMethod.Binary) - 1)
                                vlcticket = vlcticket.Replace(usec, "uid=")
                                playback = playback.Replace(",", "/")

                                vlcurl = playback

                            Else

                                Dim useb As String = Mid(playback, InStr(1, playback, ",", CompareMethod.Binary) + 1, Len(playback)) + Chr(34) + Chr(62) + "auth="
                                vlcticket = Mid(uxml, InStr(1, uxml, useb, CompareMethod.Binary), Len(uxml))

                                vlcticket = Mid(vlcticket, 1, InStr(1, vlcticket, "</stream>", CompareMethod.Binary) - 1)


                                vlcticket = vlcticket.Replace(useb, "auth=")

                                playback = playback.Replace(",", "/")

                                vlcurl = playback

                            End If

                            vlcticket = vlcticket.Replace("&amp;", "&")
                        End If


                        ' Quotes are placed so that -vr gets "url?ticket" as a single argument,
                        ' with the watch page passed as -p.
                        Dim OFFICIAL_VLC_COMMAND As String = String.Format("""" & rtmppath & """" + officialvlccommand, """" & BatchArgument(vlcurl), BatchArgument(vlcticket) & """", "http://live.nicovideo.jp/watch/" & BatchArgument(LIVEID), """" & vlcpath & """")
                        Console.WriteLine(OFFICIAL_VLC_COMMAND)


                        ' In the official branch the ticket was cut from raw XML text rather than
                        ' InnerText, so entities such as &amp; are still encoded and must be
                        ' turned back into &.
                        OFFICIAL_VLC_COMMAND = OFFICIAL_VLC_COMMAND.Replace("&amp;", "&")

                        ' The official command goes to the same batch file, overwriting any
                        ' earlier content.
                        Dim sw As New StreamWriter(My.Application.Info.DirectoryPath & "\vlcpre.bat", False, System.Text.Encoding.GetEncoding("shift_jis"))

                    sw.Write(OFFICIAL_VLC_COMMAND)

                        sw.Close()
                        sw.Dispose()

                        Invoke(_RPTT, OFFICIAL_VLC_COMMAND)

                        Dim shellresult As Integer
                        shellresult = Shell(My.Application.Info.DirectoryPath & "\vlcpre.bat", AppWinStyle.Hide)
                        Console.WriteLine(shellresult)
                    End If
                End If
            End Using

            ' Gives the batch time to spawn rtmpdump and the player before the new processes are
            ' looked up; a slower start leaves the IDs unset.
            Threading.Thread.Sleep(4000)
            vlcproid = vlctoproid(preid)
            rtmpdumpproid = rtoproid(pretoid)

        Catch ex As Exception
            ' Any failure, whether network, XML, missing node or a rejected argument, reports the
            ' broadcast as unplayable together with the exception text.
            MsgBox("この放送は再生できません" & vbNewLine & ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Makes a value fit inside a quoted batch argument: a quote would end the argument and CR or
    ''' LF would start a new command, so both abort the launch. % is doubled because batch expands
    ''' it, e.g. "a%b" becomes "a%%b". Nothing passes through unchanged.
    ''' </summary>
    Private Shared Function BatchArgument(ByVal value As String) As String
        If value Is Nothing Then
            Return value
        End If
        If value.IndexOfAny(New Char() {""""c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then
            Throw New FormatException("ストリーム情報に使用できない文字が含まれています")
        End If
        Return value.Replace("%", "%%")
    End Function

    ''' <summary>
    ''' Returns the ID of the first rtmpdump process not in the pre-launch list; if none is new, the
    ''' Integer default 0 is returned.
    ''' </summary>
    Private Function rtoproid(ByVal list As List(Of Integer)) As Integer

        Dim process As String
        Dim p As System.Diagnostics.Process
        Dim proid As Integer

        process = "rtmpdump" 'タスクマネージャを参照して下さい。
        Dim ps As System.Diagnostics.Process() = System.Diagnostics.Process.GetProcessesByName(process)

        proid = Nothing
        For Each p In ps
            Try
                ' Reading MainModule can fail for processes of another bitness or with no access,
                ' so failures are ignored; this line only logs the path.
                Console.WriteLine("ファイル・パス名：" & p.MainModule.FileName)
            Catch
            End Try

            Try
                If list.Contains(p.Id) = False Then
                    proid = p.Id
                    rtoproid = p.Id
                    Exit For
                End If
            Catch
                Continue For
            End Try
        Next p

    End Function

    ''' <summary>
    ''' Same comparison for the player; a new process found also disables Button1 through Invoke,
    ''' since this runs on the worker thread.
    ''' </summary>
    Private Function vlctoproid(ByVal list As List(Of Integer)) As Integer

        Dim process As String
        Dim p As System.Diagnostics.Process
        Dim proid As Integer

        process = "vlc" 'タスクマネージャを参照して下さい。
        Dim ps As System.Diagnostics.Process() = System.Diagnostics.Process.GetProcessesByName(process)

        proid = Nothing
        For Each p In ps

            Try
                Console.WriteLine("ファイル・パス名：" & p.MainModule.FileName)
            Catch
            End Try

            Try
                If list.Contains(p.Id) = False Then
                    proid = p.Id
                    Invoke(_buttonfalse)
                    vlctoproid = p.Id
                    Exit For
                End If
            Catch
                Continue For
            End Try
        Next p

    End Function

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Dim ofd As New OpenFileDialog()

        ' The dialog opens in the folder of the current path, or in the application folder when
        ' none is set, and the choice updates the shared path.
        If rtmppath = Nothing Then
            ofd.InitialDirectory = My.Application.Info.DirectoryPath
        Else
            ofd.InitialDirectory = System.IO.Path.GetDirectoryName(rtmppath)
        End If
        ofd.Filter = "Rtmpdumpファイル(rtmpdump.exe)|rtmpdump.exe"
        ofd.RestoreDirectory = True
        ofd.Title = "Rtmpdumpファイルファイルを選んでください"
        'ダイアログを表示
        If ofd.ShowDialog() = DialogResult.OK Then
            TextBox1.Text = ofd.FileName

            rtmppath = TextBox1.Text
        End If

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Dim ofd As New OpenFileDialog()

        If vlcpath = Nothing Then
            ofd.InitialDirectory = My.Application.Info.DirectoryPath
        Else
            ofd.InitialDirectory = System.IO.Path.GetDirectoryName(vlcpath)
        End If
        ofd.Filter = "vlcファイル(vlc.exe)|vlc.exe"
        ofd.RestoreDirectory = True
        ofd.Title = "Rtmpdumpファイルファイルを選んでください"
        'ダイアログを表示
        If ofd.ShowDialog() = DialogResult.OK Then
            TextBox2.Text = ofd.FileName

            vlcpath = TextBox2.Text
        End If
    End Sub

    ''' <summary>
    ''' Shows the shared paths, so the dialogs and the command builder use the same values.
    ''' </summary>
    Private Sub VLCsetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TextBox1.Text = rtmppath
        TextBox2.Text = vlcpath
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Try
            ' If playback never started, vlcp is Nothing and this access throws; the Catch turns
            ' that into a silent exit.
            If vlcp.IsAlive Then
                vlcp.Abort()
            End If
            ' With no tracked player, Button1 stays as it is; otherwise the player is closed and
            ' Button1 enabled again.
            If vlcproid = Nothing Then
                Exit Sub
            End If
            vlckill()
            Button1.Enabled = True

        Catch
            Exit Sub
        End Try
    End Sub

    Private Delegate Sub buttonflase()
    ''' <summary>
    ''' Lets the worker thread disable Button1 through Invoke.
    ''' </summary>
    Dim _buttonfalse As New buttonflase(AddressOf __buttonflase)

    Private Sub __buttonflase()
        Button1.Enabled = False
    End Sub
    ''' <summary>
    ''' Runs TextBox1's text through cmd /c at below-normal priority, with no window, streaming its
    ''' output and error lines to the console as they arrive.
    ''' </summary>
    Private Sub getinfo()

        'プロセスの作成
        With (New System.Diagnostics.Process())
            .StartInfo.UseShellExecute = False
            .StartInfo.RedirectStandardOutput = True
            .StartInfo.CreateNoWindow = True

            'ファイル名の指定
            .StartInfo.FileName = "cmd"

            'コマンドラインオプション
            .StartInfo.Arguments = "/c" & TextBox1.Text


            .StartInfo.CreateNoWindow = True           'コンソール・ウィンドウを開かない
            .StartInfo.UseShellExecute = False         'シェル機能を使用しない
            .EnableRaisingEvents = True                'プロセス終了時にイベントを発生させる
            .StartInfo.RedirectStandardError = True    '標準エラー出力をStreamReaderに書き込む
            AddHandler .Exited, Sub(a, b)
                                    ExitedProcess()
                                End Sub
            AddHandler .ErrorDataReceived, AddressOf LogOutProcess

            AddHandler .OutputDataReceived, AddressOf ccc
            .Start()
            .Refresh()
            ' Priority can only be set after Start, once the process exists.
            .PriorityClass = System.Diagnostics.ProcessPriorityClass.BelowNormal


            ' Asynchronous reads must begin after Start; the handlers then receive each line on a
            ' pool thread.
            .BeginOutputReadLine()
            .BeginErrorReadLine()

        End With

    End Sub

    Private Sub ccc(ByVal sender As Object, ByVal e As DataReceivedEventArgs)

        Console.WriteLine(e.Data)
    End Sub

    Private Sub LogOutProcess(ByVal sender As Object, ByVal args As DataReceivedEventArgs)

        'イベントハンドラ

        'ここでログの出力を行う

        Console.WriteLine(args.Data)

    End Sub

    Private Sub ExitedProcess()
        'イベントハンドラ
        'ここでプロセス終了時の処理を行う 
    End Sub

End Class
