Namespace Global

''' <summary>
''' Stand-in for the program's hidden string table. The real table is not part of this source and
''' is not decoded here: each key gives a placeholder made from the key itself, "+0." and the key's
''' digits, the same placeholder for the same key, and never the hidden text. In that form CInt and
''' CDbl read a lone placeholder, or one with digits after it, as a number below 1 instead of
''' failing, and Val stops at one that stands between two numbers.
''' </summary>
Module StringTable

    Public Function GetResourceString(ByVal key As Integer) As String
        Return "+0." & key.ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    Public Function GetString(ByVal key As Integer) As String
        Return GetResourceString(key)
    End Function

End Module

End Namespace
