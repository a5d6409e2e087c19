Namespace Global

''' <summary>
''' Stand-in for the program's hidden string table. The real table is not part of this source and
''' is not decoded here: each key gives a placeholder made from the key itself, the key's digits in
''' parentheses, the same placeholder for the same key, and never the hidden text. In that form
''' Val reads a lone placeholder as 0 and stops at one that joins numbers, while CInt and CDbl read
''' it as a number instead of failing.
''' </summary>
Module StringTable

    Public Function GetResourceString(ByVal key As Integer) As String
        Return "(" & key.ToString(Globalization.CultureInfo.InvariantCulture) & ")"
    End Function

    Public Function GetString(ByVal key As Integer) As String
        Return GetResourceString(key)
    End Function

End Module

End Namespace
