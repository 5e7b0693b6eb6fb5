''' <summary>
''' Italian fiscal code of a person (codice fiscale): 16 letters and digits, the last a check
''' letter over the first fifteen.
''' </summary>
Public Class CodiceFiscale

    ' Values of the characters in odd places (1st, 3rd ...): digit n counts as letter n (0 = A).
    Private Shared ReadOnly ValoriDispari As Integer() = {1, 0, 5, 7, 9, 13, 15, 17, 19, 21, 2, 4, 18, 20, 11, 3, 6, 8, 12, 14, 16, 10, 22, 25, 24, 23}

    Public Shared Function CheckCodiceFiscale(cf As String) As Boolean
        If cf Is Nothing Then Return False
        cf = cf.ToUpperInvariant()
        If Not Text.RegularExpressions.Regex.IsMatch(cf, "^[A-Z0-9]{15}[A-Z]$") Then Return False
        Dim somma As Integer = 0
        For i As Integer = 0 To 14
            Dim v As Integer = If(Char.IsDigit(cf(i)), AscW(cf(i)) - AscW("0"c), AscW(cf(i)) - AscW("A"c))
            somma += If(i Mod 2 = 0, ValoriDispari(v), v)
        Next
        Return ChrW(AscW("A"c) + somma Mod 26) = cf(15)
    End Function

End Class
