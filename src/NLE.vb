''' <summary>
''' NicoLiveEncoder(VHMultiWriterExt2)の配信開始/停止ボタンを押す。
''' </summary>
Public Class NLE
    Public Sub nlestartstop()
        Dim main As Integer = FindWindow(Nothing, "NicoLive Encoder")
        If main = 0 Then Exit Sub
        ' The button is found by its caption: the start button first, the stop button when start
        ' is absent, so one call toggles the state.
        Dim button As IntPtr = FindWindowEx(New IntPtr(main), IntPtr.Zero, "Button", "配信開始")
        If button = IntPtr.Zero Then
            button = FindWindowEx(New IntPtr(main), IntPtr.Zero, "Button", "配信停止")
        End If
        ' 245 is BM_CLICK.
        SendMessage(button.ToInt32, 245, 0, 0)
    End Sub
End Class
