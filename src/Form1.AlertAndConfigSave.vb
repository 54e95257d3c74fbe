' Part of the main form that listens for live alert notices, handles the alert-target controls,
' and saves settings to disk. alertreconnect keeps posting to the alert-info endpoint until it
' answers "ok", stores the message server's address, port and thread id in form fields, then calls
' connect on the same thread. connect opens a TCP stream, sends the thread request, splits
' incoming data on null characters and passes each complete chat element to OnReceiveAlerat, which
' hands the element's text to the UI thread through Invoke. When a read times out, connect starts
' a new alertreconnect thread, so the cycle repeats. configsave copies control and field state
' into a save object serialized as config.sav, and configbackup copies that file to config.bak.
Imports System.Threading
Imports System.Web
Imports System.Net
Imports System.IO
Imports Microsoft.Win32
Imports System.Xml
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.DataTable
Imports System.Data.DataSet
Imports System.Runtime.InteropServices

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Dim firstcomentcolor As Integer
    Dim extendsoundfinename As String
    ''' <summary>
    ''' Only ever set from CheckBox6 in this file.
    ''' </summary>
    Dim archeck As Boolean
    ''' <summary>
    ''' Shared by the alertreconnect threads started from connect and the saba thread started from
    ''' Button9, so Button9 may abort whichever thread it currently holds.
    ''' </summary>
    Dim arthread As System.Threading.Thread
    ''' <summary>
    ''' Delegate over autocone2 that OnReceiveAlerat passes to Invoke, so the alert text is handled
    ''' on the UI thread rather than the socket thread.
    ''' </summary>
    Dim ballootipgo As New autocone(AddressOf autocone2)
    ''' <summary>
    ''' Stays Nothing until the first connect; connect replaces it on each attempt and closes it
    ''' when reading ends or times out.
    ''' </summary>
    Dim alerttcp As System.Net.Sockets.TcpClient
    Dim kengen As Boolean
    Dim uneikengentext As String
    Dim bspkengentext As String
    Dim uneikengencmd As Boolean
    Dim prekote As Boolean
    Dim wavepath2 As String
    Dim tamioreauto As Boolean

    ''' <summary>
    ''' Runs on its own thread and blocks until the alert-info request succeeds; an exception waits
    ''' three seconds before retrying, while a non-ok status retries at once.
    ''' </summary>
    Private Sub alertreconnect()
        While (True)
            Try
                Dim Encode As Encoding = Encoding.GetEncoding("UTF-8")
                Dim PostDataBase As String = "ticket="
                ' The body is only the field name with an empty value, sent as form-encoded ASCII
                ' with its length set before the stream is opened.
                Dim PostData As Byte() = System.Text.Encoding.ASCII.GetBytes(PostDataBase)
                Dim req As HttpWebRequest = WebRequest.Create("http://live.nicovideo.jp/api/getalertinfo")
                req.Method = "POST"
                req.ContentType = "application/x-www-form-urlencoded"
                req.ContentLength = PostData.Length
                Dim reqStream As Stream = req.GetRequestStream()
                reqStream.Write(PostData, 0, PostData.Length)
                reqStream.Close()
                Dim res As WebResponse = req.GetResponse()
                Dim resStream As Stream = res.GetResponseStream()
                Dim sr As New StreamReader(resStream, Encode)
                Dim html As String = sr.ReadToEnd()
                res.Close()
                Dim doc As New XmlDocument()
                doc.LoadXml(html)
                Dim elem As XmlNode = doc("getalertstatus")
                ' Only an "ok" status fills the three server fields that connect reads; any other
                ' status sends the loop back to a new request.
                If elem.Attributes("status").Value = "ok" Then
                    arThreadId = elem("ms")("thread").InnerText
                    arMessageServerPort = elem("ms")("port").InnerText
                    arMessageServerAddress = elem("ms")("addr").InnerText
                    Exit While
                End If
            Catch ex As Exception
                Threading.Thread.Sleep(3000)
            End Try
        End While
        ' connect runs on this same thread and does not return until the socket read loop ends.
        connect()
    End Sub

    ''' <summary>
    ''' Blocking read loop over the alert socket; it returns when the server closes the stream, and
    ''' on a timeout it starts a fresh alertreconnect thread.
    ''' </summary>
    Private Sub connect()
        Try
            ' When alerttcp is still Nothing this check throws, the empty Catch swallows it, and
            ' execution falls through to open the first connection.
            If alerttcp.Connected Then
                Exit Sub
            End If

        Catch
        End Try

        Try
            Dim encode = Encoding.UTF8
            alerttcp = New TcpClient(arMessageServerAddress, arMessageServerPort)
            Using ns As NetworkStream = alerttcp.GetStream()
                ' A read that waits 60000 ms (one minute) with no data throws an IOException,
                ' which the Catch below turns into a reconnect.
                alerttcp.ReceiveTimeout = 60000

                Dim threadMessage As String = [String].Format(THREAD_MESSAGE_FORMAT, arThreadId, -1)

                Dim bytes As Byte() = encode.GetBytes(threadMessage)

                ' Overwrites the final byte of the formatted request with a null, the same
                ' separator the receive loop splits on.
                bytes(bytes.Length - 1) = 0

                ns.Write(bytes, 0, bytes.Length)

                Dim buff As String = ""

                Do
                    ' A fresh zero-filled buffer each pass means the unused tail after bytesRead
                    ' decodes to null characters, which the split below drops as empty entries.
                    bytes = New Byte(BUFFER_SIZE - 1) {}

                    Dim bytesRead As Integer = ns.Read(bytes, 0, bytes.Length)

                    If bytesRead = 0 Then
                        Exit Do
                    End If

                    Dim bufs As String = System.Text.Encoding.UTF8.GetString(bytes)

                    ' A fragment left over from the previous read is put in front, so a chat
                    ' element cut across two reads is rejoined before splitting.
                    bufs = buff + bufs

                    buff = ""

                    ' Splitting on null separates messages; for example
                    ' "<chat>a</chat>\0<chat>b</ch" gives one complete chat and a tail fragment.
                    Dim receiveDataList As String() = bufs.Split(New [String]() {vbNullChar}, StringSplitOptions.RemoveEmptyEntries)

                    For Each receiveData As String In receiveDataList
                        ' Only elements with both the opening and closing chat tag are handled;
                        ' the thread reply is skipped without effect.
                        If receiveData.StartsWith("<chat") AndAlso receiveData.EndsWith("</chat>") Then
                            OnReceiveAlerat(receiveData)
                        ElseIf receiveData.StartsWith("<thread resultcode=") Then
                        Else
                            ' Any other piece is kept as the carry-over for the next read; if
                            ' several such pieces occur in one read, only the last is kept.
                            buff = receiveData
                        End If
                    Next
                Loop While ns.CanRead

                ' Reached when the read returns zero bytes, meaning the server closed the stream;
                ' no reconnect is started on this path.
                alerttcp.Close()
            End Using
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            ' Only a read that timed out (IOException) closes the client and starts a fresh
            ' alertreconnect thread. Any other failure is only written to the console and leaves
            ' the listener stopped.
            If TypeOf ex Is IOException Then
                alerttcp.Close()
                arthread = New System.Threading.Thread(AddressOf alertreconnect)
                arthread.Start()
            End If
        End Try
    End Sub

    Private Sub OnReceiveAlerat(ByVal receiveData As String)
        ' Cuts the string at the closing chat tag; because connect only passes strings ending in
        ' that tag, the whole element normally comes through.
        receiveData = Mid(receiveData, 1, InStr(1, receiveData, "</chat>") + Len("</chat>"))
        Dim doc As New XmlDocument()
        ' Guard that drops any element containing a thread reply before it is parsed.
        If InStr(1, receiveData, "<thread resultcode") >= 1 Then
            Exit Sub
        End If
        Try
            doc.LoadXml(receiveData)

            Dim elem As XmlNode = doc("chat")

            Dim startStatus As String = elem.InnerText
            ' Invoke runs the delegate on the form's UI thread and waits for it; any parse or
            ' invoke error is swallowed so the socket loop keeps reading.
            Invoke(ballootipgo, startStatus)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Takes the first run of text that follows a '&gt;' and stops at the next '&lt;' or '&gt;', so
    ''' "&lt;chat a=\"1\"&gt;lv12,co34&lt;/chat&gt;" yields "lv12,co34" before it goes through
    ''' arunsanitizing; with no match it returns an empty string.
    ''' </summary>
    Private Function lv(ByVal data As Object) As String
        Dim result As String = ""
        '//ライブニコ
        Dim lvp As String = ">([^<>]*)"
        Dim lvm As Match = Regex.Match(data, lvp)
        If lvm.Success Then
            result = arunsanitizing(lvm.Groups(1).Value)
        End If
        Return result

    End Function

    ''' <summary>
    ''' Turns common HTML entities back into characters, for example "a &amp;lt;b&amp;gt;
    ''' &amp;#39;c&amp;#39;" becomes "a &lt;b&gt; 'c'"; both the two- and three-digit apostrophe
    ''' forms are handled.
    ''' </summary>
    Private Function unsanitizing(ByVal src As String) As String
        '//共通
        src = src.Replace("&amp;", "&")
        src = src.Replace("&lt;", "<")
        src = src.Replace("&gt;", ">")
        src = src.Replace("&quot;", """")
        src = src.Replace("&#39;", "'")
        src = src.Replace("&#039;", "'")
        Dim result As String = src
        Return result
    End Function

    Private Sub CheckBox6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox6.CheckedChanged
        archeck = CheckBox6.Checked
    End Sub

    ''' <summary>
    ''' The button caption doubles as the state: the set caption validates and locks the target and
    ''' starts the saba thread, the other caption clears the target and aborts the thread.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        ' With On Error Resume Next, a failing statement anywhere in the handler does not stop it,
        ' and the next statement runs.
        On Error Resume Next
        If TextBox5.Text = "" Then Exit Sub
        If Button9.Text = "セット" Then
            If ComboBox2.Text = "コミュ" Then
                ' Extracts a whole-word community id from free text, for example "see co12345 now"
                ' becomes "co12345"; text without one shows an error and leaves the controls
                ' unlocked.
                Dim cop As String = "\b(?<co>co[0-9]+)\b"
                Dim cogr As Match = Regex.Match(TextBox5.Text, cop)
                If cogr.Success Then
                    TextBox5.Text = cogr.Groups(1).Value
                Else
                    MsgBox("コミュ番号に誤りがあります")
                    Exit Sub
                End If
            End If

            If ComboBox2.Text = "チャンネル" Then
                ' Same extraction for channel ids, such as "ch678" from surrounding text; other
                ' ComboBox2 choices keep the text as typed.
                Dim cop As String = "\b(?<ch>ch[0-9]+)\b"
                Dim cogr As Match = Regex.Match(TextBox5.Text, cop)
                If cogr.Success Then
                    TextBox5.Text = cogr.Groups(1).Value
                Else
                    MsgBox("チャンネル番号に誤りがあります")
                    Exit Sub
                End If
            End If
            Button9.Text = "解除"
            arobject = TextBox5.Text
            ComboBox2.Enabled = False
            TextBox5.Enabled = False
            ' A new thread is started only when the held thread is no longer running, so a pending
            ' alertreconnect or saba thread is not duplicated.
            If Not arthread.IsAlive Then
                arthread = New System.Threading.Thread(AddressOf saba)
                arthread.Start()
            End If

        Else
            Button9.Text = "セット"
            TextBox5.Text = ""
            arobject = ""
            ComboBox2.Enabled = True
            TextBox5.Enabled = True
            If arthread.IsAlive Then
                arthread.Abort()
            End If
        End If
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Any exception is swallowed, so a failure before the stream is created leaves the previous
    ''' config.sav as it was.
    ''' </summary>
    Private Sub configsave()
        Try
            Dim export As New save

            export.extendaftersleep = NumericUpDown6.Value
            export.extendaftercheck = CheckBox104.Checked

            export.extendafterexe = TextBox29.Text

            export.NLESC = CheckBox101.Checked
            export.NLEZEROSTOP = CheckBox102.Checked

            export.coupdown = CheckBox100.Checked
            export.beforurl = CheckBox94.Checked

            export.tamihan = CheckBox96.Checked
            export.uncome = ComboBox12.Text
            export.namacome = ComboBox13.Text
            export.come184 = ComboBox14.Text
            export.bspcomeh = ComboBox15.Text
            export.alertnew = CheckBox95.Checked
            export.oidasic = oidasicheck.Checked
            export.ngkinou = ComboBox11.Text
            ' An empty preview location is saved as the fixed default string instead of an empty
            ' value.
            If prelocation = "" Then
                export.prelocations = "88/88"
            Else
                export.prelocations = prelocation
            End If
            export.vlc = vlcvisble
            export.vlcpathn = vlcpath
            export.rtmppathn = rtmppath
            export.clickurl = CheckBox89.Checked
            export.oldpreview = oldpreviewcheck.Checked
            export.cocheck = cohaiteru
            export.atnamarerewritecheck = CheckBox92.Checked '2chnamewrite
            export.ryakuflage = CheckBox91.Checked
            export.ryakulenge = NumericUpDown5.Value
            export.ryakustring = TextBox28.Text
            export.dc_color = CheckBox90.Checked 'dccomcolor
            export.hatucomecheck = CheckBox88.Checked '初コメチェック
            export.hatucomecoment = TextBox27.Text '初コメまちかまえ
            export.kaigai = CheckBox87.Checked ''kaigaikill
            export.alertpop = CheckBox86.Checked 'alertpop
            export.sokectpost = CheckBox84.Checked 'sokectpost
            export.sokectrec = CheckBox85.Checked 'sokectrec
            export.sixsecond = CheckBox72.Checked 'ofkouko
            export.urlsend = CheckBox70.Checked 'kouhosi
            export.hi184 = CheckBox66.Checked 'hikomenomi
            export.tagc = CheckBox65.Checked 'taggirl
            export.topmostc = CheckBox7.Checked
            export.kakovalue = NumericUpDown1.Value
            export.sortoder = DataGridView1.SortOrder
            export.vol = TrackBar1.Value
            export.vol2 = TrackBar3.Value
            ' Saving also refreshes the volume label from TrackBar1.
            Label18.Text = "vol=" & TrackBar1.Value
            export.kaigyou = CheckBox16.Checked
            export.nusiyomic = CheckBox14.Checked
            export.ngc = CheckBox13.Checked
            export.ngs = TextBox8.Text
            export.kakocome = CheckBox2.Checked
            export.bouche = CheckBox1.Checked
            export.b184 = bouuomi184.Checked
            export.koteyomi = CheckBox17.Checked
            export.arche = CheckBox6.Checked
            export.userorcom = ComboBox2.Text
            export.aleart = TextBox5.Text
            export.attocote = CheckBox4.Checked
            export.exfilename = extendsoundfinename
            export.exvol = TrackBar4.Value
            export.exscc = CheckBox64.Checked


            export.v184 = VOICE184.Checked
            export.usevoiceroid = user_voiceroid_check.Checked
            export.autovoiceroid = auto_voiceroid_check.Checked
            export.voiceroidaname = ComboBox6.Text
            export.vrxpath = TextBox16.Text
            export.tamiyasupath = tamiyasutext.Text
            export.aipath = aitext.Text
            export.yoshidapath = yoshidatext.Text
            export.voiceunei = CheckBox46.Checked
            export.voiceuneicmd = CheckBox67.Checked
            export.voicestrpass = CheckBox47.Checked
            export.voicestrpassword = TextBox22.Text
            export.voicekote = CheckBox69.Checked
            export.voiceprekote = CheckBox68.Checked

            export.usetamiore = CheckBox75.Checked
            export.tamioreauto = CheckBox76.Checked
            export.tamiorevoice = ComboBox10.Text
            export.tamiorepathh = TextBox13.Text
            export.tamiorecommand = CheckBox81.Checked
            export.tamioreunei = CheckBox80.Checked
            export.tamiorekote = CheckBox79.Checked
            export.tamiorekotepre = CheckBox78.Checked
            export.tamiore184 = CheckBox77.Checked
            export.tamioreatama = CheckBox82.Checked
            export.tamioreatamastring = TextBox26.Text
            export.tamiorekyouiku = CheckBox83.Checked


            export.firstcommentcheck = CheckBox63.Checked
            export.firstcommentcolorsave = firstcomentcolor
            export.lestc = lestcomentcheck.Checked
            export.lesttimecom = lestcomentCombo.Text
            export.lesttext = lestcomenttext.Text
            export.lestsoundc = lestsoundCheck.Checked
            export.lestsoundcom = lestsoundCombo.Text
            export.lestsounfile = wavepath
            export.lestc2 = lestcomentcheck2.Checked
            export.lesttimecom2 = lestcomentCombo2.Text
            export.lesttext2 = lestcomenttext2.Text
            export.lestsoundc2 = lestsoundCheck2.Checked
            export.lestsoundcom2 = lestsoundCombo2.Text
            export.lestsounfile2 = wavepath2
            export.extendc = CheckBox3.Checked
            export.extendtrue = TextBox2.Text
            export.extendfalse = TextBox3.Text
            export.bro = ComboBox1.Text
            export.ippan184c = ippan184
            export.kaeshicc = CheckBox8.Checked
            export.dougasyusai = CheckBox9.Checked

            export.novisible = DataGridView1.Columns(0).Visible
            export.nowidth = DataGridView1.Columns(0).Width

            export.messagevisble = DataGridView1.Columns(1).Visible
            export.messagewidth = DataGridView1.Columns(1).Width

            export.idnamevisible = DataGridView1.Columns(2).Visible
            export.idnamewidth = DataGridView1.Columns(2).Width

            export.timevisble = DataGridView1.Columns(3).Visible
            export.timeidwidth = DataGridView1.Columns(3).Width

            export.commandvisble = DataGridView1.Columns(4).Visible
            export.commandwidth = DataGridView1.Columns(4).Width

            export.namevisble = DataGridView1.Columns(5).Visible
            export.namewidth = DataGridView1.Columns(5).Width

            export.idvisble = DataGridView1.Columns(6).Visible
            export.idwidth = DataGridView1.Columns(6).Width

            export.previsble = DataGridView1.Columns(7).Visible
            export.prewidth = DataGridView1.Columns(7).Width

            ' FLASHW_TIMERNOFG is used here as a column index, alongside the fixed index 13 for
            ' the second memo column.
            export.memo1width = DataGridView1.Columns(FLASHW_TIMERNOFG).Width
            export.memo1visble = DataGridView1.Columns(FLASHW_TIMERNOFG).Visible

            export.memo2width = DataGridView1.Columns(13).Width
            export.memo2visble = DataGridView1.Columns(13).Visible

            ' A minimized window is restored before its bounds are read, so the saved position and
            ' size come from the normal window rather than the minimized one.
            If Me.WindowState = FormWindowState.Minimized Then
                Me.Visible = True
                Me.WindowState = FormWindowState.Normal
            End If

            export.mexpos = Me.Location.X
            export.meheight = Me.Height
            export.mewidth = Me.Width
            export.meypos = Me.Location.Y
            export.mexpos = Me.Location.X

            export.ue = CheckBox10.Checked

            ' Display order is stored apart from width and visibility so columns the user dragged
            ' into a new order keep that order.
            export.noindex = DataGridView1.Columns(0).DisplayIndex
            export.messageindex = DataGridView1.Columns(1).DisplayIndex
            export.idnameindex = DataGridView1.Columns(2).DisplayIndex
            export.timeindex = DataGridView1.Columns(3).DisplayIndex
            export.commandindex = DataGridView1.Columns(4).DisplayIndex
            export.nameindex = DataGridView1.Columns(5).DisplayIndex
            export.idindex = DataGridView1.Columns(6).DisplayIndex
            export.preindex = DataGridView1.Columns(7).DisplayIndex
            export.memo1index = DataGridView1.Columns(FLASHW_TIMERNOFG).DisplayIndex
            export.memo2index = DataGridView1.Columns(13).DisplayIndex

            export.uniecmdc = CheckBox12.Checked

            export.logsavec = logsavecheck.Checked

            export.fontname = DataGridView1.RowsDefaultCellStyle.Font.Name
            export.fontsize = DataGridView1.RowsDefaultCellStyle.Font.Size

            export.fontb = DataGridView1.RowsDefaultCellStyle.Font.Bold
            export.fontI = DataGridView1.RowsDefaultCellStyle.Font.Italic

            export.uc = kengen
            export.ukt = uneikengentext
            export.bkc = ComboBox3.Text
            export.bkt = bspkengentext
            export.ucc = uneikengencmd

            export.broc = brocheck

            export.bouyomic = CheckBox21.Checked
            export.bouyomistr = TextBox11.Text

            export._pretopmost = pretopmost
            export._preunei = preunei
            export._precome = precome
            export._prebar = prebar
            export.maekote = prekote
            export.sankaco = CheckBox23.Checked
            export.sanakame = TextBox12.Text

            export.sijyouc = CheckBox24.Checked

            export.ngadd = CheckBox28.Checked

            export.keepalivesave = CheckBox25.Checked
            export.keepalivetimesave = NumericUpDown4.Value
            export.Starttoalert = CheckBox71.Checked
            export.raijyouvisble = CheckBox74.Checked

            export.twittercheck = extendtwitterpostcheck.Checked
            Dim twitttxt As String = TextBox30.Text
            ' Each CR LF pair in the post text is stored as the literal word vbcrlf, so the saved
            ' value carries no raw line breaks.
            twitttxt = twitttxt.Replace(vbCrLf, "vbcrlf")
            export.extwitterpost = twitttxt
            export.perm = perm
            export.taskbarflashcheck = CheckBox108.Checked
            Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(save))
            ' FileMode.Create overwrites any existing config.sav in the application directory with
            ' the newly serialized settings.
            Dim ofs As New System.IO.FileStream(My.Application.Info.DirectoryPath + "\config.sav", System.IO.FileMode.Create)
            serializer.Serialize(ofs, export)
            ofs.Close()

        Catch
        End Try

    End Sub


    ''' <summary>
    ''' Copies config.sav to config.bak as UTF-8 text, replacing any existing backup; with no error
    ''' handling here, a missing or locked config.sav throws to the caller.
    ''' </summary>
    Private Sub configbackup()
        Dim xmlstr As String
        Dim ers As New System.IO.StreamReader(My.Application.Info.DirectoryPath + "\config.sav", System.Text.Encoding.GetEncoding("UTF-8"))
        xmlstr = ers.ReadToEnd()
        ers.Close()
        Dim ew As New System.IO.StreamWriter(My.Application.Info.DirectoryPath + "\config.bak", False, System.Text.Encoding.GetEncoding("UTF-8"))
        ew.Write(xmlstr)
        ew.Close()
    End Sub


End Class
