Module SolverData

    Public Structure SolverState
        Dim Placeholder_ As Integer
    End Structure

End Module
