' Stand-in for the browsers' cookie stores (read by CookieGetterSharp on Windows), which don't exist here.
' Every browser's store is one file, cookies.txt in the program folder: one "name=value" per line for the site's
' domain. No file means no cookies. The portable browsers' store is the file the program names (same format).
Imports System.IO
Imports System.Net

Namespace CookieGetterSharp

    Public Class CookieGetter
        Public Shared Function GetCookies(browser As String, url As Uri, Optional store As String = "") As CookieCollection
            Dim result As New CookieCollection
            Dim file = If((browser = "FirefoxPotable" Or browser = "ChromePortable") AndAlso Not String.IsNullOrEmpty(store), store, Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "cookies.txt"))
            If Not IO.File.Exists(file) Then Return result
            For Each line In IO.File.ReadAllLines(file)
                Dim kv = line.Split(New Char() {"="c}, 2)
                If kv.Length = 2 AndAlso kv(0).Trim <> "" Then
                    result.Add(New Cookie(kv(0).Trim, kv(1).Trim, "/", "." & String.Join(".", url.Host.Split("."c).Skip(1))))
                End If
            Next
            Return result
        End Function
    End Class

End Namespace
