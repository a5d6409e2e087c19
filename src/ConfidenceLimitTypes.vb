Module ConfidenceLimitTypes

    Public Structure BisectionState
        Dim Placeholder_ As Integer
    End Structure

    Public Structure ConLimType
        Dim Placeholder_ As Integer
    End Structure

    Public Enum HypoType
        GreaterSuccessLower
    End Enum

    Public Structure Variable
        Dim Placeholder_ As Integer
    End Structure

End Module
