Imports Pass2023
Imports Nevron.Chart
Imports Nevron.Chart.WinForm
Imports Nevron.GraphicsCore
Imports GroupSequential.PlotStructures

''' <summary>
''' Settings of the 3D chart (walls, layout, data extent, title and label layout) and their
''' transfer onto the chart control; and the plots of the power tables (ApplyPlotOption).
''' </summary>
Module ChartBuilder

    Public Enum ContourProjectionKind
        ImageOnly
        LinesAndFill
        LinesOnly
    End Enum

    Public Enum LightingKind
        DefaultScheme
        NoLighting
        CustomColor
    End Enum

    Public Enum PlotSubTypeKind
        BarSubType
        LineSubType
        ScatterSubType
    End Enum

    ''' <summary>How power is plotted. Subtype 0 keeps the value and 1 shows one minus it
    ''' (PlotHelpers.GetAdjustedValue), so every name showing power is 0 and the beta names 1.</summary>
    Public Enum PowerDisplayModes
        Power = 0
        AsDecimal = 0
        Both = 0
        DefaultDisplay = 0
        EntirePower = 0
        Fixed = 0
        High = 0
        Normal = 0
        PassPower1 = 0
        PowerAfterCalculation = 0
        PowerOnly = 0
        RCDisplay = 0
        Rows = 0
        SampleSize = 0
        SampleSizeFromTable = 0
        SinglePower = 0
        SolvingForPower = 0
        Standard = 0
        TruePower = 0
        OneMinusPower = 1
        Beta = 1
    End Enum

    Public Enum ShowWhenMode
        None
    End Enum

    Public Enum SurfaceColorKind
        RandomFill
        CustomFill
        GradientFill
    End Enum

    Public Enum SurfaceLineKind
        EqualSpaced
        AtZones
    End Enum

    Public Enum LabelPlacement
        PlotTitle
        LegendTitle
        XAxisLabel
        YAxisLabel
        ZAxisLabel
        XAxisRefLabel
        YAxisRefLabel
        ZAxisRefLabel
    End Enum

    Public Enum LabelAlignment
        Centered
        RightAligned
    End Enum

    Public Enum TitleLocation
        Top
        Bottom
    End Enum

    Public Enum DisplayTypeKind
        Isometric
        Perspective
    End Enum

    ''' <summary>The data extent of the example 3D data: groups, subgroups, points per curve and
    ''' the ranges used when Custom is 1.</summary>
    <Serializable()> Public Structure DataLimits3DType
        Dim Custom As Integer
        Dim NumGroups As Integer
        Dim NumSubGroups As Integer
        Dim NumPointsPerCurve As Integer
        Dim XMin, XMax, YMin, YMax, ZMin, ZMax As Double

        Friend Sub ResetDefaults(ByVal subType As PlotSubTypeKind)
            Custom = 0
            NumGroups = If(subType = PlotSubTypeKind.ScatterSubType, 3, 2)
            NumSubGroups = If(subType = PlotSubTypeKind.BarSubType, 4, 3)
            NumPointsPerCurve = If(subType = PlotSubTypeKind.BarSubType, 5, 11)
            XMin = 0 : XMax = 100 : YMin = 0 : YMax = 1 : ZMin = 0 : ZMax = 100
        End Sub

        Friend Sub LoadFromText(ByVal text As String)
            PlotSerializer.FromText(text, Me)
        End Sub

        Friend Function SaveToText() As String
            Return PlotSerializer.ToText(Me)
        End Function
    End Structure

    ''' <summary>One chart wall or fill strip: shown or not, with its fill and frame.</summary>
    <Serializable()> Public Structure WallStructure
        Dim Visible As Enums._YesNo
        Dim Fill As FillStructure
        Dim Transparency As Integer
        Dim Frame As LineGroupsStructure

        Friend Sub ResetDefaults(ByVal show As Enums._YesNo, ByVal color As Color)
            Visible = show
            ArrowRenderer.SetSolidBrush(Fill, color)
            Transparency = 0
            ArrowRenderer.InitLineGroups(1, 0, 0, 0, 1, 1, Drawing.Color.Gray, Frame)
        End Sub

        Friend Sub LoadFromText(ByVal text As String)
            PlotSerializer.FromText(text, Me)
        End Sub

        Friend Function SaveToText() As String
            Return PlotSerializer.ToText(Me)
        End Function
    End Structure

    ''' <summary>View of the 3D chart: projection kind, angles and box proportions (percent of
    ''' the width).</summary>
    <Serializable()> Public Structure Layout3DStructure
        Dim DisplayType As DisplayTypeKind
        Dim Elevation As Single
        Dim Rotation As Single
        Dim Depth As Single
        Dim Height As Single

        Friend Sub ResetDefaults(ByVal isometric As Boolean)
            DisplayType = If(isometric, DisplayTypeKind.Isometric, DisplayTypeKind.Perspective)
            Elevation = 20 : Rotation = 25 : Depth = 100 : Height = 100
        End Sub

        Friend Sub LoadFromText(ByVal text As String)
            PlotSerializer.FromText(text, Me)
        End Sub

        Friend Function SaveToText() As String
            Return PlotSerializer.ToText(Me)
        End Function
    End Structure

    ''' <summary>Sets a title or label line to the default font at the given size.</summary>
    Public Sub SetTitleText(ByVal active As Enums._YesNo, ByVal size As Integer, ByVal text As String, ByRef line As TextLineStructure)
        ArrowRenderer.UpdateTextLine(line, If(active = Enums._YesNo.Yes, 1, 0), text, size, Color.Black, StringTable.GetResourceString(2083), 0, 0, 0, 0, 1, 1, 0, 0)
    End Sub

    ''' <summary>Alignment and turn of a title or label: Y and Z axis titles read upward, right
    ''' alignment is the far side.</summary>
    Public Sub SetTitleLayout(ByVal placement As LabelPlacement, ByRef line As TextLineStructure, ByVal alignment As LabelAlignment, ByVal horizontal As Integer, ByVal vertical As Integer)
        line.HortAlign = If(alignment = LabelAlignment.RightAligned OrElse horizontal = Enums._Justification.Right, StringAlignment.Far, StringAlignment.Center)
        line.VertAlign = If(vertical = Enums._Justification.Right, StringAlignment.Far, StringAlignment.Center)
        line.Rotation = If(placement = LabelPlacement.YAxisLabel OrElse placement = LabelPlacement.ZAxisLabel, 90, 0)
    End Sub

    Public Sub SetTickMarks(ByVal active As Integer, ByVal width As Integer, ByVal length As Integer, ByVal position As Integer, ByVal tickColor As Color, ByRef tickmark As TickmarkStructure)
        ArrowRenderer.SetTickmarkProperties(active, width, length, position, tickColor, tickmark)
    End Sub

    ''' <summary>A hidden light grey grid line running across (0) or along (1) the axis.</summary>
    Public Sub SetGridLines(ByVal orientation As Integer, ByRef grid As LineType)
        grid.Active = 0
        ArrowRenderer.InitLineGroups(1, orientation, 0, 0, 1, 1, Color.LightGray, grid.Line)
        ArrowRenderer.SetLineAddEnds(0, 0, 0, grid.LineAddEnds)
    End Sub

    Private Function ToFillStyle(ByVal fill As FillStructure, ByVal transparency As Integer) As NFillStyle
        Dim alpha As Integer = PlotRenderer.TransparencyToAlpha(transparency)
        If fill.BrushType = BrushTypes.GradientBrush AndAlso fill.Gradient.N >= 2 AndAlso fill.Gradient.Color IsNot Nothing Then
            Return New NGradientFillStyle(Color.FromArgb(alpha, fill.Gradient.Color(1)), Color.FromArgb(alpha, fill.Gradient.Color(fill.Gradient.N)), 90 + fill.Angle)
        End If
        Return New NColorFillStyle(Color.FromArgb(alpha, fill.SolidColor))
    End Function

    Private Function ToStroke(ByVal lines As LineGroupsStructure) As NStrokeStyle
        If lines.Group Is Nothing Then Return New NStrokeStyle(1, Color.Black)
        With lines.Group(0)
            Return New NStrokeStyle(Math.Max(.Style.Width, 1), Color.FromArgb(PlotRenderer.TransparencyToAlpha(.Transparency), .Fill.SolidColor))
        End With
    End Function

    Private Function ToTextStyle(ByVal line As TextLineStructure) As NTextStyle
        Return New NTextStyle(TextMeasure.CreateTextFont(line), Color.FromArgb(PlotRenderer.TransparencyToAlpha(line.Transparency), Color.FromArgb(line.Color)))
    End Function

    ''' <summary>Pixel size of the chart: the data area, the borders and room for the legend;
    ''' with resize, the control takes that size.</summary>
    Public Sub CheckPlotDimensions(ByVal display As PlotDataType, ByVal legend As LegendType, ByRef width As Integer, ByRef height As Integer, ByVal control As NChartControl, ByVal resize As Boolean)
        width = Math.Max(display.DataWidth, 100) + display.BorderLeft + display.BorderRight
        height = Math.Max(display.DataHeight, 100) + display.BorderTop + display.BorderBottom
        If legend.Active <> 0 AndAlso legend.Inside = 0 Then width += Math.Max(legend.Width, 0)
        If resize AndAlso control IsNot Nothing Then control.Size = New Size(width, height)
    End Sub

    ''' <summary>Background fill and frame of the control and the chart's interior.</summary>
    Public Sub SetGraphPropertiesNChart(ByVal display As PlotDataType, ByVal chart As NChart, ByVal control As NChartControl)
        If display.ShowBackgroundFill <> 0 Then control.BackgroundFillStyle = ToFillStyle(display.BackgroundFill, display.BackgroundTransparency)
        control.FrameStyle = If(display.ShowBackgroundFrame <> 0, ToStroke(display.BackgroundFrame), Nothing)
        If display.ShowInteriorFill <> 0 Then chart.Wall(ChartWallType.Back).FillStyle = ToFillStyle(display.InteriorFill, display.InteriorTransparency)
    End Sub

    ''' <summary>Adds an active title line as a header or footer label of the control.</summary>
    Public Sub ApplyFontNChart(ByVal location As TitleLocation, ByVal line As TextLineStructure, ByRef label As NLabel, ByVal control As NChartControl)
        If line.Active = 0 OrElse Len(line.Text) = 0 Then Exit Sub
        label = If(location = TitleLocation.Top, control.Labels.AddHeader(line.Text), control.Labels.AddFooter(line.Text))
        label.TextStyle = ToTextStyle(line)
    End Sub

    ''' <summary>Visibility, title, tick labels, ruler and grid lines of one chart axis.</summary>
    Public Sub SetupAxisNChart(ByVal index As Integer, ByVal axis As AxisParmsType, ByVal nAxis As NAxis)
        nAxis.Visible = axis.Active <> 0
        With nAxis.ScaleConfigurator
            .Title = If(axis.Label.Active <> 0, axis.Label.Text, "")
            .TitleTextStyle = ToTextStyle(axis.Label)
            .ShowLabels = axis.Ref.Active <> 0
            .LabelTextStyle = ToTextStyle(axis.Ref.Label)
            .LabelFormat = "F" & Math.Max(axis.Ref.Decimals, 0).ToString()
            .ShowMajorTicks = axis.TickMajor.Active <> 0
            .MajorTickLength = axis.TickMajor.Length
            .MinorTickCount = If(axis.TickMinor.Active <> 0, Math.Max(axis.Ref.MinorCount, 1), 0)
            .RulerStyle = ToStroke(axis.Line)
            .RulerStyle.Visible = axis.Line.Active <> 0
            .MajorGridStyle.Visible = axis.GridMajor.Active <> 0
            .MajorGridStyle.LineStyle = ToStroke(axis.GridMajor.Line)
            .MinorGridStyle.Visible = axis.GridMinor.Active <> 0
            .MinorGridStyle.LineStyle = ToStroke(axis.GridMinor.Line)
        End With
    End Sub

    ''' <summary>Range, logarithmic scale and major step of one chart axis from its layout.</summary>
    Public Sub SetupAxisScaleNChart(ByVal index As Integer, ByVal axis As AxisParmsType, ByVal nAxis As NAxis, ByVal axes As NAxisCollection)
        With nAxis.ScaleConfigurator
            .Logarithmic = axis.Scale = 2
            .LogBase = axis.LogBaseId + 2
            If axis.Ref.MajorCount > 1 AndAlso axis.Ref.RefValue IsNot Nothing AndAlso axis.Ref.RefValue.GetUpperBound(0) >= 2 Then .MajorTickStep = Math.Abs(axis.Ref.RefValue(2) - axis.Ref.RefValue(1))
        End With
        If axis.Ref.Maximum > axis.Ref.Minimum Then nAxis.SetRange(axis.Ref.Minimum, axis.Ref.Maximum)
    End Sub

    ''' <summary>The six walls (back, front, left, right, top, floor); with auto-hide only the
    ''' back, left and floor walls show.</summary>
    Public Sub WallsAxesSet(ByVal autoHide As Enums._YesNo, ByVal walls() As WallStructure, ByVal chart As NChart)
        For i As Integer = 0 To Math.Min(5, walls.GetUpperBound(0))
            Dim w As NChartWall = chart.Wall(CType(i, ChartWallType))
            w.Visible = walls(i).Visible = Enums._YesNo.Yes
            If autoHide = Enums._YesNo.Yes Then w.Visible = w.Visible AndAlso (i = ChartWallType.Back OrElse i = ChartWallType.Left OrElse i = ChartWallType.Floor)
            w.FillStyle = ToFillStyle(walls(i).Fill, walls(i).Transparency)
            w.BorderStyle = ToStroke(walls(i).Frame)
        Next
    End Sub

    ''' <summary>Alternate shaded strips between the major ticks of an axis, when shown.</summary>
    Public Sub SetupScaleStripsNChart(ByVal index As Integer, ByVal strip As WallStructure, ByVal styles As NScaleStripStyleCollection)
        If styles Is Nothing OrElse strip.Visible <> Enums._YesNo.Yes Then Exit Sub
        styles.Add(New NScaleStripStyle(ToFillStyle(strip.Fill, strip.Transparency), ToStroke(strip.Frame), 0, 1, 2))
    End Sub

    ''' <summary>Series of the 3D plot: points for the scatter sub-type, bars for the bar
    ''' sub-type and one surface per group for the line sub-type, built from the rows of each
    ''' group (X across, Z in depth, Y up).</summary>
    Public Sub Setup3DSeries(ByRef Splot As ScatterPlot3DBuilder.ScatterPlot3DInType, ByRef PD As ScatterPlot3DBuilder.ScatterPlot3DType, ByRef points() As NPointSeries, ByRef surfaces() As NMeshSurfaceSeries, ByVal chart As NChart)
        Dim rows() As PlotArrayType = Splot.XYZData
        For grp As Integer = 1 To Splot.PlotParams.NumGroups
            Dim sym As SymbolStructure = PD.Symbols.Group(Math.Min(grp, PD.Symbols.Group.GetUpperBound(0)))
            Select Case PD.PlotSubType
                Case PlotSubTypeKind.LineSubType
                    surfaces(grp) = CType(chart.Series.Add(SeriesType.MeshSurface), NMeshSurfaceSeries)
                    surfaces(grp).Name = If(Splot.PlotParams.GroupName IsNot Nothing AndAlso grp <= Splot.PlotParams.GroupName.GetUpperBound(0), Splot.PlotParams.GroupName(grp), "")
                    FillSurface(rows, grp, surfaces(grp).Data)
                    surfaces(grp).FrameMode = If(PD.ShowSurfaceLines = Enums._YesNo.Yes, SurfaceFrameMode.Mesh, SurfaceFrameMode.None)
                    surfaces(grp).FrameStrokeStyle = ToStroke(PD.SurfaceLines.Line)
                    surfaces(grp).FillStyle = ToFillStyle(sym.Fill, PD.GradientTransparency)
                    surfaces(grp).Transparency = PD.GradientTransparency
                Case Else
                    points(grp) = CType(chart.Series.Add(If(PD.PlotSubType = PlotSubTypeKind.BarSubType, SeriesType.Bar, SeriesType.Point)), NPointSeries)
                    points(grp).Name = If(Splot.PlotParams.GroupName IsNot Nothing AndAlso grp <= Splot.PlotParams.GroupName.GetUpperBound(0), Splot.PlotParams.GroupName(grp), "")
                    points(grp).FillStyle = ToFillStyle(sym.Fill, sym.FillTransparency)
                    points(grp).Size = Math.Max(2 * sym.Radius * Math.Max(sym.PcntSize, 1) / 100.0F, 2)
                    If rows IsNot Nothing Then
                        For i As Integer = 1 To rows.GetUpperBound(0)
                            If Math.Abs(rows(i).Group) = grp Then points(grp).AddPoint(CDbl(rows(i).X), CDbl(rows(i).Y), CDbl(rows(i).Z))
                        Next
                    End If
            End Select
        Next
        If PD.PlotSubType = PlotSubTypeKind.LineSubType AndAlso surfaces.GetUpperBound(0) >= Splot.PlotParams.NumGroups AndAlso surfaces(Splot.PlotParams.NumGroups) Is Nothing Then
            surfaces(Splot.PlotParams.NumGroups) = New NMeshSurfaceSeries
        End If
    End Sub

    ''' <summary>Grid of a group's rows: one column per point along a curve (iX), one row per
    ''' curve (iZ).</summary>
    Private Sub FillSurface(ByVal rows() As PlotArrayType, ByVal grp As Integer, ByVal data As NMeshSurfaceData)
        If rows Is Nothing Then Exit Sub
        Dim nx As Integer = 0, nz As Integer = 0
        For i As Integer = 1 To rows.GetUpperBound(0)
            If rows(i).Group = grp Then nx = Math.Max(nx, rows(i).iX) : nz = Math.Max(nz, rows(i).iZ)
        Next
        If nx < 1 OrElse nz < 1 Then Exit Sub
        data.SetGridSize(nz, nx)
        For i As Integer = 1 To rows.GetUpperBound(0)
            If rows(i).Group = grp AndAlso rows(i).iX >= 1 AndAlso rows(i).iZ >= 1 Then data.SetValue(rows(i).iZ - 1, rows(i).iX - 1, CDbl(rows(i).Y), CDbl(rows(i).X), CDbl(rows(i).Z))
        Next
    End Sub

    ''' <summary>The flat contour projection under the surfaces: drawn on the floor in the
    ''' colours of the surface zones.</summary>
    Public Sub Set3DProjectionSeriesProperties(ByVal index As Integer, ByRef PD As ScatterPlot3DBuilder.ScatterPlot3DType, ByVal symbol As SymbolStructure, ByVal surface As NMeshSurfaceSeries, ByVal chart As NChart)
        surface.Name = symbol.Text
        surface.FlatPositionValue = PD.AxisYFront.Ref.Minimum
        surface.AutomaticPalette = True
        surface.PaletteSteps = Math.Max(PD.NumZones3Var, 2)
        surface.SmoothPalette = PD.SmoothGradient3Var = Enums._YesNo.Yes
    End Sub

    ''' <summary>Zone colours of a surface from the gradient setting: NumZones3Var steps over the
    ''' value range, taken from the gradient stops; the legend lists the zones.</summary>
    Public Sub Set2DColors(ByVal parms As SpInParmsType, ByRef PD As ScatterPlot3DBuilder.ScatterPlot3DType, ByVal surface As NMeshSurfaceSeries, ByVal legend As NLegend)
        If surface Is Nothing Then Exit Sub
        surface.SmoothPalette = PD.SmoothGradient3Var = Enums._YesNo.Yes
        Dim g As GradientStructure = PD.GradientFill3Var
        If PD.ShowGradientFill <> Enums._YesNo.Yes OrElse g.N < 1 OrElse g.Color Is Nothing Then
            surface.AutomaticPalette = False
            surface.Palette.Clear()
            surface.Palette.Add(PD.AxisYFront.Ref.Minimum, PD.Custom4VarSurfaceFill.SolidColor)
            Exit Sub
        End If
        Dim lo As Double = PD.AxisYFront.Ref.Minimum, hi As Double = PD.AxisYFront.Ref.Maximum
        Dim zones As Integer = Math.Max(PD.NumZones3Var, 2)
        surface.AutomaticPalette = False
        surface.Palette.Clear()
        If legend IsNot Nothing Then legend.Items.Clear()
        For k As Integer = 0 To zones - 1
            Dim stop1 As Integer = 1 + CInt(Math.Floor(k * (g.N - 1) / Math.Max(zones - 1, 1)))
            Dim c As Color = Color.FromArgb(PlotRenderer.TransparencyToAlpha(PD.GradientTransparency), g.Color(Math.Min(stop1, g.N)))
            Dim v As Double = lo + (hi - lo) * k / zones
            surface.Palette.Add(v, c)
            If legend IsNot Nothing Then legend.Items.Add(New NLegendItem(v.ToString("G4"), New NColorFillStyle(c)))
        Next
    End Sub

    ''' <summary>Series colours from the group symbols and the matching legend items.</summary>
    Public Sub SetPaletteNChart(ByVal parms As SpInParmsType, ByVal numGroups As Integer, ByVal symbols As SymbolGroupsStructure, ByVal lines As LineType, ByVal legend As LegendType, ByVal series As NSeriesCollection, ByVal nLegend As NLegend)
        If nLegend IsNot Nothing Then nLegend.Items.Clear()
        For i As Integer = 0 To Math.Min(numGroups, series.Count) - 1
            Dim grp As Integer = Math.Min(i + 1, symbols.Group.GetUpperBound(0))
            series(i).FillStyle = ToFillStyle(symbols.Group(grp).Fill, symbols.Group(grp).FillTransparency)
            series(i).BorderStyle = ToStroke(lines.Line)
            If nLegend IsNot Nothing Then nLegend.Items.Add(New NLegendItem(series(i).Name, series(i).FillStyle))
        Next
    End Sub

    ''' <summary>Legend of the control from the legend settings: shown or not, its titles,
    ''' fill, frame and columns.</summary>
    Public Sub SetupLegendNChart(ByVal legend As LegendType, ByVal chart As NChart, ByVal labels() As NLabel, ByVal nLegend As NLegend, ByVal control As NChartControl)
        nLegend.Mode = If(legend.ShowLegend <> 0, If(nLegend.Items.Count > 0, LegendMode.Manual, LegendMode.Automatic), LegendMode.Disabled)
        nLegend.Header.Text = If(legend.Label.Active <> 0, legend.Label.Text, "")
        nLegend.Header.TextStyle = ToTextStyle(legend.Label)
        nLegend.Footer.Text = If(legend.Label2.Active <> 0, legend.Label2.Text, "")
        nLegend.Footer.TextStyle = ToTextStyle(legend.Label2)
        If legend.ShowFill <> 0 Then nLegend.FillStyle = ToFillStyle(legend.Fill, legend.Transparency)
        nLegend.BorderStyle = ToStroke(legend.Frame)
        nLegend.BorderStyle.Visible = legend.ShowFrame <> 0
        nLegend.ColumnCount = Math.Max(legend.NumColumns, 1)
    End Sub

    Public Sub SetupLightingSchemeNChart(ByVal scheme As LightingKind, ByVal useCustom As Enums._YesNo, ByVal lightColor As Color, ByVal model As NLightModel)
        model.EnableLighting = scheme <> LightingKind.NoLighting
        model.LightColor = If(useCustom = Enums._YesNo.Yes, lightColor, Color.White)
    End Sub

    ''' <summary>Projection and box proportions of the chart from the layout.</summary>
    Public Sub ApplyContrast3DChartSurfObj(ByVal subType As PlotSubTypeKind, ByVal layout As Layout3DStructure, ByVal chart As NChart)
        chart.Projection.Type = If(layout.DisplayType = DisplayTypeKind.Perspective, ProjectionType.Perspective, ProjectionType.Orthogonal)
        chart.Projection.Elevation = layout.Elevation
        chart.Projection.Rotation = layout.Rotation
        If layout.Depth > 0 Then chart.Depth = chart.Width * layout.Depth / 100
        If layout.Height > 0 Then chart.Height = chart.Width * layout.Height / 100
    End Sub

    ''' <summary>An isometric view seen from above shows the floor strips; a perspective view
    ''' keeps the floor wall behind the surfaces.</summary>
    Public Sub ApplyContrast3DChartFillStrip(ByVal displayType As DisplayTypeKind, ByVal chart As NChart)
        chart.Wall(ChartWallType.Floor).Visible = True
        If displayType = DisplayTypeKind.Isometric Then chart.Projection.Elevation = Math.Max(chart.Projection.Elevation, 30)
    End Sub

    ''' <summary>
    ''' Plots of a power table when the plot option is on: the rows are split into one plot per
    ''' combination of the parameters not on an axis or the legend; each plot has one group per
    ''' legend value and one row per table row, and is saved (after an optional edit) as the next
    ''' plot file of the report.
    ''' </summary>
    Public Sub ApplyPlotOption(ByVal optionValue As Object, ByRef PL As PanelObjects.PassPlotType, ByRef panel As PanelFrm)
        If Val(optionValue) = 0 OrElse PL.NumJs < 1 OrElse PL.iYAxisParm < 1 OrElse PL.iXAxisParm < 1 Then Exit Sub
        Dim plots As New List(Of List(Of Integer)), keys As New List(Of String)
        For jj As Integer = 1 To PL.NumJs
            Dim key As String = ""
            For p As Integer = 1 To PL.NumParameters
                If p <> PL.iXAxisParm AndAlso p <> PL.iYAxisParm AndAlso p <> PL.iZAxisParm AndAlso p <> PL.iLegendParm Then key &= PL.Indx(p, jj) & ";"
            Next
            Dim at As Integer = keys.IndexOf(key)
            If at < 0 Then keys.Add(key) : plots.Add(New List(Of Integer)) : at = keys.Count - 1
            plots(at).Add(jj)
        Next
        For k As Integer = 0 To plots.Count - 1
            Dim rows As List(Of Integer) = plots(k)
            Dim spl As SpInParmsType
            PlotHelpers.BuildPlotLabels(rows(0), spl, PL)
            spl.NumGroups = If(PL.iLegendParm > 0, Math.Max(PL.Num(PL.iLegendParm), 1), 1)
            ReDim spl.GroupName(spl.NumGroups)
            spl.NumRows = rows.Count
            spl.EditInteractive = PL.Interactive
            Dim data(rows.Count) As PlotArrayType
            For r As Integer = 1 To rows.Count
                Dim jj As Integer = rows(r - 1)
                Dim grp As Integer = If(PL.iLegendParm > 0, Math.Max(PL.Indx(PL.iLegendParm, jj), 1), 1)
                data(r).Group = Math.Min(grp, spl.NumGroups)
                data(r).X = PlotHelpers.GetPlotValue2(jj, PL.iXAxisParm, PL)
                data(r).Y = PlotHelpers.GetPlotValue2(jj, PL.iYAxisParm, PL)
                data(r).Z = If(PL.iZAxisParm > 0, PlotHelpers.GetPlotValue2(jj, PL.iZAxisParm, PL), data(r).Group)
                If PL.iLegendParm > 0 Then spl.GroupName(data(r).Group) = CStr(PlotHelpers.GetPlotValue2(jj, PL.iLegendParm, PL))
            Next
            Dim inString As String = ""
            ScatterPlot3DBuilder.RunPlotEditor(PL.PlotSubType, k + 1, spl, data, PL.NumPlots, PL.FileNames, inString, panel)
        Next
    End Sub

End Module
