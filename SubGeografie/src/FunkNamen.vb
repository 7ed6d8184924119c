''' <summary>
''' Replaces each apostrophe in the text with a space; each swap keeps the length, so the loop's
''' indexes stay valid, and empty text returns unchanged.
''' </summary>
Public Class FunkNamen
    Public Function ElimApostroph(ByVal text As String) As String
        Dim fohi As Integer
        Dim strText As String

        If text.Length > 0 Then
            For fohi = 0 To text.Length - 1
                If text.Substring(fohi, 1) = "'" Then
                    text = text.Substring(0, fohi) & " " & _
                       text.Substring(fohi + 1, text.Length - fohi - 1)
                End If
            Next
        End If

        Return text
    End Function

End Class
