''' <summary>
''' Stand-in for the program's hidden string table. The real table is not part of this source and
''' is not decoded here: each key gives a placeholder made from the key itself (the key's digits),
''' the same placeholder for the same key, and never the hidden text. Digits keep the callers that
''' convert a stored or default value with CInt working.
''' </summary>
Module StringTable

    Public Function GetResourceString(ByVal key As Integer) As String
        Return key.ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    Public Function GetString(ByVal key As Integer) As String
        Return GetResourceString(key)
    End Function

End Module
