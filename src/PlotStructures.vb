Module PlotStructures

    Public Structure AXSubsType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure ActiveLineStructure
        Dim Placeholder_ As Integer
    End Structure

    Public Structure AxisParmsType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure BarType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure BorderBoxPlotType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure BorderDTraceType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure BorderDotPlotType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure BorderHistoType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure BrushType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure DataLimitsType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure DensityTraceType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure ExtraLineStructure
        Dim Placeholder_ As Integer
    End Structure

    Public Structure FillStructure
        Dim Placeholder_ As Integer
    End Structure

    Public Structure FiveNumberSummaryType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure FontType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure GradientStructure
        Dim Placeholder_ As Integer
    End Structure

    Public Structure LegendGroupType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure LegendType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure Line1Type
        Dim Placeholder_ As Integer
    End Structure

    Public Structure LineAddEndsType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure LineFormatStructure
        Dim Placeholder_ As Integer
    End Structure

    Public Structure LineGroupsStructure
        Dim Placeholder_ As Integer
    End Structure

    Public Structure LinePointsStructure
        Dim Placeholder_ As Integer
    End Structure

    Public Structure LineType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure MetaRefNumbersType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure MetaType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure PenType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure PlotArrayType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure PlotDataType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure PointApiType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure RefStructure
        Dim Placeholder_ As Integer
    End Structure

    Public Structure SPSubsType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure ScatterPlotInType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure ScatterPlotType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure ShapeInfo
        Dim Placeholder_ As Integer
    End Structure

    Public Structure ShapeStructure
        Dim Placeholder_ As Integer
    End Structure

    Public Structure SpInParmsType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure SymType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure SymbolGroupsStructure
        Dim Placeholder_ As Integer
    End Structure

    Public Structure SymbolRefStructure
        Dim Placeholder_ As Integer
    End Structure

    Public Structure SymbolStructure
        Dim Placeholder_ As Integer
    End Structure

    Public Structure TextLabelPair
        Dim Placeholder_ As Integer
    End Structure

    Public Structure TextLineStructure
        Dim Placeholder_ As Integer
    End Structure

    Public Structure TextSymbolStructure
        Dim Placeholder_ As Integer
    End Structure

    Public Structure TickmarkStructure
        Dim Placeholder_ As Integer
    End Structure

    Public Structure TitlesStructure
        Dim Placeholder_ As Integer
    End Structure

    Public Structure XYMinMaxType
        Dim Placeholder_ As Integer
    End Structure

End Module
