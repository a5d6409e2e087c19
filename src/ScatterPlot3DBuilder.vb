' Builds three-dimensional charts with the Nevron chart control from two inputs: a settings
' structure and a list of X/Y/Z rows. ScatterPlot3DType holds every visual setting. ResetDefaults
' fills it, SaveToText turns it into one delimited string, and LoadFromText reads that string back
' by position, so both must keep the same field order. RunPlotEditor can let the user edit the
' settings string in a form, then calls SaveScatterPlotImage, which rebuilds the settings, runs
' PrepareChartData and exports a PNG. PrepareChartData filters the rows to the axis ranges, sets
' axis limits and label text, then calls BuildChart to configure axes, walls, strips, series,
' legend and lighting. RenderScatterPlot does the same on a live control with up to five attempts,
' and GenerateSurfaceGrid fills an input structure with synthetic curves.
Imports Pass2023
Imports Nevron.Chart
Imports Nevron.Chart.WinForm
Imports Nevron.Chart.Windows

Module ScatterPlot3DBuilder

    ''' <summary>
    ''' Every visual setting for one chart. SaveToText writes 55 delimited fields and LoadFromText
    ''' reads them back strictly by position, so a new setting has to be appended at the same place
    ''' in both. PlotWidth, PlotHeight, PlotDrawn, PlotSubType and MFName are not part of that text
    ''' and are set by callers or by the chart code.
    ''' </summary>
    <Serializable()> Public Structure ScatterPlot3DType

        ''' <summary>
        ''' Written as the first field and read back as an integer; nothing in this module branches
        ''' on its value.
        ''' </summary>
        Dim Version As Integer
        Dim AxisXBack As PlotStructures.AxisParmsType
        Dim AxisXFront As PlotStructures.AxisParmsType
        Dim AxisYFront As PlotStructures.AxisParmsType
        Dim AxisYBack As PlotStructures.AxisParmsType
        Dim AxisZ As PlotStructures.AxisParmsType
        ''' <summary>
        ''' Six bar styles, indexes 0 to 5. SaveToText and LoadFromText both handle index 3 before
        ''' index 2, and that shared order is what keeps each style in its own slot.
        ''' </summary>
        Dim DataBar() As PlotStructures.BarType
        ''' <summary>
        ''' Six line styles, indexes 0 to 5. SaveToText and LoadFromText both take index 3 before
        ''' index 2, the same swap as the bars.
        ''' </summary>
        Dim DataLine() As PlotStructures.LineType
        ''' <summary>
        ''' Counts and optional custom ranges that GenerateSurfaceGrid uses to build synthetic rows;
        ''' saved as the last of the 55 fields.
        ''' </summary>
        Dim DataExtent As ChartBuilder.DataLimits3DType
        Dim Labs As PlotStructures.TitlesStructure
        Dim Legend As PlotStructures.LegendType
        ''' <summary>
        ''' Set by PrepareChartData from the plot parameters' file name; not saved in the text.
        ''' </summary>
        Dim MFName As String
        Dim NumItems As Integer
        Dim NumLines As Integer
        ''' <summary>
        ''' Number of symbol groups. ResetDefaults sets 100 and sizes Symbols.Group, Symbols.Value
        ''' and Legend.GroupOrder to 0..NumSyms.
        ''' </summary>
        Dim NumSyms As Integer
        Dim NumSymRefs As Integer
        Dim PlotDisplay As PlotStructures.PlotDataType
        ''' <summary>
        ''' Six wall settings handed as a whole array to WallsAxesSet. They are saved and loaded
        ''' with index 3 before index 2.
        ''' </summary>
        Dim Wall() As ChartBuilder.WallStructure
        Dim AutoHideWalls As Enums._YesNo
        Dim LightingScheme As ChartBuilder.LightingKind
        Dim UseCustomLightColor As Enums._YesNo
        Dim CustomLightColor As PlotStructures.FillStructure
        ''' <summary>
        ''' Three scale-strip settings. BuildChart applies index 0 to chart axis 2 (front X), index
        ''' 1 to axis 0 (front Y) and index 2 to axis 4 (Z).
        ''' </summary>
        Dim FillStrip() As ChartBuilder.WallStructure
        Dim Layout3D As ChartBuilder.Layout3DStructure
        Dim Symbols As PlotStructures.SymbolGroupsStructure
        Dim ShowGradientFill As Enums._YesNo
        Dim SurfaceColorType4Var As ChartBuilder.SurfaceColorKind
        Dim Custom4VarSurfaceFill As PlotStructures.FillStructure
        ''' <summary>
        ''' Defaults to 25 for the line subtype and 50 for any other subtype.
        ''' </summary>
        Dim GradientTransparency As Integer
        Dim ShowSurfaceLines As Enums._YesNo
        Dim SurfaceLineType As ChartBuilder.SurfaceLineKind
        Dim SurfaceLineColorFromParent As Enums._YesNo
        Dim SurfaceLines As PlotStructures.LineType
        Dim GradientFill3Var As PlotStructures.GradientStructure
        Dim SurfaceZonesType3Var As SurfaceZonesType
        ''' <summary>
        ''' Defaults to 9, alongside SurfaceZonesType3Var set to ZonesStandard.
        ''' </summary>
        Dim NumZones3Var As Integer
        Dim SmoothGradient3Var As Enums._YesNo
        Dim Show3VarContourProjection As Enums._YesNo
        Dim ContourProjectionType As ChartBuilder.ContourProjectionKind
        ''' <summary>
        ''' Not saved in the text. SaveScatterPlotImage reads PlotWidth and PlotHeight after
        ''' CheckPlotDimensions and uses them as the exported pixel size.
        ''' </summary>
        Dim PlotWidth As Integer
        Dim PlotHeight As Integer
        ''' <summary>
        ''' Cleared to False by ResetDefaults and never written to the text.
        ''' </summary>
        Dim PlotDrawn As Boolean
        ''' <summary>
        ''' Picks the line or bar branches in ResetDefaults and BuildChart. It is not saved, so
        ''' callers set it before LoadFromText; LoadFromText's fallback to ResetDefaults passes the
        ''' current value through.
        ''' </summary>
        Dim PlotSubType As ChartBuilder.PlotSubTypeKind

        ''' <summary>
        ''' Replaces the structure's contents with defaults for subType, reallocating every array
        ''' first so no earlier entries survive. Version, NumItems, NumLines and NumSymRefs are left
        ''' untouched. Only three defaults depend on subType: the legend column margin, the legend
        ''' square-display flag and the gradient transparency. DataExtent.ResetDefaults also
        ''' receives subType.
        ''' </summary>
        Friend Sub ResetDefaults(ByVal subType As ChartBuilder.PlotSubTypeKind)

            PlotSubType = subType
            ' These sizes match the fixed indexes SaveToText and LoadFromText use: six bars, lines
            ' and walls (0 to 5) and three fill strips (0 to 2).
            ReDim DataBar(5)
            ReDim DataLine(5)
            ReDim Wall(5)
            ReDim FillStrip(2)
            DataExtent.ResetDefaults(subType)

            'always write
            Dim oFillStructure As PlotStructures.FillStructure
            Dim cindex As Integer
            Dim iG As Integer

            ' cindex starts here but is reassigned to the ARGB value of black before the bar
            ' styles read it.
            cindex = 2 'default black on white
            PlotDisplay.DataWidth = 600
            PlotDisplay.DataHeight = 600
            ' The background frame and both fills are prepared. The background and interior fills
            ' are shown, the frame is not, and both fills are opaque white.
            ArrowRenderer.InitLineGroups(1, 2, 0, 0, 1, 4, Color.Black, PlotDisplay.BackgroundFrame)
            ArrowRenderer.SetLineAddEnds(0, 0, 0, PlotDisplay.BackgroundFrameAddEnds)
            ArrowRenderer.SetSolidBrush(PlotDisplay.BackgroundFill, Color.White)
            ArrowRenderer.SetSolidBrush(PlotDisplay.InteriorFill, Color.White)
            PlotDisplay.BackgroundTransparency = 0
            PlotDisplay.InteriorTransparency = 0
            PlotDisplay.ShowBackgroundFill = 1
            PlotDisplay.ShowBackgroundFrame = 0
            PlotDisplay.ShowInteriorFill = 1
            ' The symbol arrays run from 0 to NumSyms, so 100 groups give 101 entries, and entry 0
            ' is configured like the rest.
            NumSyms = 100 'total number of symbols
            Symbols.NumGroups = NumSyms
            Symbols.NumRefs = 0
            ReDim Symbols.Group(NumSyms)
            ReDim Symbols.Value(Symbols.NumGroups)
            ' NumRefs is 0, so Ref gets a single entry at index 0.
            ReDim Symbols.Ref(Symbols.NumRefs)
            For iG = 0 To Symbols.NumGroups
                Symbols.Value(iG) = ""
            Next iG
            Symbols.ShowSymbols = 1
            ' Every group gets the same size, border and font resource; only the shape value and
            ' the fill colour change with the index.
            For iG = 0 To NumSyms
                With Symbols.Group(iG)
                    .Radius = Globals.DefaultRadius
                    .PcntSize = 100
                    .FillTransparency = 0
                    .BorderColorTransparency = 0
                    .BorderColor = Color.Black
                    .BorderWidth = 1
                    .Shape.FontName = StringTable.GetResourceString(2083)
                    ' Groups 0 to 10 and group 20 use fixed named colours; the other groups draw
                    ' from the palette in bands, as the cases below show.
                    Select Case iG
                        Case 0
                            .Shape.Value = -3
                            ArrowRenderer.SetSolidBrush(.Fill, Color.Red)
                        Case 1
                            .Shape.Value = -3
                            ArrowRenderer.SetSolidBrush(.Fill, Color.Red)
                        Case 2
                            .Shape.Value = -3
                            ArrowRenderer.SetSolidBrush(.Fill, Color.LimeGreen)
                        Case 3
                            .Shape.Value = -3
                            ArrowRenderer.SetSolidBrush(.Fill, Color.Blue)
                        Case 4
                            .Shape.Value = -3
                            ArrowRenderer.SetSolidBrush(.Fill, Color.Orange)
                        Case 5
                            .Shape.Value = -3
                            ArrowRenderer.SetSolidBrush(.Fill, Color.LightBlue)
                        Case 6
                            .Shape.Value = -3
                            ArrowRenderer.SetSolidBrush(.Fill, Color.Purple)
                        Case 7
                            .Shape.Value = -3
                            ArrowRenderer.SetSolidBrush(.Fill, Color.Brown)
                        Case 8
                            .Shape.Value = -3
                            ArrowRenderer.SetSolidBrush(.Fill, Color.Pink)
                        Case 9
                            .Shape.Value = -3
                            ArrowRenderer.SetSolidBrush(.Fill, Color.Yellow)
                        Case 10
                            .Shape.Value = -3
                            ArrowRenderer.SetSolidBrush(.Fill, Color.Black)
                        ' Groups 11 to 19 take palette entries 2 to 10 through iG + 1 - 10. For
                        ' example, group 11 uses NormalColors(2).
                        Case 11 To 19
                            .Shape.Value = -3
                            ArrowRenderer.SetSolidBrush(.Fill, Color.FromArgb(Globals.ColorPalette.NormalColors(iG + 1 - 10)))
                        Case 20
                            .Shape.Value = -3
                            ArrowRenderer.SetSolidBrush(.Fill, Color.Gold)
                        ' Each later band of 20 groups sets its own shape value and reuses palette
                        ' entries 2 to 21. Group 21 maps to NormalColors(2), group 40 to
                        ' NormalColors(21) and group 45 to NormalColors(6), so the palette must
                        ' reach index 21.
                        Case 21 To 40
                            .Shape.Value = -6
                            ArrowRenderer.SetSolidBrush(.Fill, Color.FromArgb(Globals.ColorPalette.NormalColors(iG + 1 - 20)))
                        Case 41 To 60
                            .Shape.Value = -4
                            ArrowRenderer.SetSolidBrush(.Fill, Color.FromArgb(Globals.ColorPalette.NormalColors(iG + 1 - 40)))
                        Case 61 To 80
                            .Shape.Value = -8
                            ArrowRenderer.SetSolidBrush(.Fill, Color.FromArgb(Globals.ColorPalette.NormalColors(iG + 1 - 60)))
                        ' Groups 81 to 100 use NormalColors(iG - 79), which again spans entries 2
                        ' to 21.
                        Case Else
                            .Shape.Value = -3
                            ArrowRenderer.SetSolidBrush(.Fill, Color.FromArgb(Globals.ColorPalette.NormalColors(iG + 1 - 80)))
                    End Select
                End With
            Next iG

            ' A 5-unit border on every side of the plot area.
            PlotDisplay.BorderTop = 5
            PlotDisplay.BorderBottom = 5
            PlotDisplay.BorderLeft = 5
            PlotDisplay.BorderRight = 5
            ' Both top titles are shown and both bottom titles are hidden. TitleBottom2 passes
            ' Right where every other title passes Center.
            ChartBuilder.SetTitleText(Enums._YesNo.Yes, 11, StringTable.GetResourceString(265343), Labs.TitleTop1)
            ChartBuilder.SetTitleLayout(ChartBuilder.LabelPlacement.PlotTitle, Labs.TitleTop1, ChartBuilder.LabelAlignment.Centered, Enums._Justification.Center, Enums._Justification.Center)
            ChartBuilder.SetTitleText(Enums._YesNo.Yes, 9, StringTable.GetResourceString(265352), Labs.TitleTop2)
            ChartBuilder.SetTitleLayout(ChartBuilder.LabelPlacement.PlotTitle, Labs.TitleTop2, ChartBuilder.LabelAlignment.Centered, Enums._Justification.Center, Enums._Justification.Center)
            ChartBuilder.SetTitleText(Enums._YesNo.No2, 9, StringTable.GetResourceString(265352), Labs.TitleBottom1)
            ChartBuilder.SetTitleLayout(ChartBuilder.LabelPlacement.PlotTitle, Labs.TitleBottom1, ChartBuilder.LabelAlignment.Centered, Enums._Justification.Center, Enums._Justification.Center)
            ChartBuilder.SetTitleText(Enums._YesNo.No2, 7, StringTable.GetResourceString(260297), Labs.TitleBottom2)
            ChartBuilder.SetTitleLayout(ChartBuilder.LabelPlacement.PlotTitle, Labs.TitleBottom2, ChartBuilder.LabelAlignment.Centered, Enums._Justification.Right, Enums._Justification.Center)
            ' The single comment is stored at index 1 and index 0 is left empty, which fits the
            ' loop from 1 to NumComments in PrepareChartData.
            Labs.NumComments = 1
            ReDim Labs.Comments(1)
            Labs.Comments(1) = ArrowRenderer.CreateTextLine(0, StringTable.GetResourceString(260324), 8, Color.Black, StringTable.GetResourceString(2083), 0, 0, 0, 0, 1, 1, 0, 0, 0)
            Legend.Active = 1
            Legend.ActiveOnlyIfMultiGroups = 1
            Legend.NumColumns = 0
            Legend.EntryDirection = 0
            ' Entry order is the identity sequence 0, 1, 2, 3.
            ReDim Legend.EntryOrder(3)
            For iG = 0 To 3
                Legend.EntryOrder(iG) = iG
            Next iG
            ArrowRenderer.SetSolidBrush(Legend.Fill, Color.White)
            ArrowRenderer.InitLineGroups(1, 2, 0, 0, 1, 1, Color.Gray, Legend.Frame)
            ArrowRenderer.SetLineAddEnds(0, 0, 0, Legend.FrameAddEnds)
            ' The first legend title is shown and the second is hidden; both use size 10 and
            ' centred layout.
            ChartBuilder.SetTitleText(Enums._YesNo.Yes, 10, StringTable.GetResourceString(265191), Legend.Label)
            ChartBuilder.SetTitleLayout(ChartBuilder.LabelPlacement.LegendTitle, Legend.Label, ChartBuilder.LabelAlignment.Centered, Enums._Justification.Center, Enums._Justification.Center)
            ChartBuilder.SetTitleText(Enums._YesNo.No2, 10, StringTable.GetResourceString(48838), Legend.Label2)
            ChartBuilder.SetTitleLayout(ChartBuilder.LabelPlacement.LegendTitle, Legend.Label2, ChartBuilder.LabelAlignment.Centered, Enums._Justification.Center, Enums._Justification.Center)

            Legend.ShiftH = 0
            Legend.ShiftV = 0
            Legend.Width = 200
            Legend.Height = 200
            Legend.Inside = 0
            Legend.ShowFill = 0
            Legend.ShowFrame = 0
            Legend.ShowGroups = 1
            ' The line subtype uses a column margin of 2; every other subtype uses 1.
            If subType = ChartBuilder.PlotSubTypeKind.LineSubType Then
                Legend.MarginInsideBetweenColumns = 2
            Else
                Legend.MarginInsideBetweenColumns = 1
            End If
            Legend.MarginInsideBetweenSymText = 7
            Legend.MarginInsideLeft = 5
            Legend.MarginInsideRight = 5
            Legend.MarginInsideTop = 5
            Legend.MarginInsideBottom = 5
            Legend.MarginLeft = 10
            Legend.MarginRight = 10
            Legend.MarginTop = 10
            Legend.MarginBottom = 10
            Legend.SpacingAfter = 0
            Legend.SpacingBefore = 5

            Legend.Order = 0

            Legend.Position = 10 'invalid for this plot
            Legend.Inside = 0
            Legend.Transparency = 0
            Legend.GLabColorSource = 0
            ' GroupOrder(1..NumSyms) is filled with the identity order, and entry 0 keeps its
            ' default of 0.
            ReDim Legend.GroupOrder(NumSyms)
            For iG = 1 To NumSyms
                Legend.GroupOrder(iG) = iG
            Next iG
            ' One group label per symbol group, indexes 0 to NumSyms. Each is set up by
            ' ConfigureLegendGroup with kind 1 and then given an 8-point font.
            Legend.NumGLab = NumSyms
            ReDim Legend.GLab(Legend.NumGLab)
            For iG = 0 To Legend.NumGLab
                ArrowRenderer.ConfigureLegendGroup(1, iG, Legend.GLab(iG))
                Legend.GLab(iG).TxT.Font.Size = 8
            Next iG
            Legend.GLabUseActualSymSize = 1
            Legend.VertSpacingType = 1
            ' The line subtype sets the square-display flag to 1 and other subtypes set it to 2;
            ' this test reads the field assigned at the top of the method, which equals subType
            ' here.
            If PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType Then
                Legend.GLabDisplayAsSquares = 1
            Else
                Legend.GLabDisplayAsSquares = 2
            End If

            ' The T, V and S label sets use ConfigureLegendGroup kinds 2, 3 and 4. Each gets two
            ' entries (0 and 1) because its count is set to 1 and the loops start at 0.
            Legend.TLabColorSource = 0
            Legend.TLabWidthSource = 0
            Legend.NumTLab = 1
            ReDim Legend.TLab(Legend.NumTLab)
            For iG = 0 To Legend.NumTLab
                ArrowRenderer.ConfigureLegendGroup(2, iG, Legend.TLab(iG))
            Next iG
            Legend.VLabColorSource = 0
            Legend.VLabWidthSource = 0
            Legend.NumVLab = 1
            ReDim Legend.VLab(Legend.NumVLab)
            For iG = 0 To Legend.NumVLab
                ArrowRenderer.ConfigureLegendGroup(3, iG, Legend.VLab(iG))
            Next iG
            Legend.SLabColorSource = 0
            Legend.SLabUseActualSymSize = 1
            Legend.SLabDisplayAsSquares = 0
            Legend.NumSLab = 1
            ReDim Legend.SLab(Legend.NumSLab)
            For iG = 0 To Legend.NumSLab
                ArrowRenderer.ConfigureLegendGroup(4, iG, Legend.SLab(iG))
            Next iG

            'always write
            With DataLine(0)
                .Active = 0
                ArrowRenderer.InitLineGroups(100, 0, 0, 0, 1, 1, Color.Black, .Line)
                ArrowRenderer.SetLineAddEnds(0, 0, 0, .LineAddEnds)
            End With
            With DataLine(1)
                .Active = 0
                ArrowRenderer.InitLineGroups(100, 0, 0, 0, 1, 1, Color.Black, .Line)
                ArrowRenderer.SetLineAddEnds(0, 0, 0, .LineAddEnds)
            End With
            With DataLine(2)
                .Active = 0
                ArrowRenderer.InitLineGroups(100, 1, 0, 0, 1, 1, Color.Black, .Line)
                ArrowRenderer.SetLineAddEnds(0, 0, 0, .LineAddEnds)
            End With
            With DataLine(3)
                .Active = 0
                ArrowRenderer.InitLineGroups(100, 1, 0, 0, 1, 1, Color.Black, .Line)
                ArrowRenderer.SetLineAddEnds(0, 0, 0, .LineAddEnds)
            End With
            With DataLine(4)
                .Active = 0
                ArrowRenderer.InitLineGroups(100, 0, 0, 0, 1, 1, Color.Black, .Line)
                ArrowRenderer.SetLineAddEnds(0, 0, 0, .LineAddEnds)
            End With
            With DataLine(5)
                .Active = 0
                ArrowRenderer.InitLineGroups(100, 0, 0, 0, 1, 1, Color.Black, .Line)
                ArrowRenderer.SetLineAddEnds(0, 0, 0, .LineAddEnds)
            End With

            ' oFillStructure is refilled before each ApplyBarStyle call, so each bar gets its own
            ' colour: blue, red, yellow (index 2), green (index 3), purple and orange. The border
            ' argument is black for all six.
            cindex = Color.Black.ToArgb
            ArrowRenderer.SetSolidBrushArgb(oFillStructure, Color.Blue.ToArgb)
            ArrowRenderer.ApplyBarStyle(0, cindex, 0, 2, 1, oFillStructure, 0, 2, 10, DataBar(0))
            ArrowRenderer.SetSolidBrushArgb(oFillStructure, Color.Red.ToArgb)
            ArrowRenderer.ApplyBarStyle(0, cindex, 0, 2, 1, oFillStructure, 0, 2, 10, DataBar(1))
            ArrowRenderer.SetSolidBrushArgb(oFillStructure, Color.Green.ToArgb)
            ArrowRenderer.ApplyBarStyle(0, cindex, 0, 2, 1, oFillStructure, 0, 2, 10, DataBar(3))
            ArrowRenderer.SetSolidBrushArgb(oFillStructure, Color.Yellow.ToArgb)
            ArrowRenderer.ApplyBarStyle(0, cindex, 0, 2, 1, oFillStructure, 0, 2, 10, DataBar(2))
            ArrowRenderer.SetSolidBrushArgb(oFillStructure, Color.Purple.ToArgb)
            ArrowRenderer.ApplyBarStyle(0, cindex, 0, 2, 1, oFillStructure, 0, 2, 10, DataBar(4))
            ArrowRenderer.SetSolidBrushArgb(oFillStructure, Color.Orange.ToArgb)
            ArrowRenderer.ApplyBarStyle(0, cindex, 0, 2, 1, oFillStructure, 0, 2, 10, DataBar(5))


            'axis and reference data for real charts
            '---------------------------
            AxisYFront.Active = 1
            ' Front Y, front X and Z start active with visible lines; the back X and Y axes and
            ' their lines start off. Every axis gets scale 1, log base id 8 and log format 0. The
            ' active axes pass 1 as the first SetTickMarks argument for major ticks, and the back
            ' axes pass 0.
            AxisYFront.CrossesAxis = StringTable.GetResourceString(839525)

            ChartBuilder.SetTickMarks(1, 1, 3, 2, Color.Black, AxisYFront.TickMajor)
            ChartBuilder.SetTickMarks(0, 1, 2, 2, Color.Black, AxisYFront.TickMinor)

            AxisYFront.Scale = 1
            AxisYFront.LogBaseId = 8
            AxisYFront.LogFormat = 0

            ArrowRenderer.InitLineGroups(1, 1, 0, 0, 1, 1, Color.Black, AxisYFront.Line)
            ArrowRenderer.SetLineAddEnds(0, 0, 0, AxisYFront.LineAddEnds)
            AxisYFront.Line.Active = 1
            '------------------------------------
            AxisYBack.Active = 0
            AxisYBack.CrossesAxis = StringTable.GetResourceString(839556)

            ChartBuilder.SetTickMarks(0, 1, 3, 2, Color.Black, AxisYBack.TickMajor)
            ChartBuilder.SetTickMarks(0, 1, 2, 2, Color.Black, AxisYBack.TickMinor)

            AxisYBack.Scale = 1
            AxisYBack.LogBaseId = 8
            AxisYBack.LogFormat = 0

            ArrowRenderer.InitLineGroups(1, 1, 0, 0, 1, 1, Color.Black, AxisYBack.Line)
            ArrowRenderer.SetLineAddEnds(0, 0, 0, AxisYBack.LineAddEnds)
            AxisYBack.Line.Active = 0
            '------------------------------------
            AxisXBack.Active = 0
            AxisXBack.CrossesAxis = StringTable.GetResourceString(839556)

            ChartBuilder.SetTickMarks(0, 1, 3, 2, Color.Black, AxisXBack.TickMajor)
            ChartBuilder.SetTickMarks(0, 1, 2, 2, Color.Black, AxisXBack.TickMinor)
            AxisXBack.Scale = 1
            AxisXBack.LogBaseId = 8
            AxisXBack.LogFormat = 0

            ArrowRenderer.InitLineGroups(1, 1, 0, 0, 1, 1, Color.Black, AxisXBack.Line)
            ArrowRenderer.SetLineAddEnds(0, 0, 0, AxisXBack.LineAddEnds)
            AxisXBack.Line.Active = 0

            '------------------------
            AxisXFront.Active = 1
            AxisXFront.CrossesAxis = StringTable.GetResourceString(839525)
            ChartBuilder.SetTickMarks(1, 1, 3, 2, Color.Black, AxisXFront.TickMajor)
            ChartBuilder.SetTickMarks(0, 1, 2, 2, Color.Black, AxisXFront.TickMinor)

            AxisXFront.Scale = 1
            AxisXFront.LogBaseId = 8
            AxisXFront.LogFormat = 0

            ArrowRenderer.InitLineGroups(1, 1, 0, 0, 1, 1, Color.Black, AxisXFront.Line)
            ArrowRenderer.SetLineAddEnds(0, 0, 0, AxisXFront.LineAddEnds)
            AxisXFront.Line.Active = 1

            '------------------------
            AxisZ.Active = 1
            AxisZ.CrossesAxis = StringTable.GetResourceString(839587)

            ChartBuilder.SetTickMarks(1, 1, 3, 2, Color.Black, AxisZ.TickMajor)
            ChartBuilder.SetTickMarks(0, 1, 2, 2, Color.Black, AxisZ.TickMinor)

            AxisZ.Scale = 1
            AxisZ.LogBaseId = 8
            AxisZ.LogFormat = 0

            ArrowRenderer.InitLineGroups(1, 1, 0, 0, 1, 1, Color.Black, AxisZ.Line)
            ArrowRenderer.SetLineAddEnds(0, 0, 0, AxisZ.LineAddEnds)
            AxisZ.Line.Active = 1

            ' Axis titles: the front Y, front X and Z titles are shown and the two back titles are
            ' hidden. Each back title uses the same text resource as its front counterpart.
            ChartBuilder.SetTitleText(Enums._YesNo.Yes, 10, StringTable.GetResourceString(265464), AxisYFront.Label)
            ChartBuilder.SetTitleLayout(ChartBuilder.LabelPlacement.YAxisLabel, AxisYFront.Label, ChartBuilder.LabelAlignment.Centered, Enums._Justification.Center, Enums._Justification.Center)
            ChartBuilder.SetTitleText(Enums._YesNo.No2, 10, StringTable.GetResourceString(265464), AxisYBack.Label)
            ChartBuilder.SetTitleLayout(ChartBuilder.LabelPlacement.YAxisLabel, AxisYBack.Label, ChartBuilder.LabelAlignment.Centered, Enums._Justification.Center, Enums._Justification.Center)

            ChartBuilder.SetTitleText(Enums._YesNo.No2, 10, StringTable.GetResourceString(265413), AxisXBack.Label)
            ChartBuilder.SetTitleLayout(ChartBuilder.LabelPlacement.XAxisLabel, AxisXBack.Label, ChartBuilder.LabelAlignment.Centered, Enums._Justification.Center, Enums._Justification.Center)
            ChartBuilder.SetTitleText(Enums._YesNo.Yes, 10, StringTable.GetResourceString(265413), AxisXFront.Label)
            ChartBuilder.SetTitleLayout(ChartBuilder.LabelPlacement.XAxisLabel, AxisXFront.Label, ChartBuilder.LabelAlignment.Centered, Enums._Justification.Center, Enums._Justification.Center)

            ChartBuilder.SetTitleText(Enums._YesNo.Yes, 10, StringTable.GetResourceString(265515), AxisZ.Label)
            ChartBuilder.SetTitleLayout(ChartBuilder.LabelPlacement.ZAxisLabel, AxisZ.Label, ChartBuilder.LabelAlignment.Centered, Enums._Justification.Center, Enums._Justification.Center)

            'y front 'always
            '-----------
            AxisYFront.Ref.Active = 1
            ' Front Y reference settings: a major count of 5, a major unit of 10 and a minor count
            ' of 5. The empty hold strings let the range come from the data, and
            ' GenerateSurfaceGrid falls back to its own defaults when they are not numeric.
            AxisYFront.Ref.MajorType = 0
            AxisYFront.Ref.MajorCountIn = 5
            AxisYFront.Ref.MajorUnitIn = 10
            AxisYFront.Ref.MajorUnitType = 1
            'always
            AxisYFront.Ref.MajorList = ""
            AxisYFront.Ref.MinorType = 0
            AxisYFront.Ref.MinorCountIn = 5
            AxisYFront.Ref.MinorList = ""

            AxisYFront.Ref.ExtendMinorTicks = 1
            AxisYFront.Ref.MinHold = ""
            AxisYFront.Ref.MaxHold = ""
            AxisYFront.Ref.MaxLineStr = ""
            AxisYFront.Ref.MaxRefPtStr = ""
            AxisYFront.Ref.MinLineStr = ""
            AxisYFront.Ref.MinRefPtStr = ""

            ' The reference label starts with empty text, right aligned and right justified.
            ChartBuilder.SetTitleText(Enums._YesNo.Yes, 9, "", AxisYFront.Ref.Label)
            ChartBuilder.SetTitleLayout(ChartBuilder.LabelPlacement.YAxisRefLabel, AxisYFront.Ref.Label, ChartBuilder.LabelAlignment.RightAligned, Enums._Justification.Right, Enums._Justification.Center)
            AxisYFront.Ref.DecimalsIn = 0
            AxisYFront.Ref.Characters = 8
            AxisYFront.Ref.NumRefs = 0
            ' NumRefs is 0, so RefValue and RefLab each get a single placeholder at index 0.
            ReDim AxisYFront.Ref.RefValue(0)
            ReDim AxisYFront.Ref.RefLab(0)
            AxisYFront.Ref.RefValue(0) = 0
            AxisYFront.Ref.RefLab(0) = ""

            ' The back Y axis takes the front block through DeepClone and is then switched off
            ' along with its label, so its tick settings start identical to the front's.
            AxisYBack.Ref = DataFileUtils.DeepClone(AxisYFront.Ref)

            AxisYBack.Ref.Active = 0
            AxisYBack.Ref.Label.Active = 0

            '-----------------------
            AxisXFront.Ref.Active = 1
            ' Front X reference settings follow the same pattern as front Y: major count 5, unit
            ' 10, minor count 5 and empty hold strings.
            AxisXFront.Ref.MajorType = 0
            AxisXFront.Ref.MajorCountIn = 5
            AxisXFront.Ref.MajorUnitIn = 10
            AxisXFront.Ref.MajorUnitType = 1
            AxisXFront.Ref.MinorType = 0
            AxisXFront.Ref.MinorCountIn = 5
            AxisXFront.Ref.MinorList = ""
            AxisXFront.Ref.ExtendMinorTicks = 1
            '==========================

            AxisXFront.Ref.MinHold = ""
            AxisXFront.Ref.MaxHold = ""
            AxisXFront.Ref.MaxLineStr = ""
            AxisXFront.Ref.MaxRefPtStr = ""
            AxisXFront.Ref.MinLineStr = ""
            AxisXFront.Ref.MinRefPtStr = ""

            ChartBuilder.SetTitleText(Enums._YesNo.Yes, 9, "", AxisXFront.Ref.Label)
            ChartBuilder.SetTitleLayout(ChartBuilder.LabelPlacement.XAxisRefLabel, AxisXFront.Ref.Label, ChartBuilder.LabelAlignment.RightAligned, Enums._Justification.Right, Enums._Justification.Center)
            AxisXFront.Ref.DecimalsIn = 0
            AxisXFront.Ref.Characters = 8
            AxisXFront.Ref.NumRefs = 0
            ReDim AxisXFront.Ref.RefValue(0)
            ReDim AxisXFront.Ref.RefLab(0)
            AxisXFront.Ref.RefValue(0) = 0
            AxisXFront.Ref.RefLab(0) = ""

            ' The back X axis mirrors the front X block and is then switched off with its label.
            AxisXBack.Ref = DataFileUtils.DeepClone(AxisXFront.Ref)

            AxisXBack.Ref.Active = 0
            AxisXBack.Ref.Label.Active = 0

            ' The Z reference block uses the same values as the front axes. Its active flag and
            ' label flag are set to 1 again after the block.
            AxisZ.Ref.Active = 1
            AxisZ.Ref.MajorType = 0
            AxisZ.Ref.MajorCountIn = 5
            AxisZ.Ref.MajorUnitIn = 10
            AxisZ.Ref.MajorUnitType = 1
            AxisZ.Ref.MinorType = 0
            AxisZ.Ref.MinorCountIn = 5
            AxisZ.Ref.MinorList = ""
            AxisZ.Ref.ExtendMinorTicks = 1
            '==========================

            AxisZ.Ref.MinHold = ""
            AxisZ.Ref.MaxHold = ""
            AxisZ.Ref.MaxLineStr = ""
            AxisZ.Ref.MaxRefPtStr = ""
            AxisZ.Ref.MinLineStr = ""
            AxisZ.Ref.MinRefPtStr = ""

            ChartBuilder.SetTitleText(Enums._YesNo.Yes, 9, "", AxisZ.Ref.Label)
            ChartBuilder.SetTitleLayout(ChartBuilder.LabelPlacement.ZAxisRefLabel, AxisZ.Ref.Label, ChartBuilder.LabelAlignment.RightAligned, Enums._Justification.Right, Enums._Justification.Center)
            AxisZ.Ref.DecimalsIn = 0
            AxisZ.Ref.Characters = 8
            AxisZ.Ref.NumRefs = 0
            ReDim AxisZ.Ref.RefValue(0)
            ReDim AxisZ.Ref.RefLab(0)
            AxisZ.Ref.RefValue(0) = 0
            AxisZ.Ref.RefLab(0) = ""

            AxisZ.Ref.Active = 1
            AxisZ.Ref.Label.Active = 1

            ' The Y axes pass 0 to SetGridLines, while the X axes and Z pass 1. Afterwards only
            ' the major grids of front Y, front X and Z are switched on.
            ChartBuilder.SetGridLines(0, AxisYFront.GridMajor)
            ChartBuilder.SetGridLines(0, AxisYFront.GridMinor)
            ChartBuilder.SetGridLines(0, AxisYBack.GridMajor)
            ChartBuilder.SetGridLines(0, AxisYBack.GridMinor)
            'x axes
            ChartBuilder.SetGridLines(1, AxisXBack.GridMajor)
            ChartBuilder.SetGridLines(1, AxisXBack.GridMinor)
            ChartBuilder.SetGridLines(1, AxisXFront.GridMajor)
            ChartBuilder.SetGridLines(1, AxisXFront.GridMinor)

            ChartBuilder.SetGridLines(1, AxisZ.GridMajor)
            ChartBuilder.SetGridLines(1, AxisZ.GridMinor)

            AxisYFront.GridMajor.Active = 1

            AxisXFront.GridMajor.Active = 1
            AxisZ.GridMajor.Active = 1

            AutoHideWalls = Enums._YesNo.No2
            ' Walls 0, 2 and 5 are shown and walls 1, 3 and 4 are hidden, all white; AutoHideWalls
            ' stays off.
            Wall(0).ResetDefaults(Enums._YesNo.Yes, Color.White)
            Wall(1).ResetDefaults(Enums._YesNo.No2, Color.White)
            Wall(2).ResetDefaults(Enums._YesNo.Yes, Color.White)
            Wall(3).ResetDefaults(Enums._YesNo.No2, Color.White)
            Wall(4).ResetDefaults(Enums._YesNo.No2, Color.White)
            Wall(5).ResetDefaults(Enums._YesNo.Yes, Color.White)

            ' Default lighting scheme; the gray custom colour applies only when
            ' UseCustomLightColor is set.
            LightingScheme = ChartBuilder.LightingKind.DefaultScheme
            UseCustomLightColor = Enums._YesNo.No2
            ArrowRenderer.SetSolidBrush(CustomLightColor, Color.Gray)

            ' Only the middle strip starts visible, and BuildChart applies it to chart axis 0, the
            ' front Y axis.
            FillStrip(0).ResetDefaults(Enums._YesNo.No2, Color.Beige)
            FillStrip(1).ResetDefaults(Enums._YesNo.Yes, Color.Beige)
            FillStrip(2).ResetDefaults(Enums._YesNo.No2, Color.Beige)

            ' Layout3D supplies the DisplayType that RenderScatterPlot and BuildChart test for
            ' Isometric.
            Layout3D.ResetDefaults(True)

            ShowGradientFill = Enums._YesNo.Yes
            SurfaceZonesType3Var = SurfaceZonesType.ZonesStandard
            NumZones3Var = 9
            ' Six gradient stops given as signed ARGB integers.
            ArrowRenderer.ApplySixStopArgb(GradientFill3Var, -6618882, -15204098, -14746112, -66816, -97536, -131072)
            ' The four-variable surface colour starts as RandomFill; the silver custom fill
            ' applies only if that kind is changed.
            SurfaceColorType4Var = ChartBuilder.SurfaceColorKind.RandomFill
            ArrowRenderer.SetSolidBrush(Custom4VarSurfaceFill, Color.Silver)

            If subType = ChartBuilder.PlotSubTypeKind.LineSubType Then
                GradientTransparency = 25
            Else
                GradientTransparency = 50
            End If
            SmoothGradient3Var = Enums._YesNo.Yes
            ShowSurfaceLines = Enums._YesNo.Yes
            SurfaceLineType = ChartBuilder.SurfaceLineKind.EqualSpaced
            SurfaceLineColorFromParent = Enums._YesNo.No2
            SurfaceLines.Active = 1
            ' Surface lines are active, black and width 1, with equal-spaced placement.
            ArrowRenderer.InitLineGroups(100, 2, 0, 0, 1, 1, Color.Black, SurfaceLines.Line)
            ArrowRenderer.SetLineAddEnds(0, 0, 0, SurfaceLines.LineAddEnds)
            SurfaceLines.Option1 = 1


            ' Contour projection starts off. BuildChart adds the projection only when this is Yes
            ' and the display type is Isometric.
            Show3VarContourProjection = Enums._YesNo.No2
            ContourProjectionType = ChartBuilder.ContourProjectionKind.ImageOnly

            PlotDrawn = False
        End Sub

        ''' <summary>
        ''' Restores the structure from text written by SaveToText. The text is split on the
        ''' delimiter resource, and fields are read strictly by position from index 1 to 55, in the
        ''' same order SaveToText writes them. When the parse returns 10 or fewer fields, the text
        ''' is treated as holding no settings: the structure gets the defaults for the current
        ''' PlotSubType and the method returns.
        ''' </summary>
        Friend Sub LoadFromText(ByVal val As String)


            Dim strarr() As String
            Dim cResult As Integer

            ' NParseString gets a one-entry array seeded with a resource string and returns the
            ' number of fields in cResult.
            ReDim strarr(0)
            strarr(0) = StringTable.GetResourceString(3505)
            cResult = SeriesSpecParser.NParseString(val, StringTable.GetResourceString(268050), strarr)

            If cResult <= 10 Then
                ResetDefaults(PlotSubType)
                Exit Sub
            End If

            Dim Cnt As Integer = 0

            ' The arrays are reallocated to their standard sizes so every fixed index used below
            ' exists, even for a structure that was never reset.
            ReDim DataBar(5)
            ReDim DataLine(5)
            ReDim Wall(5)
            ReDim FillStrip(2)

            ' Cnt is advanced before each read, so the first value comes from index 1.
            Cnt += 1
            Version = CInt(NumberParser.ParseNumber(strarr(Cnt)))
            Cnt += 1
            NumItems = CInt(NumberParser.ParseNumber(strarr(Cnt)))
            Cnt += 1
            NumLines = CInt(NumberParser.ParseNumber(strarr(Cnt)))
            Cnt += 1
            NumSyms = CInt(NumberParser.ParseNumber(strarr(Cnt)))
            Cnt += 1
            NumSymRefs = CInt(NumberParser.ParseNumber(strarr(Cnt)))
            'AxesCount 'always
            Cnt += 1
            ' Axis order here, Y front, Y back, X front, X back, Z, is the order SaveToText
            ' writes.
            PlotSerializer.SetAxisString(strarr(Cnt), AxisYFront)
            Cnt += 1
            PlotSerializer.SetAxisString(strarr(Cnt), AxisYBack)
            Cnt += 1
            PlotSerializer.SetAxisString(strarr(Cnt), AxisXFront)
            Cnt += 1
            PlotSerializer.SetAxisString(strarr(Cnt), AxisXBack)
            Cnt += 1
            PlotSerializer.SetAxisString(strarr(Cnt), AxisZ)
            Cnt += 1
            PlotSerializer.SetBarString(strarr(Cnt), DataBar(0))
            Cnt += 1
            PlotSerializer.SetBarString(strarr(Cnt), DataBar(1))
            Cnt += 1
            ' Index 3 is read before index 2, matching the order written by SaveToText.
            PlotSerializer.SetBarString(strarr(Cnt), DataBar(3))
            Cnt += 1
            PlotSerializer.SetBarString(strarr(Cnt), DataBar(2))
            Cnt += 1
            PlotSerializer.SetBarString(strarr(Cnt), DataBar(4))
            Cnt += 1
            PlotSerializer.SetBarString(strarr(Cnt), DataBar(5))
            Cnt += 1
            ' Enum fields are parsed as numbers and cast back. SaveToText writes them with CStr,
            ' which produces the underlying integer.
            AutoHideWalls = CType(CInt(NumberParser.ParseNumber(strarr(Cnt))), Enums._YesNo)
            Cnt += 1
            Wall(0).LoadFromText(strarr(Cnt))
            Cnt += 1
            Wall(1).LoadFromText(strarr(Cnt))
            Cnt += 1
            ' Wall 3 is read before wall 2, matching the write order.
            Wall(3).LoadFromText(strarr(Cnt))
            Cnt += 1
            Wall(2).LoadFromText(strarr(Cnt))
            Cnt += 1
            Wall(4).LoadFromText(strarr(Cnt))
            Cnt += 1
            Wall(5).LoadFromText(strarr(Cnt))
            Cnt += 1
            LightingScheme = CType(CInt(NumberParser.ParseNumber(strarr(Cnt))), ChartBuilder.LightingKind)

            Cnt += 1
            UseCustomLightColor = CType(CInt(NumberParser.ParseNumber(strarr(Cnt))), Enums._YesNo)
            Cnt += 1
            PlotSerializer.SetFillString(strarr(Cnt), CustomLightColor)
            Cnt += 1
            FillStrip(0).LoadFromText(strarr(Cnt))
            Cnt += 1
            FillStrip(1).LoadFromText(strarr(Cnt))
            Cnt += 1
            FillStrip(2).LoadFromText(strarr(Cnt))


            Cnt += 1
            ' Layout3D, FillStrip and Wall entries parse their own fields through their
            ' LoadFromText methods.
            Layout3D.LoadFromText(strarr(Cnt))
            Cnt += 1
            PlotSerializer.SetTitleString(strarr(Cnt), Labs)
            Cnt += 1
            PlotSerializer.SetLegendString(strarr(Cnt), Legend)
            Cnt += 1
            PlotSerializer.SetPlotString(strarr(Cnt), PlotDisplay)
            Cnt += 1
            PlotSerializer.SetLineString(strarr(Cnt), DataLine(0))
            Cnt += 1
            PlotSerializer.SetLineString(strarr(Cnt), DataLine(1))
            Cnt += 1
            PlotSerializer.SetLineString(strarr(Cnt), DataLine(3))
            Cnt += 1
            PlotSerializer.SetLineString(strarr(Cnt), DataLine(2))
            Cnt += 1 'scat plot
            PlotSerializer.SetLineString(strarr(Cnt), DataLine(4))
            Cnt += 1 'scat plot
            PlotSerializer.SetLineString(strarr(Cnt), DataLine(5))

            Cnt += 1
            ' Symbol groups come from a single field; the arrays they fill may be sized
            ' differently from ResetDefaults' 0..100.
            PlotSerializer.SetSymbolGroupString(strarr(Cnt), Symbols)


            Cnt += 1
            ShowGradientFill = CType(CInt(NumberParser.ParseNumber(strarr(Cnt))), Enums._YesNo)
            Cnt += 1
            SurfaceColorType4Var = CType(CInt(NumberParser.ParseNumber(strarr(Cnt))), ChartBuilder.SurfaceColorKind)
            Cnt += 1
            PlotSerializer.SetFillString(strarr(Cnt), Custom4VarSurfaceFill)
            Cnt += 1
            GradientTransparency = CInt(NumberParser.ParseNumber(strarr(Cnt)))
            Cnt += 1
            ShowSurfaceLines = CType(CInt(NumberParser.ParseNumber(strarr(Cnt))), Enums._YesNo)
            Cnt += 1
            SurfaceLineType = CType(CInt(NumberParser.ParseNumber(strarr(Cnt))), ChartBuilder.SurfaceLineKind)
            Cnt += 1
            SurfaceLineColorFromParent = CType(CInt(NumberParser.ParseNumber(strarr(Cnt))), Enums._YesNo)
            Cnt += 1
            PlotSerializer.SetLineString(strarr(Cnt), SurfaceLines)
            Cnt += 1
            PlotSerializer.SetGradientFillString(strarr(Cnt), GradientFill3Var)
            Cnt += 1
            SurfaceZonesType3Var = CType(CInt(NumberParser.ParseNumber(strarr(Cnt))), SurfaceZonesType)
            Cnt += 1
            NumZones3Var = CInt(NumberParser.ParseNumber(strarr(Cnt)))
            Cnt += 1
            SmoothGradient3Var = CType(CInt(NumberParser.ParseNumber(strarr(Cnt))), Enums._YesNo)
            Cnt += 1
            Show3VarContourProjection = CType(CInt(NumberParser.ParseNumber(strarr(Cnt))), Enums._YesNo)
            Cnt += 1
            ContourProjectionType = CType(CInt(NumberParser.ParseNumber(strarr(Cnt))), ChartBuilder.ContourProjectionKind)

            ' DataExtent is field 55, the last one written by SaveToText.
            Cnt += 1
            'always write
            DataExtent.LoadFromText(strarr(Cnt))

        End Sub

        ''' <summary>
        ''' Joins all 55 saved fields with the delimiter resource, putting it only between fields.
        ''' The fields are five counts, five axes, six bars, the wall flag and six walls, three
        ''' lighting values, three strips, the layout, titles, legend and plot display, six lines,
        ''' the symbols, fourteen surface settings, and the data extent. Nested parts are turned
        ''' into text by their own serializer calls or SaveToText methods.
        ''' </summary>
        Friend Function SaveToText() As String

            Dim Result As String
            Dim Cnt As Integer

            SaveToText = ""
            Result = ""
            Cnt = 0

            Dim Dlm As String = StringTable.GetResourceString(268050)

            ' Version begins the string with no delimiter in front, so after parsing it is the
            ' first field LoadFromText reads.
            Result = Version.ToString
            Result = Result & Dlm & NumItems.ToString
            Result = Result & Dlm & NumLines.ToString
            Result = Result & Dlm & NumSyms.ToString
            Result = Result & Dlm & NumSymRefs.ToString

            'always write
            Result = Result & Dlm & PlotSerializer.GetAxisString(AxisYFront)
            Result = Result & Dlm & PlotSerializer.GetAxisString(AxisYBack)
            Result = Result & Dlm & PlotSerializer.GetAxisString(AxisXFront)
            Result = Result & Dlm & PlotSerializer.GetAxisString(AxisXBack)
            Result = Result & Dlm & PlotSerializer.GetAxisString(AxisZ)

            Result = Result & Dlm & PlotSerializer.GetBarString(DataBar(0))
            Result = Result & Dlm & PlotSerializer.GetBarString(DataBar(1))
            ' DataBar(3) is written before DataBar(2); LoadFromText depends on this order.
            Result = Result & Dlm & PlotSerializer.GetBarString(DataBar(3))
            Result = Result & Dlm & PlotSerializer.GetBarString(DataBar(2))
            Result = Result & Dlm & PlotSerializer.GetBarString(DataBar(4))
            Result = Result & Dlm & PlotSerializer.GetBarString(DataBar(5))

            ' CStr on an enum writes its integer value, which LoadFromText parses back with
            ' ParseNumber.
            Result = Result & Dlm & CStr(AutoHideWalls)


            Result = Result & Dlm & Wall(0).SaveToText
            Result = Result & Dlm & Wall(1).SaveToText
            ' Wall 3 is written before wall 2, mirrored in LoadFromText.
            Result = Result & Dlm & Wall(3).SaveToText
            Result = Result & Dlm & Wall(2).SaveToText
            Result = Result & Dlm & Wall(4).SaveToText
            Result = Result & Dlm & Wall(5).SaveToText
            Result = Result & Dlm & CStr(LightingScheme)
            Result = Result & Dlm & CStr(UseCustomLightColor)
            Result = Result & Dlm & PlotSerializer.GetFillString(CustomLightColor)
            Result = Result & Dlm & FillStrip(0).SaveToText
            Result = Result & Dlm & FillStrip(1).SaveToText
            Result = Result & Dlm & FillStrip(2).SaveToText
            Result = Result & Dlm & Layout3D.SaveToText

            Result = Result & Dlm & PlotSerializer.GetTitleString(Labs)
            Result = Result & Dlm & PlotSerializer.GetLegendString(Legend)
            Result = Result & Dlm & PlotSerializer.GetPlotString(PlotDisplay)

            Result = Result & Dlm & PlotSerializer.GetLineString(DataLine(0))
            Result = Result & Dlm & PlotSerializer.GetLineString(DataLine(1))
            Result = Result & Dlm & PlotSerializer.GetLineString(DataLine(3))
            Result = Result & Dlm & PlotSerializer.GetLineString(DataLine(2))
            Result = Result & Dlm & PlotSerializer.GetLineString(DataLine(4))
            Result = Result & Dlm & PlotSerializer.GetLineString(DataLine(5))

            Result = Result & Dlm & PlotSerializer.GetSymbolGroupString(Symbols)
            Result = Result & Dlm & CStr(ShowGradientFill)
            Result = Result & Dlm & CStr(SurfaceColorType4Var)
            Result = Result & Dlm & PlotSerializer.GetFillString(Custom4VarSurfaceFill)
            Result = Result & Dlm & GradientTransparency.ToString
            Result = Result & Dlm & CStr(ShowSurfaceLines)
            Result = Result & Dlm & CStr(SurfaceLineType)
            Result = Result & Dlm & CStr(SurfaceLineColorFromParent)
            Result = Result & Dlm & PlotSerializer.GetLineString(SurfaceLines)
            Result = Result & Dlm & PlotSerializer.GetGradientFillString(GradientFill3Var)
            Result = Result & Dlm & CStr(SurfaceZonesType3Var)
            Result = Result & Dlm & NumZones3Var.ToString
            Result = Result & Dlm & CStr(SmoothGradient3Var)
            Result = Result & Dlm & CStr(Show3VarContourProjection)
            Result = Result & Dlm & CStr(ContourProjectionType)

            ' The data extent is written last.
            Result = Result & Dlm & DataExtent.SaveToText

            SaveToText = Result
        End Function

    End Structure

    ''' <summary>
    ''' One plot's input: the settings text, the plot parameters and the raw data rows.
    ''' PrepareChartData reads XYZData(1) to XYZData(NumRows), so index 0 is never plotted.
    ''' </summary>
    <Serializable()> Public Structure ScatterPlot3DInType

        Dim Version As Integer
        Dim InString As String
        Dim PlotParams As PlotStructures.SpInParmsType
        Dim XYZData() As PlotStructures.PlotArrayType
    End Structure

    ''' <summary>
    ''' How the three-variable surface is split into colour zones. ResetDefaults selects
    ''' ZonesStandard with nine zones.
    ''' </summary>
    Public Enum SurfaceZonesType As Integer
        ZonesNone = 0
        ZonesStandard = 1
        ZonesExtended = 2
    End Enum

    ''' <summary>
    ''' Renders one plot to a PNG file without showing it. The parameters and rows go into a fresh
    ''' input structure through DeepClone, and the settings come from InString. PlotSubType is set
    ''' before LoadFromText so that a fallback to defaults uses the right subtype. A new
    ''' NChartControl is prepared, its dimensions checked, and the image is exported to the
    ''' parameters' MetaFileName.
    ''' </summary>
    Public Sub SaveScatterPlotImage(ByRef SPL As PlotStructures.SpInParmsType, ByRef XYZData() As PlotStructures.PlotArrayType, ByRef InString As String)
        Dim SPlts As ScatterPlot3DInType
        SPlts.PlotParams = DataFileUtils.DeepClone(SPL)
        SPlts.XYZData = DataFileUtils.DeepClone(XYZData)
        SPlts.InString = InString

        Dim PD_ As ScatterPlot3DType
        PD_.PlotSubType = SPL.PlotSubType
        PD_.LoadFromText(InString)

        ' The control exists only for this export and is disposed right after saving.
        Dim nchartctrl As NChartControl = New NChartControl

        PrepareChartData(SPlts, PD_, nchartctrl)
        ' The True argument is the same one RenderScatterPlot passes; PlotWidth and PlotHeight are
        ' read from PD_ right after this call.
        ChartBuilder.CheckPlotDimensions(PD_.PlotDisplay, PD_.Legend, PD_.PlotWidth, PD_.PlotHeight, nchartctrl, True)

        ' Screen width and height become the export resolution. When Globals.OnePage is nonzero,
        ' the pixel size and the resolution are both multiplied by 4. A 600 x 600 plot at 96
        ' becomes 2400 x 2400 at 384, so the ratio of pixels to resolution does not change.
        Dim WriteHeight As Integer = CInt(Globals.ScaleSettings.ScreenHeight)
        Dim WriteWidth As Integer = CInt(Globals.ScaleSettings.ScreenWidth)
        Dim pH As Integer = PD_.PlotHeight
        Dim pW As Integer = PD_.PlotWidth
        If Globals.OnePage <> 0 Then
            WriteHeight = WriteHeight * 4
            WriteWidth = WriteWidth * 4
            pH = pH * 4
            pW = pW * 4
        End If

        ' PrepareChartData has already deleted any file at MetaFileName, so this save writes a new
        ' file.
        nchartctrl.ImageExporter.SaveToFile(SPlts.PlotParams.MetaFileName, New Nevron.GraphicsCore.NSize(pW, pH), New Nevron.GraphicsCore.NResolution(WriteWidth, WriteHeight), New Nevron.GraphicsCore.NPngImageFormat)
        nchartctrl.Dispose()

    End Sub

    ''' <summary>
    ''' Builds a chart on an existing control, such as an on-screen one. Each attempt clears the
    ''' control, adds interaction tools for isometric views and prepares the chart from copies of PD
    ''' and Splot. On an exception it clears the control and tries again, up to five attempts in
    ''' all. Layout is suspended during the first attempt and resumed once at the end.
    ''' </summary>
    Public Sub RenderScatterPlot(ByRef PD As ScatterPlot3DType, ByRef Splot As ScatterPlot3DInType, ByRef nchartctrl As NChartControl, ByVal CheckDims As Boolean)
        Dim cCount As Integer = 0
        Dim SplotCopy As ScatterPlot3DInType
        Dim PDCopy As ScatterPlot3DType

RecoverGraph:
        Try 'handle the graph as successfully as possible

            cCount += 1 'try only up to 5 times
            ' SuspendLayout runs only on the first pass, so it pairs with the single ResumeLayout
            ' after the loop.
            If cCount = 1 Then nchartctrl.SuspendLayout()

            ' Clearing first means each attempt starts from an empty control instead of adding to
            ' a partial chart from a failed try.
            nchartctrl.Clear()
            'also add tools
            If PD.Layout3D.DisplayType = ChartBuilder.DisplayTypeKind.Isometric Then

                ' Isometric views get a selector tool and a trackball tool after every Clear; the
                ' returned indexes are not kept.
                Dim selectorIndex = nchartctrl.Controller.Tools.Add(New NSelectorTool)
                Dim trackballIndex = nchartctrl.Controller.Tools.Add(New NTrackballTool)

            End If

            ' PrepareChartData and BuildChart change PD and Splot through ByRef, for example axis
            ' limits, label text and MFName. Working on DeepClone copies leaves the caller's
            ' structures unchanged and gives every retry the same starting data.
            PDCopy = DataFileUtils.DeepClone(PD)
            SplotCopy = DataFileUtils.DeepClone(Splot)
            PrepareChartData(SplotCopy, PDCopy, nchartctrl)
            If CheckDims Then
                ' This runs only when CheckDims is True, and it is given the caller's PD fields
                ' rather than PDCopy's.
                ChartBuilder.CheckPlotDimensions(PD.PlotDisplay, PD.Legend, PD.PlotWidth, PD.PlotHeight, nchartctrl, True)
            End If

        Catch ex As Exception

            ' On failure the control is cleared and the isometric tools are added back, so the
            ' control holds no half-built chart before the next attempt or after the last one.
            With nchartctrl
                .Clear()
                If PD.Layout3D.DisplayType = ChartBuilder.DisplayTypeKind.Isometric Then

                    Dim selectorIndex = nchartctrl.Controller.Tools.Add(New NSelectorTool)
                    Dim trackballIndex = nchartctrl.Controller.Tools.Add(New NTrackballTool)

                End If
            End With

            ' A failure on attempts 1 to 4 jumps back to RecoverGraph. After the fifth failure
            ' (cCount = 5) the loop stops and the control stays cleared.
            If cCount < 5 Then
                GoTo RecoverGraph
            End If

        End Try

        ' Reached after a successful attempt or after the last failed one, so the layout is always
        ' resumed and the control repainted.
        nchartctrl.ResumeLayout()
        nchartctrl.Refresh()

    End Sub

    ''' <summary>
    ''' Turns the raw rows into chart-ready settings, then builds the chart. It removes any old
    ''' output file, loads the axis settings, and keeps only rows whose three coordinates
    ''' SetPntinRangeResult marks as in range. It stores the kept data's limits on every axis and
    ''' expands label tokens from the plot parameters. It then computes the axis scales and layout,
    ''' calls BuildChart, and restores the label text afterwards. PD and Splot are changed in place.
    ''' </summary>
    Public Sub PrepareChartData(ByRef Splot As ScatterPlot3DInType, ByRef PD As ScatterPlot3DType, ByRef nchartctrl As NChartControl)

        ' Any existing file at the metafile name is deleted, so a later export does not meet an
        ' older image.
        If FileNameHelper.FileExists(Splot.PlotParams.MetaFileName) <> 0 Then
            FileNameHelper.KillFile(Splot.PlotParams.MetaFileName)
        End If
        PD.MFName = Splot.PlotParams.MetaFileName

        ' The back X axis is linked with the front Y axis and the front X axis with the back Y
        ' axis. LoadAxisSettings then receives the index numbers 2, 3, 0, 1 and 5 for the five
        ' axes.
        PlotRenderer.LinkAxisPair(PD.AxisXBack, PD.AxisYFront)
        PlotRenderer.LinkAxisPair(PD.AxisXFront, PD.AxisYBack)
        AxisTickCalculator.LoadAxisSettings(2, PD.AxisXBack)
        AxisTickCalculator.LoadAxisSettings(3, PD.AxisXFront)
        AxisTickCalculator.LoadAxisSettings(0, PD.AxisYFront)
        AxisTickCalculator.LoadAxisSettings(1, PD.AxisYBack)
        AxisTickCalculator.LoadAxisSettings(5, PD.AxisZ)
        PD.PlotDisplay.NumGroups = Splot.PlotParams.NumGroups

        Dim sFontName As String
        Dim gr As Graphics = Nothing

        Dim igrp As Integer

        ' Group names are copied into symbol groups 1 to NumGroups, so Symbols.Group needs at
        ' least NumGroups + 1 entries; the defaults give 101.
        For igrp = 1 To PD.PlotDisplay.NumGroups
            PD.Symbols.Group(igrp).Text = Splot.PlotParams.GroupName(igrp)
        Next igrp
        '----------------------------------------------
        'Get data and number of data points
        Dim NumPts As Integer = 0

        ' Sized for every input row. It is trimmed to the kept count after filtering.
        Dim XYZData(Splot.PlotParams.NumRows) As PlotStructures.PlotArrayType
        Dim tlogscale As Integer

        Dim i As Integer

        ' X takes its scale from the back X axis but its plot range from the front X axis; Y and Z
        ' take both from a single axis.
        tlogscale = PD.AxisXBack.Scale

        Dim YYlogscale As Integer = PD.AxisYFront.Scale
        Dim Zlogscale As Integer = PD.AxisZ.Scale

        Dim XAxisMin As Double = PD.AxisXFront.Ref.MinPlot
        Dim XAxisMax As Double = PD.AxisXFront.Ref.MaxPlot

        Dim YAxisMin As Double = PD.AxisYFront.Ref.MinPlot
        Dim YAxisMax As Double = PD.AxisYFront.Ref.MaxPlot

        Dim ZAxisMin As Double = PD.AxisZ.Ref.MinPlot
        Dim ZAxisMax As Double = PD.AxisZ.Ref.MaxPlot

        ' The min and max start at opposite extremes, so the first kept point sets both. With no
        ' kept points they would stay inverted, which the no-data branch below replaces.
        Dim XDataMin As Double = 1.0E+308
        Dim XDataMax As Double = -1.0E+308

        Dim YDataMin As Double = 1.0E+308
        Dim YDataMax As Double = -1.0E+308

        Dim ZDataMin As Double = 1.0E+308
        Dim ZDataMax As Double = -1.0E+308


        Dim dXMin As Double
        Dim dYMin As Double
        Dim dZMin As Double 'zaxis

        Dim cXInRange As Boolean
        Dim cYInRange As Boolean
        Dim cZInRange As Boolean

        ' Each row's X, Y and Z go through SetPntinRangeResult with that axis's scale and plot
        ' range. The call returns the value to plot in dXMin, dYMin or dZMin and an in-range flag,
        ' and a row is kept only when all three flags are set.
        For i = 1 To Splot.PlotParams.NumRows
            'only plot points within axes end range if log
            Call PlotRenderer.SetPntinRangeResult(Splot.XYZData(i).X, tlogscale, XAxisMin, XAxisMax, dXMin, cXInRange)
            Call PlotRenderer.SetPntinRangeResult(Splot.XYZData(i).Y, YYlogscale, YAxisMin, YAxisMax, dYMin, cYInRange)
            Call PlotRenderer.SetPntinRangeResult(Splot.XYZData(i).Z, Zlogscale, ZAxisMin, ZAxisMax, dZMin, cZInRange)

            ' Kept rows are packed into XYZData(1..NumPts) in input order, with their group. The
            ' limits track the returned values: kept X values 2, 7 and 4 give XDataMin 2 and
            ' XDataMax 7.
            If cYInRange And cXInRange And cZInRange Then
                NumPts = NumPts + 1
                With XYZData(NumPts)
                    .X = dXMin
                    .Y = dYMin
                    .Z = dZMin
                    .Group = Splot.XYZData(i).Group
                    If dXMin > XDataMax Then XDataMax = dXMin
                    If dXMin < XDataMin Then XDataMin = dXMin
                    If dYMin > YDataMax Then YDataMax = dYMin
                    If dYMin < YDataMin Then YDataMin = dYMin
                    If dZMin > ZDataMax Then ZDataMax = dZMin
                    If dZMin < ZDataMin Then ZDataMin = dZMin
                End With
            End If

        Next i

        ' With no rows at all the loop never runs, the returned values stay 0, and each range
        ' becomes 0 to 1. Otherwise each range starts at the value left by the last
        ' SetPntinRangeResult call and is 1 wide.
        If NumPts = 0 Then 'no data case
            XDataMin = dXMin
            XDataMax = dXMin + 1
            YDataMin = dYMin
            YDataMax = dYMin + 1
            ZDataMin = dZMin
            ZDataMax = dZMin + 1
        End If

        'set x axes data min and max
        PD.AxisXBack.Ref.DataMax = XDataMax
        PD.AxisXBack.Ref.DataMin = XDataMin

        PD.AxisXFront.Ref.DataMax = XDataMax
        PD.AxisXFront.Ref.DataMin = XDataMin

        ' Each front/back pair gets identical data limits, and Z gets its own.
        PD.AxisYFront.Ref.DataMax = YDataMax
        PD.AxisYFront.Ref.DataMin = YDataMin
        PD.AxisYBack.Ref.DataMax = YDataMax
        PD.AxisYBack.Ref.DataMin = YDataMin

        PD.AxisZ.Ref.DataMax = ZDataMax
        PD.AxisZ.Ref.DataMin = ZDataMin

        ' ReDim Preserve trims the local array to 0..NumPts and keeps the packed rows.
        ReDim Preserve XYZData(NumPts)

        ' N records how many points passed the filter. The log-scale flags come from the same axes
        ' that supplied the filter scales above.
        PD.PlotDisplay.N = NumPts
        PD.PlotDisplay.Xlogscale = PD.AxisXBack.Scale
        PD.PlotDisplay.Ylogscale = PD.AxisYFront.Scale
        PD.PlotDisplay.Zlogscale = PD.AxisZ.Scale

        ' The data range is applied to each axis pair together; Z is passed as both members of its
        ' pair.
        PlotRenderer.SetAxisDataRange(PD.AxisXBack, PD.AxisXFront, XDataMin, XDataMax)
        PlotRenderer.SetAxisDataRange(PD.AxisYFront, PD.AxisYBack, YDataMin, YDataMax)
        PlotRenderer.SetAxisDataRange(PD.AxisZ, PD.AxisZ, ZDataMin, ZDataMax)

        ' Tokens in the axis labels, titles, comments and legend titles are expanded from the plot
        ' parameters before BuildChart. This way the chart gets the final text, and the
        ' RestoreTextLine calls afterwards act on the labels they list.
        ArrowRenderer.ExpandLabelTokens(PD.AxisXBack.Label, Splot.PlotParams)
        ArrowRenderer.ExpandLabelTokens(PD.AxisXFront.Label, Splot.PlotParams)
        ArrowRenderer.ExpandLabelTokens(PD.AxisYFront.Label, Splot.PlotParams)
        ArrowRenderer.ExpandLabelTokens(PD.AxisYBack.Label, Splot.PlotParams)
        ArrowRenderer.ExpandLabelTokens(PD.AxisZ.Label, Splot.PlotParams)
        ArrowRenderer.ExpandLabelTokens(PD.Labs.TitleTop1, Splot.PlotParams)
        ArrowRenderer.ExpandLabelTokens(PD.Labs.TitleTop2, Splot.PlotParams)
        ArrowRenderer.ExpandLabelTokens(PD.Labs.TitleBottom1, Splot.PlotParams)
        ArrowRenderer.ExpandLabelTokens(PD.Labs.TitleBottom2, Splot.PlotParams)
        ArrowRenderer.ExpandLabelTokens(PD.Labs.TitleLeft1, Splot.PlotParams)
        ArrowRenderer.ExpandLabelTokens(PD.Labs.TitleLeft2, Splot.PlotParams)
        ArrowRenderer.ExpandLabelTokens(PD.Labs.TitleRight1, Splot.PlotParams)
        ArrowRenderer.ExpandLabelTokens(PD.Labs.TitleRight2, Splot.PlotParams)
        ArrowRenderer.ExpandLabelTokens(PD.Labs.TitleDepth1, Splot.PlotParams)
        ArrowRenderer.ExpandLabelTokens(PD.Labs.TitleDepth2, Splot.PlotParams)
        ' Comments are stored from index 1, as ResetDefaults does.
        For i = 1 To PD.Labs.NumComments
            ArrowRenderer.ExpandLabelTokens(PD.Labs.Comments(i), Splot.PlotParams)
        Next i
        ArrowRenderer.ExpandLabelTokens(PD.Legend.Label, Splot.PlotParams)
        ArrowRenderer.ExpandLabelTokens(PD.Legend.Label2, Splot.PlotParams)

        ' Scales are computed for all five axes before any axis layout, since layout follows the
        ' data ranges set above.
        ArrowRenderer.ComputeAxisScale(PD.AxisYFront)
        ArrowRenderer.ComputeAxisScale(PD.AxisYBack)
        ArrowRenderer.ComputeAxisScale(PD.AxisXBack)
        ArrowRenderer.ComputeAxisScale(PD.AxisXFront)
        ArrowRenderer.ComputeAxisScale(PD.AxisZ)

        sFontName = ""
        ' LayoutAxis receives an empty font name and a Graphics variable that is still Nothing.
        AxisTickCalculator.LayoutAxis(PD.AxisYFront, sFontName, gr)
        AxisTickCalculator.LayoutAxis(PD.AxisYBack, sFontName, gr)
        AxisTickCalculator.LayoutAxis(PD.AxisXFront, sFontName, gr)
        AxisTickCalculator.LayoutAxis(PD.AxisXBack, sFontName, gr)
        AxisTickCalculator.LayoutAxis(PD.AxisZ, sFontName, gr)

        ' The legend gets one group entry per data group.
        LegendBuilder.SetLegendGroupCount(PD.PlotDisplay.NumGroups, PD.Legend)

        Dim XValues() As Double
        Dim ZValues() As Double
        Dim SurfaceGrid(,) As Double
        ' XValues, ZValues and SurfaceGrid are passed without being filled, and BuildChart does
        ' not read them.
        BuildChart(Splot, PD, XValues, ZValues, SurfaceGrid, nchartctrl)

        ' Runs after BuildChart has used the expanded text.
        ArrowRenderer.RestoreTextLine(PD.AxisXBack.Label)
        ArrowRenderer.RestoreTextLine(PD.AxisXFront.Label)
        ArrowRenderer.RestoreTextLine(PD.AxisYFront.Label)
        ArrowRenderer.RestoreTextLine(PD.AxisYBack.Label)
        ArrowRenderer.RestoreTextLine(PD.Labs.TitleTop1)
        ArrowRenderer.RestoreTextLine(PD.Labs.TitleTop2)
        ArrowRenderer.RestoreTextLine(PD.Labs.TitleBottom1)
        ArrowRenderer.RestoreTextLine(PD.Labs.TitleBottom2)
        ArrowRenderer.RestoreTextLine(PD.Legend.Label)
        ArrowRenderer.RestoreTextLine(PD.Legend.Label2)

    End Sub

    ''' <summary>
    ''' Handles one plot request that has data. It counts the plot, logs its number to the panel
    ''' notes, and reserves a temporary image file name. When interactive editing is on, it shows
    ''' the edit form and keeps the edited settings text unless the form was cancelled. It then
    ''' writes the image with SaveScatterPlotImage. With no rows, nothing changes and no file is
    ''' made.
    ''' </summary>
    Public Sub RunPlotEditor(ByVal subType As ChartBuilder.PlotSubTypeKind, ByVal plotIndex As Integer, ByRef SPL As PlotStructures.SpInParmsType, ByRef XYZData() As PlotStructures.PlotArrayType, ByRef PlotCount As Integer, ByRef MetaFiles() As String, ByRef InString As String, ByRef Panel As PanelFrm, Optional ByVal CountOffset As Integer = 0)
        Dim baseName As String
        Dim extension As String
        Dim frm As SurfacePlot3DFrm

        If SPL.NumRows > 0 Then
            PlotCount = PlotCount + 1
            ' The logged number adds CountOffset to the new count. For example, PlotCount 2 and
            ' CountOffset 3 give PlotCount 3, the note shows 6, and MetaFiles is resized to 0..3
            ' with entry 3 holding the new name.
            RtfFormatting.AppendText(Panel.RichTextBox_Notes, StringTable.GetResourceString(256222) & CStr(PlotCount + CountOffset))
            ReDim Preserve MetaFiles(PlotCount)
            baseName = StringTable.GetResourceString(839441) & CStr(plotIndex)
            extension = StringTable.GetResourceString(839460)
            ' The base name carries plotIndex, and the same file name goes into MetaFiles and into
            ' SPL, whose MetaFileName the export uses.
            MetaFiles(PlotCount) = FileNameHelper.BuildTempFileName(baseName, extension)
            SPL.MetaFileName = MetaFiles(PlotCount)
            SPL.PlotSubType = subType
            If SPL.EditInteractive <> 0 Then
                ' frm is the My.Forms default instance, the same object ShowDialog and Cancelled
                ' use below. The form receives DeepClone copies of the parameters and rows, with
                ' GraphicsInitType set to 2 on its copy.
                frm = My.Forms.SurfacePlot3DFrm
                frm.PlotInput.PlotParams = DataFileUtils.DeepClone(SPL)
                frm.PlotInput.PlotParams.GraphicsInitType = 2
                frm.PlotInput.InString = InString
                frm.PlotInput.XYZData = DataFileUtils.DeepClone(XYZData)
                Dim dlgResult As DialogResult = My.Forms.SurfacePlot3DFrm.ShowDialog()
                ' InString is replaced only when the dialog was not cancelled, so a cancel exports
                ' with the settings text the caller passed in.
                If Not My.Forms.SurfacePlot3DFrm.Cancelled Then
                    InString = frm.PlotInput.InString
                End If
                ' Disposing the default instance lets the next access through My.Forms create a
                ' fresh form.
                My.Forms.SurfacePlot3DFrm.Dispose()
            End If
            ' Runs whether or not the editor was shown, using the possibly edited InString.
            SaveScatterPlotImage(SPL, XYZData, InString)
        End If
    End Sub

    ''' <summary>
    ''' Applies the prepared settings to the control's first chart. It sets titles, the five axes
    ''' and their scales, walls and scale strips, and creates one point series and one mesh surface
    ''' per group through Setup3DSeries. It can add a flat contour projection, then colours the
    ''' series by subtype and sets up the legend, lighting and contrast. The chart axes are indexed
    ''' 0 front Y, 1 back Y, 2 front X, 3 back X and 4 Z.
    ''' </summary>
    Public Sub BuildChart(ByRef Splot As ScatterPlot3DInType, ByRef PD As ScatterPlot3DType, ByRef XValues() As Double, ByRef ZValues() As Double, ByRef SurfaceGrid(,) As Double, ByRef nchartctrl As NChartControl)

        Dim CChart As NChart = nchartctrl.Charts(0)

        ChartBuilder.SetGraphPropertiesNChart(PD.PlotDisplay, CChart, nchartctrl)

        Dim PointSeriesSurf() As NPointSeries
        Dim MtxSurface() As NMeshSurfaceSeries
        ' Labels(1) to Labels(4) hold the two top and two bottom titles; index 0 is not filled.
        Dim Labels(4) As NLabel

        Call ChartBuilder.ApplyFontNChart(ChartBuilder.TitleLocation.Top, PD.Labs.TitleTop1, Labels(1), nchartctrl)
        Call ChartBuilder.ApplyFontNChart(ChartBuilder.TitleLocation.Top, PD.Labs.TitleTop2, Labels(2), nchartctrl)
        ' TitleBottom2 goes into Labels(4) and TitleBottom1 into Labels(3), each in its own slot.
        Call ChartBuilder.ApplyFontNChart(ChartBuilder.TitleLocation.Bottom, PD.Labs.TitleBottom2, Labels(4), nchartctrl)
        Call ChartBuilder.ApplyFontNChart(ChartBuilder.TitleLocation.Bottom, PD.Labs.TitleBottom1, Labels(3), nchartctrl)

        Call ChartBuilder.SetupAxisNChart(0, PD.AxisYFront, CChart.Axes(0)) 'y front
        Call ChartBuilder.SetupAxisNChart(1, PD.AxisYBack, CChart.Axes(1))
        Call ChartBuilder.SetupAxisNChart(2, PD.AxisXFront, CChart.Axes(2))
        Call ChartBuilder.SetupAxisNChart(3, PD.AxisXBack, CChart.Axes(3))
        Call ChartBuilder.SetupAxisNChart(4, PD.AxisZ, CChart.Axes(4))

        ' Scale setup gets the whole Axes collection as well as the axis being set, after all five
        ' axes have their basic setup.
        Call ChartBuilder.SetupAxisScaleNChart(0, PD.AxisYFront, CChart.Axes(0), CChart.Axes)
        Call ChartBuilder.SetupAxisScaleNChart(1, PD.AxisYBack, CChart.Axes(1), CChart.Axes)
        Call ChartBuilder.SetupAxisScaleNChart(2, PD.AxisXFront, CChart.Axes(2), CChart.Axes)
        Call ChartBuilder.SetupAxisScaleNChart(3, PD.AxisXBack, CChart.Axes(3), CChart.Axes)
        Call ChartBuilder.SetupAxisScaleNChart(4, PD.AxisZ, CChart.Axes(4), CChart.Axes)

        '===============================================================================================
        Call ChartBuilder.WallsAxesSet(PD.AutoHideWalls, PD.Wall, CChart)

        Dim AxisObj As Object
        Dim StripStyles As NScaleStripStyleCollection

        ' The strip collection is reached through two late-bound property reads named by resource
        ' strings. It is changed by SetupScaleStripsNChart and then written back through the same
        ' property path, so the configured styles end up on the axis.
        AxisObj = CChart.Axes(2)
        StripStyles = CallByName(CallByName(AxisObj, StringTable.GetResourceString(839467), CallType.Get), StringTable.GetResourceString(839502), CallType.Get)
        Call ChartBuilder.SetupScaleStripsNChart(0, PD.FillStrip(0), StripStyles)
        CallByName(CallByName(AxisObj, StringTable.GetResourceString(839467), CallType.Get), StringTable.GetResourceString(839502), CallType.Let, StripStyles)

        ' FillStrip(1), the only strip visible by default, goes to axis 0, the front Y axis.
        AxisObj = CChart.Axes(0)
        StripStyles = CallByName(CallByName(AxisObj, StringTable.GetResourceString(839467), CallType.Get), StringTable.GetResourceString(839502), CallType.Get)
        Call ChartBuilder.SetupScaleStripsNChart(1, PD.FillStrip(1), StripStyles)
        CallByName(CallByName(AxisObj, StringTable.GetResourceString(839467), CallType.Get), StringTable.GetResourceString(839502), CallType.Let, StripStyles)

        ' FillStrip(2) goes to axis 4, the Z axis.
        AxisObj = CChart.Axes(4)
        StripStyles = CallByName(CallByName(AxisObj, StringTable.GetResourceString(839467), CallType.Get), StringTable.GetResourceString(839502), CallType.Get)
        Call ChartBuilder.SetupScaleStripsNChart(2, PD.FillStrip(2), StripStyles)
        CallByName(CallByName(AxisObj, StringTable.GetResourceString(839467), CallType.Get), StringTable.GetResourceString(839502), CallType.Let, StripStyles)

        '===============================================================================================

        ReDim MtxSurface(Splot.PlotParams.NumGroups) 'assign max size
        ' Both series arrays run 0..NumGroups, so they have a slot for every group number.
        ReDim PointSeriesSurf(Splot.PlotParams.NumGroups)

        Call ChartBuilder.Setup3DSeries(Splot, PD, PointSeriesSurf, MtxSurface, CChart)

        ' The projection is added only for isometric displays with projection switched on. It goes
        ' into an extra slot at NumGroups + 1, created as series type value 9, drawn flat, and
        ' given legend mode 0.
        If PD.Layout3D.DisplayType = ChartBuilder.DisplayTypeKind.Isometric And PD.Show3VarContourProjection = Enums._YesNo.Yes Then
            ReDim Preserve MtxSurface(Splot.PlotParams.NumGroups + 1)
            MtxSurface(Splot.PlotParams.NumGroups + 1) = CChart.Series.Add(CType(9, SeriesType))
            ChartBuilder.Set3DProjectionSeriesProperties(0, PD, PD.Symbols.Group(0), MtxSurface(Splot.PlotParams.NumGroups + 1), CChart)
            MtxSurface(Splot.PlotParams.NumGroups + 1).DrawFlat = True
            MtxSurface(Splot.PlotParams.NumGroups + 1).Legend.Mode = CType(0, SeriesLegendMode)
            ' The projection kind sets the frame and fill modes: LinesOnly uses frame 0 with fill
            ' 1, LinesAndFill uses frame 2 with fill 0, and ImageOnly uses frame 2 with fill 1.
            ' Any other value keeps the series defaults.
            Select Case PD.ContourProjectionType
                Case ChartBuilder.ContourProjectionKind.LinesOnly
                    MtxSurface(Splot.PlotParams.NumGroups + 1).FrameMode = CType(0, SurfaceFrameMode)
                    MtxSurface(Splot.PlotParams.NumGroups + 1).FillMode = CType(1, SurfaceFillMode)

                Case ChartBuilder.ContourProjectionKind.LinesAndFill 'contour fill
                    MtxSurface(Splot.PlotParams.NumGroups + 1).FrameMode = CType(2, SurfaceFrameMode)
                    MtxSurface(Splot.PlotParams.NumGroups + 1).FillMode = CType(0, SurfaceFillMode)
                Case ChartBuilder.ContourProjectionKind.ImageOnly
                    MtxSurface(Splot.PlotParams.NumGroups + 1).FrameMode = CType(2, SurfaceFrameMode)
                    MtxSurface(Splot.PlotParams.NumGroups + 1).FillMode = CType(1, SurfaceFillMode)
            End Select
            ' The projection copies the data of MtxSurface(NumGroups), the surface in the last
            ' group slot, so that series must have been created by Setup3DSeries. Clone gives the
            ' projection its own data object.
            MtxSurface(Splot.PlotParams.NumGroups + 1).Data = MtxSurface(Splot.PlotParams.NumGroups).Data.Clone()
        End If

        ' The line subtype colours through Set2DColors using the first group's surface,
        ' MtxSurface(1). The bar subtype sets a palette across all series and the legend.
        Select Case PD.PlotSubType
            Case ChartBuilder.PlotSubTypeKind.LineSubType
                ChartBuilder.Set2DColors(Splot.PlotParams, PD, MtxSurface(1), nchartctrl.Legends(0))

            Case ChartBuilder.PlotSubTypeKind.BarSubType
                ChartBuilder.SetPaletteNChart(Splot.PlotParams, PD.PlotDisplay.NumGroups, PD.Symbols, PD.SurfaceLines, PD.Legend, CChart.Series, nchartctrl.Legends(0))
        End Select

        Call ChartBuilder.SetupLegendNChart(PD.Legend, CChart, Labels, nchartctrl.Legends(0), nchartctrl)

        ' Only the solid colour of the custom light fill is passed to the lighting setup.
        Call ChartBuilder.SetupLightingSchemeNChart(PD.LightingScheme, PD.UseCustomLightColor, PD.CustomLightColor.SolidColor, CChart.LightModel)

        ChartBuilder.ApplyContrast3DChartSurfObj(PD.PlotSubType, PD.Layout3D, CChart)

        ' Only the line subtype gets the extra fill-strip contrast step.
        Select Case PD.PlotSubType
            Case ChartBuilder.PlotSubTypeKind.LineSubType
                Call ChartBuilder.ApplyContrast3DChartFillStrip(PD.Layout3D.DisplayType, CChart)
        End Select

    End Sub


    ''' <summary>
    ''' Fills Splot with synthetic rows laid out from PD.DataExtent: one curve per group and
    ''' subgroup, each with NumPointsPerCurve points. The bounds come from DataExtent when Custom is
    ''' 1; otherwise they come from the axis hold strings, with fixed fallbacks. Group names are
    ''' generated as well. Any rows and group names Splot held before are replaced.
    ''' </summary>
    Public Sub GenerateSurfaceGrid(ByRef PD As ScatterPlot3DType, ByRef Splot As ScatterPlot3DInType)

        Splot.PlotParams.NumGroups = PD.DataExtent.NumGroups
        Splot.PlotParams.NumSubGroups = PD.DataExtent.NumSubGroups
        ' The total row count is groups times subgroups times points. For example, 2 groups, 3
        ' subgroups and 5 points give 30 rows, stored at indexes 1 to 30.
        Splot.PlotParams.NumRows = PD.DataExtent.NumGroups * PD.DataExtent.NumSubGroups * PD.DataExtent.NumPointsPerCurve

        ReDim Splot.XYZData(Splot.PlotParams.NumRows)

        Dim dVar As Integer
        Dim dxmin As Double
        Dim dXmax As Double
        Dim dymin As Double
        Dim dYMax As Double
        Dim dZmin As Double
        Dim dZmax As Double
        Dim fX As Double
        Dim TotalCurves As Integer
        Dim pX() As Double
        Dim pY() As Double
        Dim pZ() As Double

        ' Custom = 1 takes all six bounds from DataExtent; any other value uses the axis hold
        ' strings.
        If PD.DataExtent.Custom = 1 Then
            dxmin = PD.DataExtent.XMin
            dXmax = PD.DataExtent.XMax
            dymin = PD.DataExtent.YMin
            dYMax = PD.DataExtent.YMax
            dZmin = PD.DataExtent.ZMin
            dZmax = PD.DataExtent.ZMax
        Else
            ' Each hold string that is not numeric falls back to a default: X 0 to 100, Y 0 to 1,
            ' Z 0 to 100. The empty strings set by ResetDefaults lead to exactly these ranges.
            dxmin = If(IsNumeric(PD.AxisXFront.Ref.MinHold), CDbl(PD.AxisXFront.Ref.MinHold), 0)
            dXmax = If(IsNumeric(PD.AxisXFront.Ref.MaxHold), CDbl(PD.AxisXFront.Ref.MaxHold), 100)
            dymin = If(IsNumeric(PD.AxisYFront.Ref.MinHold), CDbl(PD.AxisYFront.Ref.MinHold), 0)
            dYMax = If(IsNumeric(PD.AxisYFront.Ref.MaxHold), CDbl(PD.AxisYFront.Ref.MaxHold), 1)
            dZmin = If(IsNumeric(PD.AxisZ.Ref.MinHold), CDbl(PD.AxisZ.Ref.MinHold), 0)
            dZmax = If(IsNumeric(PD.AxisZ.Ref.MaxHold), CDbl(PD.AxisZ.Ref.MaxHold), 100)
        End If

        ' GroupName runs 0..NumGroups, and names are set for groups 1 onward.
        ReDim Splot.PlotParams.GroupName(PD.DataExtent.NumGroups)

        Dim igr As Integer
        Dim igp As Integer
        Dim ist As Double
        Dim StartRowCurve As Integer
        Dim j As Integer
        Dim i As Integer

        j = 0
        TotalCurves = PD.DataExtent.NumGroups * PD.DataExtent.NumSubGroups

        ' Subgroups form the outer loop, so the rows hold all group curves of subgroup 1, then all
        ' of subgroup 2, and so on. Group names are rewritten with the same text on every subgroup
        ' pass.
        For igp = 1 To PD.DataExtent.NumSubGroups
            For igr = 1 To PD.DataExtent.NumGroups

                Splot.PlotParams.GroupName(igr) = StringTable.GetResourceString(81224) & igr.ToString

                dVar = dVar + 1
                'ist is desired position stepped by 1
                ist = 1 / (igp + 1)

                ' ist, which is 1/(igp + 1), is the exponent applied to the X fraction. Subgroup 1
                ' uses 0.5 and subgroup 2 uses about 0.333, so later subgroups rise faster near
                ' the start of the curve.
                For i = 1 To PD.DataExtent.NumPointsPerCurve
                    j = j + 1
                    ' The first point's row is remembered so the curve's rows can be copied out
                    ' and written back below.
                    If i = 1 Then
                        StartRowCurve = j
                    End If

                    With Splot.XYZData(j)
                        .Group = igr
                        .iX = i 'points
                        .iZ = igp 'points
                        'define x-position
                        If PD.DataExtent.NumPointsPerCurve = 1 Then
                            'data point only
                            .X = dxmin + (dXmax - dxmin) / 2
                            ' A single-point curve sits at the X midpoint; with the default 0 to
                            ' 100 that is X 50 and fraction 0.5.
                            fX = (.X - dxmin) / (dXmax - dxmin)
                        Else
                            ' Points are spaced evenly from dxmin to dXmax. With 0 to 100 and 5
                            ' points, X is 0, 25, 50, 75, 100 and fX is 0, 0.25, 0.5, 0.75, 1.
                            .X = dxmin + (i - 1) * (dXmax - dxmin) / (PD.DataExtent.NumPointsPerCurve - 1)

                            fX = (.X - dxmin) / (dXmax - dxmin)

                        End If
                        ' Y is a per-group offset plus a curve scaled by subgroup. With Y 0 to 1,
                        ' 2 groups, 2 subgroups, group 2, subgroup 1 and fX 0.25: ist is 0.5 and
                        ' 0.25^0.5 = 0.5. The offset is 1 x 1/2 = 0.5, the curve part is 1/2 x
                        ' 0.5/2 = 0.125, and Y = 0.625.
                        .Y = dymin + dYMax * (igr - 1) / PD.DataExtent.NumGroups + 1 / (PD.DataExtent.NumSubGroups - igp + 1) * _
                                (dymin + (dYMax - dymin) * (fX ^ ist)) / PD.DataExtent.NumGroups
                        ' Z is the same for every point of a curve and steps evenly by subgroup; 3
                        ' subgroups over 0 to 100 give 0, 50 and 100. With one subgroup every row
                        ' uses dZmin.
                        .Z = If(PD.DataExtent.NumSubGroups = 1, dZmin, dZmin + (igp - 1) * (dZmax - dZmin) / (PD.DataExtent.NumSubGroups - 1))
                    End With
                Next i

                ' The buffers run 0..NumPointsPerCurve, and only indexes 1 to NumPointsPerCurve
                ' are filled and used.
                ReDim pX(PD.DataExtent.NumPointsPerCurve)
                ReDim pY(PD.DataExtent.NumPointsPerCurve)
                ReDim pZ(PD.DataExtent.NumPointsPerCurve)

                Dim jp As Integer

                For jp = 1 To PD.DataExtent.NumPointsPerCurve
                    With Splot.XYZData(jp + StartRowCurve - 1)
                        pX(jp) = .X
                        pY(jp) = .Y
                        pZ(jp) = .Z
                    End With
                Next jp

                ' Each coordinate list of the curve is sorted on its own, so after the write-back
                ' a row's X, Y and Z come from their own sorted lists, not from the same original
                ' point.
                Call ArrayHelpers.SortValues(PD.DataExtent.NumPointsPerCurve, pX)
                Call ArrayHelpers.SortValues(PD.DataExtent.NumPointsPerCurve, pY)
                Call ArrayHelpers.SortValues(PD.DataExtent.NumPointsPerCurve, pZ)

                ' The sorted values go back into the same rows the curve came from, StartRowCurve
                ' to StartRowCurve + NumPointsPerCurve - 1.
                For jp = 1 To PD.DataExtent.NumPointsPerCurve
                    With Splot.XYZData(jp + StartRowCurve - 1)
                        .X = pX(jp)
                        .Y = pY(jp)
                        .Z = pZ(jp)
                    End With
                Next jp

            Next igr
        Next igp

    End Sub

End Module
