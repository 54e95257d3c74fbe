' Stand-in for NicoLive Encoder (process VHMultiWriterExt2), the broadcast encoder whose start/stop button Nway presses:
' it only runs under that process name (it has no window, so the press finds nothing) until it is ended.
Module Encoder
    Sub Main()
        Console.WriteLine("VHMultiWriterExt2: NicoLive Encoder stand-in, running")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
