Module ConfigValues

    Public Enum GetValueSelectType
        None
    End Enum

    Public Structure ValueType
        Dim Placeholder_ As Integer
    End Structure

End Module
