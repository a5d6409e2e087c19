Module LayoutModes

    Public Enum LayoutMode
        None
    End Enum

End Module
