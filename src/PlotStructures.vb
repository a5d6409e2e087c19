''' <summary>
''' Records of the 2D scatter plot and its parts (axes, lines, fills, symbols, texts, legend and
''' border plots). Every record is deep-cloned through binary serialization, so all are
''' Serializable.
''' </summary>
Module PlotStructures

    Public Enum BrushTypes
        None = 0
        SOLID = 1
        GradientBrush = 2
    End Enum

    Public Enum FillTypes
        FILL_INIT = 0
        FILL_NOT_INIT = 1
    End Enum

    Public Enum StyleTypes
        STYLE_INIT = 0
        STYLE_NOT_INIT = 1
    End Enum

    Public Enum WidthTypes
        WIDTH_INIT = 0
        WIDTH_NOT_INIT = 1
    End Enum

    Public Enum TransparencyTypes
        TRANS_INIT = 0
        TRANS_NOT_INIT = 1
    End Enum

    <Serializable()> Public Structure AXSubsType
        Dim Fmt As String
    End Structure

    <Serializable()> Public Structure ActiveLineStructure
        Dim Active As Integer
        Dim X1 As String
        Dim X2 As String
        Dim Y1 As String
        Dim Y2 As String
        Dim Line As LineGroupsStructure
        Dim LineAddEnds As LineAddEndsType
    End Structure

    <Serializable()> Public Structure AxisParmsType
        Dim Active As Integer
        Dim WhichAxis As Integer
        Dim CrossesAxis As String
        Dim Scale As Integer
        Dim LogBaseId As Integer
        Dim LogFormat As Integer
        Dim ScaleOpposite As Integer
        Dim LogBaseIdOpposite As Integer
        Dim Intercept As Double
        Dim Slope As Double
        Dim Line As LineGroupsStructure
        Dim LineAddEnds As LineAddEndsType
        Dim TickMajor As TickmarkStructure
        Dim TickMinor As TickmarkStructure
        Dim GridMajor As LineType
        Dim GridMinor As LineType
        Dim Label As TextLineStructure
        Dim Ref As RefStructure
        Dim DataBar As BarType
        Dim LabelPosition As Integer
    End Structure

    <Serializable()> Public Structure BarType
        Dim Active As Integer
        Dim BorderColor As Integer
        Dim BorderColorTransparency As Integer
        Dim BorderType As Integer
        Dim BorderWidth As Integer
        Dim Fill As FillStructure
        Dim FillTransparency As Integer
        Dim FillType As Integer
        Dim Width As Integer
    End Structure

    <Serializable()> Public Structure BorderBoxPlotType
        Dim Version As Integer
        Dim Active As Integer
        Dim Position As Integer
        Dim VertHort As Integer
        Dim GroupType As Integer
        Dim N As Integer
        Dim NumGroups As Integer
        Dim NumGroupsActive As Integer
        Dim GroupStart As Integer
        Dim XMin As Double
        Dim XMax As Double
        Dim Bound1 As Integer
        Dim Bound2 As Integer
        Dim BoxLeftOrTop As Integer
        Dim FrameLeftOrTop As Integer
        Dim FrameRightOrBottom As Integer
        Dim TopEdge As Integer
        Dim BottomEdge As Integer
        Dim LeftEdge As Integer
        Dim RightEdge As Integer
        Dim FrameWidth As Integer
        Dim Fence As LineGroupsStructure
        Dim FenceAddEnds As LineAddEndsType
        Dim FenceColorSource As Integer
        Dim BoxFill As FillStructure
        Dim BoxFillColorSource As Integer
        Dim BoxFillTransparency As Integer
        Dim BoxFrame As LineGroupsStructure
        Dim BoxFrameAddEnds As LineAddEndsType
        Dim BoxFrameColorSource As Integer
        Dim Median As LineGroupsStructure
        Dim MedianAddEnds As LineAddEndsType
        Dim MedianColorSource As Integer
        Dim PlotFrame As LineGroupsStructure
        Dim PlotFrameAddEnds As LineAddEndsType
        Dim PlotFill As FillStructure
        Dim PlotFillTransparency As Integer
        Dim MarginInside As Integer
        Dim MarginOutside As Integer
        Dim MarginBetween As Integer
        Dim MultInnerFence As Double
        Dim MultOuterFence As Double
        Dim ShowFence As Integer
        Dim ShowBoxFill As Integer
        Dim ShowBoxFrame As Integer
        Dim ShowOutliers As Integer
        Dim ShowOutliersSev As Integer
        Dim ShowPlotFill As Integer
        Dim ShowPlotFrame As Integer
        Dim ShowMedian As Integer
        Dim OutColor As Integer
        Dim OutSize As Integer
        Dim OutTransparency As Integer
        Dim OutColorSev As Integer
        Dim OutSizeSev As Integer
        Dim OutTransparencySev As Integer
        Dim BoxWidth As Integer
    End Structure

    <Serializable()> Public Structure BorderDTraceType
        Dim Version As Integer
        Dim Active As Integer
        Dim Position As Integer
        Dim VertHort As Integer
        Dim Faces As Integer
        Dim DTFrame As LineGroupsStructure
        Dim DTFrameAddEnds As LineAddEndsType
        Dim PlotFrame As LineGroupsStructure
        Dim PlotFrameAddEnds As LineAddEndsType
        Dim DTFill As FillStructure
        Dim PlotFill As FillStructure
        Dim DTFillTransparency As Integer
        Dim DTraceType As Integer
        Dim FillColorSource As Integer
        Dim LineColorSource As Integer
        Dim PlotFillTransparency As Integer
        Dim PolygonFillType As Integer
        Dim MarginInside As Integer
        Dim MarginOutside As Integer
        Dim NumCalcs As Integer
        Dim PcntData As Double
        Dim ShowFrameBaseOnly As Integer
        Dim ShowDTFrame As Integer
        Dim ShowDTFill As Integer
        Dim ShowPlotFill As Integer
        Dim ShowPlotFrame As Integer
        Dim Width As Integer
        Dim N As Integer
        Dim NumGroups As Integer
        Dim XMin As Double
        Dim XMax As Double
        Dim Bound1 As Integer
        Dim Bound2 As Integer
        Dim LeftOrTop As Integer
    End Structure

    <Serializable()> Public Structure BorderDotPlotType
        Dim Version As Integer
        Dim Active As Integer
        Dim Position As Integer
        Dim VertHort As Integer
        Dim GroupType As Integer
        Dim N As Integer
        Dim XMin As Double
        Dim XMax As Double
        Dim Bound1 As Integer
        Dim Bound2 As Integer
        Dim DotSize As Integer
        Dim DotStyle As Integer
        Dim DotColorSource As Integer
        Dim DotTransparency As Integer
        Dim DotFill As FillStructure
        Dim Frame As LineGroupsStructure
        Dim FrameAddEnds As LineAddEndsType
        Dim FrameWidth As Integer
        Dim Fill As FillStructure
        Dim FillTransparency As Integer
        Dim MarginInside As Integer
        Dim MarginOutside As Integer
        Dim ShowFill As Integer
        Dim ShowFrame As Integer
        Dim Space As Integer
        Dim Width As Integer
        Dim LeftOrTop As Integer
        Dim TopEdge As Integer
        Dim BottomEdge As Integer
        Dim LeftEdge As Integer
        Dim RightEdge As Integer
    End Structure

    <Serializable()> Public Structure BorderHistoType
        Dim Version As Integer
        Dim Active As Integer
        Dim Position As Integer
        Dim VertHort As Integer
        Dim Faces As Integer
        Dim N As Integer
        Dim NumGroups As Integer
        Dim NumGroupsActive As Integer
        Dim XMin As Double
        Dim XMax As Double
        Dim NumBars As String
        Dim NumBins As Integer
        Dim BinWidth As Double
        Dim MaxCount As Integer
        Dim MaxCountX As Double
        Dim HistoType As Integer
        Dim HistoFrame As LineGroupsStructure
        Dim HistoFrameAddEnds As LineAddEndsType
        Dim PlotFrame As LineGroupsStructure
        Dim PlotFrameAddEnds As LineAddEndsType
        Dim HistoFill As FillStructure
        Dim PlotFill As FillStructure
        Dim HistoFillTransparency As Integer
        Dim PlotFillTransparency As Integer
        Dim FillColorSource As Integer
        Dim LineColorSource As Integer
        Dim MarginInside As Integer
        Dim MarginOutside As Integer
        Dim ShowFrameBaseOnly As Integer
        Dim ShowHistoFill As Integer
        Dim ShowHistoFrame As Integer
        Dim ShowPlotFill As Integer
        Dim ShowPlotFrame As Integer
        Dim Width As Integer
        Dim Bound1 As Integer
        Dim Bound2 As Integer
        Dim LeftOrTop As Integer
        Dim TopEdge As Integer
        Dim BottomEdge As Integer
        Dim LeftEdge As Integer
        Dim RightEdge As Integer
    End Structure

    <Serializable()> Public Structure BrushType
        Dim Placeholder_ As Integer
    End Structure

    <Serializable()> Public Structure DataLimitsType
        Dim Version As Integer
        Dim NumGroups As Integer
        Dim NumPointsPerGroup As Integer
        Dim XMin As Double
        Dim XMax As Double
        Dim XIntsOnly As Integer
        Dim YMin As Double
        Dim YMax As Double
        Dim YIntsOnly As Integer
    End Structure

    <Serializable()> Public Structure DensityTraceType
        Dim TraceDone As Boolean
        Dim NumDensities As Integer
        Dim XMin As Double
        Dim XMax As Double
        Dim MaxDensity As Double
        Dim MaxXDensity As Double
        Dim DSum As Double
        Dim DensityPercent As Double
        Dim Wide As Double
    End Structure

    <Serializable()> Public Structure ExtraLineStructure
        Dim Active As Integer
        Dim Line As LineGroupsStructure
        Dim LineDirection As Integer
        Dim Value As Double
        Dim Label As String
    End Structure

    <Serializable()> Public Structure FillStructure
        Dim Initialized As Boolean
        Dim Version As Integer
        Dim BrushType As Integer
        Dim GradientType As Integer
        Dim SolidColor As Color
        Dim Gradient As GradientStructure
        Dim Angle As Single
        Dim Center As PointF
        Dim CenterLast As PointF
        Dim AbsCenter As PointF
        Dim CenterFlag As Integer
        Dim Bounds As RectangleF
        Dim Nodes As Integer
        Dim X() As Single
        Dim Y() As Single
        Dim LineWidth As Single
        Dim IsColorBar As Boolean
    End Structure

    <Serializable()> Public Structure FiveNumberSummaryType
        Dim Percentile As Integer
        Dim Q25 As Double
        Dim Q50 As Double
        Dim Q75 As Double
        Dim InnerFence As Double
        Dim OuterFence As Double
        Dim LowerAdjacent As Double
        Dim UpperAdjacent As Double
        Dim LowerSevere As Double
        Dim UpperSevere As Double
    End Structure

    <Serializable()> Public Structure FontType
        Dim FontName As String
        Dim Size As Single
        Dim Bold As Integer
        Dim Italics As Integer
        Dim Underline As Integer
    End Structure

    <Serializable()> Public Structure GradientStructure
        Dim Version As Integer
        Dim N As Integer
        Dim Color() As Color
        Dim Position() As Single
    End Structure

    <Serializable()> Public Structure LegendGroupType
        Dim Show As Integer
        Dim NewColumn As Integer
        Dim ShowVertSpace As Integer
        Dim VerticalSpace As Integer
        Dim TxT As TextLineStructure
        Dim Title As TextLineStructure
        Dim CustomFont As Integer
        Dim CustomLabel As Integer
        Dim CustomLayout As Integer
        Dim CustomTitle As Integer
        Dim Length As Integer
        Dim Width As Integer
        Dim ShowSymbols As Integer
        Dim ShowByGroups As Integer
        Dim LabelOrder As Integer
        Dim CombiningText As String
        Dim SymbolSize As Integer
    End Structure

    <Serializable()> Public Structure LegendType
        Dim Active As Integer
        Dim ActiveOnlyIfMultiGroups As Integer
        Dim NumGroups As Integer
        Dim NumColumns As Integer
        Dim EntryDirection As Integer
        Dim EntryOrder() As Integer
        Dim Fill As FillStructure
        Dim Frame As LineGroupsStructure
        Dim FrameAddEnds As LineAddEndsType
        Dim Label As TextLineStructure
        Dim Label2 As TextLineStructure
        Dim ShiftH As Integer
        Dim ShiftV As Integer
        Dim Width As Integer
        Dim Height As Integer
        Dim Inside As Integer
        Dim ShowFill As Integer
        Dim ShowFrame As Integer
        Dim ShowGroups As Integer
        Dim MarginInsideBetweenColumns As Integer
        Dim MarginInsideBetweenSymText As Integer
        Dim MarginInsideBottom As Integer
        Dim MarginInsideLeft As Integer
        Dim MarginInsideRight As Integer
        Dim MarginInsideTop As Integer
        Dim MarginBottom As Integer
        Dim MarginLeft As Integer
        Dim MarginRight As Integer
        Dim MarginTop As Integer
        Dim SpacingAfter As Integer
        Dim SpacingBefore As Integer
        Dim Order As Integer
        Dim Position As Integer
        Dim Transparency As Integer
        Dim GroupOrder() As Integer
        Dim GLabColorSource As Integer
        Dim GLabTextSource As Integer
        Dim GLabUseActualSymSize As Integer
        Dim GLabDisplayAsSquares As Integer
        Dim VertSpacingType As Integer
        Dim NumGLab As Integer
        Dim GLab() As LegendGroupType
        Dim TLabColorSource As Integer
        Dim TLabWidthSource As Integer
        Dim NumTLab As Integer
        Dim TLab() As LegendGroupType
        Dim VLabColorSource As Integer
        Dim VLabWidthSource As Integer
        Dim NumVLab As Integer
        Dim VLab() As LegendGroupType
        Dim SLabColorSource As Integer
        Dim SLabUseActualSymSize As Integer
        Dim SLabDisplayAsSquares As Integer
        Dim NumSLab As Integer
        Dim SLab() As LegendGroupType
        Dim ShowLegend As Integer
        Dim BoxLeft As Integer
        Dim BoxTop As Integer
        Dim BoxWidth As Integer
        Dim BoxHeight As Integer
        Dim NumEntries As Integer
        Dim Entry() As LegendEntryStructure
    End Structure

    ''' <summary>One laid-out legend row: its kind (group, title, value or size label), the
    ''' group it shows and the box of its symbol and text in plot pixels.</summary>
    <Serializable()> Public Structure LegendEntryStructure
        Dim Kind As Integer
        Dim Group As Integer
        Dim Text As TextLineStructure
        Dim SymbolX As Integer
        Dim TextX As Integer
        Dim Y As Integer
        Dim Height As Integer
    End Structure

    <Serializable()> Public Structure Line1Type
        Dim Active As Integer
        Dim Txt As String
        Dim Line As LineGroupsStructure
        Dim LineAddEnds As LineAddEndsType
    End Structure

    <Serializable()> Public Structure LineAddEndsType
        Dim Version As Integer
        Dim Active As Integer
        Dim AddToStart As Integer
        Dim AddToEnd As Integer
    End Structure

    <Serializable()> Public Structure LinePatternStructure
        Dim PatternChoice As Integer
        Dim Dash1 As Single
        Dim Space1 As Single
    End Structure

    <Serializable()> Public Structure LineStyleStructure
        Dim Width As Integer
        Dim BeginArrow As Integer
        Dim EndArrow As Integer
        Dim Pattern As LinePatternStructure
    End Structure

    <Serializable()> Public Structure LineFormatStructure
        Dim Version As Integer
        Dim FillType As Integer
        Dim StyleType As Integer
        Dim WidthType As Integer
        Dim TransparencyType As Integer
        Dim Transparency As Integer
        Dim Fill As FillStructure
        Dim Style As LineStyleStructure
    End Structure

    <Serializable()> Public Structure LineGroupsStructure
        Dim Version As Integer
        Dim Grp As Integer
        Dim DisplayOrientation As Integer
        Dim NumGroups As Integer
        Dim Group() As LineFormatStructure
        Dim Active As Integer
    End Structure

    <Serializable()> Public Structure LinePointsStructure
        Dim BX1 As Single
        Dim BY1 As Single
        Dim BX2 As Single
        Dim BY2 As Single
        Dim X1 As Single
        Dim Y1 As Single
        Dim X2 As Single
        Dim Y2 As Single
    End Structure

    <Serializable()> Public Structure LineType
        Dim Active As Integer
        Dim Line As LineGroupsStructure
        Dim LineAddEnds As LineAddEndsType
        Dim Option1 As Integer
        Dim Option2 As Integer
        Dim Option3 As Integer
        Dim NumCalcs As Integer
        Dim Alpha As Double
        Dim NumXBins As Integer
        Dim NumYBins As Integer
        Dim NumZBins As Integer
        Dim MaxPetals As Integer
        Dim X0 As Integer
        Dim Y0 As Integer
        Dim X1 As Integer
        Dim Y1 As Integer
    End Structure

    <Serializable()> Public Structure MetaRefNumbersType
        Dim S As String
        Dim InMin As Double
        Dim InMax As Double
        Dim OutMin As Double
        Dim OutMax As Double
        Dim Range As Double
        Dim RangeRatio As Double
        Dim Interval As Double
        Dim Base As Double
        Dim Decimals As Integer
        Dim DecimalsIn As Integer
        Dim NumTicks As Integer
        Dim NumActiveTicks As Integer
        Dim TargetTicks As Integer
        Dim MinMaxFixed As Integer
        Dim X() As Double
    End Structure

    <Serializable()> Public Structure MetaType
        Dim SlopeX As Double
        Dim InterceptX As Double
        Dim SlopeY As Double
        Dim InterceptY As Double
        Dim AxisLeft As Integer
        Dim AxisRight As Integer
        Dim AxisTop As Integer
        Dim AxisBottom As Integer
        Dim ExtendXLeft As Integer
        Dim ExtendXRight As Integer
        Dim ExtendYTop As Integer
        Dim ExtendYBottom As Integer
        Dim ExtendXLeftActive As Integer
        Dim ExtendXRightActive As Integer
        Dim ExtendYTopActive As Integer
        Dim ExtendYBottomActive As Integer
        Dim LegendLength As Integer
        Dim RightEdge As Integer
        Dim Bottom As Integer
        Dim PlotLeft As Integer
        Dim PlotRight As Integer
        Dim XMin As Double
        Dim XMax As Double
        Dim YMin As Double
        Dim YMax As Double
        Dim ShowAxisLeft As Integer
        Dim ShowAxisRight As Integer
        Dim ShowAxisTop As Integer
        Dim ShowAxisBottom As Integer
        Dim TitleTop1 As Integer
        Dim TitleTop2 As Integer
        Dim TitleBottom1 As Integer
        Dim TitleBottom2 As Integer
        Dim TitleLeft1 As Integer
        Dim TitleLeft2 As Integer
        Dim TitleRight1 As Integer
        Dim TitleRight2 As Integer
        Dim AxisLabelTop As Integer
        Dim AxisLabelBottom As Integer
        Dim AxisLabelLeft As Integer
        Dim AxisLabelRight As Integer
    End Structure

    <Serializable()> Public Structure PenType
        Dim Placeholder_ As Integer
    End Structure

    <Serializable()> Public Structure PlotArrayType
        Dim X As Object
        Dim Y As Object
        Dim Z As Object
        Dim Group As Integer
        Dim iX As Integer
        Dim iZ As Integer
    End Structure

    <Serializable()> Public Structure PlotDataType
        Dim PlotType As Integer
        Dim N As Integer
        Dim NumGroups As Integer
        Dim Xlogscale As Integer
        Dim Ylogscale As Integer
        Dim Zlogscale As Integer
        Dim DataWidth As Integer
        Dim DataHeight As Integer
        Dim GraphSizeWidth As Integer
        Dim GraphSizeHeight As Integer
        Dim BorderTop As Integer
        Dim BorderBottom As Integer
        Dim BorderLeft As Integer
        Dim BorderRight As Integer
        Dim BackgroundFrame As LineGroupsStructure
        Dim BackgroundFrameAddEnds As LineAddEndsType
        Dim BackgroundFill As FillStructure
        Dim InteriorFill As FillStructure
        Dim BackgroundTransparency As Integer
        Dim InteriorTransparency As Integer
        Dim ShowBackgroundFill As Integer
        Dim ShowBackgroundFrame As Integer
        Dim ShowInteriorFill As Integer
    End Structure

    <Serializable()> Public Structure PointApiType
        Dim Placeholder_ As Integer
    End Structure

    <Serializable()> Public Structure RefStructure
        Dim Active As Integer
        Dim Type As Integer
        Dim Minimum As Double
        Dim Maximum As Double
        Dim MinPlot As Double
        Dim MaxPlot As Double
        Dim MinHold As String
        Dim MaxHold As String
        Dim MinLine As Double
        Dim MaxLine As Double
        Dim MinLineStr As String
        Dim MaxLineStr As String
        Dim MinRefPt As Double
        Dim MaxRefPt As Double
        Dim MinRefPtStr As String
        Dim MaxRefPtStr As String
        Dim DataMin As Double
        Dim DataMax As Double
        Dim DataMinNice As Double
        Dim DataMaxNice As Double
        Dim MajorType As Integer
        Dim MajorCount As Integer
        Dim MajorCountIn As Integer
        Dim MajorUnit As Double
        Dim MajorUnitIn As Double
        Dim MajorUnitType As Integer
        Dim MajorList As String
        Dim NMajor As Integer
        Dim XMajor() As Double
        Dim MinorType As Integer
        Dim MinorCount As Integer
        Dim MinorCountIn As Integer
        Dim MinorList As String
        Dim NMinor As Integer
        Dim XMinor() As Double
        Dim NumMinorValues As Integer
        Dim MinorValue() As Double
        Dim ExtendMinorTicks As Integer
        Dim Label As TextLineStructure
        Dim Decimals As Integer
        Dim DecimalsIn As Integer
        Dim Characters As Integer
        Dim LabWidth As Integer
        Dim LabHeight As Integer
        Dim NumRefs As Integer
        Dim RefValue() As Double
        Dim RefLab() As String
    End Structure

    <Serializable()> Public Structure SPSubsType
        Dim HVarNo As Integer
        Dim VVarNo As Integer
    End Structure

    <Serializable()> Public Structure ScatterPlotInType
        Dim InString As String
        Dim SPL As SpInParmsType
        Dim XYData() As PlotArrayType
    End Structure

    <Serializable()> Public Structure ScatterPlotType
        Dim MFName As String
        Dim Ex As DataLimitsType
        Dim NumOrder As Integer
        Dim Order() As Integer
        Dim NumLines As Integer
        Dim Line() As ActiveLineStructure
        Dim NumExtraLines As Integer
        Dim ExtraLines() As ExtraLineStructure
        Dim ExtraLineAddEnds() As LineAddEndsType
        Dim PD As PlotDataType
        Dim Meta As MetaType
        Dim NumSyms As Integer
        Dim Symbols As SymbolGroupsStructure
        Dim ExtraSymbols As SymbolGroupsStructure
        Dim Labs As TitlesStructure
        Dim Legend As LegendType
        Dim AxisLeft As AxisParmsType
        Dim AxisRight As AxisParmsType
        Dim AxisTop As AxisParmsType
        Dim AxisBottom As AxisParmsType
        Dim DataTickLeft As TickmarkStructure
        Dim DataTickRight As TickmarkStructure
        Dim DataTickTop As TickmarkStructure
        Dim DataTickBottom As TickmarkStructure
        Dim DataLineLeft As LineType
        Dim DataLineRight As LineType
        Dim DataLineTop As LineType
        Dim DataLineBottom As LineType
        Dim DataBarLeft As BarType
        Dim DataBarRight As BarType
        Dim DataBarTop As BarType
        Dim DataBarBottom As BarType
        Dim Line1Vert As Line1Type
        Dim Line2Vert As Line1Type
        Dim Line1Hort As Line1Type
        Dim Line2Hort As Line1Type
        Dim RegLine As LineType
        Dim ResidLine As LineType
        Dim Poly As LineType
        Dim CLInd As LineType
        Dim CLMean As LineType
        Dim Lowess As LineType
        Dim MedSmooth As LineType
        Dim Spline As LineType
        Dim ConnLine As LineType
        Dim MeanLineVert As LineType
        Dim MeanLineHort As LineType
        Dim Sun As LineType
        Dim BorderBoxHort As BorderBoxPlotType
        Dim BorderBoxVert As BorderBoxPlotType
        Dim BorderDotHort As BorderDotPlotType
        Dim BorderDotVert As BorderDotPlotType
        Dim BorderDTraceHort As BorderDTraceType
        Dim BorderDTraceVert As BorderDTraceType
        Dim BorderHistoHort As BorderHistoType
        Dim BorderHistoVert As BorderHistoType
        Dim BorderOrderHort() As Integer
        Dim BorderOrderVert() As Integer
    End Structure

    <Serializable()> Public Structure ShapeInfo
        Dim Placeholder_ As Integer
    End Structure

    <Serializable()> Public Structure ShapeStructure
        Dim Value As Integer
        Dim FontName As String
        Dim Text As String
    End Structure

    <Serializable()> Public Structure LabelsStructure
        Dim T As String
        Dim T1 As String
        Dim T2 As String
        Dim G As String
        Dim X As String
        Dim Y As String
        Dim Z As String
        Dim A As String
        Dim B As String
        Dim M As String
        Dim R As String
        Dim XVar As String
        Dim YVar As String
        Dim XVarDataType As PlotDrawing.VariableDataType
        Dim YVarDataType As PlotDrawing.VariableDataType
    End Structure

    <Serializable()> Public Structure SpInParmsType
        Dim MetaFileName As String
        Dim GraphicsInitType As Integer
        Dim EditInteractive As Integer
        Dim FormType As Integer
        Dim PlotSubType As ChartBuilder.PlotSubTypeKind
        Dim NumGroups As Integer
        Dim NumSubGroups As Integer
        Dim GroupName() As String
        Dim NumRows As Integer
        Dim Labels As LabelsStructure
    End Structure

    <Serializable()> Public Structure SymType
        Dim Text As String
        Dim Fontnum As Integer
        Dim PN As PenType
        Dim Brsh As BrushType
    End Structure

    <Serializable()> Public Structure SymbolGroupsStructure
        Dim NumGroups As Integer
        Dim NumRefs As Integer
        Dim ShowSymbols As Integer
        Dim Group() As SymbolStructure
        Dim Value() As String
        Dim Ref() As SymbolRefStructure
    End Structure

    <Serializable()> Public Structure SymbolRefStructure
        Dim Active As Integer
        Dim Valid As Integer
        Dim LocationX As String
        Dim LocationY As String
    End Structure

    <Serializable()> Public Structure SymbolStructure
        Dim Version As Integer
        Dim Radius As Single
        Dim PcntSize As Integer
        Dim FontSize As Integer
        Dim Shape As ShapeStructure
        Dim Fill As FillStructure
        Dim FillTransparency As Integer
        Dim BorderColor As Color
        Dim BorderColorTransparency As Integer
        Dim BorderWidth As Integer
        Dim Text As String
    End Structure

    <Serializable()> Public Structure TextLabelPair
        Dim Active As Integer
        Dim Size As TextLineStructure
        Dim Size2 As TextLineStructure
    End Structure

    <Serializable()> Public Structure TextLineStructure
        Dim Active As Integer
        Dim Text As String
        Dim TextHold As String
        Dim Color As Integer
        Dim Transparency As Integer
        Dim Font As FontType
        Dim Rotation As Integer
        Dim HortAlign As Integer
        Dim VertAlign As Integer
        Dim MarginAbove As Integer
        Dim MarginBelow As Integer
        Dim ShiftH As Integer
        Dim ShiftV As Integer
        Dim VertPosition As Integer
        Dim LocationH As String
        Dim LocationV As String
    End Structure

    <Serializable()> Public Structure SymbolCodeGroup
        Dim FixedFontName As String
        Dim N As Integer
        Dim Code() As Integer
    End Structure

    <Serializable()> Public Structure TextSymbolStructure
        Dim N As Integer
        Dim D() As SymbolCodeGroup
    End Structure

    <Serializable()> Public Structure TickmarkStructure
        Dim Active As Integer
        Dim Width As Integer
        Dim Length As Integer
        Dim Position As Integer
        Dim AxisFill As Integer
        Dim TickFill As FillStructure
    End Structure

    <Serializable()> Public Structure TitlesStructure
        Dim TitleTop1 As TextLineStructure
        Dim TitleTop2 As TextLineStructure
        Dim TitleBottom1 As TextLineStructure
        Dim TitleBottom2 As TextLineStructure
        Dim TitleLeft1 As TextLineStructure
        Dim TitleLeft2 As TextLineStructure
        Dim TitleRight1 As TextLineStructure
        Dim TitleRight2 As TextLineStructure
        Dim TitleDepth1 As TextLineStructure
        Dim TitleDepth2 As TextLineStructure
        Dim NumComments As Integer
        Dim Comments() As TextLineStructure
    End Structure

    <Serializable()> Public Structure XYMinMaxType
        Dim NotFirst As Integer
        Dim XMin As Double
        Dim XMax As Double
        Dim YMin As Double
        Dim YMax As Double
    End Structure

End Module
