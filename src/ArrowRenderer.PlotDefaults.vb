' Fills a scatter-plot settings record, passed by reference, with its starting values, and
' allocates every array the record holds. Globals.Mode chooses between two presets. The preset
' sets the points per group, the size of the order list, the top titles, whether the connecting
' line is on and whether the major grid lines are on. Many arrays are sized with ReDim from a
' count field that is assigned just before, so each array covers indices 0 to that count. The code
' that fills each array loops up to that same count. Some values are copied from records built
' earlier in the sub, so the statements must run in their present order.
Imports GroupSequential.PlotStructures

Partial Module ArrowRenderer
    ''' <summary>
    ''' Writes straight into the caller's record through ByRef and returns nothing. Every ReDim here
    ''' is without Preserve, so it replaces any array the record already held and discards its
    ''' contents. Fields tied to Globals.Mode are set only when Mode equals Disabled or Enabled; for
    ''' any other value those fields keep what the record held before the call.
    ''' </summary>
    Public Sub InitializePlot(ByRef a As ScatterPlotType)
        a.Ex.Version = 0
        a.Ex.NumGroups = 3
        ' With Mode matching neither case, NumPointsPerGroup is left unchanged, unlike the fixed
        ' values assigned around it.
        Select Case Globals.Mode
            Case Is = Globals.PlotMode.Disabled
                a.Ex.NumPointsPerGroup = 20
            Case Is = Globals.PlotMode.Enabled
                a.Ex.NumPointsPerGroup = 7
        End Select
        a.Ex.XMin = 0
        a.Ex.XMax = 100
        a.Ex.XIntsOnly = 0
        a.Ex.YMin = 0
        a.Ex.YMax = 100
        a.Ex.YIntsOnly = 0
        ' NumOrder must be set before the ReDim below, because it sets the array's upper bound.
        Select Case Globals.Mode
            Case Is = Globals.PlotMode.Disabled
                a.NumOrder = 30
            Case Is = Globals.PlotMode.Enabled
                a.NumOrder = 20
        End Select
        ' ReDim to NumOrder gives NumOrder + 1 slots. In Disabled mode NumOrder is 30, so there
        ' are 31 slots (0 to 30), and the loop fills each one with its own index as an identity
        ' order.
        ReDim a.Order(a.NumOrder)
        ' One brush record is declared here and reused for all four data bars further down.
        Dim barFill As FillStructure
        For i = 0 To a.NumOrder
            a.Order(i) = i
        Next i
        ' Each array gets 1001 slots (0 to 1000), and no slot is filled here.
        ReDim a.ExtraLines(1000)
        ReDim a.ExtraLineAddEnds(1000)
        a.PD.DataWidth = 500
        a.PD.DataHeight = 500
        ' Line styling follows a fixed pattern: InitLineGroups writes a line style into its last
        ' argument, then SetLineAddEnds writes that line's end settings into the matching AddEnds
        ' field.
        Call InitLineGroups(1, 2, 0, 0, 1, 4, Color.Black, a.PD.BackgroundFrame)
        Call SetLineAddEnds(0, 0, 0, a.PD.BackgroundFrameAddEnds)
        ' Both fills are white and both are shown, with zero transparency.
        Call SetSolidBrush(a.PD.BackgroundFill, Color.White)
        Call SetSolidBrush(a.PD.InteriorFill, Color.White)
        a.PD.BackgroundTransparency = 0
        a.PD.InteriorTransparency = 0
        a.PD.ShowBackgroundFill = 1
        a.PD.ShowBackgroundFrame = 0
        a.PD.ShowInteriorFill = 1
        ' Both counts are 1, so Group, Value and Ref each get two slots (0 and 1). Only index 1 of
        ' Group and Ref is configured below; index 0 keeps what ReDim gave it.
        a.ExtraSymbols.NumGroups = 1
        a.ExtraSymbols.NumRefs = 1
        ReDim a.ExtraSymbols.Group(a.ExtraSymbols.NumGroups)
        ReDim a.ExtraSymbols.Value(a.ExtraSymbols.NumGroups)
        ReDim a.ExtraSymbols.Ref(a.ExtraSymbols.NumGroups)
        a.ExtraSymbols.Value(0) = ""
        a.ExtraSymbols.Value(1) = ""
        With a.ExtraSymbols.Group(1)
            .Radius = Globals.DefaultRadius
            .PcntSize = 100
            .FillTransparency = 0
            .BorderColorTransparency = 0
            .BorderColor = Color.Black
            .BorderWidth = 1
            ' Every symbol and text line in this sub takes its font name from resource string
            ' 2083. Shape value -3 matches the one used for primary symbol groups 0 to 20.
            .Shape.FontName = StringTable.GetResourceString(2083)
            .Shape.Value = -3
            Call SetSolidBrush(.Fill, Color.FromArgb(255, 255, 0, 0))
        End With
        ' The extra symbol reference is inactive, and both of its locations are empty strings.
        With a.ExtraSymbols.Ref(1)
            .Active = 0
            .LocationX = ""
            .LocationY = ""
        End With
        ' NumSyms = 100 drives Symbols.NumGroups, the size of Group, the legend GroupOrder array
        ' and, through NumGroups, the number of legend group labels. Changing it resizes all of
        ' these together.
        a.NumSyms = 100
        a.Symbols.NumGroups = a.NumSyms
        a.Symbols.NumRefs = 0
        ReDim a.Symbols.Group(a.NumSyms)
        ' Value is sized by NumGroups, which equals NumSyms here. Ref is sized by NumRefs = 0, so
        ' it gets the single slot 0.
        ReDim a.Symbols.Value(a.Symbols.NumGroups)
        ReDim a.Symbols.Ref(a.Symbols.NumRefs)
        For i = 0 To a.Symbols.NumGroups
            a.Symbols.Value(i) = ""
        Next i
        a.Symbols.ShowSymbols = 1
        a.ExtraSymbols.ShowSymbols = 1
        ' The loop runs from 0 to 100 inclusive, 101 groups. Each group gets the same size, border
        ' and font, and then the Select below picks its shape and fill.
        For i = 0 To a.NumSyms
            With a.Symbols.Group(i)
                .Radius = Globals.DefaultRadius
                .PcntSize = 100
                .FillTransparency = 0
                .BorderColorTransparency = 0
                .BorderColor = Color.Black
                .BorderWidth = 1
                .Shape.FontName = StringTable.GetResourceString(2083)
                ' Groups 0 to 10 and group 20 use named colours with shape -3, and groups 0 and 1
                ' are both red. From 21 on, groups come in blocks of twenty. Each block reuses the
                ' same palette slice and is set apart by a different shape value.
                Select Case i
                    Case Is = 0
                        .Shape.Value = -3
                        Call SetSolidBrush(.Fill, Color.Red)
                    Case Is = 1
                        .Shape.Value = -3
                        Call SetSolidBrush(.Fill, Color.Red)
                    Case Is = 2
                        .Shape.Value = -3
                        Call SetSolidBrush(.Fill, Color.LimeGreen)
                    Case Is = 3
                        .Shape.Value = -3
                        Call SetSolidBrush(.Fill, Color.Blue)
                    Case Is = 4
                        .Shape.Value = -3
                        Call SetSolidBrush(.Fill, Color.Orange)
                    Case Is = 5
                        .Shape.Value = -3
                        Call SetSolidBrush(.Fill, Color.LightBlue)
                    Case Is = 6
                        .Shape.Value = -3
                        Call SetSolidBrush(.Fill, Color.Purple)
                    Case Is = 7
                        .Shape.Value = -3
                        Call SetSolidBrush(.Fill, Color.Brown)
                    Case Is = 8
                        .Shape.Value = -3
                        Call SetSolidBrush(.Fill, Color.Pink)
                    Case Is = 9
                        .Shape.Value = -3
                        Call SetSolidBrush(.Fill, Color.Yellow)
                    Case Is = 10
                        .Shape.Value = -3
                        Call SetSolidBrush(.Fill, Color.Black)
                    ' Palette index is i + 1 - 10, so groups 11 to 19 read ColorsPointsLime(2) to
                    ' ColorsPointsLime(10). For example, i = 11 gives index 2.
                    Case Is = 11, 12, 13, 14, 15, 16, 17, 18, 19
                        .Shape.Value = -3
                        Call SetSolidBrush(.Fill, Color.FromArgb(Globals.ColorPalette.ColorsPointsLime(i + 1 - 10)))
                    Case Is = 20
                        .Shape.Value = -3
                        Call SetSolidBrush(.Fill, Color.Gold)
                    ' Index is i + 1 - 20, so i = 21 reads ColorsPointsLime(2) and i = 40 reads
                    ' ColorsPointsLime(21), with shape -4.
                    Case Is = 21, 22, 23, 24, 25, 26, 27, 28, 29, 30, 31, 32, 33, 34, 35, 36, 37, 38, 39, 40
                        .Shape.Value = -4
                        Call SetSolidBrush(.Fill, Color.FromArgb(Globals.ColorPalette.ColorsPointsLime(i + 1 - 20)))
                    ' Index is i + 1 - 40, giving palette slots 2 to 21 again with shape -5. For
                    ' example, i = 45 reads ColorsPointsLime(6).
                    Case Is = 41, 42, 43, 44, 45, 46, 47, 48, 49, 50, 51, 52, 53, 54, 55, 56, 57, 58, 59, 60
                        .Shape.Value = -5
                        Call SetSolidBrush(.Fill, Color.FromArgb(Globals.ColorPalette.ColorsPointsLime(i + 1 - 40)))
                    ' Index is i + 1 - 60, giving palette slots 2 to 21 with shape -6.
                    Case Is = 61, 62, 63, 64, 65, 66, 67, 68, 69, 70, 71, 72, 73, 74, 75, 76, 77, 78, 79, 80
                        .Shape.Value = -6
                        Call SetSolidBrush(.Fill, Color.FromArgb(Globals.ColorPalette.ColorsPointsLime(i + 1 - 60)))
                    ' With the loop bound at 100, only groups 81 to 100 reach this branch, reading
                    ' slots 2 to 21 with shape -17. Raising NumSyms past 100 would send higher i
                    ' here and ask for palette slots beyond 21.
                    Case Else
                        .Shape.Value = -17
                        Call SetSolidBrush(.Fill, Color.FromArgb(Globals.ColorPalette.ColorsPointsLime(i + 1 - 80)))
                End Select
            End With
        Next i
        a.PD.GraphSizeHeight = 7000
        a.PD.GraphSizeWidth = 10000
        a.PD.BorderTop = 12
        a.PD.BorderBottom = 12
        a.PD.BorderLeft = 12
        a.PD.BorderRight = 30
        ' The value d = 6 is the spacing passed in the last argument positions of most text lines
        ' below. Tick labels use half of it.
        Dim d As Integer = 6
        ' Disabled shows a single top title, resource 265336, with the second line off and empty.
        ' Enabled shows both lines, 265343 at size 11 and 265352 at size 9, with fixed spacings
        ' (6, 0) and (6, 23) in place of (d, d).
        Select Case Globals.Mode
            Case Is = Globals.PlotMode.Disabled
                a.Labs.TitleTop1 = CreateTextLine(1, StringTable.GetResourceString(265336), 11, Color.Black, StringTable.GetResourceString(2083), 0, 0, 0, 0, 1, 1, d, d, 0)
                a.Labs.TitleTop2 = CreateTextLine(0, "", 11, Color.Black, StringTable.GetResourceString(2083), 0, 0, 0, 0, 1, 1, d, d, 0)
            Case Is = Globals.PlotMode.Enabled
                a.Labs.TitleTop1 = CreateTextLine(1, StringTable.GetResourceString(265343), 11, Color.Black, StringTable.GetResourceString(2083), 0, 0, 0, 0, 1, 1, 6, 0, 0)
                a.Labs.TitleTop2 = CreateTextLine(1, StringTable.GetResourceString(265352), 9, Color.Black, StringTable.GetResourceString(2083), 0, 0, 0, 0, 1, 1, 6, 23, 0)
        End Select
        ' Bottom, left and right titles are all inactive and empty. The right-side pair differs
        ' from the others only in the ninth argument, which is 2 there and 0 elsewhere.
        a.Labs.TitleBottom1 = CreateTextLine(0, "", 11, Color.Black, StringTable.GetResourceString(2083), 0, 0, 0, 0, 1, 1, d, d, 0)
        a.Labs.TitleBottom2 = CreateTextLine(0, "", 11, Color.Black, StringTable.GetResourceString(2083), 0, 0, 0, 0, 1, 1, d, d, 0)
        a.Labs.TitleLeft1 = CreateTextLine(0, "", 11, Color.Black, StringTable.GetResourceString(2083), 0, 0, 0, 0, 1, 1, d, d, 0)
        a.Labs.TitleLeft2 = CreateTextLine(0, "", 11, Color.Black, StringTable.GetResourceString(2083), 0, 0, 0, 0, 1, 1, d, d, 0)
        a.Labs.TitleRight1 = CreateTextLine(0, "", 11, Color.Black, StringTable.GetResourceString(2083), 0, 0, 0, 2, 1, 1, d, d, 0)
        a.Labs.TitleRight2 = CreateTextLine(0, "", 11, Color.Black, StringTable.GetResourceString(2083), 0, 0, 0, 2, 1, 1, d, d, 0)
        ' Comments gets slots 0 and 1, and only slot 1 is filled, as an inactive size-8 line from
        ' resource 260324.
        a.Labs.NumComments = 1
        ReDim a.Labs.Comments(1)
        a.Labs.Comments(1) = CreateTextLine(0, StringTable.GetResourceString(260324), 8, Color.Black, StringTable.GetResourceString(2083), 0, 0, 0, 0, 1, 1, 0, 0, 0)
        ' The legend is switched on, but ActiveOnlyIfMultiGroups is also 1.
        a.Legend.Active = 1
        a.Legend.ActiveOnlyIfMultiGroups = 1
        a.Legend.NumColumns = 0
        a.Legend.EntryDirection = 0
        ' EntryOrder holds the identity order 0, 1, 2, 3 in four slots.
        ReDim a.Legend.EntryOrder(3)
        a.Legend.EntryOrder(0) = 0
        a.Legend.EntryOrder(1) = 1
        a.Legend.EntryOrder(2) = 2
        a.Legend.EntryOrder(3) = 3
        ' The frame and fill are given colours even though ShowFill and ShowFrame are set to 0
        ' below.
        Call SetSolidBrush(a.Legend.Fill, Color.Fuchsia)
        Call InitLineGroups(1, 2, 0, 0, 1, 1, Color.Blue, a.Legend.Frame)
        Call SetLineAddEnds(0, 0, 0, a.Legend.FrameAddEnds)
        a.Legend.Label = CreateTextLine(1, StringTable.GetResourceString(265191), 10, Color.Black, StringTable.GetResourceString(2083), 0, 0, 0, 0, 1, 0, d, d, 0)
        a.Legend.Label2 = CreateTextLine(0, StringTable.GetResourceString(48838), 10, Color.Black, StringTable.GetResourceString(2083), 0, 0, 0, 0, 1, 0, d, d, 0)
        a.Legend.ShiftH = 0
        a.Legend.ShiftV = 0
        a.Legend.Width = 200
        a.Legend.Height = 200
        a.Legend.Inside = 0
        a.Legend.ShowFill = 0
        a.Legend.ShowFrame = 0
        a.Legend.ShowGroups = 1
        a.Legend.MarginInsideBetweenColumns = 10
        a.Legend.MarginInsideBetweenSymText = 7
        a.Legend.MarginInsideBottom = 10
        a.Legend.MarginInsideLeft = 10
        a.Legend.MarginInsideRight = 10
        a.Legend.MarginInsideTop = 10
        a.Legend.MarginBottom = 20
        a.Legend.MarginLeft = 20
        a.Legend.MarginRight = 20
        a.Legend.MarginTop = 20
        a.Legend.SpacingAfter = 0
        a.Legend.SpacingBefore = 5
        a.Legend.Order = 0
        a.Legend.Position = 10
        a.Legend.Inside = 0
        a.Legend.Transparency = 0
        a.Legend.GLabColorSource = 0
        a.Legend.GLabTextSource = 1
        ' GroupOrder gets slots 0 to 100, but the loop starts at 1, so slot 0 keeps its ReDim
        ' default while slots 1 to 100 map each index to itself.
        ReDim a.Legend.GroupOrder(a.NumSyms)
        For i = 1 To a.NumSyms
            a.Legend.GroupOrder(i) = i
        Next i
        ' NumGLab is copied from Symbols.NumGroups, which is 100, so there is one group label per
        ' symbol group. All 101 slots (0 to 100) are configured with category 1.
        a.Legend.NumGLab = a.Symbols.NumGroups
        ReDim a.Legend.GLab(a.Legend.NumGLab)
        For i = 0 To a.Legend.NumGLab
            Call ConfigureLegendGroup(1, i, a.Legend.GLab(i))
        Next i
        a.Legend.GLabUseActualSymSize = 1
        a.Legend.VertSpacingType = 1
        a.Legend.GLabDisplayAsSquares = 0
        a.Legend.TLabColorSource = 0
        a.Legend.TLabWidthSource = 0
        ' The TLab labels occupy 12 slots (0 to 11), each configured with category 2.
        a.Legend.NumTLab = 11
        ReDim a.Legend.TLab(a.Legend.NumTLab)
        For i = 0 To a.Legend.NumTLab
            Call ConfigureLegendGroup(2, i, a.Legend.TLab(i))
        Next i
        a.Legend.VLabColorSource = 0
        a.Legend.VLabWidthSource = 0
        ' VLab and SLab each get two slots (0 and 1), configured with categories 3 and 4.
        a.Legend.NumVLab = 1
        ReDim a.Legend.VLab(a.Legend.NumVLab)
        For i = 0 To a.Legend.NumVLab
            Call ConfigureLegendGroup(3, i, a.Legend.VLab(i))
        Next i
        a.Legend.SLabColorSource = 0
        a.Legend.SLabUseActualSymSize = 1
        a.Legend.SLabDisplayAsSquares = 0
        a.Legend.NumSLab = 1
        ReDim a.Legend.SLab(a.Legend.NumSLab)
        For i = 0 To a.Legend.NumSLab
            Call ConfigureLegendGroup(4, i, a.Legend.SLab(i))
        Next i
        ' These texts are assigned after the TLab configure loop, so they are the final texts for
        ' entries 1 to 11. Entry 0 keeps whatever ConfigureLegendGroup left in it.
        a.Legend.TLab(1).TxT.Text = StringTable.GetResourceString(840631)
        a.Legend.TLab(2).TxT.Text = StringTable.GetResourceString(840646)
        a.Legend.TLab(3).TxT.Text = StringTable.GetResourceString(840657)
        a.Legend.TLab(4).TxT.Text = StringTable.GetResourceString(264362)
        a.Legend.TLab(5).TxT.Text = StringTable.GetResourceString(840666)
        a.Legend.TLab(6).TxT.Text = StringTable.GetResourceString(194513)
        a.Legend.TLab(7).TxT.Text = StringTable.GetResourceString(840675)
        a.Legend.TLab(8).TxT.Text = StringTable.GetResourceString(265668)
        a.Legend.TLab(9).TxT.Text = StringTable.GetResourceString(192097)
        a.Legend.TLab(10).TxT.Text = StringTable.GetResourceString(265919)
        a.Legend.TLab(11).TxT.Text = StringTable.GetResourceString(265930)
        ' Line gets slots 0 and 1, and the loop formats only slot 1, as a red line.
        a.NumLines = 1
        ReDim a.Line(a.NumLines)
        For i = 1 To a.NumLines
            Call ApplyLineFormat(0, 1, 2, 0, 0, 1, 1, Color.Red, "", "", "", "", a.Line(i))
        Next i
        ' The data bars are off on all four axes.
        a.AxisLeft.DataBar.Active = 0
        a.AxisRight.DataBar.Active = 0
        a.AxisTop.DataBar.Active = 0
        a.AxisBottom.DataBar.Active = 0
        ' All four data lines are inactive. Left and right pass 0 as InitLineGroups' second
        ' argument and top and bottom pass 1, the same split used later for the vertical and
        ' horizontal reference lines.
        a.DataLineLeft.Active = 0
        Call InitLineGroups(100, 0, 0, 0, 1, 1, Color.Black, a.DataLineLeft.Line)
        Call SetLineAddEnds(1, 0, 0, a.DataLineLeft.LineAddEnds)
        a.DataLineRight.Active = 0
        Call InitLineGroups(100, 0, 0, 0, 1, 1, Color.Black, a.DataLineRight.Line)
        Call SetLineAddEnds(1, 0, 0, a.DataLineRight.LineAddEnds)
        a.DataLineTop.Active = 0
        Call InitLineGroups(100, 1, 0, 0, 1, 1, Color.Black, a.DataLineTop.Line)
        Call SetLineAddEnds(1, 0, 0, a.DataLineTop.LineAddEnds)
        a.DataLineBottom.Active = 0
        Call InitLineGroups(100, 1, 0, 0, 1, 1, Color.Black, a.DataLineBottom.Line)
        Call SetLineAddEnds(1, 0, 0, a.DataLineBottom.LineAddEnds)
        ' All four bars share the black ARGB value in cFrom. The shared barFill is reset to a new
        ' colour just before each ApplyBarStyle call. Each SetSolidBrushArgb must stay directly
        ' before its own ApplyBarStyle, or that bar is given the previous bar's colour.
        Dim cFrom As Integer = Color.Black.ToArgb
        Call SetSolidBrushArgb(barFill, Color.Blue.ToArgb)
        Call ApplyBarStyle(0, cFrom, 0, 2, 1, barFill, 0, 2, 10, a.DataBarLeft)
        Call SetSolidBrushArgb(barFill, Color.Red.ToArgb)
        Call ApplyBarStyle(0, cFrom, 0, 2, 1, barFill, 0, 2, 10, a.DataBarRight)
        Call SetSolidBrushArgb(barFill, Color.Green.ToArgb)
        Call ApplyBarStyle(0, cFrom, 0, 2, 1, barFill, 0, 2, 10, a.DataBarTop)
        Call SetSolidBrushArgb(barFill, Color.Yellow.ToArgb)
        Call ApplyBarStyle(0, cFrom, 0, 2, 1, barFill, 0, 2, 10, a.DataBarBottom)
        ' The four reference lines start inactive with empty text. The vertical ones are dark blue
        ' with second argument 0, and the horizontal ones are dark red with second argument 1.
        a.Line1Vert.Active = 0
        a.Line1Vert.Txt = ""
        Call InitLineGroups(1, 0, 0, 0, 1, 1, Color.DarkBlue, a.Line1Vert.Line)
        Call SetLineAddEnds(1, 0, 0, a.Line1Vert.LineAddEnds)
        a.Line2Vert.Active = 0
        a.Line2Vert.Txt = ""
        Call InitLineGroups(1, 0, 0, 0, 1, 1, Color.DarkBlue, a.Line2Vert.Line)
        Call SetLineAddEnds(1, 0, 0, a.Line2Vert.LineAddEnds)
        a.Line1Hort.Active = 0
        a.Line1Hort.Txt = ""
        Call InitLineGroups(1, 1, 0, 0, 1, 1, Color.DarkRed, a.Line1Hort.Line)
        Call SetLineAddEnds(1, 0, 0, a.Line1Hort.LineAddEnds)
        a.Line2Hort.Active = 0
        a.Line2Hort.Txt = ""
        Call InitLineGroups(1, 1, 0, 0, 1, 1, Color.DarkRed, a.Line2Hort.Line)
        Call SetLineAddEnds(1, 0, 0, a.Line2Hort.LineAddEnds)
        ' The fitted and smoothed overlays are all off by default and share a black style. Their
        ' NumCalcs values are 50 for Poly, Lowess, MedSmooth and Spline, and 30 for the two CL
        ' overlays.
        a.RegLine.Active = 0
        Call InitLineGroups(100, 2, 0, 0, 1, 1, Color.Black, a.RegLine.Line)
        Call SetLineAddEnds(0, 0, 0, a.RegLine.LineAddEnds)
        a.RegLine.Option1 = 0
        a.ResidLine.Active = 0
        Call InitLineGroups(100, 2, 0, 0, 1, 1, Color.Black, a.ResidLine.Line)
        Call SetLineAddEnds(1, 0, 0, a.ResidLine.LineAddEnds)
        a.Poly.Active = 0
        Call InitLineGroups(100, 2, 0, 0, 1, 1, Color.Black, a.Poly.Line)
        Call SetLineAddEnds(0, 0, 0, a.Poly.LineAddEnds)
        a.Poly.NumCalcs = 50
        a.Poly.Option1 = 2
        a.CLInd.Active = 0
        Call InitLineGroups(100, 2, 0, 0, 1, 1, Color.Black, a.CLInd.Line)
        Call SetLineAddEnds(0, 0, 0, a.CLInd.LineAddEnds)
        a.CLInd.NumCalcs = 30
        ' Alpha 0.05 is set here for CLInd and again for CLMean below.
        a.CLInd.Alpha = 0.05
        a.CLMean.Active = 0
        Call InitLineGroups(100, 2, 0, 0, 1, 1, Color.Black, a.CLMean.Line)
        Call SetLineAddEnds(0, 0, 0, a.CLMean.LineAddEnds)
        a.CLMean.NumCalcs = 30
        a.CLMean.Alpha = 0.05
        a.Lowess.Active = 0
        Call InitLineGroups(100, 2, 0, 0, 1, 1, Color.Black, a.Lowess.Line)
        Call SetLineAddEnds(0, 0, 0, a.Lowess.LineAddEnds)
        a.Lowess.NumCalcs = 50
        a.Lowess.Option1 = 1
        a.Lowess.Option2 = 40
        a.Lowess.Option3 = 0
        a.MedSmooth.Active = 0
        Call InitLineGroups(100, 2, 0, 0, 1, 1, Color.Black, a.MedSmooth.Line)
        Call SetLineAddEnds(0, 0, 0, a.MedSmooth.LineAddEnds)
        a.MedSmooth.NumCalcs = 50
        a.MedSmooth.Option1 = 5
        a.Spline.Active = 0
        Call InitLineGroups(100, 2, 0, 0, 1, 1, Color.Black, a.Spline.Line)
        Call SetLineAddEnds(0, 0, 0, a.Spline.LineAddEnds)
        a.Spline.NumCalcs = 50
        a.Spline.Option1 = 0
        ' The connecting line is active only in Enabled mode. Its style and end settings below are
        ' applied whichever way the flag goes.
        Select Case Globals.Mode
            Case Is = Globals.PlotMode.Disabled
                a.ConnLine.Active = 0
            Case Is = Globals.PlotMode.Enabled
                a.ConnLine.Active = 1
        End Select
        Call InitLineGroups(100, 2, 0, 0, 1, 1, Color.Black, a.ConnLine.Line)
        Call SetLineAddEnds(0, 0, 0, a.ConnLine.LineAddEnds)
        a.ConnLine.Option1 = 1
        a.MeanLineVert.Active = 0
        Call InitLineGroups(100, 0, 0, 0, 1, 1, Color.Black, a.MeanLineVert.Line)
        Call SetLineAddEnds(1, 0, 0, a.MeanLineVert.LineAddEnds)
        a.MeanLineHort.Active = 0
        Call InitLineGroups(100, 1, 0, 0, 1, 1, Color.Black, a.MeanLineHort.Line)
        Call SetLineAddEnds(1, 0, 0, a.MeanLineHort.LineAddEnds)
        ' The extend amounts are zero while their four Active flags are 1.
        a.Meta.ExtendXLeft = 0
        a.Meta.ExtendXRight = 0
        a.Meta.ExtendXLeftActive = 1
        a.Meta.ExtendXRightActive = 1
        a.Meta.ExtendYTop = 0
        a.Meta.ExtendYBottom = 0
        a.Meta.ExtendYTopActive = 1
        a.Meta.ExtendYBottomActive = 1
        ' Data ticks on every side get identical settings, with first argument 0, whereas the
        ' major ticks on the active axes below pass 1.
        Call SetTickmarkProperties(0, 1, 4, 0, Color.Black, a.DataTickLeft)
        Call SetTickmarkProperties(0, 1, 4, 0, Color.Black, a.DataTickRight)
        Call SetTickmarkProperties(0, 1, 4, 0, Color.Black, a.DataTickTop)
        Call SetTickmarkProperties(0, 1, 4, 0, Color.Black, a.DataTickBottom)
        ' Only the left and bottom axes are active, with their major ticks and axis line on. Right
        ' and top are given the same tick, scale and line settings but left inactive, so enabling
        ' them only means changing their flags.
        a.AxisLeft.Active = 1
        a.AxisLeft.CrossesAxis = ""
        Call SetTickmarkProperties(1, 1, 6, 0, Color.Black, a.AxisLeft.TickMajor)
        Call SetTickmarkProperties(0, 1, 3, 0, Color.Black, a.AxisLeft.TickMinor)
        a.AxisLeft.Scale = 1
        a.AxisLeft.LogBaseId = 8
        a.AxisLeft.LogFormat = 0
        Call InitLineGroups(1, 1, 0, 0, 1, 1, Color.Black, a.AxisLeft.Line)
        Call SetLineAddEnds(1, 0, 0, a.AxisLeft.LineAddEnds)
        a.AxisLeft.Line.Active = 1
        a.AxisRight.Active = 0
        a.AxisRight.CrossesAxis = ""
        Call SetTickmarkProperties(0, 1, 6, 0, Color.Black, a.AxisRight.TickMajor)
        Call SetTickmarkProperties(0, 1, 3, 0, Color.Black, a.AxisRight.TickMinor)
        a.AxisRight.Scale = 1
        a.AxisRight.LogBaseId = 8
        a.AxisRight.LogFormat = 0
        Call InitLineGroups(1, 1, 0, 0, 1, 1, Color.Black, a.AxisRight.Line)
        Call SetLineAddEnds(1, 0, 0, a.AxisRight.LineAddEnds)
        a.AxisRight.Line.Active = 0
        a.AxisTop.Active = 0
        a.AxisTop.CrossesAxis = ""
        Call SetTickmarkProperties(0, 1, 6, 0, Color.Black, a.AxisTop.TickMajor)
        Call SetTickmarkProperties(0, 1, 3, 0, Color.Black, a.AxisTop.TickMinor)
        a.AxisTop.Scale = 1
        a.AxisTop.LogBaseId = 8
        a.AxisTop.LogFormat = 0
        Call InitLineGroups(1, 1, 0, 0, 1, 1, Color.Black, a.AxisTop.Line)
        Call SetLineAddEnds(1, 0, 0, a.AxisTop.LineAddEnds)
        a.AxisTop.Line.Active = 0
        a.AxisBottom.Active = 1
        a.AxisBottom.CrossesAxis = ""
        Call SetTickmarkProperties(1, 1, 6, 0, Color.Black, a.AxisBottom.TickMajor)
        Call SetTickmarkProperties(0, 1, 3, 0, Color.Black, a.AxisBottom.TickMinor)
        a.AxisBottom.Scale = 1
        a.AxisBottom.LogBaseId = 8
        a.AxisBottom.LogFormat = 0
        Call InitLineGroups(1, 1, 0, 0, 1, 1, Color.Black, a.AxisBottom.Line)
        Call SetLineAddEnds(1, 0, 0, a.AxisBottom.LineAddEnds)
        a.AxisBottom.Line.Active = 1
        ' Left and right share resource 265464 and top and bottom share 265413. Only the left and
        ' bottom labels are active, and the ninth argument is 0, 2, 3 and 3 for left, right, top
        ' and bottom.
        Call UpdateTextLine(a.AxisLeft.Label, 1, StringTable.GetResourceString(265464), 11, Color.Black, StringTable.GetResourceString(2083), 0, 0, 0, 0, 1, 0, d, d)
        Call UpdateTextLine(a.AxisRight.Label, 0, StringTable.GetResourceString(265464), 11, Color.Black, StringTable.GetResourceString(2083), 0, 0, 0, 2, 1, 0, d, d)
        Call UpdateTextLine(a.AxisTop.Label, 0, StringTable.GetResourceString(265413), 11, Color.Black, StringTable.GetResourceString(2083), 0, 0, 0, 3, 1, 0, d, d)
        Call UpdateTextLine(a.AxisBottom.Label, 1, StringTable.GetResourceString(265413), 11, Color.Black, StringTable.GetResourceString(2083), 0, 0, 0, 3, 1, 0, d, d)
        ' Every AxisLeft.Ref field must be assigned before the clone below, because the right axis
        ' starts from a copy of these values.
        a.AxisLeft.Ref.Active = 1
        a.AxisLeft.Ref.MajorType = 0
        a.AxisLeft.Ref.MajorCountIn = 5
        a.AxisLeft.Ref.MajorUnitIn = 10
        a.AxisLeft.Ref.MajorUnitType = 1
        a.AxisLeft.Ref.MajorList = ""
        a.AxisLeft.Ref.MinorType = 0
        a.AxisLeft.Ref.MinorCountIn = 5
        a.AxisLeft.Ref.MinorList = ""
        a.AxisLeft.Ref.ExtendMinorTicks = 1
        a.AxisLeft.Ref.MinHold = ""
        a.AxisLeft.Ref.MaxHold = ""
        a.AxisLeft.Ref.MaxLineStr = ""
        a.AxisLeft.Ref.MaxRefPtStr = ""
        a.AxisLeft.Ref.MinLineStr = ""
        a.AxisLeft.Ref.MinRefPtStr = ""
        ' CInt(d / 2) turns 6 / 2 = 3.0 into 3. An odd d would round half to even, so 7 / 2 = 3.5
        ' gives 4 and 5 / 2 = 2.5 gives 2.
        a.AxisLeft.Ref.Label = CreateTextLine(1, "", 10, Color.Black, StringTable.GetResourceString(2083), 0, 0, 0, 0, 2, 1, CInt(d / 2), CInt(d / 2), 0)
        a.AxisLeft.Ref.DecimalsIn = 0
        a.AxisLeft.Ref.Characters = 8
        a.AxisLeft.Ref.NumRefs = 0
        ' NumRefs = 0 leaves one slot (index 0) in each array, and both are given explicit values
        ' just below.
        ReDim a.AxisLeft.Ref.RefValue(a.AxisLeft.Ref.NumRefs)
        ReDim a.AxisLeft.Ref.RefLab(a.AxisLeft.Ref.NumRefs)
        a.AxisLeft.Ref.RefValue(0) = 0
        a.AxisLeft.Ref.RefLab(0) = ""
        ' The right axis reference copies the completed left one through DeepClone. Only the label
        ' alignment and the two Active flags are then overridden.
        a.AxisRight.Ref = CType(DataFileUtils.DeepClone(a.AxisLeft.Ref), RefStructure)
        a.AxisRight.Ref.Label.HortAlign = 0
        a.AxisRight.Ref.Active = 0
        a.AxisRight.Ref.Label.Active = 0
        a.AxisBottom.Ref.Active = 1
        a.AxisBottom.Ref.MajorType = 0
        a.AxisBottom.Ref.MajorCountIn = 5
        a.AxisBottom.Ref.MajorUnitIn = 10
        a.AxisBottom.Ref.MajorUnitType = 1
        a.AxisBottom.Ref.MajorList = ""
        a.AxisBottom.Ref.MinorType = 0
        a.AxisBottom.Ref.MinorCountIn = 5
        a.AxisBottom.Ref.MinorList = ""
        a.AxisBottom.Ref.ExtendMinorTicks = 1
        a.AxisBottom.Ref.MinHold = ""
        a.AxisBottom.Ref.MaxHold = ""
        a.AxisBottom.Ref.MaxLineStr = ""
        a.AxisBottom.Ref.MaxRefPtStr = ""
        a.AxisBottom.Ref.MinLineStr = ""
        a.AxisBottom.Ref.MinRefPtStr = ""
        a.AxisBottom.Ref.Label = CreateTextLine(1, "", 10, Color.Black, StringTable.GetResourceString(2083), 0, 0, 0, 0, 1, 1, CInt(d / 2), CInt(d / 2), 0)
        a.AxisBottom.Ref.DecimalsIn = 0
        a.AxisBottom.Ref.Characters = 8
        a.AxisBottom.Ref.NumRefs = 0
        ReDim a.AxisBottom.Ref.RefValue(a.AxisBottom.Ref.NumRefs)
        ReDim a.AxisBottom.Ref.RefLab(a.AxisBottom.Ref.NumRefs)
        a.AxisBottom.Ref.RefValue(0) = 0
        a.AxisBottom.Ref.RefLab(0) = ""
        ' The top axis reference is cloned from the finished bottom one in the same way, then
        ' switched off along with its label.
        a.AxisTop.Ref = CType(DataFileUtils.DeepClone(a.AxisBottom.Ref), RefStructure)
        a.AxisTop.Ref.Active = 0
        a.AxisTop.Ref.Label.Active = 0
        ' All eight grids start inactive in light gray, with second argument 5 for left and right
        ' and 3 for top and bottom. The Mode switch below may turn the major grids back on.
        a.AxisLeft.GridMajor.Active = 0
        Call InitLineGroups(1, 5, 0, 0, 1, 1, Color.LightGray, a.AxisLeft.GridMajor.Line)
        Call SetLineAddEnds(1, 0, 0, a.AxisLeft.GridMajor.LineAddEnds)
        a.AxisLeft.GridMinor.Active = 0
        Call InitLineGroups(1, 5, 0, 0, 1, 1, Color.LightGray, a.AxisLeft.GridMinor.Line)
        Call SetLineAddEnds(1, 0, 0, a.AxisLeft.GridMinor.LineAddEnds)
        a.AxisRight.GridMajor.Active = 0
        Call InitLineGroups(1, 5, 0, 0, 1, 1, Color.LightGray, a.AxisRight.GridMajor.Line)
        Call SetLineAddEnds(1, 0, 0, a.AxisRight.GridMajor.LineAddEnds)
        a.AxisRight.GridMinor.Active = 0
        Call InitLineGroups(1, 5, 0, 0, 1, 1, Color.LightGray, a.AxisRight.GridMinor.Line)
        Call SetLineAddEnds(1, 0, 0, a.AxisRight.GridMinor.LineAddEnds)
        a.AxisTop.GridMajor.Active = 0
        Call InitLineGroups(1, 3, 0, 0, 1, 1, Color.LightGray, a.AxisTop.GridMajor.Line)
        Call SetLineAddEnds(1, 0, 0, a.AxisTop.GridMajor.LineAddEnds)
        a.AxisTop.GridMinor.Active = 0
        Call InitLineGroups(1, 3, 0, 0, 1, 1, Color.LightGray, a.AxisTop.GridMinor.Line)
        Call SetLineAddEnds(1, 0, 0, a.AxisTop.GridMinor.LineAddEnds)
        a.AxisBottom.GridMajor.Active = 0
        Call InitLineGroups(1, 3, 0, 0, 1, 1, Color.LightGray, a.AxisBottom.GridMajor.Line)
        Call SetLineAddEnds(1, 0, 0, a.AxisBottom.GridMajor.LineAddEnds)
        a.AxisBottom.GridMinor.Active = 0
        Call InitLineGroups(1, 3, 0, 0, 1, 1, Color.LightGray, a.AxisBottom.GridMinor.Line)
        Call SetLineAddEnds(1, 0, 0, a.AxisBottom.GridMinor.LineAddEnds)
        ' Enabled mode turns on the major grid for all four axes, including right and top, whose
        ' axes are themselves inactive. The minor grids stay off in both modes.
        Select Case Globals.Mode
            Case Is = Globals.PlotMode.Disabled
                a.AxisLeft.GridMajor.Active = 0
                a.AxisRight.GridMajor.Active = 0
                a.AxisTop.GridMajor.Active = 0
                a.AxisBottom.GridMajor.Active = 0
            Case Is = Globals.PlotMode.Enabled
                a.AxisLeft.GridMajor.Active = 1
                a.AxisRight.GridMajor.Active = 1
                a.AxisTop.GridMajor.Active = 1
                a.AxisBottom.GridMajor.Active = 1
        End Select
        ' The Sun block is inactive, with 10 X bins, 10 Y bins, 90 Z bins and MaxPetals 40.
        a.Sun.Active = 0
        a.Sun.NumXBins = 10
        a.Sun.NumYBins = 10
        a.Sun.NumZBins = 90
        a.Sun.MaxPetals = 40
        Call InitLineGroups(1, 2, 0, 0, 1, 1, Color.Gray, a.Sun.Line)
        Call SetLineAddEnds(1, 0, 0, a.Sun.LineAddEnds)
        ' Each border plot kind is initialised twice, with 1 into its horizontal field and 0 into
        ' its vertical field.
        Call PlotStatistics.InitBoxPlotDefaults(1, a.BorderBoxHort)
        Call PlotStatistics.InitBoxPlotDefaults(0, a.BorderBoxVert)
        Call PlotStatistics.InitDotPlotDefaults(1, a.BorderDotHort)
        Call PlotStatistics.InitDotPlotDefaults(0, a.BorderDotVert)
        Call PlotStatistics.InitDensityTraceDefaults(1, a.BorderDTraceHort)
        Call PlotStatistics.InitDensityTraceDefaults(0, a.BorderDTraceVert)
        Call PlotStatistics.InitHistogramDefaults(1, a.BorderHistoHort)
        Call PlotStatistics.InitHistogramDefaults(0, a.BorderHistoVert)
        ' Both border order arrays get four slots (0 to 3), filled with the identity order.
        ReDim a.BorderOrderHort(3)
        For i = 0 To 3
            a.BorderOrderHort(i) = i
        Next i
        ReDim a.BorderOrderVert(3)
        For i = 0 To 3
            a.BorderOrderVert(i) = i
        Next i
        a.RegLine.Option1 = 0
    End Sub
End Module
