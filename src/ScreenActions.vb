Module ScreenActions

    Public Structure FlagSet
        Dim Placeholder_ As Integer
    End Structure

End Module
