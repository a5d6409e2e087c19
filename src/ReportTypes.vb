Module ReportTypes

    Public Enum TextStyle
        None
    End Enum

    Public Structure PanelCell
        Dim Placeholder_ As Integer
    End Structure

End Module
