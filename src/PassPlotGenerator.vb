Module PassPlotGenerator

    Public Enum CalcMode
        None
    End Enum

End Module
