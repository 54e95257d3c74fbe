Imports Microsoft.Win32

''' <summary>
''' 各ブラウザの実行ファイルの場所(App Pathsの登録から)。無いときは""。
''' </summary>
Public Class WebBrowserPath
    ''' <summary>
    ''' Each initializer calls apppath once, when the instance is built, so a browser installed
    ''' afterwards is seen only by a new WebBrowserPath.
    ''' </summary>
    Public ReadOnly Property Iepath As String = apppath("iexplore.exe")
    Public ReadOnly Property palemoon As String = apppath("palemoon.exe")
    Public ReadOnly Property FirefoxPATH As String = apppath("firefox.exe")
    Public ReadOnly Property ChromePATH As String = apppath("chrome.exe")
    Public ReadOnly Property ChromePluspath As String = apppath("chromeplus.exe")
    Public ReadOnly Property OperaPATH32 As String = apppath("opera.exe")
    ''' <summary>
    ''' This reads the same App Paths key as OperaPATH32, so both properties always hold the same
    ''' value.
    ''' </summary>
    Public ReadOnly Property OperaPATH64 As String = apppath("opera.exe")
    Public ReadOnly Property LunaPATH As String = apppath("Luna.exe")
    Public ReadOnly Property SafariPATH As String = apppath("Safari.exe")

    Private Shared Function apppath(ByVal exe As String) As String
        Try
            ' A missing key makes OpenSubKey return Nothing, and the exception from key.GetValue
            ' lands in the Catch, giving an empty string.
            Using key = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\" & exe)
                Return CStr(key.GetValue(""))
            End Using
        Catch
            Return ""
        End Try
    End Function
End Class
