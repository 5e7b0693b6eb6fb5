''' <summary>
''' Italian VAT number (partita IVA): 11 digits, the last a check digit over the first ten.
''' </summary>
Public Class PartitaIva

    Public Shared Function ValidatePartitaIva(piva As String) As Boolean
        If piva Is Nothing OrElse Not Text.RegularExpressions.Regex.IsMatch(piva, "^[0-9]{11}$") Then Return False
        Dim somma As Integer = 0
        For i As Integer = 0 To 9
            Dim c As Integer = AscW(piva(i)) - AscW("0"c)
            ' Digits in even places (2nd, 4th ...) count doubled, less 9 when over 9.
            If i Mod 2 = 1 Then
                c *= 2
                If c > 9 Then c -= 9
            End If
            somma += c
        Next
        Return (10 - somma Mod 10) Mod 10 = AscW(piva(10)) - AscW("0"c)
    End Function

End Class
