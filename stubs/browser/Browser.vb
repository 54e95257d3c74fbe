' Stand-in for the web browsers (IE, Firefox, Chrome, ...) that Nway's "open in browser" actions run: it appends
' the arguments it was started with (the URL) as one line to browser.log beside it.
' With --register it enters itself in the registry's App Paths under every browser name WebBrowserPath looks up.
Module Browser
    Sub Main(args As String())
        Dim self As String = Reflection.Assembly.GetExecutingAssembly().Location
        If args.Length = 1 AndAlso args(0) = "--register" Then
            For Each exe In {"iexplore.exe", "palemoon.exe", "firefox.exe", "chrome.exe", "chromeplus.exe", "opera.exe", "Luna.exe", "Safari.exe"}
                Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\" & exe).SetValue("", self)
            Next
            Return
        End If
        IO.File.AppendAllText(IO.Path.Combine(IO.Path.GetDirectoryName(self), "browser.log"), String.Join(" ", args) & vbLf)
    End Sub
End Module
