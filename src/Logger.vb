Module Logger

    Public Structure WorkflowState
        Dim Placeholder_ As Integer
    End Structure

End Module
