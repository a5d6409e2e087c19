Partial Module WinRatioTypes

    Public Structure StrataWmwWorkspace
        Dim Placeholder_ As Integer
    End Structure

End Module
