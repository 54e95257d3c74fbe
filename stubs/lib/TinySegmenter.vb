' Stand-in for TinySegmenterVbDotNet (a Japanese word splitter; no package is served).
' Splits where the kind of character changes: kanji, hiragana, katakana, latin letters, digits, other.
Namespace TinySegmenterVbDotNet

    Public Class TinySegmenter
        Public Function Segment(text As String) As String()
            Dim parts As New List(Of String)
            If String.IsNullOrEmpty(text) Then Return parts.ToArray()
            Dim start = 0
            For i = 1 To text.Length - 1
                If Kind(text(i)) <> Kind(text(i - 1)) Then
                    parts.Add(text.Substring(start, i - start))
                    start = i
                End If
            Next
            parts.Add(text.Substring(start))
            Return parts.ToArray()
        End Function

        Private Shared Function Kind(c As Char) As Integer
            Select Case AscW(c)
                Case &H4E00 To &H9FFF, &H3005, &H3006 : Return 1
                Case &H3041 To &H309F : Return 2
                Case &H30A0 To &H30FF, &HFF66 To &HFF9F : Return 3
                Case AscW("a"c) To AscW("z"c), AscW("A"c) To AscW("Z"c), &HFF21 To &HFF3A, &HFF41 To &HFF5A : Return 4
                Case AscW("0"c) To AscW("9"c), &HFF10 To &HFF19 : Return 5
                Case Else : Return 6
            End Select
        End Function
    End Class

End Namespace
