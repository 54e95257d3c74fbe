' Stand-in for the Windows API functions the program calls (user32, wininet), which don't exist here.
' It answers as a machine without such windows or cookies would: no window is found, nothing is done.
Imports System.Text

Public Delegate Function EnumChildProc(hWnd As IntPtr, lParam As Integer) As Integer

Public Module WindowsApi
    Public Function FindWindow(className As String, windowName As String) As Integer
        Return 0
    End Function

    Public Function FindWindowEx(parent As IntPtr, childAfter As IntPtr, className As String, windowName As String) As IntPtr
        Return IntPtr.Zero
    End Function

    Public Function EnumChildWindows(parent As IntPtr, callback As EnumChildProc, lParam As Integer) As Boolean
        Return False
    End Function

    Public Function SendMessage(hWnd As Integer, msg As Integer, wParam As Integer, lParam As Integer) As Integer
        Return 0
    End Function

    Public Function strSendMessage(hWnd As Integer, msg As Integer, wParam As Integer, lParam As String) As Integer
        Return 0
    End Function

    Public Function FlashWindowEx(ByRef info As Object) As Boolean
        Return False
    End Function

    Public Function InternetGetCookie(url As String, cookieName As String, data As StringBuilder, ByRef size As UInteger) As Boolean
        data.Length = 0
        size = 0
        Return False
    End Function

    Public Function InternetSetCookie(url As String, cookieName As String, data As String) As Boolean
        Return False
    End Function
End Module
