Module FillDefinitions

    Public Structure FitState
        Dim Placeholder_ As Integer
    End Structure

    Public Structure PlotState
        Dim Placeholder_ As Integer
    End Structure

End Module
