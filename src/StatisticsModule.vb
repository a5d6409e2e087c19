Module StatisticsModule

    Public Structure AnalysisState
        Dim Placeholder_ As Integer
    End Structure

    Public Structure CalcState
        Dim Placeholder_ As Integer
    End Structure

    Public Structure DesignState
        Dim Placeholder_ As Integer
    End Structure

    Public Structure DesignState2
        Dim Placeholder_ As Integer
    End Structure

    Public Structure GEEBinDetailType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure GEECntDetailType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure GEEColumnOfDataType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure GEEContDetailType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure GeeMuiType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure GeeQType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure GeeRhoType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure GeeTimeType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure OneWayDetailType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure SimulationSettingsType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure TableCell
        Dim Placeholder_ As Integer
    End Structure

    Public Structure TitleArrayType
        Dim Placeholder_ As Integer
    End Structure

End Module
