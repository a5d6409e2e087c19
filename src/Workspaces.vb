Module Workspaces

    ''' <summary>
    ''' Newton iteration for the Cornfield limits of an odds ratio: the observed margins of the 2x2
    ''' table, the trial odds ratio Psi, the fitted cells A to D and the terms of the residual and its
    ''' derivative.
    ''' </summary>
    Public Structure IterationState
        Dim Psi As Double
        Dim RowTotal1 As Double
        Dim RowTotal2 As Double
        Dim ColTotal1 As Double
        Dim ColTotal2 As Double
        Dim GrandTotal As Double
        Dim QuadTerm As Double
        Dim RootTerm As Double
        Dim CellA As Double
        Dim CellB As Double
        Dim CellC As Double
        Dim CellD As Double
        Dim ReciprocalSum As Double
        Dim SquareSum As Double
        Dim Residual As Double
        Dim Factor As Double
        Dim Derivative As Double
    End Structure

End Module
