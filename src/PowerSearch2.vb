Module PowerSearch2

    Public Enum TestKind
        None
    End Enum

End Module
