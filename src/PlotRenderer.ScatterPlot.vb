' Renders a scatter plot onto a square bitmap and saves it under the metafile name from the input
' settings. Raw X/Y rows are converted to plotting values, and rows outside either axis range are
' dropped. The extents of the kept points go to all four axes before log-scale, label, tick,
' legend and margin layout. Fills and base axis lines are drawn next, then a loop walks SPL.Order
' and draws one element per code, so that array sets the layering. Labels are token-expanded
' before layout and restored after saving, and a pending cancel exits before the save.
Option Strict Off
Option Explicit On
Imports System
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports Microsoft.VisualBasic
Partial Module PlotRenderer
    ''' <summary>
    ''' SPIN supplies the raw rows, group names and file name, and SPL receives every derived layout
    ''' value and keeps the drawing settings. BGW is only read, through CancellationPending between
    ''' stages.
    ''' </summary>
    Public Sub RenderScatterPlot(ByRef SPIN As PlotStructures.ScatterPlotInType, ByRef SPL As PlotStructures.ScatterPlotType, ByRef BGW As System.ComponentModel.BackgroundWorker)


        ' +=================================================================+
        ' |                       RENDERSCATTERPLOT                         |
        ' |=================================================================|
        ' | Plots top, bottom, left, and right axes, and grid lines based   |
        ' | on them. Then inputs points and either plots them or plots them |
        ' | as a series of probability levels.                              |
        ' +=================================================================+

        Dim I, J, IL As Integer
        ' InPlot and POK receive the X and Y acceptance flags from each conversion, and a row is
        ' kept only when both are True.
        Dim InPlot, POK As Boolean
        ' Point is filled from index 1 upward, so slot 0 is never written by the reading loop.
        Dim Point() As PlotStructures.PlotArrayType
        Dim NumPts As Integer
        Dim XSort() As Integer
        ' XO/XM and YO/YM are the plotting limits handed to each conversion, and Y1 is the running
        ' Y minimum.
        Dim XM, YM, Y1, XO, YO As Double
        Dim labelFormat As String
        ' CW1 to CW4 are scratch flags, reset before each test inside the order loop and used to
        ' decide whether a layer has anything to draw.
        Dim CW1, CW2, CW3, CW4 As Boolean
        Dim xsc, ysc As Integer
        ' D1 is the running X minimum of accepted points, and MX at the next declaration is the X
        ' maximum.
        Dim D1 As Double
        Dim AxisLeft, AxisRight As Integer
        Dim MX, M1 As Double
        ' The widened vertical limits of the interior fill rectangle, kept separate from SPL.Meta
        ' so the stored axis positions stay unchanged.
        Dim AxisTopSav, AxisBottomSav As Integer
        Dim CR As Integer
        Dim CI As Integer
        ' TX and TY hold the converted values of the latest row, and they keep those values after
        ' the loop for the empty-data fallback.
        Dim TX, TY As Double
        '-----------------------------------------------------------------------------------
        'START OF SUBROUTINE RENDERSCATTERPLOT
        '-----------------------------------------------------------------------------------

        If FileNameHelper.SizeSafe(SPIN.SPL.MetaFileName) <> 0 Then
            ' A file of nonzero size already at the target name is cleaned up first, so the new
            ' plot does not mix with an old one.
            FileNameHelper.CleanUpFile(SPIN.SPL.MetaFileName)
        End If
        SPL.MFName = SPIN.SPL.MetaFileName

        ' Mono's GDI+ records nothing into a metafile, so the plot is drawn on a bitmap that is
        ' saved under the metafile's name once drawn.
        Dim Canvas As New Bitmap(PlotCanvasSize, PlotCanvasSize)
        ' If the metafile cannot be created, the sub exits before any drawing, and nothing is
        ' saved or restored.
        Using MF As Metafile = CreateMetafile(SPL.MFName)

            If IsNothing(MF) Then Exit Sub

            ' All drawing goes to the bitmap through G, and G is also handed to layout routines
            ' that measure text.
            Using G As Graphics = Graphics.FromImage(Canvas)
                G.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                G.TextRenderingHint = CType(Globals.TextHint, TextRenderingHint)

                'Set values for top and bottom and left and right axes
                CopyAxisParms(SPL.AxisTop, SPL.AxisLeft)
                ' Top is paired with left and bottom with right, and the same pairing reappears
                ' when extents and scales are stored per axis.
                CopyAxisParms(SPL.AxisBottom, SPL.AxisRight)

                'store basic plotting information
                Call AxisTickCalculator.LoadAxisSettings(2, SPL.AxisTop)
                ' The first argument gives the side: 2 is top, 3 is bottom, 0 is left and 1 is
                ' right, the same codes later passed as side codes to the text drawing calls.
                Call AxisTickCalculator.LoadAxisSettings(3, SPL.AxisBottom)
                Call AxisTickCalculator.LoadAxisSettings(0, SPL.AxisLeft)
                Call AxisTickCalculator.LoadAxisSettings(1, SPL.AxisRight)

                'Set up groups portion of graph. This is for multi-data plotting,
                'not for "grouping".
                SPL.PD.NumGroups = SPIN.SPL.NumGroups

                ' Groups are 1-based, and each group's name becomes the text of its symbol entry,
                ' which the legend shows.
                For I = 1 To SPL.PD.NumGroups
                    SPL.Symbols.Group(I).Text = SPIN.SPL.GroupName(I)
                Next I

                'Read in data points to be plotted

                J = 0
                ' Sized to the full row count, the most that can be accepted. The array is shrunk
                ' to the accepted count once reading ends.
                ReDim Point(SPIN.SPL.NumRows)

                'Determine plotting types
                xsc = SPL.AxisTop.Scale
                ' The X scale type comes from the top axis and the Y scale type from the left
                ' axis, while the X plotting limits below come from the bottom axis.
                ysc = SPL.AxisLeft.Scale

                'Determine minimum and maximum plotting values
                XO = SPL.AxisBottom.Ref.MinPlot
                YO = SPL.AxisLeft.Ref.MinPlot
                XM = SPL.AxisBottom.Ref.MaxPlot
                YM = SPL.AxisLeft.Ref.MaxPlot

                'Initialize min max values
                D1 = 1.0E+308
                ' The extreme starting values make the first accepted point replace both minimum
                ' and maximum. For example, X values 2, 5 and 3 give D1 = 2 and MX = 5.
                MX = -1.0E+308     'X minimum and maximum
                Y1 = 1.0E+308
                M1 = -1.0E+308     'Y minimum and maximum

                'Read in values and translate values into plotting values
                For CI = 1 To SPIN.SPL.NumRows
                    'X axis conversion 
                    CONVERT_VARIABLE_FOR_PLOTTING(SPIN.XYData(CI).X, xsc, XO, XM, TX, InPlot)
                    'Y axis conversion
                    CONVERT_VARIABLE_FOR_PLOTTING(SPIN.XYData(CI).Y, ysc, YO, YM, TY, POK)
                    ' Both conversions must succeed. A row whose X is in range but whose Y is out
                    ' is dropped entirely.
                    If POK = True And InPlot = True Then
                        ' J counts only accepted rows, so Point(1..J) holds them packed in input
                        ' order, with gaps from rejected rows closed up.
                        J = J + 1
                        Point(J).X = TX
                        Point(J).Y = TY

                        ' Each point keeps its group number, so later drawing can pick the
                        ' matching symbol group.
                        Point(J).Group = SPIN.XYData(CI).Group

                        If TX > MX Then
                            MX = TX
                        End If
                        If TX < D1 Then
                            D1 = TX
                        End If
                        If TY > M1 Then
                            M1 = TY
                        End If
                        If TY < Y1 Then
                            Y1 = TY
                        End If
                    End If
                Next CI
                ' With no accepted points, a range one unit wide starts at the last converted
                ' values, e.g. TX = 4 gives 4..5. With zero rows, TX and TY are still their
                ' default 0, giving 0..1.
                If J = 0 Then
                    D1 = TX
                    MX = TX + 1
                    Y1 = TY
                    M1 = TY + 1
                End If

                ' Top and bottom share the X data extents and left and right share the Y extents,
                ' so both axes in a pair are laid out over the same range.
                SPL.AxisTop.Ref.DataMax = MX
                SPL.AxisTop.Ref.DataMin = D1
                SPL.AxisBottom.Ref.DataMax = MX
                SPL.AxisBottom.Ref.DataMin = D1
                SPL.AxisLeft.Ref.DataMax = M1
                SPL.AxisLeft.Ref.DataMin = Y1
                SPL.AxisRight.Ref.DataMax = M1
                SPL.AxisRight.Ref.DataMin = Y1

                ' Like every cancel check here, this exit leaves the Using blocks, so the graphics
                ' objects are disposed, but the save and label restoration at the end are skipped.
                If BGW.CancellationPending = True Then Exit Sub

                ' Preserve keeps Point(1..J) while dropping the unused slots above J.
                ReDim Preserve Point(J)

                'Calculate Meta file plotting region values and scale factors for tick labels

                Call AxisTickCalculator.SyncAxisVisibility(SPL)
                ' The accepted count is recorded here, and the log-scale flags again follow the
                ' top and left axes.
                SPL.PD.N = J
                SPL.PD.Xlogscale = SPL.AxisTop.Scale
                SPL.PD.Ylogscale = SPL.AxisLeft.Scale

                ' The log-scale settings are computed from the data extents found above, one axis
                ' pair at a time.
                CalcLogScaleInfo(SPL.AxisTop, SPL.AxisBottom, D1, MX)
                CalcLogScaleInfo(SPL.AxisLeft, SPL.AxisRight, Y1, M1)

                'Indicate new line characters in placed text
                ArrowRenderer.ExpandLabelTokens(SPL.AxisTop.Label, SPIN.SPL)
                ' Each label expanded here is handed to RestoreTextLine after saving, so a label
                ' added to this list needs a matching restore at the end.
                ArrowRenderer.ExpandLabelTokens(SPL.AxisBottom.Label, SPIN.SPL)
                ArrowRenderer.ExpandLabelTokens(SPL.AxisLeft.Label, SPIN.SPL)
                ArrowRenderer.ExpandLabelTokens(SPL.AxisRight.Label, SPIN.SPL)

                ArrowRenderer.ExpandLabelTokens(SPL.Labs.TitleTop1, SPIN.SPL)
                ArrowRenderer.ExpandLabelTokens(SPL.Labs.TitleTop2, SPIN.SPL)
                ArrowRenderer.ExpandLabelTokens(SPL.Labs.TitleBottom1, SPIN.SPL)
                ArrowRenderer.ExpandLabelTokens(SPL.Labs.TitleBottom2, SPIN.SPL)
                ArrowRenderer.ExpandLabelTokens(SPL.Labs.TitleLeft1, SPIN.SPL)
                ArrowRenderer.ExpandLabelTokens(SPL.Labs.TitleLeft2, SPIN.SPL)
                ArrowRenderer.ExpandLabelTokens(SPL.Labs.TitleRight1, SPIN.SPL)
                ArrowRenderer.ExpandLabelTokens(SPL.Labs.TitleRight2, SPIN.SPL)

                ' Comments are 1-based, up to NumComments, and the same range is walked in the
                ' comment drawing case and in the restore step.
                For I = 1 To SPL.Labs.NumComments
                    ArrowRenderer.ExpandLabelTokens(SPL.Labs.Comments(I), SPIN.SPL)
                Next I
                ArrowRenderer.ExpandLabelTokens(SPL.Legend.Label, SPIN.SPL)
                ArrowRenderer.ExpandLabelTokens(SPL.Legend.Label2, SPIN.SPL)

                If BGW.CancellationPending = True Then Exit Sub


                'Determine if axis scales are inverted
                Call ArrowRenderer.ComputeAxisScale(SPL.AxisLeft)
                ' The plot's X range is taken from the top axis and its Y range from the left axis
                ' once the scales are computed, so the scales must be computed before the ranges
                ' are copied.
                Call ArrowRenderer.ComputeAxisScale(SPL.AxisRight)
                Call ArrowRenderer.ComputeAxisScale(SPL.AxisTop)
                Call ArrowRenderer.ComputeAxisScale(SPL.AxisBottom)
                SPL.Meta.XMax = SPL.AxisTop.Ref.Maximum
                SPL.Meta.XMin = SPL.AxisTop.Ref.Minimum
                SPL.Meta.YMax = SPL.AxisLeft.Ref.Maximum
                SPL.Meta.YMin = SPL.AxisLeft.Ref.Minimum

                ' Every axis layout is handed the same empty labelFormat.
                labelFormat = ""
                ' The layout calls run after the scale computation so tick labels use the final
                ' ranges, and G lets them measure label text.
                Call AxisTickCalculator.LayoutAxis(SPL.AxisLeft, labelFormat, G)
                Call AxisTickCalculator.LayoutAxis(SPL.AxisRight, labelFormat, G)
                Call AxisTickCalculator.LayoutAxis(SPL.AxisBottom, labelFormat, G)
                Call AxisTickCalculator.LayoutAxis(SPL.AxisTop, labelFormat, G)       'set up tick labels

                'Set up arrows associated with 'expand' option
                Call BuildExtraLines(SPL.NumExtraLines, SPL.ExtraLines, SPL.ExtraLineAddEnds,
                            SPL.Line1Hort, SPL.Line2Hort, SPL.Line1Vert, SPL.Line2Vert)

                ' The legend line count follows the number of groups.
                Call LegendBuilder.LegendNumLines(SPL.PD.NumGroups, SPL.Legend)

                ' The first line and box pass runs before Entry is sized, since the new size is
                ' read from NumEntries after that pass.
                Call LegendBuilder.LegendLines(1, SPL.Legend, G)
                Call LegendBuilder.LegendBox(1, SPL, G)

                ' ReDim without Preserve clears every entry and leaves ten spare slots above
                ' NumEntries for the second box pass to fill.
                ReDim SPL.Legend.Entry(SPL.Legend.NumEntries + 10)

                Call LegendBuilder.LegendBox(2, SPL, G)

                ' The data area width and height are set from the legend's size, which is why the
                ' legend passes must come first.
                LegendBuilder.PlotSize(SPL.PD.DataWidth, SPL.PD.DataHeight, SPL.Legend)

                If BGW.CancellationPending = True Then Exit Sub

                ' The axis names are measured and placed before any fills, since the fills below
                ' use the Meta edges.
                Call TextMeasure.AxisName(SPL, G)

                'shade background fill
                If SPL.PD.ShowBackgroundFill <> 0 Then
                    ' The background spans the whole canvas from 0 to RightEdge and 0 to Bottom,
                    ' the same extent later passed to the save.
                    Call TextMeasure.FillAreaSquare(SPL.PD.BackgroundTransparency, SPL.PD.BackgroundFill, 0, SPL.Meta.RightEdge, 0, SPL.Meta.Bottom, G)

                End If

                'Draw background frame
                If SPL.PD.ShowBackgroundFrame <> 0 Then
                    ' The frame uses the transparency of its group 0 and covers the same
                    ' full-canvas rectangle as the background fill.
                    Call TextMeasure.FillLineAreaSquare(SPL.PD.BackgroundFrame.Group(0).Transparency,
                        SPL.PD.BackgroundFrame, 0, SPL.Meta.RightEdge, 0, SPL.Meta.Bottom, G)
                End If

                ' The interior rectangle extends past the axes by the Extend amounts; for example,
                ' AxisLeft 100 with ExtendXLeft 10 puts the fill's left edge at 90.
                AxisLeft = SPL.Meta.AxisLeft - SPL.Meta.ExtendXLeft
                AxisRight = SPL.Meta.AxisRight + SPL.Meta.ExtendXRight
                AxisTopSav = SPL.Meta.AxisTop - SPL.Meta.ExtendYBottom
                AxisBottomSav = SPL.Meta.AxisBottom + SPL.Meta.ExtendYTop
                ' The interior fill is drawn after the background and frame, so it paints over
                ' them inside the axes.
                If SPL.PD.ShowInteriorFill <> 0 Then
                    Call TextMeasure.FillAreaSquare(SPL.PD.InteriorTransparency, SPL.PD.InteriorFill,
                        AxisLeft, AxisRight, AxisTopSav, AxisBottomSav, G)
                End If

                'determine slopes and intercepts for X and Y axes
                TextMeasure.CalcInterceptSlope(SPL.Meta.YMin, SPL.Meta.YMax, SPL.Meta.AxisBottom,
                    SPL.Meta.AxisTop, SPL.Meta.InterceptY, SPL.Meta.SlopeY)
                ' Each call pairs the data minimum with the first pixel position and the maximum
                ' with the second. Y passes AxisBottom before AxisTop, so larger Y values sit
                ' higher on the plot.
                TextMeasure.CalcInterceptSlope(SPL.Meta.XMin, SPL.Meta.XMax, SPL.Meta.AxisLeft,
                    SPL.Meta.AxisRight, SPL.Meta.InterceptX, SPL.Meta.SlopeX)

                ' Each axis carries the mapping for its direction: top and bottom share the X
                ' slope and intercept, and left and right share the Y pair.
                SPL.AxisBottom.Intercept = SPL.Meta.InterceptX
                SPL.AxisBottom.Slope = SPL.Meta.SlopeX
                SPL.AxisTop.Intercept = SPL.Meta.InterceptX
                SPL.AxisTop.Slope = SPL.Meta.SlopeX
                SPL.AxisLeft.Intercept = SPL.Meta.InterceptY
                SPL.AxisLeft.Slope = SPL.Meta.SlopeY
                SPL.AxisRight.Intercept = SPL.Meta.InterceptY
                SPL.AxisRight.Slope = SPL.Meta.SlopeY

                'Draw plotting axes
                If BGW.CancellationPending = True Then Exit Sub
                ' Mode -1 draws the base line of each axis before any layer in the order loop, so
                ' every ordered layer paints over it.
                Call ArrowRenderer.PlotAxisLine(-1, SPL.AxisLeft, SPL.Symbols, SPL.Meta, G)
                Call ArrowRenderer.PlotAxisLine(-1, SPL.AxisRight, SPL.Symbols, SPL.Meta, G)
                Call ArrowRenderer.PlotAxisLine(-1, SPL.AxisTop, SPL.Symbols, SPL.Meta, G)
                Call ArrowRenderer.PlotAxisLine(-1, SPL.AxisBottom, SPL.Symbols, SPL.Meta, G)

                ' XSort maps the entries of SPL.Order to element codes, and the Select below
                ' switches on those codes.
                Call LoadIndexMap(NumPts, XSort)

                '****start of printing loop

                For IL = 0 To SPL.NumOrder



                    ' Cancellation is checked once per layer, so a long layer such as the point
                    ' symbols finishes before the check runs again.
                    If BGW.CancellationPending = True Then Exit Sub

                    ' Codes not listed in the Select draw nothing, and control goes on to the next
                    ' order entry.
                    CR = XSort(SPL.Order(IL))

                    Select Case CR
                        Case 30
                            ' GoTo endloop skips to the next order entry when a layer has nothing
                            ' to draw.
                            If SPL.Legend.ShowLegend = 0 Then GoTo endloop
                            Call LegendBuilder.Plot_Symbols_In_Legend(SPL, G)
                        Case 29
                            CW1 = False
                            ' Any active border element on either side turns the flag on. For
                            ' example, BorderBoxVert.Active = 1 with the rest 0 sums to 1, and the
                            ' border plot is drawn.
                            If SPL.BorderDotVert.Active + SPL.BorderBoxVert.Active +
                                SPL.BorderHistoVert.Active + SPL.BorderDTraceVert.Active <> 0 Then
                                CW1 = True
                            End If
                            If SPL.BorderDotHort.Active + SPL.BorderBoxHort.Active +
                                SPL.BorderHistoHort.Active + SPL.BorderDTraceHort.Active <> 0 Then
                                CW1 = True
                            End If
                            If CW1 = False Then GoTo endloop
                            Call PlotStatistics.DrawScatterPlot(SPL, Point, G)
                        Case 5
                            If SPL.AxisTop.Ref.Active <> 0 Then
                                ' Tick values are drawn for the X axes whose reference is active,
                                ' and code 8 does the same for the Y axes.
                                Call TextMeasure.Plot_Values_or_Dates(SPL.AxisTop, G)
                            End If
                            If SPL.AxisBottom.Ref.Active <> 0 Then
                                Call TextMeasure.Plot_Values_or_Dates(SPL.AxisBottom, G)
                            End If
                        Case 4 'Scale bar line
                            ' Only a value of exactly 1 draws the line, so another nonzero value
                            ' skips it, unlike the nonzero tests used elsewhere.
                            If SPL.AxisTop.Line.Active = 1 Then
                                Call ArrowRenderer.PlotAxisLine(4, SPL.AxisTop, SPL.Symbols, SPL.Meta, G)
                            End If
                            If SPL.AxisBottom.Line.Active = 1 Then
                                Call ArrowRenderer.PlotAxisLine(4, SPL.AxisBottom, SPL.Symbols, SPL.Meta, G)
                            End If
                        Case 6
                            'print plotting axes


                            CW2 = False
                            ' The top axis ticks are drawn when either major or minor ticks are
                            ' on. The mode passed to PlotAxisLine equals the case code, here and
                            ' in codes 2, 3, 4, 7 and 9.
                            If SPL.AxisTop.TickMajor.Active <> 0 Then CW2 = True
                            If SPL.AxisTop.TickMinor.Active <> 0 Then CW2 = True

                            If CW2 = True Then
                                Call ArrowRenderer.PlotAxisLine(6, SPL.AxisTop, SPL.Symbols, SPL.Meta, G)
                            End If

                            CW2 = False
                            If SPL.AxisBottom.TickMajor.Active <> 0 Then CW2 = True
                            If SPL.AxisBottom.TickMinor.Active <> 0 Then CW2 = True

                            Call ArrowRenderer.PlotAxisLine(6, SPL.AxisBottom, SPL.Symbols, SPL.Meta, G)


                        Case 2 'print grid lines

                            CW3 = False
                            ' The top grid lines are drawn when either major or minor grid lines
                            ' are on.
                            If SPL.AxisTop.GridMajor.Active <> 0 Then CW3 = True
                            If SPL.AxisTop.GridMinor.Active <> 0 Then CW3 = True

                            If CW3 = True Then
                                Call ArrowRenderer.PlotAxisLine(2, SPL.AxisTop, SPL.Symbols, SPL.Meta, G)
                            End If

                            CW3 = False
                            If SPL.AxisBottom.GridMajor.Active <> 0 Then CW3 = True
                            If SPL.AxisBottom.GridMinor.Active <> 0 Then CW3 = True

                            If CW3 = True Then
                                Call ArrowRenderer.PlotAxisLine(2, SPL.AxisBottom, SPL.Symbols, SPL.Meta, G)
                            End If

                            ' Mode 3 draws the extra lines with the X grid, and code 3 passes mode
                            ' 5 for the same lines with the Y grid.
                            Call DrawExtraLines(3, SPL.Meta, SPL.NumExtraLines, SPL.ExtraLines,
                                SPL.ExtraLineAddEnds, SPL.AxisLeft, SPL.AxisTop, SPL.Symbols, G)

                        Case 8
                            If SPL.AxisLeft.Ref.Active <> 0 Then
                                Call TextMeasure.Plot_Values_or_Dates(SPL.AxisLeft, G)
                            End If
                            If SPL.AxisRight.Ref.Active <> 0 Then Call TextMeasure.Plot_Values_or_Dates(SPL.AxisRight, G)

                        Case 7
                            If SPL.AxisLeft.Line.Active = 1 Then
                                Call ArrowRenderer.PlotAxisLine(7, SPL.AxisLeft, SPL.Symbols, SPL.Meta, G)
                            End If
                            If SPL.AxisRight.Line.Active = 1 Then
                                Call ArrowRenderer.PlotAxisLine(7, SPL.AxisRight, SPL.Symbols, SPL.Meta, G)
                            End If

                        Case 9
                            CW4 = False
                            If SPL.AxisLeft.TickMajor.Active <> 0 Then
                                CW4 = True
                            End If
                            If SPL.AxisLeft.TickMinor.Active <> 0 Then
                                CW4 = True
                            End If
                            If CW4 Then
                                ' The left and right axes are tested separately, so each draws its
                                ' ticks only when it has major or minor ticks on.
                                Call ArrowRenderer.PlotAxisLine(9, SPL.AxisLeft, SPL.Symbols, SPL.Meta, G)
                            End If

                            CW4 = False
                            If SPL.AxisRight.TickMajor.Active <> 0 Then
                                CW4 = True
                            End If
                            If SPL.AxisRight.TickMinor.Active <> 0 Then
                                CW4 = True
                            End If
                            If CW4 Then
                                Call ArrowRenderer.PlotAxisLine(9, SPL.AxisRight, SPL.Symbols, SPL.Meta, G)


                            End If
                        Case 3 'print grid lines
                            CW3 = False
                            If SPL.AxisLeft.GridMajor.Active <> 0 Then CW3 = True
                            If SPL.AxisLeft.GridMinor.Active <> 0 Then CW3 = True
                            ' PlotAxisLine gets mode 3 for the left and right grids, the same
                            ' number as this case code.
                            Call ArrowRenderer.PlotAxisLine(3, SPL.AxisLeft, SPL.Symbols, SPL.Meta, G)

                            CW3 = False
                            If SPL.AxisRight.GridMajor.Active <> 0 Then CW3 = True
                            If SPL.AxisRight.GridMinor.Active <> 0 Then CW3 = True

                            Call ArrowRenderer.PlotAxisLine(3, SPL.AxisRight, SPL.Symbols, SPL.Meta, G)

                            Call DrawExtraLines(5, SPL.Meta, SPL.NumExtraLines, SPL.ExtraLines,
                                SPL.ExtraLineAddEnds, SPL.AxisLeft, SPL.AxisTop, SPL.Symbols, G)

                        Case 26
                            ' This layer is skipped when no lines are set.
                            If SPL.NumLines <= 0 Then
                                GoTo endloop
                            End If
                            Call DrawActiveLines(SPL.NumLines, SPL.Line, SPL.Meta, SPL.AxisLeft, SPL.AxisTop, G)

                        Case 27 'plot extra symbols
                            If SPL.ExtraSymbols.NumRefs <= 0 Then GoTo endloop
                            Call ArrowRenderer.DrawExtraSymbols(SPL, G)

                        Case 19
                            If SPL.Symbols.ShowSymbols <> 1 Then GoTo endloop
                            ' The symbols layer and the statistical layers below pass their code
                            ' CR through, so the called routine draws the one element that code
                            ' names. Symbols need ShowSymbols to be exactly 1.
                            Call ArrowRenderer.RenderScatterPlot(CR, Point, SPL, G, BGW)

                        Case 12
                            CW2 = False
                            ' Data bars on any of the four sides enable the layer, and codes 13
                            ' and 14 test data lines and ticks the same way.
                            If SPL.DataBarLeft.Active <> 0 Then CW2 = True
                            If SPL.DataBarRight.Active <> 0 Then CW2 = True
                            If SPL.DataBarTop.Active <> 0 Then CW2 = True
                            If SPL.DataBarBottom.Active <> 0 Then CW2 = True
                            If CW2 = False Then GoTo endloop
                            Call ArrowRenderer.RenderScatterPlot(CR, Point, SPL, G, BGW)

                        Case 13
                            CW2 = False
                            If SPL.DataLineLeft.Active <> 0 Then
                                CW2 = True
                            End If
                            If SPL.DataLineRight.Active <> 0 Then
                                CW2 = True
                            End If
                            If SPL.DataLineTop.Active <> 0 Then
                                CW2 = True
                            End If
                            If SPL.DataLineBottom.Active <> 0 Then
                                CW2 = True
                            End If
                            If CW2 = False Then GoTo endloop
                            Call ArrowRenderer.RenderScatterPlot(CR, Point, SPL, G, BGW)

                        Case 14
                            CW2 = False
                            If SPL.DataTickLeft.Active <> 0 Then
                                CW2 = True
                            End If
                            If SPL.DataTickRight.Active <> 0 Then
                                CW2 = True
                            End If
                            If SPL.DataTickTop.Active <> 0 Then
                                CW2 = True
                            End If
                            If SPL.DataTickBottom.Active <> 0 Then
                                CW2 = True
                            End If
                            If CW2 = False Then GoTo endloop
                            Call ArrowRenderer.RenderScatterPlot(CR, Point, SPL, G, BGW)

                        Case 15 'plot residual line
                            ' Each of these fitted or reference lines is drawn only when its own
                            ' Active flag is nonzero.
                            If SPL.ResidLine.Active = 0 Then GoTo endloop
                            Call ArrowRenderer.RenderScatterPlot(CR, Point, SPL, G, BGW)

                        Case 16 'plot regression line
                            If SPL.RegLine.Active = 0 Then GoTo endloop
                            Call ArrowRenderer.RenderScatterPlot(CR, Point, SPL, G, BGW)

                        Case 17 'constant line mean
                            If SPL.CLMean.Active = 0 Then GoTo endloop
                            Call ArrowRenderer.RenderScatterPlot(CR, Point, SPL, G, BGW)
                        Case 18 'constant line individual
                            If SPL.CLInd.Active = 0 Then GoTo endloop
                            Call ArrowRenderer.RenderScatterPlot(CR, Point, SPL, G, BGW)

                        Case 20
                            If SPL.MeanLineVert.Active = 0 Then GoTo endloop
                            Call ArrowRenderer.RenderScatterPlot(CR, Point, SPL, G, BGW)

                        Case 21
                            If SPL.MeanLineHort.Active = 0 Then GoTo endloop
                            Call ArrowRenderer.RenderScatterPlot(CR, Point, SPL, G, BGW)

                        Case 22
                            If SPL.Poly.Active = 0 Then GoTo endloop
                            Call ArrowRenderer.RenderScatterPlot(CR, Point, SPL, G, BGW)

                        Case 23
                            If SPL.Lowess.Active = 0 Then GoTo endloop
                            Call ArrowRenderer.RenderScatterPlot(CR, Point, SPL, G, BGW)

                        Case 24 'medsmooth
                            If SPL.MedSmooth.Active = 0 Then GoTo endloop
                            Call ArrowRenderer.RenderScatterPlot(CR, Point, SPL, G, BGW)

                        Case 25
                            If SPL.Spline.Active = 0 Then GoTo endloop
                            Call ArrowRenderer.RenderScatterPlot(CR, Point, SPL, G, BGW)

                        Case 11
                            If SPL.ConnLine.Active = 0 Then GoTo endloop

                            Call ArrowRenderer.RenderScatterPlot(CR, Point, SPL, G, BGW)

                        Case 10
                            If SPL.Sun.Active = 0 Then GoTo endloop
                            Call ArrowRenderer.RenderScatterPlot(CR, Point, SPL, G, BGW)

                        Case 0

                            ' Top titles use side code 2 and bottom titles side code 3, and both
                            ' get the axis and plot horizontal extents. The side titles below use
                            ' codes 0 and 1 and get the vertical axis extents.
                            Call ArrowRenderer.DrawFormattedTextIndexed(SPL.Meta.AxisLeft, SPL.Meta.AxisRight, SPL.Meta.PlotLeft, SPL.Meta.PlotRight, SPL.Meta.TitleTop1, 2, SPL.Labs.TitleTop1, G)


                            Call ArrowRenderer.DrawFormattedTextIndexed(SPL.Meta.AxisLeft, SPL.Meta.AxisRight, SPL.Meta.PlotLeft, SPL.Meta.PlotRight, SPL.Meta.TitleTop2, 2, SPL.Labs.TitleTop2, G)

                            Call ArrowRenderer.DrawFormattedTextIndexed(SPL.Meta.AxisLeft, SPL.Meta.AxisRight, SPL.Meta.PlotLeft, SPL.Meta.PlotRight, SPL.Meta.TitleBottom1, 3, SPL.Labs.TitleBottom1, G)


                            Call ArrowRenderer.DrawFormattedTextIndexed(SPL.Meta.AxisLeft, SPL.Meta.AxisRight, SPL.Meta.PlotLeft, SPL.Meta.PlotRight, SPL.Meta.TitleBottom2, 3, SPL.Labs.TitleBottom2, G)


                            Call ArrowRenderer.DrawFormattedText(SPL.Meta.TitleLeft1, SPL.Meta.AxisTop, SPL.Meta.AxisBottom, 0, SPL.Labs.TitleLeft1, G)


                            Call ArrowRenderer.DrawFormattedText(SPL.Meta.TitleLeft2, SPL.Meta.AxisTop, SPL.Meta.AxisBottom, 0, SPL.Labs.TitleLeft2, G)

                            Call ArrowRenderer.DrawFormattedText(SPL.Meta.TitleRight1, SPL.Meta.AxisTop, SPL.Meta.AxisBottom, 1, SPL.Labs.TitleRight1, G)

                            Call ArrowRenderer.DrawFormattedText(SPL.Meta.TitleRight2, SPL.Meta.AxisTop, SPL.Meta.AxisBottom, 1, SPL.Labs.TitleRight2, G)
                        Case 1
                            ' Axis labels use the axis extents in both horizontal pairs, unlike
                            ' the titles, which also get the plot edges.
                            Call ArrowRenderer.DrawFormattedTextIndexed(SPL.Meta.AxisLeft, SPL.Meta.AxisRight, SPL.Meta.AxisLeft, SPL.Meta.AxisRight, SPL.Meta.AxisLabelTop, 2, SPL.AxisTop.Label, G)
                            Call ArrowRenderer.DrawFormattedTextIndexed(SPL.Meta.AxisLeft, SPL.Meta.AxisRight, SPL.Meta.AxisLeft, SPL.Meta.AxisRight, SPL.Meta.AxisLabelBottom, 3, SPL.AxisBottom.Label, G)
                            Call ArrowRenderer.DrawFormattedText(SPL.Meta.AxisLabelLeft, SPL.Meta.AxisTop, SPL.Meta.AxisBottom, 0, SPL.AxisLeft.Label, G)
                            Call ArrowRenderer.DrawFormattedText(SPL.Meta.AxisLabelRight, SPL.Meta.AxisTop, SPL.Meta.AxisBottom, 1, SPL.AxisRight.Label, G)
                        Case 28
                            For I = 1 To SPL.Labs.NumComments
                                ' Each comment is placed using the left and bottom axes together
                                ' with the layout values in SPL.Meta.
                                Call PlotText(SPL.Labs.Comments(I), SPL.AxisLeft, SPL.AxisBottom, SPL.Meta, 1, G)

                            Next I
                    End Select
' The target of every GoTo in the loop, so a skipped layer goes straight on to the next order
' entry.
endloop:

                Next IL

                '******end of printing loop

            End Using
        End Using
        ' The save runs after both Using blocks close, so the graphics object is already disposed.
        ' Only the RightEdge by Bottom area of the canvas is passed, the same area the background
        ' covered.
        SavePlotCanvas(Canvas, SPL.Meta.RightEdge, SPL.Meta.Bottom, SPL.MFName)

        ' Restores each label expanded earlier, the same set in the same order, so SPL holds its
        ' unexpanded text for the next render.
        ArrowRenderer.RestoreTextLine(SPL.AxisTop.Label)
        ArrowRenderer.RestoreTextLine(SPL.AxisBottom.Label)
        ArrowRenderer.RestoreTextLine(SPL.AxisLeft.Label)
        ArrowRenderer.RestoreTextLine(SPL.AxisRight.Label)

        ArrowRenderer.RestoreTextLine(SPL.Labs.TitleTop1)
        ArrowRenderer.RestoreTextLine(SPL.Labs.TitleTop2)
        ArrowRenderer.RestoreTextLine(SPL.Labs.TitleBottom1)
        ArrowRenderer.RestoreTextLine(SPL.Labs.TitleBottom2)
        ArrowRenderer.RestoreTextLine(SPL.Labs.TitleLeft1)
        ArrowRenderer.RestoreTextLine(SPL.Labs.TitleLeft2)
        ArrowRenderer.RestoreTextLine(SPL.Labs.TitleRight1)
        ArrowRenderer.RestoreTextLine(SPL.Labs.TitleRight2)

        ' The comments are walked over the same 1 to NumComments range used when they were
        ' expanded.
        For I = 1 To SPL.Labs.NumComments
            ArrowRenderer.RestoreTextLine(SPL.Labs.Comments(I))
        Next I

        ' The legend's two labels are restored last, which completes the set expanded before
        ' layout.
        ArrowRenderer.RestoreTextLine(SPL.Legend.Label)
        ArrowRenderer.RestoreTextLine(SPL.Legend.Label2)



    End Sub

End Module
