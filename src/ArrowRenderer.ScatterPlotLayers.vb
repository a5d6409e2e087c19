' Draws one chosen layer of a scatter plot onto a Graphics surface, picking the layer by a numeric
' mode: sunflowers (10), connecting lines (11), data bars (12), data lines (13), data ticks (14),
' residual lines (15), regression lines (16), confidence limits (17, 18), symbols (19), mean lines
' (20, 21) or smoothed curves (22 to 25). A first pass scales every point, drops those whose
' scaled X or Y is -1.7E+308, and fills per-group fit sums plus, only when the mode needs them,
' sort buffers or sunflower bin counts. The later branches read those results, and most of them
' exit once their layer is drawn. Modes 12 to 15 and 19 fall through to a final per-point loop, so
' mode 15 first runs the regression branch and then draws residuals from the fitted lines. The
' BackgroundWorker's cancellation flag is checked between stages and every 1000 points inside the
' long loops.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.ComponentModel
Imports RENLEVO1
Imports System.Drawing
Partial Module ArrowRenderer


    ''' <summary>
    ''' plotData is read at indices 1 to plot.PD.N. The absolute value of a point's Group picks its
    ''' group, and group 0 is counted as group 1. gr receives all drawing, and worker is only polled
    ''' for cancellation.
    ''' </summary>
    Public Sub RenderScatterPlot(ByVal mode As Integer, ByVal plotData() As PlotStructures.PlotArrayType, ByRef plotArg As PlotStructures.ScatterPlotType, ByRef gr As Graphics, ByRef worker As BackgroundWorker)
        ' Mono refuses value arguments of 10000 bytes or more: the plot comes by reference and is copied here.
        Dim plot As PlotStructures.ScatterPlotType = plotArg


        'mode = Plot Mode
        '10 = Sunflower

        'plotData = Plot Array

        'plot = ScatterPlot Structure

        'gr = Graphics Surface

        'worker = Background worker

        Dim halfWidth As Integer
        Dim bottomBars() As PlotStructures.BarType = Nothing
        Dim bottomBarLines() As PlotStructures.LineGroupsStructure = Nothing
        Dim bottomTick As PlotStructures.LineGroupsStructure
        Dim smooth As Boolean
        Dim topMax, topMin, leftMax, leftMin As Double
        Dim grp, barsActive, ticksActive, xMaxPix, xMinPix, yMaxPix, yMinPix As Integer
        Dim leftBars() As PlotStructures.BarType = Nothing
        Dim leftBarLines() As PlotStructures.LineGroupsStructure = Nothing
        Dim leftTick As PlotStructures.LineGroupsStructure
        Dim maxBinCount, numPoints As Integer
        ' numGroups is forced to at least 1, so points with group 0 still have a slot. fits is
        ' sized 0..numGroups so that group numbers can index it directly.
        Dim numGroups As Integer = plot.PD.NumGroups
        numPoints = plot.PD.N
        If numGroups < 1 Then numGroups = 1
        Dim fits(numGroups) As FillDefinitions.FitState
        maxBinCount = 0
        Dim rightBars() As PlotStructures.BarType = Nothing
        Dim rightBarLines() As PlotStructures.LineGroupsStructure = Nothing
        Dim rightTick As PlotStructures.LineGroupsStructure
        Dim state As FillDefinitions.PlotState = Nothing
        Dim bins(,) As Integer = Nothing
        Dim binX As Double
        Dim binCol As Integer
        Dim xMax As Double = plot.AxisBottom.Ref.Maximum
        Dim xMin As Double = plot.AxisBottom.Ref.Minimum
        Dim binY As Double
        Dim binRow As Integer
        Dim yMax As Double = plot.AxisLeft.Ref.Maximum
        Dim yMin As Double = plot.AxisLeft.Ref.Minimum
        Dim tickStart As Integer = 0, tickEnd As Integer = 0
        Dim topBars() As PlotStructures.BarType = Nothing
        Dim topBarLines() As PlotStructures.LineGroupsStructure = Nothing
        Dim topTick As PlotStructures.LineGroupsStructure
        Dim sortX() As Double = Nothing
        Dim sortByX As Boolean
        Dim sortXIndex() As Integer = Nothing
        Dim leftEdge, rightEdge As Integer
        Dim sortedX() As Integer = Nothing
        Dim binWidth As Double = 0
        Dim xValue As Double
        Dim bottomEdge As Integer
        Dim sortY() As Double = Nothing
        Dim sortByY As Boolean
        Dim sortYIndex() As Integer = Nothing
        Dim sortedY() As Integer = Nothing
        Dim binHeight As Double = 0
        Dim topEdge As Integer
        Dim yValue As Double
        Dim pointIndex As Integer
        Dim startAngle As Double
        Dim halfBinX, halfBinY, petals As Integer
        Dim petalScale As Double = 0
        Dim petalX, petalY, radius, halfRadius As Integer
        Dim petalsExact, angleStep, angle, fullCircle, centerX, centerY As Double
        Dim scaleStep, col, row, petal, rankIndex, rankPoint As Integer
        Dim groupCounts() As Integer
        Dim current As Integer = 0
        Dim previousPoint() As Integer
        Dim connIndex, x1, x2, y1, y2 As Integer
        Dim maxX(), minX() As Double
        Dim groupCount, curveGroup As Integer
        Dim xs(), ys() As Double
        Dim fitIndex As Integer
        Dim curveX() As Double = Nothing
        Dim curveY() As Double = Nothing
        Dim polyError, splineError, medianError, lowessError As Integer
        Dim fitInput As DropoutTables.LocalFitInput = Nothing
        Dim drawIndex As Integer
        Dim pixelX, pixelY As Single
        Dim px, py, residPix As Integer
        Dim predicted As Double

        ' Every fit accumulator is reset, slot 0 included, before the first pass adds to them. Any
        ' later branch that reads fits depends on this starting point of zero.
        For grp = 0 To numGroups
            fits(grp).Count = 0
            fits(grp).SumX = 0.0#
            fits(grp).SumY = 0.0#
            fits(grp).SumXY = 0.0#
            fits(grp).SumXX = 0.0#
            fits(grp).SumYY = 0.0#
            fits(grp).Intercept = 0.0#
            fits(grp).Slope = 0.0#
        Next grp


        ' Bins are counted on a 1-based grid of NumXBins by NumYBins cells. Each cell's size in
        ' data units comes from the bottom and left axis reference ranges. For example, xMin 0,
        ' xMax 100 and 10 bins give binWidth 10.
        If plot.Sun.Active <> 0 And mode = 10 Then
            ReDim bins(plot.Sun.NumXBins, plot.Sun.NumYBins)
            binHeight = (yMax - yMin) / plot.Sun.NumYBins
            binWidth = (xMax - xMin) / plot.Sun.NumXBins
        End If


        ' The regression and residual layers need X order only when RegLine.Option1 is positive,
        ' because that is when the quartile ranks below are gathered. The connecting-line layer
        ' keeps input order for Option1 0, sorts by X for 1 and sorts by Y for 2.
        sortByX = False
        sortByY = False
        If plot.RegLine.Option1 > 0 Then
            If plot.RegLine.Active <> 0 And mode = 16 Then sortByX = True
            If plot.ResidLine.Active <> 0 And mode = 15 Then sortByX = True
        End If

        If plot.ConnLine.Option1 = 1 And plot.ConnLine.Active <> 0 And mode = 11 Then sortByX = True
        If plot.ConnLine.Option1 = 2 And plot.ConnLine.Active <> 0 And mode = 11 Then sortByY = True


        ' PointCount counts only valid points. It becomes the used length of the sort buffers and
        ' the number of ranks walked later. The buffers are sized for all points, since the number
        ' of valid points is not known yet.
        state.PointCount = 0
        If sortByX = True Then
            ReDim sortX(numPoints)
            ReDim sortXIndex(numPoints)
        End If
        If sortByY = True Then
            ReDim sortY(numPoints)
            ReDim sortYIndex(numPoints)
        End If

        If worker.CancellationPending = True Then
            Exit Sub
        End If


        ' First pass: scale each point, skip the sentinel, and feed the per-group sums, the sort
        ' buffers and the sunflower bins in one sweep.
        For pointIndex = 1 To numPoints
            If pointIndex Mod 1000 = 0 Then
                If worker.CancellationPending = True Then
                    Exit Sub
                End If
            End If


            xValue = PlotRenderer.ScaleValue(plotData(pointIndex).X, plot.AxisTop.Scale, plot.AxisTop.LogBaseId)
            yValue = PlotRenderer.ScaleValue(plotData(pointIndex).Y, plot.AxisLeft.Scale, plot.AxisLeft.LogBaseId)
            ' Abs folds negative group numbers onto positive ones, and 0 maps to group 1. The same
            ' rule is repeated in every later loop so that all layers agree on group membership.
            grp = Abs(plotData(pointIndex).Group)
            If grp = 0 Then grp = 1


            ' A point is used only if both scaled coordinates differ from -1.7E+308. Skipped
            ' points are left out of every count, sum and bin.
            If xValue <> -1.7E+308 And yValue <> -1.7E+308 Then
                state.PointCount = state.PointCount + 1
                If sortByX = True Then
                    ' Slot k of the sort buffers holds the value and the original index of the
                    ' k-th valid point. After sorting, a position can therefore be mapped back to
                    ' its point.
                    sortX(state.PointCount) = xValue
                    sortXIndex(state.PointCount) = pointIndex
                End If
                If sortByY = True Then
                    sortY(state.PointCount) = yValue
                    sortYIndex(state.PointCount) = pointIndex
                End If


                ' Count, ΣX, ΣY, ΣXY, ΣX² and ΣY² are kept per group. These sums are what the
                ' regression, mean-line and confidence-limit branches receive through fits(grp).
                With fits(grp)
                    .Count = .Count + 1
                    .SumX = .SumX + xValue
                    .SumY = .SumY + yValue
                    .SumXY = .SumXY + xValue * yValue
                    .SumXX = .SumXX + xValue * xValue
                    .SumYY = .SumYY + yValue * yValue
                End With

                If plot.Sun.Active <> 0 And mode = 10 Then
                    ' The bin index is the ceiling of the offset divided by the bin size, clamped
                    ' to 1..NumBins. With xMin 0 and binWidth 10: x=25 gives 2.5, so Int yields 2
                    ' and the nonzero fraction lifts it to 3. x=20 stays in bin 2, x=0 is lifted
                    ' to bin 1, and values past xMax are clamped to the last bin.
                    binX = (xValue - xMin) / binWidth
                    binY = (yValue - yMin) / binHeight
                    binCol = Int(binX)
                    binRow = Int(binY)
                    If (binX - binCol) <> 0 Then binCol = binCol + 1
                    If (binY - binRow) <> 0 Then binRow = binRow + 1
                    If binCol = 0 Then binCol = 1
                    If binRow = 0 Then binRow = 1
                    If binCol > plot.Sun.NumXBins Then binCol = plot.Sun.NumXBins
                    If binRow > plot.Sun.NumYBins Then binRow = plot.Sun.NumYBins
                    bins(binCol, binRow) = bins(binCol, binRow) + 1
                    If bins(binCol, binRow) > maxBinCount Then maxBinCount = bins(binCol, binRow)
                End If
            End If
        Next pointIndex


        If plot.Sun.Active <> 0 And mode = 10 Then
            ' petalScale is the smallest integer s for which s × MaxPetals exceeds the largest bin
            ' count. With MaxPetals 10, a count of 25 gives s=3, and a count of 20 also gives 3
            ' because 2×10 is not greater than 20. CLng keeps the product from overflowing
            ' Integer.
            If maxBinCount > plot.Sun.MaxPetals Then
                For scaleStep = 1 To maxBinCount
                    If CLng(scaleStep) * plot.Sun.MaxPetals > maxBinCount Then
                        petalScale = scaleStep
                        Exit For
                    End If
                Next scaleStep
            Else
                ' If no bin holds more than MaxPetals points, each point gets its own petal.
                petalScale = 1
            End If


            ' 2π sets the spacing of the petals and π/2 is the first angle. Because petalY
            ' subtracts the sine, the first petal points toward smaller pixel Y, which is up on a
            ' surface whose Y grows downward.
            fullCircle = 6.28318530717958
            startAngle = 1.570796326794895
            ' Half a bin's size in pixels, using integer division by 2. Abs covers a negative
            ' SlopeY. The smaller half becomes the radius, and NumZBins then scales it as a
            ' percentage. Example: a bin 40×30 px gives 20 and 15, so the radius is 15, and
            ' NumZBins 80 turns it into CInt(12)=12.
            halfBinX = CInt(CLng((xMax - xMin) * plot.Meta.SlopeX / plot.Sun.NumXBins) \ 2)
            halfBinY = CInt(Abs(CLng((yMax - yMin) * plot.Meta.SlopeY / plot.Sun.NumYBins) \ 2))
            If halfBinX < halfBinY Then
                radius = halfBinX
            Else
                radius = halfBinY
            End If
            radius = CInt(radius * (plot.Sun.NumZBins / 100.0#))
            halfRadius = CInt(radius / 2.0#)

            For col = 1 To plot.Sun.NumXBins
                ' The bin center in data units, (col − 0.5) bins from the minimum, is turned into
                ' a pixel with the Meta X slope and intercept. binCol and binRow are reused here
                ' to hold pixel positions, not bin indices.
                centerX = xMin + (col - 0.5) * binWidth
                binCol = CInt(centerX * plot.Meta.SlopeX + plot.Meta.InterceptX)


                For row = 1 To plot.Sun.NumYBins
                    centerY = yMin + (row - 0.5) * binHeight
                    binRow = CInt(centerY * plot.Meta.SlopeY + plot.Meta.InterceptY)


                    ' The petal count is the ceiling of count/petalScale, so any nonempty bin
                    ' draws at least one petal. Example: 25 points with scale 3 give 8.33, which
                    ' rounds up to 9.
                    petalsExact = bins(col, row) / petalScale
                    petals = CInt(Int(petalsExact))
                    If petals <> petalsExact Then petals = petals + 1


                    If petals > 0 Then
                        ' Petals are evenly spaced around the full circle. Each one is a line from
                        ' the bin center to the radius, and empty bins draw nothing.
                        angleStep = fullCircle / petals
                        angle = startAngle
                        For petal = 1 To petals
                            petalX = CInt(binCol + Cos(angle) * radius)
                            petalY = CInt(binRow - Sin(angle) * radius)

                            Call AxisTickCalculator.DrawLine(16, binCol, binRow, petalX, petalY, plot.Sun.Line, plot.Symbols, gr)

                            angle = angle + angleStep
                        Next petal
                    End If
                Next row
            Next col

            ' The sunflower layer is complete, so none of the other layers run in this call.
            Exit Sub
        End If


        ' Sorting happens only after the first pass, once PointCount is final. sortedX(k) is later
        ' read as a position within sortX and mapped through sortXIndex to a point's original
        ' index.
        If sortByX = True Then
            ReDim sortedX(state.PointCount)
            Call ArrayHelpers.Sort2_int(state.PointCount, sortX, sortedX)
        End If
        If sortByY = True Then
            ReDim sortedY(state.PointCount)
            Call ArrayHelpers.Sort2_int(state.PointCount, sortY, sortedY)
        End If


        ' Mode 16 draws regression lines. Mode 15 needs the same fits for its residuals, so both
        ' modes compute them here.
        If (plot.RegLine.Active <> 0 And mode = 16) Or (plot.ResidLine.Active <> 0 And mode = 15) Then


            ' ComputeBounds turns each fraction (0.25, 0.5, 0.75) and the group's count into two
            ' rank positions, stored in the .X and .Y of LowerIndex, MedianIndex and UpperIndex.
            ' The walk below captures the scaled point found at each of those ranks.
            If plot.RegLine.Option1 <> 0 And state.PointCount > 0 Then


                ' ReDim creates fresh GroupLines entries. Each group's Rank starts from its
                ' default before the walk increments it.
                ReDim state.GroupLines(numGroups)
                For grp = 1 To numGroups
                    With state.GroupLines(grp)
                        Call Smoothing.ComputeBounds(0.25, fits(grp).Count, .LowerIndex.X, .LowerIndex.Y)
                        Call Smoothing.ComputeBounds(0.5, fits(grp).Count, .MedianIndex.X, .MedianIndex.Y)
                        Call Smoothing.ComputeBounds(0.75, fits(grp).Count, .UpperIndex.X, .UpperIndex.Y)
                    End With
                Next grp


                ' Points are visited in sorted X order across all groups. Each group's own Rank
                ' counter advances only on its points, so the ranks are per group even though the
                ' walk is shared.
                For rankIndex = 1 To state.PointCount
                    rankPoint = sortXIndex(sortedX(rankIndex))

                    grp = Abs(plotData(rankPoint).Group)
                    If grp = 0 Then grp = 1
                    With state.GroupLines(grp)
                        .Rank = .Rank + 1
                        If .Rank = .LowerIndex.X Then
                            .LowerStart.Y = PlotRenderer.ScaleValue(plotData(rankPoint).Y, plot.AxisLeft.Scale, plot.AxisLeft.LogBaseId)
                            .LowerStart.X = PlotRenderer.ScaleValue(plotData(rankPoint).X, plot.AxisTop.Scale, plot.AxisTop.LogBaseId)
                        End If
                        If .Rank = .LowerIndex.Y Then
                            .LowerEnd.Y = PlotRenderer.ScaleValue(plotData(rankPoint).Y, plot.AxisLeft.Scale, plot.AxisLeft.LogBaseId)
                            .LowerEnd.X = PlotRenderer.ScaleValue(plotData(rankPoint).X, plot.AxisTop.Scale, plot.AxisTop.LogBaseId)
                        End If
                        If .Rank = .MedianIndex.X Then
                            .MedianStart.Y = PlotRenderer.ScaleValue(plotData(rankPoint).Y, plot.AxisLeft.Scale, plot.AxisLeft.LogBaseId)
                            .MedianStart.X = PlotRenderer.ScaleValue(plotData(rankPoint).X, plot.AxisTop.Scale, plot.AxisTop.LogBaseId)
                        End If
                        If .Rank = .MedianIndex.Y Then
                            .MedianEnd.Y = PlotRenderer.ScaleValue(plotData(rankPoint).Y, plot.AxisLeft.Scale, plot.AxisLeft.LogBaseId)
                            .MedianEnd.X = PlotRenderer.ScaleValue(plotData(rankPoint).X, plot.AxisTop.Scale, plot.AxisTop.LogBaseId)
                        End If
                        If .Rank = .UpperIndex.X Then
                            .UpperStart.Y = PlotRenderer.ScaleValue(plotData(rankPoint).Y, plot.AxisLeft.Scale, plot.AxisLeft.LogBaseId)
                            .UpperStart.X = PlotRenderer.ScaleValue(plotData(rankPoint).X, plot.AxisTop.Scale, plot.AxisTop.LogBaseId)
                        End If
                        If .Rank = .UpperIndex.Y Then
                            .UpperEnd.Y = PlotRenderer.ScaleValue(plotData(rankPoint).Y, plot.AxisLeft.Scale, plot.AxisLeft.LogBaseId)
                            .UpperEnd.X = PlotRenderer.ScaleValue(plotData(rankPoint).X, plot.AxisTop.Scale, plot.AxisTop.LogBaseId)
                        End If
                    End With
                Next rankIndex
            End If


            ' Every group gets the regression type chosen in Option1. state.CurrentGroup tells
            ' ComputeRegression which GroupLines entry belongs to that fit. The line is drawn only
            ' in mode 16, while mode 15 keeps the fits for the residual loop.
            For grp = 1 To numGroups
                fits(grp).RegressionType = plot.RegLine.Option1
                state.CurrentGroup = grp
                Call ComputeRegression(fits(grp), state)
                If plot.RegLine.Active <> 0 And mode = 16 Then Call DrawRegressionLine(grp, gr, fits(grp), plot)
            Next grp
        End If


        If worker.CancellationPending = True Then
            Exit Sub
        End If


        ' Each group is joined separately. groupCounts tracks how many of its points have been
        ' seen and previousPoint keeps its last one, so a segment is drawn from a group's second
        ' point onward even when groups interleave in the walk order.
        If plot.ConnLine.Active <> 0 And mode = 11 And state.PointCount > 0 Then


            ReDim groupCounts(numGroups)
            ReDim previousPoint(numGroups)
            For grp = 1 To numGroups
                groupCounts(grp) = 0
            Next grp

            For connIndex = 1 To state.PointCount
                Select Case plot.ConnLine.Option1
                    ' In input order, current advances past any point whose scaled X or Y is the
                    ' sentinel. There are exactly PointCount valid points, so PointCount steps
                    ' reach each of them once.
                    Case 0
                        current = current + 1
                        Do While PlotRenderer.ScaleValue(plotData(current).X, plot.AxisTop.Scale, plot.AxisTop.LogBaseId) = -1.7E+308 Or PlotRenderer.ScaleValue(plotData(current).Y, plot.AxisLeft.Scale, plot.AxisLeft.LogBaseId) = -1.7E+308
                            current = current + 1
                        Loop
                    Case 1 : current = sortXIndex(sortedX(connIndex))
                    Case 2 : current = sortYIndex(sortedY(connIndex))
                End Select

                grp = Abs(plotData(current).Group)
                If grp = 0 Then grp = 1
                groupCounts(grp) = groupCounts(grp) + 1
                If groupCounts(grp) > 1 Then
                    plot.ConnLine.Line.Grp = grp
                    ' Both end points are rescaled and converted with the Meta slope and
                    ' intercept. The segment runs from the current point back to the previous
                    ' point of the same group.
                    x1 = CInt(PlotRenderer.ScaleValue(plotData(current).X, plot.AxisTop.Scale, plot.AxisTop.LogBaseId) * plot.Meta.SlopeX + plot.Meta.InterceptX)
                    x2 = CInt(PlotRenderer.ScaleValue(plotData(previousPoint(grp)).X, plot.AxisTop.Scale, plot.AxisTop.LogBaseId) * plot.Meta.SlopeX + plot.Meta.InterceptX)
                    y1 = CInt(PlotRenderer.ScaleValue(plotData(current).Y, plot.AxisLeft.Scale, plot.AxisLeft.LogBaseId) * plot.Meta.SlopeY + plot.Meta.InterceptY)
                    y2 = CInt(PlotRenderer.ScaleValue(plotData(previousPoint(grp)).Y, plot.AxisLeft.Scale, plot.AxisLeft.LogBaseId) * plot.Meta.SlopeY + plot.Meta.InterceptY)

                    Call AxisTickCalculator.DrawLine(2, x1, y1, x2, y2, plot.ConnLine.Line, plot.Symbols, gr)
                End If
                previousPoint(grp) = current
            Next connIndex

            ' The connecting-line layer ends here. When PointCount is 0 the condition fails and
            ' execution falls through instead.
            Exit Sub
        End If


        ' The horizontal mean line uses the left axis with code 1, and the vertical one below uses
        ' the top axis with code 0. Groups with no valid points are skipped.
        If plot.MeanLineHort.Active <> 0 And mode = 21 Then

            For grp = 1 To numGroups
                If fits(grp).Count > 0 Then
                    Call DrawReferenceLine(1, grp, fits(grp), plot.MeanLineHort, plot.Meta, plot.AxisLeft, plot.Symbols, gr)
                End If
            Next grp

            Exit Sub
        End If


        If plot.MeanLineVert.Active <> 0 And mode = 20 Then

            For grp = 1 To numGroups
                If fits(grp).Count > 0 Then
                    Call DrawReferenceLine(0, grp, fits(grp), plot.MeanLineVert, plot.Meta, plot.AxisTop, plot.Symbols, gr)
                End If
            Next grp

            Exit Sub
        End If


        ' Code 1 is passed for the CLInd layer (mode 18) and code 2 for the CLMean layer (mode
        ' 17). Both are called for every group, whatever its count.
        If plot.CLInd.Active <> 0 And mode = 18 Then
            For grp = 1 To numGroups
                Call DrawConfidenceLimits(1, grp, fits(grp), gr, plot)
            Next grp

            Exit Sub
        End If


        If plot.CLMean.Active <> 0 And mode = 17 Then
            For grp = 1 To numGroups
                Call DrawConfidenceLimits(2, grp, fits(grp), gr, plot)
            Next grp

            Exit Sub
        End If


        If worker.CancellationPending = True Then
            Exit Sub
        End If


        ' Exactly one smoothing method runs per call, chosen by mode: 22 polynomial, 23 Lowess, 24
        ' median smoothing, 25 spline. Each is fitted to one group's valid points at a time.
        smooth = False
        If plot.Lowess.Active > 0 And mode = 23 Then smooth = True
        If plot.Poly.Active > 0 And mode = 22 Then smooth = True
        If plot.MedSmooth.Active > 0 And mode = 24 Then smooth = True
        If plot.Spline.Active > 0 And mode = 25 Then smooth = True
        If smooth = True Then
            ReDim minX(numGroups)
            ReDim maxX(numGroups)
            For curveGroup = 1 To numGroups

                If worker.CancellationPending = True Then Exit Sub
                groupCount = 0
                ' xs and ys are reallocated for each group at full length and filled from index 1.
                ' groupCount marks how much of them holds that group's points.
                ReDim xs(numPoints)
                ReDim ys(numPoints)
                maxX(curveGroup) = -1.0E+308 : minX(curveGroup) = 1.0E+308
                For fitIndex = 1 To numPoints
                    xValue = PlotRenderer.ScaleValue(plotData(fitIndex).X, plot.AxisTop.Scale, plot.AxisTop.LogBaseId)
                    yValue = PlotRenderer.ScaleValue(plotData(fitIndex).Y, plot.AxisLeft.Scale, plot.AxisLeft.LogBaseId)
                    grp = Abs(plotData(fitIndex).Group)
                    If grp = 0 Then grp = 1
                    If xValue <> -1.7E+308 And yValue <> -1.7E+308 And grp = curveGroup Then
                        If xValue < minX(curveGroup) Then minX(curveGroup) = xValue
                        If xValue > maxX(curveGroup) Then maxX(curveGroup) = xValue
                        groupCount = groupCount + 1
                        xs(groupCount) = xValue : ys(groupCount) = yValue
                    End If
                Next fitIndex


                ' A group needs more than three valid points before any curve is fitted. Each
                ' fitter sets an error flag, and the curve is drawn only when that flag stays 0.
                If groupCount > 3 Then
                    polyError = 0
                    If plot.Poly.Active <> 0 And mode = 22 Then
                        ' The polynomial fit is bounded by the top axis reference range. The
                        ' result is drawn with NumCalcs points and first argument 0.
                        Call Smoothing.FitPolynomialCurve(groupCount, plot.Poly, plot.AxisTop.Ref.Minimum, plot.AxisTop.Ref.Maximum, xs, ys, curveX, curveY, polyError)
                        If polyError = 0 Then Call DrawSmoothedCurve(0, plot.Poly.NumCalcs, curveGroup, curveX, curveY, plot.Poly.Line, plot.Meta, plot.Symbols, gr)
                    End If


                    splineError = 0
                    If plot.Spline.Active <> 0 And mode = 25 Then
                        Call Smoothing.FitCurveSeries(groupCount, plot.Spline.NumCalcs, plot.Spline.Option1 + 1, xs, ys, curveX, curveY, splineError)
                        If splineError = 0 Then Call DrawSmoothedCurve(0, plot.Spline.NumCalcs, curveGroup, curveX, curveY, plot.Spline.Line, plot.Meta, plot.Symbols, gr)
                    End If


                    medianError = 0
                    If plot.MedSmooth.Active <> 0 And mode = 24 Then
                        Call Smoothing.SmoothSeries(groupCount, plot.MedSmooth.Option1, xs, ys, curveX, curveY, medianError)
                        ' The median smoother's output is drawn with groupCount points and first
                        ' argument 1, unlike the other three methods, which draw NumCalcs points.
                        If medianError = 0 Then Call DrawSmoothedCurve(1, groupCount, curveGroup, curveX, curveY, plot.MedSmooth.Line, plot.Meta, plot.Symbols, gr)
                    End If


                    lowessError = 0
                    If plot.Lowess.Active <> 0 And mode = 23 Then
                        fitInput.Rows = groupCount
                        ' Option2 is a percentage turned into a fraction and clamped to
                        ' 0.01..0.99. For example, 50 gives 0.5, 0 gives 0.01 and 150 gives 0.99.
                        fitInput.Weight = plot.Lowess.Option2 / 100.0#
                        If fitInput.Weight < 0.01 Then fitInput.Weight = 0.01
                        If fitInput.Weight > 0.99 Then fitInput.Weight = 0.99
                        fitInput.Columns = plot.Lowess.Option3
                        fitInput.Total = plot.Lowess.Option1 + 1
                        ' The group's largest X goes into Deviation and its smallest into
                        ' Variance, in the form SmoothCurve takes them.
                        fitInput.Deviation = maxX(curveGroup)
                        fitInput.Variance = minX(curveGroup)
                        fitInput.Index = plot.Lowess.NumCalcs

                        Call Smoothing.SmoothCurve(fitInput, xs, ys, curveX, curveY, lowessError)
                        If lowessError = 0 Then Call DrawSmoothedCurve(0, plot.Lowess.NumCalcs, curveGroup, curveX, curveY, plot.Lowess.Line, plot.Meta, plot.Symbols, gr)
                    End If

                End If
            Next curveGroup
            Exit Sub
        End If


        ' Axis limits are scaled like the data and converted to pixels with TextMeasure.Con_Y and
        ' each axis's own intercept and slope. X uses the top axis for both the limits and the
        ' points.
        leftMin = PlotRenderer.ScaleValue(plot.AxisLeft.Ref.Minimum, plot.AxisLeft.Scale, plot.AxisLeft.LogBaseId)
        topMin = PlotRenderer.ScaleValue(plot.AxisTop.Ref.Minimum, plot.AxisTop.Scale, plot.AxisTop.LogBaseId)
        leftMax = PlotRenderer.ScaleValue(plot.AxisLeft.Ref.Maximum, plot.AxisLeft.Scale, plot.AxisLeft.LogBaseId)
        topMax = PlotRenderer.ScaleValue(plot.AxisTop.Ref.Maximum, plot.AxisTop.Scale, plot.AxisTop.LogBaseId)


        yMinPix = CInt(TextMeasure.Con_Y(leftMin, leftMin, plot.AxisLeft.Intercept, plot.AxisLeft.Slope))
        yMaxPix = CInt(TextMeasure.Con_Y(leftMax, leftMax, plot.AxisLeft.Intercept, plot.AxisLeft.Slope))
        xMinPix = CInt(TextMeasure.Con_Y(topMin, topMin, plot.AxisTop.Intercept, plot.AxisTop.Slope))
        xMaxPix = CInt(TextMeasure.Con_Y(topMax, topMax, plot.AxisTop.Intercept, plot.AxisTop.Slope))


        barsActive = 0
        ' Bar layouts are built once per side before the point loop. Orientation 0 is used for
        ' left and right and 1 for top and bottom, giving per-group arrays that the loop indexes
        ' by grp.
        If plot.DataBarLeft.Active <> 0 And mode = 12 Then
            barsActive = 1
            Call TextMeasure.InitDataBars(0, numGroups, plot.DataBarLeft, leftBars, leftBarLines, plot.Symbols)
        End If
        If plot.DataBarRight.Active <> 0 And mode = 12 Then
            barsActive = 1
            Call TextMeasure.InitDataBars(0, numGroups, plot.DataBarRight, rightBars, rightBarLines, plot.Symbols)
        End If
        If plot.DataBarTop.Active <> 0 And mode = 12 Then
            barsActive = 1
            Call TextMeasure.InitDataBars(1, numGroups, plot.DataBarTop, topBars, topBarLines, plot.Symbols)
        End If
        If plot.DataBarBottom.Active <> 0 And mode = 12 Then
            barsActive = 1
            Call TextMeasure.InitDataBars(1, numGroups, plot.DataBarBottom, bottomBars, bottomBarLines, plot.Symbols)
        End If


        If worker.CancellationPending = True Then
            Exit Sub
        End If


        ' Each tick structure is reset, so sides that are not active hold no leftover settings.
        leftTick = Nothing
        rightTick = Nothing
        topTick = Nothing
        bottomTick = Nothing

        ticksActive = 0
        If plot.DataTickLeft.Active <> 0 And mode = 14 Then
            ticksActive = 1
            Call InitLineGroups(100, 0, 0, 0, 1, 1, Color.Black, leftTick)
        End If
        If plot.DataTickRight.Active <> 0 And mode = 14 Then
            ticksActive = 1
            Call InitLineGroups(100, 0, 0, 0, 1, 1, Color.Black, rightTick)
        End If
        If plot.DataTickTop.Active <> 0 And mode = 14 Then
            ticksActive = 1
            Call InitLineGroups(100, 1, 0, 0, 1, 1, Color.Black, topTick)
        End If
        If plot.DataTickBottom.Active <> 0 And mode = 14 Then
            ticksActive = 1
            Call InitLineGroups(100, 1, 0, 0, 1, 1, Color.Black, bottomTick)
        End If

        If ticksActive = 1 Then
            For grp = 1 To numGroups
                If plot.DataTickLeft.Active <> 0 Then
                    ' Each group's tick style combines the side's axis line group 0 with that
                    ' group's symbol settings. Left and right ticks use 180 and top and bottom
                    ' ticks use 90.
                    Call TextMeasure.InitDataTick(grp, plot.DataTickLeft, leftTick, plot.AxisLeft.Line.Group(0), plot.Symbols.Group(grp), 180.0F)
                End If
                If plot.DataTickRight.Active <> 0 Then
                    Call TextMeasure.InitDataTick(grp, plot.DataTickRight, rightTick, plot.AxisRight.Line.Group(0), plot.Symbols.Group(grp), 180.0F)
                End If
                If plot.DataTickTop.Active <> 0 Then
                    Call TextMeasure.InitDataTick(grp, plot.DataTickTop, topTick, plot.AxisTop.Line.Group(0), plot.Symbols.Group(grp), 90.0F)
                End If
                If plot.DataTickBottom.Active <> 0 Then
                    Call TextMeasure.InitDataTick(grp, plot.DataTickBottom, bottomTick, plot.AxisBottom.Line.Group(0), plot.Symbols.Group(grp), 90.0F)
                End If
            Next grp
        End If


        ' Pixel edges of the plot area, pushed outward by the Meta extension amounts. Bars, data
        ' lines and ticks reach these edges rather than the bare axis limits.
        leftEdge = xMinPix - plot.Meta.ExtendXLeft
        rightEdge = xMaxPix + plot.Meta.ExtendXRight

        topEdge = yMaxPix - plot.Meta.ExtendYBottom
        bottomEdge = yMinPix + plot.Meta.ExtendYTop


        ' Final pass for the per-point layers: bars, data lines, ticks, residuals and symbols.
        ' Only the block matching mode draws anything.
        For drawIndex = 1 To numPoints
            If drawIndex Mod 1000 = 0 Then
                If worker.CancellationPending = True Then
                    Exit Sub
                End If
            End If


            xValue = PlotRenderer.ScaleValue(plotData(drawIndex).X, plot.AxisTop.Scale, plot.AxisTop.LogBaseId)
            yValue = PlotRenderer.ScaleValue(plotData(drawIndex).Y, plot.AxisLeft.Scale, plot.AxisLeft.LogBaseId)
            grp = Abs(plotData(drawIndex).Group)
            If grp = 0 Then grp = 1
            If (xValue <> -1.7E+308 And yValue <> -1.7E+308) Then

                ' The unrounded Single pixel position is kept for symbols, and a rounded Integer
                ' copy is used for lines and bars.
                pixelX = CSng(TextMeasure.Con_Y(xValue, xValue, plot.AxisTop.Intercept, plot.AxisTop.Slope))
                pixelY = CSng(TextMeasure.Con_Y(yValue, yValue, plot.AxisLeft.Intercept, plot.AxisLeft.Slope))
                px = CInt(pixelX)
                py = CInt(pixelY)


                If mode = 12 Then
                    ' Draw the left/right/top/bottom data bars
                    If plot.DataBarLeft.Active <> 0 Then
                        ' Side codes 0 to 3 stand for left, right, top and bottom. Each bar gets
                        ' the point's pixel, the plot bounds with its own edge extended, and that
                        ' side's axis line width and active flag.
                        Call TextMeasure.DrawDataBar(0, grp, px, leftEdge, xMaxPix, py, yMinPix, yMaxPix, plot.AxisLeft.Line.Group(0).Style.Width, plot.AxisLeft.Line.Active, plot.DataBarLeft, leftBars(grp), leftBarLines(grp), gr)
                    End If
                    If plot.DataBarRight.Active <> 0 Then
                        Call TextMeasure.DrawDataBar(1, grp, px, xMinPix, rightEdge, py, yMinPix, yMaxPix, plot.AxisRight.Line.Group(0).Style.Width, plot.AxisRight.Line.Active, plot.DataBarRight, rightBars(grp), rightBarLines(grp), gr)
                    End If
                    If plot.DataBarTop.Active <> 0 Then
                        Call TextMeasure.DrawDataBar(2, grp, px, xMinPix, xMaxPix, py, yMinPix, topEdge, plot.AxisTop.Line.Group(0).Style.Width, plot.AxisTop.Line.Active, plot.DataBarTop, topBars(grp), topBarLines(grp), gr)
                    End If
                    If plot.DataBarBottom.Active <> 0 Then
                        Call TextMeasure.DrawDataBar(3, grp, px, xMinPix, xMaxPix, py, bottomEdge, yMaxPix, plot.AxisBottom.Line.Group(0).Style.Width, plot.AxisBottom.Line.Active, plot.DataBarBottom, bottomBars(grp), bottomBarLines(grp), gr)
                    End If
                End If


                'Data lines
                If mode = 13 Then
                    If plot.DataLineLeft.Active <> 0 Then
                        plot.DataLineLeft.Line.Grp = grp
                        ' When the axis line is shown, the connector end moves inward by half its
                        ' width. CInt rounds half to even, so a width of 3 gives 2 and a width of
                        ' 5 also gives 2.
                        If plot.AxisLeft.Line.Active = 0 Then halfWidth = 0 Else halfWidth = CInt(plot.AxisLeft.Line.Group(0).Style.Width / 2.0#)
                        Call AxisTickCalculator.DrawConnector(0, leftEdge + halfWidth, py, px, py, plot.DataLineLeft.Line, plot.DataLineLeft.LineAddEnds, plot.Symbols, gr)
                    End If
                    If plot.DataLineRight.Active <> 0 Then
                        plot.DataLineRight.Line.Grp = grp
                        If plot.AxisRight.Line.Active = 0 Then halfWidth = 0 Else halfWidth = CInt(plot.AxisRight.Line.Group(0).Style.Width / 2.0#)
                        Call AxisTickCalculator.DrawConnector(0, px, py, rightEdge - halfWidth, py, plot.DataLineRight.Line, plot.DataLineRight.LineAddEnds, plot.Symbols, gr)
                    End If
                    If plot.DataLineTop.Active <> 0 Then
                        plot.DataLineTop.Line.Grp = grp
                        If plot.AxisTop.Line.Active = 0 Then halfWidth = 0 Else halfWidth = CInt(plot.AxisTop.Line.Group(0).Style.Width / 2.0#)
                        Call AxisTickCalculator.DrawConnector(1, px, py, px, topEdge + halfWidth, plot.DataLineTop.Line, plot.DataLineTop.LineAddEnds, plot.Symbols, gr)
                    End If
                    If plot.DataLineBottom.Active <> 0 Then
                        plot.DataLineBottom.Line.Grp = grp
                        If plot.AxisBottom.Line.Active = 0 Then halfWidth = 0 Else halfWidth = CInt(plot.AxisBottom.Line.Group(0).Style.Width / 2.0#)
                        Call AxisTickCalculator.DrawConnector(1, px, py, px, bottomEdge - halfWidth, plot.DataLineBottom.Line, plot.DataLineBottom.LineAddEnds, plot.Symbols, gr)
                    End If
                End If


                ' Draw the left/right/top/bottom data ticks
                If mode = 14 Then
                    If plot.DataTickLeft.Active <> 0 Then
                        leftTick.Grp = grp
                        If plot.AxisLeft.Line.Active = 0 Then halfWidth = 0 Else halfWidth = CInt(plot.AxisLeft.Line.Group(0).Style.Width / 2.0#)
                        ' ComputeOffsets turns the tick's position, length, the axis half-width
                        ' and the edge into tickStart and tickEnd. The first argument is 1 for
                        ' left and top and 0 for right and bottom.
                        Call ComputeOffsets(1, plot.DataTickLeft.Position, halfWidth, plot.DataTickLeft.Length, leftEdge, tickStart, tickEnd)
                        Call AxisTickCalculator.DrawLine(0, tickStart, py, tickEnd, py, leftTick, plot.Symbols, gr)
                    End If


                    If plot.DataTickRight.Active <> 0 Then
                        rightTick.Grp = grp
                        If plot.AxisRight.Line.Active = 0 Then halfWidth = 0 Else halfWidth = CInt(plot.AxisRight.Line.Group(0).Style.Width / 2.0#)
                        Call ComputeOffsets(0, plot.DataTickRight.Position, halfWidth, plot.DataTickRight.Length, rightEdge, tickStart, tickEnd)
                        Call AxisTickCalculator.DrawLine(0, tickStart, py, tickEnd, py, rightTick, plot.Symbols, gr)
                    End If


                    If plot.DataTickTop.Active <> 0 Then
                        topTick.Grp = grp
                        If plot.AxisTop.Line.Active = 0 Then halfWidth = 0 Else halfWidth = CInt(plot.AxisTop.Line.Group(0).Style.Width / 2.0#)
                        Call ComputeOffsets(1, plot.DataTickTop.Position, halfWidth, plot.DataTickTop.Length, topEdge, tickStart, tickEnd)
                        Call AxisTickCalculator.DrawLine(1, px, tickStart, px, tickEnd, topTick, plot.Symbols, gr)
                    End If


                    If plot.DataTickBottom.Active <> 0 Then
                        bottomTick.Grp = grp
                        If plot.AxisBottom.Line.Active = 0 Then halfWidth = 0 Else halfWidth = CInt(plot.AxisBottom.Line.Group(0).Style.Width / 2.0#)
                        Call ComputeOffsets(0, plot.DataTickBottom.Position, halfWidth, plot.DataTickBottom.Length, bottomEdge, tickStart, tickEnd)
                        Call AxisTickCalculator.DrawLine(1, px, tickStart, px, tickEnd, bottomTick, plot.Symbols, gr)
                    End If
                End If


                ' Draw the resid line
                If mode = 15 Then
                    If plot.ResidLine.Active <> 0 Then
                        plot.ResidLine.Line.Grp = grp
                        ' The predicted Y comes from the group's fitted intercept and slope at the
                        ' point's scaled X, clamped to the left axis reference range. Example:
                        ' intercept 2, slope 0.5 and x=10 give 7, and an axis maximum of 6 clamps
                        ' it to 6.
                        predicted = fits(grp).Intercept + fits(grp).Slope * xValue
                        If predicted > plot.AxisLeft.Ref.Maximum Then predicted = plot.AxisLeft.Ref.Maximum
                        If predicted < plot.AxisLeft.Ref.Minimum Then predicted = plot.AxisLeft.Ref.Minimum
                        residPix = CInt(predicted * plot.Meta.SlopeY + plot.Meta.InterceptY)
                        ' The residual is a vertical segment at the point's X, from the point down
                        ' or up to the fitted value in pixels.
                        Call AxisTickCalculator.DrawLine(2, px, py, px, residPix, plot.ResidLine.Line, plot.Symbols, gr)
                    End If
                End If


                ' Draw the symbols
                If mode = 19 Then
                    ' Symbols are drawn only when ShowSymbols is exactly 1. They are placed at the
                    ' unrounded Single coordinates, in each group's own symbol style.
                    If plot.Symbols.ShowSymbols = 1 Then Call DrawSymbol(plot.Symbols.Group(grp), pixelX, pixelY, gr)
                End If


            End If
        Next drawIndex

    End Sub

End Module
