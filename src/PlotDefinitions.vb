''' <summary>
''' Holds plot settings as plain data, with no methods, so any code that fills these values decides
''' what they mean. LabelText and Threshold are Friend constants, visible anywhere in the assembly
''' and fixed at compile time. PlotParameters groups axis ranges, margins, styling and summary
''' statistics for one plot. ScalePoint and HeatMapPlotType are smaller records for indexed points
''' and color-scaled grids.
''' </summary>
Module PlotDefinitions

    Friend Const LabelText As String = "K6N"
    Friend Const Threshold As Integer = 223

    ''' <summary>
    ''' Public Structure with value semantics, so assigning it copies every scalar field, while
    ''' array fields such as SeriesValues and SegmentBlocks still share one array between copies.
    ''' Unlike HeatMapPlotType, it carries no Serializable attribute.
    ''' </summary>
    Public Structure PlotParameters 'PASS Common Variables for modules
        Public MinX As Double
        Public MaxX As Double
        Public Title As String
        Public MinY As Double
        Public MaxY As Double
        Public XAxisStep As Double
        Public YAxisStep As Double
        Public MarginLeft As Double
        Public MarginRight As Double
        Public MarginTop As Double
        Public MarginBottom As Double
        Public LineWidth As Double
        Public PointSize As Double
        Public GridSpacing As Double
        Public FontSize As Double
        Public TickLength As Double
        Public LabelOffset As Double
        Public Caption As String 'Report title
        Public Opacity As Double
        Public ScaleFactor As Double
        Public BarWidth As Double
        Public BarGap As Double
        Public HeadingSize As Double
        Public FooterSize As Double
        Public ZoomLevel As Double
        Public RotationAngle As Double
        Public ShadowDepth As Double
        Public HighlightWeight As Double
        Public DashLength As Double
        Public GapLength As Double
        Public CornerRadius As Double
        Public SpacingRatio As Double
        Public OffsetX As Double
        Public OffsetY As Double
        Public ReferenceValue As Double
        Public TargetValue As Double
        Public LowerBound As Double
        Public UpperBound As Double
        Public SecondaryThreshold As Double
        Public HistogramBins As Double
        Public Density As Double

        Public LegendPosition As Integer
        Public LegendSpacing As Double
        Public ColumnCount As Integer
        Public RowCount As Integer
        ''' <summary>
        ''' Declared without a size, so it is Nothing in a default instance until ReDim or an
        ''' assignment gives it elements.
        ''' </summary>
        Public SeriesValues() As Double
        Public Mean As Double
        Public StandardDeviation As Double
        Public Variance As Double
        Public Skewness As Double
        Public Kurtosis As Double
        Public MinPlotValue As Double
        Public MaxPlotValue As Double
        Public Quantile As Double
        Public Percentile As Double
        Public ErrorBar As Double
        Public ConfidenceBand As Double
        Public TrendSlope As Double

        ''' <summary>
        ''' VBFixedArray(6) gives a fixed length of seven elements, indexes 0 to 6, but only for
        ''' Visual Basic file I/O. It does not allocate the array, so the field stays Nothing until
        ''' it is ReDim'd or assigned.
        ''' </summary>
        <VBFixedArray(6)> Public SegmentBlocks() As ModelTypes.SegmentBlock

        Public AxisScale As Double
        Public ReadingOffset As Double
        Public SmoothingFactor As Double
        Public NoiseLevel As Double
        Public Damping As Double
        Public Elasticity As Double

        Public Subtitle As String

    End Structure


    Structure ScalePoint
        Public PointIndex As Integer
        Public Coordinate As Double
        Public Magnitude As Double
    End Structure

    ''' <summary>
    ''' Runtime serialization fails when a field's type is not serializable. So the referenced
    ''' PanelObjects and PlotStructures types must also be serializable for this structure to
    ''' round-trip.
    ''' </summary>
    <Serializable()>
    Structure HeatMapPlotType
        ''' <summary>
        ''' Brackets are required because Type is a reserved word in Visual Basic.
        ''' </summary>
        Public [Type] As Integer      '0 (T) normal, 1 (LB) lower bounded, 2 (UB) upper bounded
        Public Scaling As Integer    '0 (Lin) linear, 1 (Log) logarithmic
        Public NumColors As Integer     'Number of colors (Hues)
        Public SymColors() As PanelObjects.GroupEntryB
        Public NumSteps As Integer  'Number of Line Steps in Color
        Public Colors() As Integer
        Public X0 As Double 'Lower limit
        Public X100 As Double 'Upper limit
        Public LMin As Double
        Public LMax As Double
        Public Brush() As PlotStructures.BrushType
        Public Pen() As PlotStructures.PenType
        ''' <summary>
        ''' Like the other unsized arrays here, this is Nothing in a default instance until it is
        ''' allocated.
        ''' </summary>
        Public X() As Double 'Matrix of x axis values
        Public LegendRef As PlotStructures.RefStructure
        Public XPop As Double   'Percentages (0-100)
        Public YPop As Double
        Public LegendDecimals As Integer
        Public NumLegendTicks As Integer
        Public LegendFont As Integer
        Public SkippedCols As Integer
        Public SkippedRows As Integer

    End Structure

End Module
