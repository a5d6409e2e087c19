''' <summary>
''' Stand-in for the program's hidden string table. The real table is not part of this source and
''' is not decoded here: each key gives a placeholder made from the key itself, "&amp;H" and the
''' key's digits, the same placeholder for the same key, and never the hidden text. The form keeps
''' callers working that convert a lone stored or default value with CInt or CDbl (VB reads "&amp;H"
''' text as a number), and Val stops at it where a placeholder joins numbers.
''' </summary>
Namespace Global

Module StringTable

    Public Function GetResourceString(ByVal key As Integer) As String
        Return "&H" & key.ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    Public Function GetString(ByVal key As Integer) As String
        Return GetResourceString(key)
    End Function

End Module

End Namespace
