' Shows, in a grid of number and message, the chat comments that one user id (read from a label)
' posts on a chosen comment server. On load, any rows already in the grid are copied into a
' DataTable that becomes the grid's data source. A background thread then opens a TCP connection
' picked by another label's value, sends a thread request and reads null-separated chat XML. Each
' complete chat element is parsed on that thread, and matching ones are passed to the UI thread
' through a delegate that appends a row and keeps the view scrolled. Closing the form closes the
' client that the reader thread uses.
Imports System.Text
Imports System.Threading
Imports System.IO
Imports System.Net.Sockets
Imports System

Public Class NowcastUser
    Dim nowcastdatatable As New DataTable
    Dim userid As String
    ''' <summary>
    ''' The reader thread is created with the form and started at the end of saikousei.
    ''' </summary>
    Public tr As New Thread(AddressOf Startrecivechat)
    Dim hantei As String
    ''' <summary>
    ''' Set by the reader thread and closed from the UI thread when the form closes.
    ''' </summary>
    Dim chatclient As TcpClient

    Private Sub NowcastUser_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DataGridView1.Columns(0).Width = 60
        DataGridView1.Columns(1).Width = 499
        ' Must be read before the reader thread starts, because every incoming comment is filtered
        ' against this value.
        userid = Label3.Text
        Call saikousei()

    End Sub

    Private Sub NowcastUser_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        If chatclient IsNot Nothing Then
            chatclient.Close()
        End If
    End Sub
   
    Private Sub saikousei()

        Dim clm As DataColumn = New DataColumn()
        clm.DataType = System.Type.GetType("System.Int32")
        clm.ColumnName = "No"
        clm.AutoIncrement = False
        clm.Caption = "No"
        clm.ReadOnly = True
        clm.Unique = False
        Me.nowcastdatatable.Columns.Add(clm)
        nowcastdatatable.Columns.Add("Message")
        ' Copies the rows already in the grid so they survive rebinding the grid to the table.
        For i As Integer = 0 To DataGridView1.Rows.Count - 1
            nowcastdatatable.Rows.Add(DataGridView1.Rows(i).Cells(0).Value, DataGridView1.Rows(i).Cells(1).Value)


        Next
        ' Clears the old binding before attaching the table.
        DataGridView1.DataSource = Nothing
        DataGridView1.DataSource = nowcastdatatable

        For Each gridclm As Object In DataGridView1.Columns
            gridclm.SortMode = DataGridViewColumnSortMode.Automatic
        Next

        DataGridView1.ResumeLayout()

        ' This pass overrides the Automatic modes set above, so header clicks do not sort, but the
        ' programmatic Sort below still works.
        For Each viewclm As DataGridViewColumn In DataGridView1.Columns
            viewclm.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        DataGridView1.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
        ' Ascending by No puts the newest comments at the bottom, which the autoscroll in
        ' adddatagridview relies on.
        DataGridView1.Sort(DataGridView1.Columns(0), System.ComponentModel.ListSortDirection.Ascending)

        DataGridView1.FirstDisplayedScrollingRowIndex = DataGridView1.RowCount - 1
        DataGridView1.Columns(0).Width = 60
        DataGridView1.Columns(1).Width = 499

        If tr.IsAlive Then
            tr.Abort()

        End If
        ' Read on the UI thread before starting, since the reader thread does not touch controls
        ' to pick its server.
        hantei = Label7.Text
        tr.IsBackground = True
        tr.Start()
    End Sub
    Private Sub Startrecivechat()

        Try

            Dim Messageport As Integer
            Dim MessageAddress As String
            Dim threadno As Long
            ' Chooses address, port and thread number from shared values by the label text. If
            ' nothing matches, the address stays Nothing, the TcpClient constructor throws, and
            ' the general catch writes the message to the console.
            If hantei = "main" Then

                MessageAddress = MessageServerAddress
                Messageport = MessageServerPort
                threadno = ThreadId
            ElseIf hantei = "アリーナ" Then


                MessageAddress = Arena_Messagesever
                Messageport = Arena_Messageport
                threadno = Arena_thread
            ElseIf hantei = "立ち見A" Then


                MessageAddress = StadingA_Messagesever
                Messageport = StadingA_Messageport
                threadno = StadingA_thread
            ElseIf hantei = "立ち見B" Then


                MessageAddress = StadingB_Messagesever
                Messageport = StadingB_Messageport
                threadno = StadingB_thread
            ElseIf hantei = "立ち見C" Then


                MessageAddress = StadingC_Messagesever
                Messageport = StadingC_Messageport
                threadno = StadingC_thread
            ElseIf hantei = "立ち見D" Then
                MessageAddress = StadingD_Messagesever
                Messageport = StadingD_Messageport
                threadno = StadingD_thread
            ElseIf hantei = "立ち見E" Then
                MessageAddress = StadingE_Messagesever
                Messageport = StadingE_Messageport
                threadno = StadingE_thread
            ElseIf hantei = "立ち見F" Then
                MessageAddress = StadingF_Messagesever
                Messageport = StadingF_Messageport
                threadno = StadingF_thread
            ElseIf hantei = "立ち見G" Then
                MessageAddress = StadingG_Messagesever
                Messageport = StadingG_Messageport
                threadno = StadingG_thread
            ElseIf hantei = "立ち見H" Then
                MessageAddress = StadingH_Messagesever
                Messageport = StadingH_Messageport
                threadno = StadingH_thread
            ElseIf hantei = "立ち見I" Then
                MessageAddress = StadingI_Messagesever
                Messageport = StadingI_Messageport
                threadno = StadingI_thread
            End If
            Dim enc As Encoding = System.Text.Encoding.UTF8
            Using client As New TcpClient(MessageAddress, Messageport)
                chatclient = client
                Using stream As NetworkStream = client.GetStream


                    ' Requests the thread's comments with res_from set to "-1".
                    Dim msg As String = String.Format("<thread thread=""{0}"" version=""20061206"" res_from=""{1}"" /> ", threadno, "-" & 1)
                    '     'クライアントから送信する文字列

                    '     'データを文字列からバイト型配列に変換
                    Dim sendBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(msg)
                    ' The request ends in a space, and that last byte is replaced with a null byte
                    ' to terminate the message.
                    sendBytes(sendBytes.Length - 1) = 0

                    '     'データを送信する
                    stream.Write(sendBytes, 0, sendBytes.Length)

                    Dim rcv As String
                    Dim param As String = ""
                    Do
                        ' The buffer is new on each pass, so bytes past read stay zero and decode
                        ' to null characters that the split below discards.
                        Dim buf As Byte() = New Byte(4095) {}
                        Dim read As Integer = stream.Read(buf, 0, buf.Length)
                        If read = 0 Then
                            Exit Do
                        End If

                        rcv = enc.GetString(buf)
                        ' Puts back the incomplete piece left over from the previous read so that
                        ' a chat element split across reads is rejoined.
                        rcv = param & rcv
                        param = ""

                        Dim splitted() As String = rcv.Split(New String() {vbNullChar}, StringSplitOptions.RemoveEmptyEntries)
                        For Each s As String In splitted
                            ' Complete chat elements go to the handler, resultcode replies are
                            ' ignored, and anything else is kept as a fragment. Only the last such
                            ' fragment in a read is kept.
                            If s.StartsWith("<chat") AndAlso s.EndsWith("</chat>") Then
                                Thread.Sleep(10)

                                Call OnReceiveChat(s)
                            ElseIf s.StartsWith("<thread resultcode=") Then
                            Else
                                param = s
                            End If
                        Next

                    Loop While stream.CanRead

                    'TCPClientを閉じる
                    client.Close()
                End Using

            End Using
            Exit Try
        Catch ex As SocketException
            ' Socket errors are shown to the user, and other errors only go to the console.
            MessageBox.Show(ex.Message)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Sub
    Public Sub OnReceiveChat(ByVal receiveData As String)

        Try
            ' Cuts the text just after the first closing chat tag so trailing data does not make
            ' LoadXml fail.
            receiveData = Mid(receiveData, 1, InStr(1, receiveData, "</chat>") + Len("</chat>"))
            Dim doc As New System.Xml.XmlDocument()
            ' With no resolver, no external resources are fetched while parsing.
            doc.XmlResolver = Nothing

            If InStr(1, receiveData, "<thread resultcode") >= 1 Then
                Return

            End If

            doc.LoadXml(receiveData)

            Dim chat As System.Xml.XmlNode = doc("chat")

            Dim No_ As Long

            ' If the no attribute is missing, No_ stays 0.
            If chat.Attributes("no") IsNot Nothing Then
                No_ = Convert.ToInt32(chat.Attributes("no").Value)
            End If
            Dim message As String = chat.InnerText
            ' If user_id is missing, this throws, and the empty catch drops the comment silently.
            Dim user_id As String = chat.Attributes("user_id").Value
            If user_id = userid Then
                ' Invoke blocks the reader thread until the UI thread has added the row, so rows
                ' keep their arrival order.
                Me.Invoke(_dadd, No_, message)
            End If

        Catch ex As Exception


        End Try
    End Sub
    Private Delegate Sub dadd(ByVal no As Long, ByVal message As String)
    ''' <summary>
    ''' Delegate instance used to marshal rows from the reader thread to the UI thread.
    ''' </summary>
    Dim _dadd As New dadd(AddressOf adddatagridview)
    Private Sub adddatagridview(ByVal no As Long, ByVal message As String)
        nowcastdatatable.Rows.Add(no, message)
        ' Shows the current row count.
        Label6.Text = DataGridView1.Rows.Count
        Dim last As Integer = DataGridView1.Rows.GetLastRow(DataGridViewElementStates.Displayed)


        ' Autoscrolls only when the view already shows one of the last two rows. For example, with
        ' 50 rows and the last displayed index 48, 48 >= 48 holds and the view scrolls. A user who
        ' has scrolled further up is left in place.
        If DataGridView1.Rows.Count <> 0 And last >= DataGridView1.Rows.Count - 2 And _
          DataGridView1.SortOrder = SortOrder.Ascending Then

            DataGridView1.FirstDisplayedScrollingRowIndex = DataGridView1.RowCount - 1
            DataGridView1.ResumeLayout()

        End If

        ' In descending order new rows are sorted to the top, so the view is pinned to row 0 only
        ' if it was already showing the top.
        If DataGridView1.SortOrder = SortOrder.Descending Then
            Console.WriteLine(DataGridView1.Rows.GetFirstRow(DataGridViewElementStates.Displayed))
            If DataGridView1.Rows.GetFirstRow(DataGridViewElementStates.Displayed) = 0 Then
                DataGridView1.FirstDisplayedScrollingRowIndex = 0
            End If
        Else
            DataGridView1.ResumeLayout()
        End If
    End Sub

End Class
