Module Workspaces

    Public Structure IterationState
        Dim Placeholder_ As Integer
    End Structure

End Module
