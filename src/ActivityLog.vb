Module ActivityLog

    Public Enum DisplayMode
        None
    End Enum

End Module
