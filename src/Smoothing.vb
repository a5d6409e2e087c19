' Provides the numeric helpers behind the plots: picking an unused output file name, widening and
' rounding axis ranges, building numeric format patterns, and several curve fits that turn
' scattered (x,y) data into evenly spaced output points. The local-regression path runs
' SmoothCurve, then LocalRegressionEstimate once per output x, then FitWeightedLine. The spline
' path runs FitCurveSeries, then ComputeEndConditions and ComputeSplineCoefficients (which uses
' ComputeDividedDifferences) to get knot slopes, then FitBoundedCurve and ApplyMonotonePass, which
' call EvaluateSplineSegment per knot interval. FitPolynomialCurve and SmoothSeries (with
' SmoothRunningMean) work on their own. Most arrays are used from index 1, and -1.7E+308 marks a
' missing point or a failed estimate.
Imports System.Math
Imports System.Reflection

Module Smoothing
    ''' <summary>
    ''' Shared across all calls and never reset in this module, so file numbers keep rising for the
    ''' life of the program; the first candidate uses 11 because NextUniqueName increments before
    ''' building a name.
    ''' </summary>
    Public NameCounter As Integer = 10

    ''' <summary>
    ''' Builds baseName plus the counter plus a string-table suffix, passes it through
    ''' PlotRenderer.BuildFilePath, and keeps incrementing until FileNameHelper.FileExists returns
    ''' 0. For example, with the counter at 10 and files numbered 11 and 12 already present, it
    ''' returns the path for 13 and leaves the counter at 13, so the next call starts at 14.
    ''' </summary>
    Public Function NextUniqueName(ByVal baseName As String) As String
        NameCounter = NameCounter + 1
        Dim fileName As String = PlotRenderer.BuildFilePath(baseName & NameCounter.ToString() & StringTable.GetResourceString(154733))
        Do While FileNameHelper.FileExists(fileName) <> 0
            NameCounter = NameCounter + 1
            fileName = PlotRenderer.BuildFilePath(baseName & NameCounter.ToString() & StringTable.GetResourceString(154733))
        Loop
        Return fileName
    End Function

    Public Function BuildPanelLabel(ByRef settingsY As PanelObjects.SettingsSetY, ByRef settingsR As PanelObjects.SettingsSetR, ByRef scatterType As PlotStructures.ScatterPlotType, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef xValues() As Object, ByRef yValues() As Object, ByRef numbers() As Double, ByRef counts() As Integer, ByRef labels() As String, ByRef title As String, ByRef xLabel As String, ByRef yLabel As String, ByRef captions() As String, ByRef frm As Pass2023.PanelFrm) As String
        Return Nothing
    End Function

    Public Function BuildPanelCaption(ByRef settingsY As PanelObjects.SettingsSetY, ByRef settingsR As PanelObjects.SettingsSetR, ByRef scatterType As PlotStructures.ScatterPlotType, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef xValues() As Object, ByRef yValues() As Object, ByRef numbers() As Double, ByRef counts() As Integer, ByRef labels() As String, ByRef title As String, ByRef xLabel As String, ByRef yLabel As String, ByRef captions() As String, ByRef frm As Pass2023.PanelFrm) As String
        Return Nothing
    End Function

    ''' <summary>
    ''' Makes low strictly less than high: reversed bounds are swapped, and equal bounds become a
    ''' unit-wide interval centred on the value, e.g. 3 and 3 become 2.5 and 3.5.
    ''' </summary>
    Public Sub OrderRange(ByRef low As Double, ByRef high As Double)
        If low > high Then
            MathHelper.Swap(low, high)
        ElseIf low = high Then
            low = low - 0.5
            high = low + 1
        End If
    End Sub

    ''' <summary>
    ''' Evaluates the cubic Hermite polynomial that matches y0 with slope0 at x0 and y1 with slope1
    ''' at x1, writing values and first derivatives in place for xs(firstIndex) to
    ''' xs(firstIndex+pointCount-1). outside(1) counts points left of the interval and outside(2)
    ''' points right of it; those points are still extrapolated. status is 0 on success, -1 when
    ''' pointCount &lt; 1 and -2 when x0 = x1; in both failure cases outside is left untouched.
    ''' </summary>
    Public Sub EvaluateSplineSegment(ByRef x0 As Double, ByRef x1 As Double, ByRef y0 As Double, ByRef y1 As Double, ByRef slope0 As Double, ByRef slope1 As Double, ByRef pointCount As Integer, ByRef firstIndex As Integer, ByRef xs() As Double, ByRef ys() As Double, ByRef derivs() As Double, ByRef outside() As Integer, ByRef status As Integer)
        If pointCount >= 1 Then
            Dim quad As Double
            Dim quad2 As Double
            Dim cubic As Double
            Dim cubic3 As Double
            Dim d0 As Double
            Dim d1 As Double
            Dim secant As Double
            Dim width As Double
            Dim idx As Integer
            Dim dx As Double
            Dim upper As Double
            Dim lower As Double
            ' width may be negative; lower and upper then bound dx to the interval between 0 and
            ' width whichever way round the knots are given.
            width = x1 - x0
            If width <> 0.0# Then
                status = 0
                outside(1) = 0
                outside(2) = 0
                If width < 0.0# Then
                    lower = width
                Else
                    lower = 0.0#
                End If
                If width > 0.0# Then
                    upper = width
                Else
                    upper = 0.0#
                End If
                ' Cubic coefficients in powers of dx: secant is the chord slope, d0 and d1 are the
                ' end-slope excesses over it per unit width. Example: x0=0, x1=2, y0=0, y1=4,
                ' slope0=0, slope1=4 gives secant 2, d0=-1, d1=1, quad 1, cubic 0, so y = dx²,
                ' which hits 4 with slope 4 at dx = 2.
                secant = (y1 - y0) / width
                d0 = (slope0 - secant) / width
                d1 = (slope1 - secant) / width
                quad = -(d0 + d0 + d1)
                quad2 = quad + quad
                cubic = (d0 + d1) / width
                cubic3 = cubic + cubic + cubic
                For idx = firstIndex To pointCount + firstIndex - 1
                    dx = xs(idx) - x0
                    ys(idx) = y0 + dx * (slope0 + dx * (quad + dx * cubic))
                    ' Derivative of the same Horner form: 2*quad and 3*cubic are the precomputed
                    ' quad2 and cubic3.
                    derivs(idx) = slope0 + dx * (quad2 + dx * cubic3)
                    If dx < lower Then outside(1) = outside(1) + 1
                    If dx > upper Then outside(2) = outside(2) + 1
                Next
            Else
                GoTo ZeroWidth
            End If
        Else
            status = -1
        End If
        Exit Sub
ZeroWidth:
        status = -2
    End Sub

    ''' <summary>
    ''' Turns value*factor into two integer bounds using Int (floor, also for negatives). Both equal
    ''' floor+1 when the fractional part is at least 0.25; otherwise low is one less. Example:
    ''' 0.23*10 = 2.3 gives 3 and 3, while 0.5*10 = 5.0 gives 5 and 6.
    ''' </summary>
    Public Sub ComputeBounds(ByVal value As Double, ByVal factor As Double, ByRef low As Integer, ByRef high As Integer)
        Dim lowRaw As Double
        Dim highRaw As Double
        lowRaw = value * factor + 0.75
        highRaw = value * factor + 1.0#
        low = Int(lowRaw)
        high = Int(highRaw)
    End Sub

    ''' <summary>
    ''' Same computation as the Double overload, with the Integer count widened to Double first.
    ''' </summary>
    Public Sub ComputeBounds(ByVal value As Double, ByVal count As Integer, ByRef low As Integer, ByRef high As Integer)
        Dim countValue As Double
        Dim lowRaw As Double
        Dim highRaw As Double
        countValue = count
        lowRaw = value * countValue + 0.75
        highRaw = value * countValue + 1.0#
        low = Int(lowRaw)
        high = Int(highRaw)
    End Sub

    ''' <summary>
    ''' Maps a symmetric (row, col) pair to a 1-based packed lower-triangle index, so (1,1)=1,
    ''' (2,1)=2, (2,2)=3, (3,1)=4; (3,2) gives (9-3)\2+2 = 5, and (2,3) gives the same 5.
    ''' </summary>
    Public Sub ComputePairIndex(ByRef row As Integer, ByRef col As Integer, ByRef index As Integer)
        If row >= col Then
            index = ((row * row - row) \ 2) + col
        Else
            index = ((col * col - col) \ 2) + row
        End If
    End Sub

    ''' <summary>
    ''' Estimates y at x = fit.Mean from the fit.Remaining points nearest to it. Each point gets a
    ''' tricube distance weight, FitWeightedLine fits a weighted line or quadratic (fit.Total = 2
    ''' selects quadratic), and fit.Columns robustness passes then downweight large residuals and
    ''' refit. It returns -1.7E+308 when there are fewer than 3 rows, when Remaining &lt; 1, or when
    ''' fit.Mean is not bracketed by the data on both sides.
    ''' </summary>
    Public Function LocalRegressionEstimate(ByRef fit As DropoutTables.LocalFitInput, ByRef xs() As Double, ByRef ys() As Double) As Double
        Dim intercept As Double
        Dim slope As Double
        Dim curvature As Double
        Dim distances() As Double
        Dim maxDistance As Double
        Dim minDistance As Double
        Dim order() As Integer
        Dim residualOrder() As Integer
        Dim iteration As Integer
        Dim idx As Integer
        Dim pointIdx As Integer
        Dim estimate As Double = -1.7E+308
        If fit.Rows > 0 Then
            ReDim distances(fit.Rows)
            Dim hasAbove As Integer
            Dim hasBelow As Integer
            Dim residuals() As Double
            Dim scale As Double
            Dim ratio As Double
            Dim weight As Double
            Dim weights() As Double
            ReDim weights(fit.Remaining)
            ReDim residuals(fit.Remaining)
            If fit.Rows < 3 Or (fit.Remaining < 1) Then
                estimate = -1.7E+308
            Else
                Dim xValue As Double
                hasBelow = 0
                hasAbove = 0
                ' Requires data at or below and at or above fit.Mean, so the estimate is an
                ' interpolation, never an extrapolation past the data.
                For idx = 1 To fit.Rows
                    distances(idx) = Abs(fit.Mean - xs(idx))
                    If fit.Mean >= xs(idx) Then hasBelow = 1
                    If fit.Mean <= xs(idx) Then hasAbove = 1
                Next
                If hasBelow = 0 Or (hasAbove = 0) Then
                    estimate = -1.7E+308
                Else
                    ' order is read as ascending by distance: order(1) gives the nearest point and
                    ' order(Remaining) the bandwidth distance, so the farthest point used gets
                    ' weight 0.
                    ArrayHelpers.SortIndex(fit.Rows, distances, order)
                    maxDistance = distances(order(fit.Remaining))
                    minDistance = distances(order(1))
                    For idx = 1 To fit.Remaining
                        ' When all neighbours are equally distant (including all at distance 0),
                        ' the tricube would be undefined or zero everywhere, so equal weights of 1
                        ' are used.
                        If maxDistance = 0.0# Or (maxDistance = minDistance) Then
                            weight = 1.0#
                        Else
                            ' Tricube weight (1 - r³)³ with r = distance / maxDistance; e.g. r =
                            ' 0.5 gives 1 - 0.125 = 0.875, cubed about 0.67.
                            weight = (distances(order(idx))) / maxDistance
                            weight = 1.0# - (weight * weight * weight)
                            weight = weight * weight * weight
                        End If
                        weights(idx) = weight
                    Next
                    FitWeightedLine(fit.Remaining, fit.Total, xs, ys, weights, order, intercept, slope, curvature)
                    If fit.Columns > 0 Then
                        ' Each robustness pass recomputes absolute residuals against the current
                        ' fit for the same neighbour set; weights(idx) and residuals(idx) both
                        ' follow the distance rank idx, so they stay aligned.
                        For iteration = 1 To fit.Columns
                            ReDim residuals(fit.Remaining)
                            For idx = 1 To fit.Remaining
                                pointIdx = order(idx)
                                xValue = xs(pointIdx)
                                If curvature <> 0.0# Then
                                    residuals(idx) = System.Math.Abs(((ys(pointIdx)) - intercept - slope * xValue - curvature * xValue * xValue))
                                Else
                                    residuals(idx) = System.Math.Abs(((ys(pointIdx)) - intercept - slope * xValue))
                                End If
                            Next
                            ArrayHelpers.SortIndex(fit.Remaining, residuals, residualOrder)
                            ' Scale is six times the middle absolute residual; CInt rounds .5 to
                            ' even, so for 4 points the index is 2 and for 6 points it is 4.
                            scale = residuals(residualOrder(CInt((fit.Remaining + 1) / 2))) * 6.0#
                            ' If the median residual is zero, the weights are left as they are
                            ' rather than divided by zero.
                            If scale > 0.0# Then
                                For idx = 1 To fit.Remaining
                                    ratio = residuals(idx) / scale
                                    ' Bisquare factor (1 - u²)² with u = residual / scale, e.g. u
                                    ' = 0.5 gives 0.75² = 0.5625; residuals at or beyond the scale
                                    ' get weight 0. Factors multiply onto the existing weights, so
                                    ' they accumulate across passes.
                                    If ratio < 1.0# Then
                                        ratio = 1.0# - (ratio * ratio)
                                        ratio = ratio * ratio
                                    Else
                                        ratio = 0.0#
                                    End If
                                    weights(idx) = (weights(idx)) * ratio
                                Next
                            End If
                            FitWeightedLine(fit.Remaining, fit.Total, xs, ys, weights, order, intercept, slope, curvature)
                        Next
                    End If
                    ' A curvature of exactly 0 means the line branch applied, or the quadratic
                    ' branch fell back to a line.
                    If curvature <> 0.0# Then
                        estimate = intercept + (slope * fit.Mean) + (curvature * fit.Mean * fit.Mean)
                    Else
                        estimate = intercept + (slope * fit.Mean)
                    End If
                End If
            End If
        End If
        Return estimate
    End Function

    ''' <summary>
    ''' Weighted least squares over the points order(1..count), with weights indexed by rank
    ''' (weights(idx) goes with xs(order(idx))). degree 2 fits intercept + slope*x + curvature*x²
    ''' and any other degree fits a straight line. Degenerate data falls back to a line, then to the
    ''' weighted mean, and to all zeros when the total weight is negligible.
    ''' </summary>
    Public Sub FitWeightedLine(ByRef count As Integer, ByRef degree As Integer, ByRef xs() As Double, ByRef ys() As Double, ByRef weights() As Double, ByRef order() As Integer, ByRef intercept As Double, ByRef slope As Double, ByRef curvature As Double)
        Dim tolerance As Double
        Dim determinant As Double
        Dim idx As Integer
        Dim pointIdx As Integer
        Dim weightSum, w, wx, xv, sxx, sxq, meanX As Double
        Dim sxy, qv, sqq, meanX2, sqy, yv, meanY As Double
        ' The tolerance is floored at 1E-20 so the threshold tests below still reject exact zeros
        ' when Globals.Tolerance2 is 0 or tiny.
        tolerance = Globals.Tolerance2
        If tolerance < 1.0E-20 Then tolerance = 1.0E-20
        If degree = 2 Then
            ' First pass: weighted means of x, x² and y, so the second pass can work with centred
            ' values and keep the normal equations well scaled.
            meanX = 0.0#
            meanX2 = 0.0#
            meanY = 0.0#
            weightSum = 0.0#
            For idx = 1 To count
                pointIdx = order(idx)
                w = weights(idx)
                xv = xs(pointIdx)
                yv = (ys(pointIdx))
                wx = w * xv
                meanX = meanX + wx
                meanX2 = meanX2 + wx * xv
                meanY = meanY + (w * yv)
                weightSum = weightSum + w
            Next
            If weightSum > tolerance Then
                meanY /= weightSum
                meanX /= weightSum
                meanX2 /= weightSum
                sxx = 0.0#
                sxq = 0.0#
                sqq = 0.0#
                sxy = 0.0#
                sqy = 0.0#
                ' Second pass: weighted centred sums of squares and cross-products, with x and q =
                ' x² treated as two separate regressors.
                For idx = 1 To count
                    pointIdx = order(idx)
                    w = weights(idx)
                    xv = xs(pointIdx) - meanX
                    qv = xs(pointIdx) * xs(pointIdx) - meanX2
                    yv = (ys(pointIdx)) - meanY
                    sxx = sxx + w * xv * xv
                    sxq = sxq + w * xv * qv
                    sqq = sqq + w * qv * qv
                    sxy = sxy + w * xv * yv
                    sqy = sqy + w * qv * yv
                Next
                ' Solves the 2x2 centred normal equations by Cramer's rule; the intercept then
                ' follows from the means, because the fitted surface passes through the weighted
                ' centroid.
                determinant = sxx * sqq - sxq * sxq
                If determinant > tolerance Then
                    slope = (sqq * sxy - sxq * sqy) / determinant
                    curvature = (sxx * sqy - sxq * sxy) / determinant
                    intercept = meanY - slope * meanX - curvature * meanX2
                ElseIf sxx > tolerance Then
                    curvature = 0.0#
                    If (System.Math.Abs(sxx) > tolerance) Then
                        slope = sxy / sxx
                        intercept = meanY - slope * meanX
                    Else
                        intercept = meanY
                        slope = 0.0#
                    End If
                Else
                    intercept = meanY
                    slope = 0.0#
                    curvature = 0.0#
                End If
            Else
                ' No usable weight: all coefficients are zero, which makes the caller's estimate
                ' 0.
                intercept = 0.0#
                slope = 0.0#
                curvature = 0.0#
            End If
        Else
            curvature = 0.0#
            meanX = 0.0#
            meanY = 0.0#
            weightSum = 0.0#
            For idx = 1 To count
                pointIdx = order(idx)
                w = weights(idx)
                xv = xs(pointIdx)
                yv = (ys(pointIdx))
                meanX = meanX + w * xv
                meanY = meanY + w * yv
                weightSum = weightSum + w
            Next
            If weightSum > tolerance Then
                meanY /= weightSum
                meanX /= weightSum
                sxx = 0.0#
                sxy = 0.0#
                For idx = 1 To count
                    pointIdx = order(idx)
                    w = weights(idx)
                    xv = xs(pointIdx) - meanX
                    yv = (ys(pointIdx)) - meanY
                    wx = w * xv
                    sxx = sxx + (wx * xv)
                    sxy = sxy + (wx * yv)
                Next
                If (sxx > tolerance) Then
                    slope = sxy / sxx
                    intercept = meanY - slope * meanX
                Else
                    intercept = meanY
                    slope = 0.0#
                End If
            Else
                intercept = 0.0#
                slope = 0.0#
            End If
        End If
    End Sub

    ''' <summary>
    ''' Samples the local regression at fit.Index evenly spaced x values from fit.Variance up to
    ''' fit.Deviation, writing the successful (x, estimate) pairs into outX/outY from index 1.
    ''' status is always set to 0.
    ''' </summary>
    Public Sub SmoothCurve(ByVal fit As DropoutTables.LocalFitInput, ByVal xs() As Double, ByVal ys() As Double, ByRef outX() As Double, ByRef outY() As Double, ByRef status As Integer)
        ' Neighbour count = floor(Weight*Rows)+1, kept between 3 and Rows; e.g. Weight 0.3 with 20
        ' rows gives 7 neighbours, and with 5 rows the minimum of 3 applies.
        fit.Remaining = CInt(Int(fit.Weight * fit.Rows) + 1)
        If fit.Remaining < 3 Then fit.Remaining = 3
        If fit.Remaining > fit.Rows Then
            fit.Remaining = fit.Rows
        End If
        status = 0
        ' At least two output points are needed for the step computation to divide by a non-zero
        ' count.
        If fit.Index < 2 Then fit.Index = 2
        ReDim outX(fit.Index)
        ReDim outY(fit.Index)
        If fit.Index < 2 Then fit.Index = 2
        Dim count As Integer
        Dim stepSize As Double
        Dim maxX As Double
        Dim minX As Double
        Dim estimate As Double
        Dim idx As Integer
        Dim fillIdx As Integer
        maxX = fit.Deviation
        minX = fit.Variance
        stepSize = (maxX - minX) / ((fit.Index) - 1)
        count = 0
        For idx = 1 To fit.Index
            If idx = 1 Then
                fit.Mean = minX
            Else
                ' The last point is set to the end value exactly rather than accumulated, so
                ' rounding drift in the repeated additions cannot leave it short.
                If idx = fit.Index Then
                    fit.Mean = maxX
                Else
                    fit.Mean = fit.Mean + stepSize
                End If
            End If
            estimate = LocalRegressionEstimate(fit, xs, ys)
            ' Failed estimates (sentinel) are skipped, so the successful points are packed to the
            ' front of the output.
            If estimate <> -1.7E+308 Then
                count = count + 1
                outX(count) = fit.Mean
                outY(count) = estimate
            End If
        Next
        ' Trailing slots repeat the last successful point so the arrays keep fit.Index entries; if
        ' none succeeded they copy element 0, which ReDim left at 0.
        If count < fit.Index Then
            For fillIdx = (count + 1) To fit.Index
                outX(fillIdx) = outX(count)
                outY(fillIdx) = outY(count)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Sorts points by x, then smooths y by two passes of SmoothRunningMean followed by a 1/4, 1/2,
    ''' 1/4 weighted average of neighbours. sortedX and smoothY are returned 1-based. status is 1
    ''' when there are fewer than windowSize+1 points, and is otherwise left unchanged.
    ''' </summary>
    Public Sub SmoothSeries(ByRef count As Integer, ByRef span As Integer, ByVal xs() As Double, ByVal ys() As Double, ByRef sortedX() As Double, ByRef smoothY() As Double, ByRef status As Integer)
        Dim windowSize As Integer
        Dim order() As Integer
        Dim work() As Double
        Dim idx As Integer
        windowSize = span
        Do While windowSize > (10000)
            windowSize = Int((span) / 10000.0#)
        Loop
        ' The window is at least 2 points wide.
        If windowSize < 2 Then windowSize = 2
        If count < (windowSize + 1) Then
            status = 1
            Exit Sub
        End If
        ReDim sortedX(count)
        ReDim smoothY(count)
        ReDim order(count)
        ReDim work(count)
        ArrayHelpers.SortIndex(count, xs, order)
        For idx = 1 To count
            sortedX(idx) = xs(order(idx))
            work(idx) = ys(order(idx))
            smoothY(idx) = work(idx)
        Next
        ' Each pass reads smoothY and writes work, so the result is copied back into smoothY
        ' before the next pass reads it.
        SmoothRunningMean(count, windowSize, smoothY, work)
        For idx = 1 To count
            smoothY(idx) = work(idx)
        Next
        SmoothRunningMean(count, windowSize, smoothY, work)
        For idx = 1 To count
            smoothY(idx) = work(idx)
        Next
        ' The three-point weighted pass reads from work so it never uses already-updated
        ' neighbours; the first and last points keep their twice-smoothed values.
        For idx = 2 To count - 1
            smoothY(idx) = (0.25 * work(idx - 1) + (0.5 * work(idx)) + (0.25 * work(idx + 1)))
        Next
    End Sub

    ''' <summary>
    ''' For each position, averages a window of values after dropping the single lowest and highest,
    ''' so one outlier cannot move the result. The window starts 3 wide at the left edge, grows by
    ''' one per step up to maxWidth, shrinks again as it reaches the right end, and is always
    ''' clipped to 1..count.
    ''' </summary>
    Public Sub SmoothRunningMean(ByVal count As Integer, ByVal maxWidth As Integer, ByRef values() As Double, ByRef result() As Double)
        Dim first As Integer
        Dim span As Integer
        Dim last As Integer
        Dim used As Integer
        Dim width As Integer
        Dim total As Double
        Dim v As Double
        Dim highest As Double
        Dim lowest As Double
        Dim idx As Integer
        Dim pos As Integer
        first = 1
        width = 3
        last = width
        For idx = 1 To count
            total = 0.0#
            lowest = 1.7E+308
            highest = -1.7E+308
            used = 0
            For pos = first To last
                used = used + 1
                v = values(pos)
                total = total + v
                If lowest > v Then lowest = v
                If highest < v Then highest = v
            Next
            span = last - first + 1
            ' Example: window values 1, 5, 2 give total 8, minus 1 and 5, divided by 1 = 2.
            ' Two-point windows take the plain mean, and a one-point window returns the value
            ' itself.
            Select Case span
                Case Is > 2
                    result(idx) = (total - lowest - highest) / (used - 2)
                Case 2
                    result(idx) = total / 2.0#
                Case Else
                    result(idx) = total
            End Select
            ' Growth stops at maxWidth; once the window touches the last element it narrows by one
            ' per step, but never below 1.
            If last < count Then
                If width < maxWidth Then width = width + 1
            Else
                width = width - 1
                If width < 1 Then width = 1
            End If
            ' The start moves right only after idx passes half the current width (rounded), so the
            ' window becomes roughly centred on idx after the first few points.
            If idx > Int((width) / 2.0# + 0.5) Then first = first + 1
            last = first + width - 1
            If last > count Then last = count
            width = last - first + 1
        Next
    End Sub

    ''' <summary>
    ''' Gives axis limits for a data range. The sentinel magnitude gives 0..1, and scaleType ≤ 1
    ''' defers to ComputeNiceRange. Otherwise the limits are whole base-10 exponents: axisMin =
    ''' floor(log10 min) and axisMax = ceiling(log10 max). Example: 0.03 to 250 gives logs -1.52 and
    ''' 2.40, so the axis spans -2 to 3.
    ''' </summary>
    Public Sub ComputeAxisRange(ByVal minValue As Double, ByVal maxValue As Double, _
        ByRef axisMin As Double, ByRef axisMax As Double, ByVal scaleType As Integer)
        If System.Math.Abs(minValue) = Abs(-1.7E+308) Or (System.Math.Abs(maxValue) = Abs(-1.7E+308)) Then
            axisMin = 0.0#
            axisMax = 1.0#
            Exit Sub
        End If
        If scaleType <= 1 Then
            ComputeNiceRange(minValue, maxValue, axisMin, axisMax)
            Exit Sub
        End If
        Dim whole As Integer
        Dim logMax As Double
        Dim logMin As Double
        ' A non-positive minimum cannot be logged: it becomes exponent 0 when max > 1, otherwise
        ' five decades below max. A non-positive maximum gives a fixed -5 to 0.
        If maxValue > 0.0# Then
            logMax = MathHelper.Log10(maxValue)
            If minValue > 0.0# Then
                logMin = MathHelper.Log10(minValue)
            Else
                If logMax <= 0.0# Then
                    logMin = logMax - 5.0#
                Else
                    logMin = 0.0#
                End If
            End If
        Else
            logMax = 0.0#
            logMin = -5.0#
        End If
        Select Case logMin
            Case Is < 0.0#
                whole = Int((logMin))
            Case 0.0#
                whole = 0
            Case Else
                whole = Int((logMin))
        End Select
        axisMin = whole
        ' Both branches round up: Fix truncates a negative toward zero, and Abs(Int(-x)) is the
        ' ceiling of a positive x. For example, Int(-2.40) = -3 gives 3.
        Select Case logMax
            Case Is < 0.0#
                whole = Fix((logMax))
            Case 0.0#
                whole = 0
            Case Else
                whole = Abs(Int(-logMax))
        End Select
        axisMax = whole
    End Sub

    ''' <summary>
    ''' Copies the axis's rounded data limits into the reference numbers and derives Range from
    ''' them, so Range is always InMax - InMin.
    ''' </summary>
    Public Sub ApplyAxisLimits(ByRef refNumbers As PlotStructures.MetaRefNumbersType, ByRef axis As PlotStructures.AxisParmsType)
        refNumbers.InMax = axis.Ref.DataMaxNice ' get max of data
        refNumbers.InMin = axis.Ref.DataMinNice ' get min of data
        refNumbers.Range = refNumbers.InMax - refNumbers.InMin
    End Sub

    ''' <summary>
    ''' Widens minValue..maxValue to multiples of a 1, 2, 5 or 10 step chosen for about four
    ''' intervals. Example: 3 to 47 has span 44, rounded up to 50; 50/4 = 12.5 rounds to a step of
    ''' 10, giving 0 to 50. Either sentinel input gives 0..1.
    ''' </summary>
    Public Sub ComputeNiceRange(ByVal minValue As Double, ByVal maxValue As Double, ByRef niceMin As Double, ByRef niceMax As Double)
        If (System.Math.Abs(minValue) = Abs(-1.7E+308)) Or (System.Math.Abs(maxValue) = Abs(-1.7E+308)) Then
            niceMin = 0.0#
            niceMax = 1.0#
            Exit Sub
        End If
        Dim stepSize As Double
        Dim tickCount As Integer
        Dim range As Double
        ' A single value inside [0,1] gets the unit axis; any other single value gets ±1 around
        ' it, so the step computation never sees a zero span.
        If minValue = maxValue Then
            Dim inUnit As Boolean = False
            If (minValue >= 0.0# And minValue <= 1.0#) AndAlso (maxValue >= 0.0# And maxValue <= 1.0#) Then inUnit = True
            If inUnit = True Then
                niceMin = 0.0#
                niceMax = 1.0#
            Else
                niceMin = minValue - 1.0#
                niceMax = minValue + 1.0#
            End If
        Else
            If minValue > 0.0# Then
                niceMin = minValue
            ElseIf minValue < 0.0# Then
                niceMin = minValue
            Else
                niceMin = 0.0#
            End If
            If maxValue > 0.0# Then
                niceMax = maxValue
            ElseIf maxValue < 0.0# Then
                niceMax = maxValue
            Else
                niceMax = 0.0#
            End If
        End If
        If niceMax = niceMin Then
            If niceMax = 0.0# Then
                niceMax = 0.5 : niceMin = -0.5
            Else
                niceMax = 1.01 * niceMin : niceMin = 0.99 * niceMin
            End If
        End If
        ' Reversed input is swapped so the floor and ceiling below work on an ascending pair.
        If niceMax < niceMin Then
            MathHelper.Swap(niceMin, niceMax)
        End If
        ' to get here max and min will always be different
        tickCount = 5
        ' The span is first rounded up to a nice number, then a quarter of it (tickCount - 1
        ' intervals) is rounded to the nearest nice step.
        range = ComputeNiceStep((niceMax - niceMin), 0)
        stepSize = ComputeNiceStep((range / (tickCount - 1)), 1)
        niceMin = Math.Floor((niceMin / stepSize)) * stepSize
        niceMax = Math.Ceiling(niceMax / stepSize) * stepSize
    End Sub

    ''' <summary>
    ''' Rounds a positive value to 1, 2, 5 or 10 times its power of ten. rounding = 1 picks the
    ''' nearest using cut-offs 1.5, 3 and 7; any other value rounds up. Example: 2.5 gives 2 with
    ''' rounding 1 but 5 otherwise, and 0.037 gives 0.05 either way.
    ''' </summary>
    Public Function ComputeNiceStep(ByVal value As Double, ByVal rounding As Integer) As Double
        Dim mantissa As Double
        Dim exponent As Integer
        Dim factor As Double
        ' value must be positive, since its logarithm sets the exponent; Math.Floor's result is
        ' stored as an Integer power.
        exponent = Math.Floor(MathHelper.Log10(value)) ' find exponent
        mantissa = value / 10.0 ^ (exponent)
        If rounding = 1 Then
            If mantissa < 1.5# Then
                factor = 1
            ElseIf mantissa < 3.0# Then
                factor = 2
            ElseIf mantissa < 7.0# Then
                factor = 5
            Else
                factor = 10
            End If
        Else
            If mantissa <= 1.0# Then
                factor = 1
            ElseIf mantissa <= 2.0# Then
                factor = 2
            ElseIf mantissa <= 5.0# Then
                factor = 5
            Else
                factor = 10
            End If
        End If
        Return factor * ((10.0#) ^ exponent)
    End Function

    ''' <summary>
    ''' Same as the base-10 overload, except that the logarithm base is digits + 2 (e.g. digits 0
    ''' gives base 2, digits 8 gives base 10), so the limits are whole exponents of that base.
    ''' </summary>
    Public Sub ComputeAxisRange(ByVal minValue As Double, ByVal maxValue As Double, _
        ByRef axisMin As Double, ByRef axisMax As Double, ByVal scaleType As Integer, ByVal digits As Integer)
        If System.Math.Abs(minValue) = Abs(-1.7E+308) Or (System.Math.Abs(maxValue) = Abs(-1.7E+308)) Then
            axisMin = 0.0#
            axisMax = 1.0#
            Exit Sub
        End If
        If scaleType <= 1 Then
            ComputeNiceRange(minValue, maxValue, axisMin, axisMax)
            Exit Sub
        End If

        Dim whole As Integer
        Dim logMax As Double
        Dim logMin As Double

        Dim logBase As Double
        logBase = digits + 2
        If maxValue > 0.0# Then
            logMax = MathHelper.LogBase(maxValue, logBase)
            If minValue > 0.0# Then
                logMin = MathHelper.LogBase(minValue, logBase)
            Else
                If logMax <= 0.0# Then
                    logMin = logMax - 5.0#
                Else
                    logMin = 0.0#
                End If
            End If
        Else
            logMax = 0.0#
            logMin = -5.0#
        End If
        Select Case logMin
            Case Is < 0.0#
                whole = Int((logMin))
            Case 0.0#
                whole = 0
            Case Else
                whole = Int((logMin))
        End Select
        axisMin = whole
        Select Case logMax
            Case Is < 0.0#
                whole = Fix((logMax))
            Case 0.0#
                whole = 0
            Case Else
                whole = Abs(Int(-logMax))
        End Select
        axisMax = whole
    End Sub

    ''' <summary>
    ''' Builds a numeric format pattern 13 characters wide. With decimals = 0 the number of decimal
    ''' places comes from the magnitude of value; otherwise it is decimals - 1. The pattern combines
    ''' '#' padding, a separator piece from the string table (chosen by separatorMode = -1 or not)
    ''' and one '0' per decimal place.
    ''' </summary>
    Public Function BuildFormatFromValue(ByVal value As Double, ByVal decimals As Integer, ByVal separatorMode As Integer) As String
        Dim width As Integer
        Dim places As Integer
        Dim pattern As String
        width = 13
        ' Smaller magnitudes get more places. Example: 7.3 gets 2 places, giving 9 '#' characters,
        ' the separator piece and "00". Exactly 5.0 gets 3 places because that test is strict, and
        ' values below 1E-7 keep places = 0.
        Select Case decimals
            Case 0
                value = Math.Abs(value)
                If value >= 20.0 Then
                    places = 0
                ElseIf (value >= 10.0) Then
                    places = 1
                ElseIf (value > 5.0) Then
                    places = 2
                ElseIf (value >= 1.0) Then
                    places = 3
                ElseIf (value >= 0.1) Then
                    places = 4
                ElseIf (value >= 0.01) Then
                    places = 5
                ElseIf (value >= 0.001) Then
                    places = 6
                ElseIf (value >= 0.0001) Then
                    places = 7
                ElseIf (value >= 0.00001) Then
                    places = 8
                ElseIf (value >= 0.000001) Then
                    places = 9
                ElseIf (value >= 0.0000001) Then
                    places = 10
                End If
            Case Else
                places = decimals - 1
        End Select
        If places >= 0 Then
            ' No decimals: 12 '#' characters followed by a string-table suffix.
            If places = 0 Then
                If width > 1 Then
                    pattern = New String("#"c, width - 1) & StringTable.GetResourceString(2675)
                Else
                    pattern = StringTable.GetResourceString(2675)
                End If
            ElseIf ((places + 1) < width) Then
                If separatorMode = -1 Then
                    pattern = New String("#"c, (width - places - 2)) & StringTable.GetResourceString(135440)
                Else
                    pattern = New String("#"c, (width - places - 2)) & StringTable.GetResourceString(838544)
                End If
                pattern = pattern & New String("0"c, places)
            ElseIf ((places + 1) = width) Then
                pattern = StringTable.GetResourceString(87409) & New String("0"c, places)
            Else
                pattern = New String("#"c, width)
            End If
        Else
            pattern = StringTable.GetResourceString(838549)
            pattern = StringTable.GetResourceString(838570)
            pattern = StringTable.GetResourceString(838591)
        End If
        Return pattern
    End Function

    ''' <summary>
    ''' Same pattern rules as BuildFormatFromValue, but the caller gives places and width directly,
    ''' and useDecimalPoint = True selects the piece that BuildFormatFromValue uses for
    ''' separatorMode = -1.
    ''' </summary>
    Public Function BuildFormatString(ByVal places As Integer, ByVal width As Integer, ByVal useDecimalPoint As Boolean) As String
        Dim pattern As String
        If places >= 0 Then
            If places = 0 Then
                If width > 1 Then
                    pattern = New String("#"c, width - 1) & StringTable.GetResourceString(2675)
                Else
                    pattern = StringTable.GetResourceString(2675)
                End If
            ElseIf (places + 1) < width Then
                If useDecimalPoint = True Then
                    pattern = New String("#"c, width - places - 2) & StringTable.GetResourceString(135440)
                Else
                    pattern = New String("#"c, width - places - 2) & StringTable.GetResourceString(838544)
                End If
                pattern = pattern & New String("0"c, places)
            ElseIf ((places + 1) = width) Then
                pattern = StringTable.GetResourceString(87409) & New String("0"c, places)
            Else
                pattern = New String("#"c, width)
            End If
        Else
            pattern = StringTable.GetResourceString(838549) : pattern = StringTable.GetResourceString(838570) : pattern = StringTable.GetResourceString(838591)
        End If
        Dim result As String
        result = pattern
        pattern = ""
        Return result
    End Function

    ''' <summary>
    ''' Given first divided differences in diffs(1..count-1) for points xs(1..count), builds the
    ''' Newton interpolating polynomial in place and returns its derivative at xs(count). status is
    ''' -1 with result 0 for fewer than 3 points, and diffs is overwritten.
    ''' </summary>
    Public Sub ComputeDividedDifferences(ByRef count As Integer, ByRef xs() As Double, ByRef diffs() As Double, ByRef status As Integer, ByRef result As Double)
        Dim pos As Object
        Dim order As Integer
        If count < 3 Then
            status = -1 : result = 0.0 : Exit Sub
        End If
        ' After pass `order`, diffs(pos) holds the divided difference of that order over points
        ' pos..pos+order, so diffs(1) ends as the highest order.
        For order = 2 To count - 1
            For pos = 1 To count - order
                diffs(pos) = (diffs(pos + 1) - diffs(pos)) / (xs(pos + order) - xs(pos))
            Next
        Next
        ' Horner-style evaluation of the derivative at the last point. Example: x = 0, 1, 2 with y
        ' = x² gives diffs 1 and 3, then diffs(1) = (3-1)/2 = 1, and result = 3 + 1*(2-1) = 4, the
        ' slope of x² at 2.
        result = diffs(1)
        For pos = 2 To count - 1
            result = diffs(pos) + result * (xs(count) - xs(pos))
        Next
        status = 0
    End Sub

    ''' <summary>
    ''' Forwards to ApplyMonotonePass, reordering the arguments; mode is passed in
    ''' ApplyMonotonePass's mode position.
    ''' </summary>
    Public Sub FitBoundedCurve(ByRef mode As Integer, ByRef knotCount As Integer, ByRef knotX() As Double, _
        ByRef knotY() As Double, ByRef knotSlopes() As Double, ByRef evalCount As Integer, ByRef evalX() As Double, _
        ByRef evalY() As Double, ByRef evalDeriv() As Double, ByRef status As Integer)
        ApplyMonotonePass(knotCount, knotX, knotY, knotSlopes, mode, evalCount, evalX, evalY, evalDeriv, status)
    End Sub

    ''' <summary>
    ''' Fills slopes with knot derivatives only when mode = 2, using default end conditions at both
    ''' ends (flags 0); any other mode leaves slopes as the caller supplied them. status is written
    ''' only in the mode 2 case.
    ''' </summary>
    Public Sub ComputeEndConditions(ByRef count As Integer, ByRef xs() As Double, ByRef ys() As Double, ByRef slopes() As Double, _
        ByRef mode As Integer, ByRef workSize As Integer, ByRef endMode As Integer, ByRef status As Integer)
        Dim endFlags(2) As Integer
        Dim endSlopes(2) As Double

        endFlags(1) = 0
        endFlags(2) = 0
        If mode = 2 Then
            ComputeSplineCoefficients(endFlags, endSlopes, count, xs, ys, slopes, endMode, workSize, status)
        End If
    End Sub

    ''' <summary>
    ''' Evaluates the piecewise cubic defined by knotX, knotY and knotSlopes at evalX, which is
    ''' expected in ascending order, writing evalY and evalDeriv. Points are grouped per knot
    ''' interval and passed to EvaluateSplineSegment; points before the first knot or after the last
    ''' are extrapolated from the end cubics and counted in status. Example: knots 1, 2, 3 and evalX
    ''' 0.5, 1.5, 2.5, 3.5 evaluate two points on [1,2] and two on [2,3], and status ends at 2. A
    ''' segment failure or a misplaced point gives -5.
    ''' </summary>
    Public Sub ApplyMonotonePass(ByRef knotCount As Integer, ByRef knotX() As Double, ByRef knotY() As Double, ByRef knotSlopes() As Double, ByRef mode As Integer, ByRef evalCount As Integer, ByRef evalX() As Double, ByRef evalY() As Double, ByRef evalDeriv() As Double, ByRef status As Integer)
        Dim segStatus As Integer
        Dim probe As Integer
        Dim segment As Integer
        Dim firstIdx As Integer
        Dim nextIdx As Integer
        Dim pointCount As Integer

        Dim outside(2) As Integer
        status = 0
        firstIdx = 1
        segment = 2
        'SEARCH INDICIES TO FIND INTERVAL CONTAINING THE SMOOTHING X
1000:
        ' All evaluation points have been assigned to a segment.
        If firstIdx > evalCount Then
            Exit Sub
        End If
        ' Finds the first point at or past the right knot of the current segment; the points
        ' before it belong to this segment.
        For nextIdx = firstIdx To evalCount
            If evalX(nextIdx) >= knotX(segment) Then
                GoTo 2000
            End If
        Next

        nextIdx = evalCount + 1
        GoTo 2010
        'NEXTIDX IS NOW FIRST INDEX WITH EVALX(NEXTIDX) .GE. KNOTX(SEGMENT)
2000:
        ' The last segment takes every remaining point, including those beyond the last knot, so
        ' they are extrapolated instead of left unset.
        If segment = knotCount Then nextIdx = evalCount + 1
2010:
        pointCount = nextIdx - firstIdx
        ' An interval with no points in it is skipped.
        If pointCount = 0 Then GoTo 3000
        'EVALUATE CUBIC AT EVALX(FIRSTIDX)...EVALX(NEXTIDX-1)
        EvaluateSplineSegment(knotX(segment - 1), knotX(segment), knotY(segment - 1), knotY(segment), knotSlopes(segment - 1), knotSlopes(segment), pointCount, firstIdx, evalX, evalY, evalDeriv, outside, segStatus)

        ' A zero-width interval or an empty call is reported as -5.
        If segStatus < 0 Then
            status = -5
            Exit Sub
        End If
        ' Points right of a non-final interval cannot occur when evalX is sorted ascending, so it
        ' is treated as an error; on the final interval they are counted as extrapolated.
        If outside(2) <> 0 Then
            If segment < knotCount Then
                GoTo 4000
            End If
            status = status + outside(2)
        End If

        ' Points left of the first interval are counted as extrapolated. Left-of-interval points
        ' on a later segment mean evalX was not ascending, so the segment search restarts from the
        ' knot that contains the first such point.
        If outside(1) <> 0 Then
            If segment <= 2 Then
                status = status + outside(1)
            Else
                'LOOK FOR LEFT ENDPOINT OF CROSSOVER INTERVAL
                For probe = firstIdx To nextIdx - 1
                    ' Finds the first point that lies before this interval's left knot.
                    If evalX(probe) < knotX(segment - 1) Then GoTo 2500
                Next
                GoTo 4000
2500:
                ' The points from this one on are re-evaluated later on the earlier segment found
                ' by scanning knots from the left.
                nextIdx = probe
                For probe = 1 To segment - 1
                    If evalX(nextIdx) < knotX(probe) Then Exit For
                Next

                If probe - 1 > 1 Then
                    segment = probe - 1
                Else
                    segment = 1
                End If
            End If
        End If
        ' Evaluation resumes from the first point not yet handled.
        firstIdx = nextIdx
3000:
        'ADVANCE INDEX OF FIRST POINT WHERE CUBIC IS UNDEFINED
        segment = segment + 1
        ' Moves to the next interval and repeats the search until every knot interval has been
        ' visited.
        If segment <= knotCount Then GoTo 1000

        Exit Sub
4000:
        status = -5
    End Sub

    ''' <summary>
    ''' Computes knot slopes for a cubic spline with continuous second derivative: for each interior
    ''' knot h(r+1)*d(r-1) + 2(h(r)+h(r+1))*d(r) + h(r)*d(r+1) = 3(h(r)*δ(r+1) + h(r+1)*δ(r)), where
    ''' h is the interval width and δ the chord slope. The tridiagonal system is solved by forward
    ''' elimination then back substitution, reusing spans as the super-diagonal, coef as the
    ''' diagonal and slopes as the right side. status is -3 for x not strictly increasing, -8 for a
    ''' zero pivot and -9 for a failed endpoint estimate.
    ''' </summary>
    Public Sub ComputeSplineCoefficients(ByRef endFlags() As Integer, ByRef endSlopes() As Double, ByRef count As Integer, ByRef xs() As Double, ByRef ys() As Double, ByRef slopes() As Double, ByRef endMode As Integer, ByRef workSize As Integer, ByRef status As Integer)
        Dim endValue As Double
        Dim factor As Double
        Dim leftMode, rightMode, pointIdx, r, lastInner As Integer
        Dim diffs(3) As Double
        Dim spans(workSize) As Object
        Dim coef(workSize) As Object
        Dim points(4) As Double
        ' Strictly increasing x is required; equal x values would make a width zero and a chord
        ' slope infinite.
        For r = 2 To count
            If xs(r) <= xs(r - 1) Then
                status = -3
                Exit Sub
            End If
        Next

        leftMode = endFlags(1)
        rightMode = endFlags(2)
        status = 0
        For r = 2 To count
            spans(r) = xs(r) - xs(r - 1)
            coef(r) = (ys(r) - ys(r - 1)) / spans(r)
        Next
        ' End flags larger than the point count fall back to the default end condition 0.
        If leftMode > count Then
            leftMode = 0
        End If
        If rightMode > count Then
            rightMode = 0
        End If
        ' Flag 1 fixes the end slope to endSlopes; flag 2 treats endSlopes as a second derivative,
        ' which is turned into an equation further below.
        If leftMode = 1 Or leftMode = 2 Then
            slopes(1) = endSlopes(1)
        ElseIf leftMode > 2 Then
            'LEFT ENDPOINT NOT INTERPOLATORY SET UP DIVIDED DIFFERENCES
            For r = 1 To leftMode
                ' Points are listed from xs(leftMode) back to xs(1) so that
                ' ComputeDividedDifferences, which differentiates at its last point, returns the
                ' slope at xs(1).
                pointIdx = leftMode - r + 1
                points(r) = xs(pointIdx)
                If r < leftMode Then
                    diffs(r) = coef(pointIdx)
                End If
            Next
            ComputeDividedDifferences(leftMode, points, diffs, status, endValue)
            slopes(1) = endValue
            If status <> 0 Then
                status = -9
                Exit Sub
            End If
            ' With the slope now estimated, this end is handled as a fixed-slope end.
            leftMode = 1
        End If

        If rightMode = 1 Or rightMode = 2 Then
            slopes(count) = endSlopes(2)
        ElseIf rightMode > 2 Then
            'RIGHT ENDPOINT NOT INTERPOLATORY SET UP DIVIDED DIFFERENCES
            For r = 1 To rightMode
                ' Points run up to xs(count), so the estimated derivative is the slope at the
                ' right endpoint.
                pointIdx = count - rightMode + r
                points(r) = xs(pointIdx)
                If r < rightMode Then
                    diffs(r) = coef(pointIdx + 1)
                End If
            Next
            ComputeDividedDifferences(rightMode, points, diffs, status, endValue)
            slopes(count) = endValue
            If status <> 0 Then
                status = -9
                Exit Sub
            End If
            rightMode = 1
        End If

        ' Default end condition: the first equation combines the first two widths and chord
        ' slopes; with only two points it reduces to 1*d1 + 1*d2 = 2*δ2.
        If leftMode = 0 Then
            If count = 2 Then
                coef(1) = 1
                spans(1) = 1
                slopes(1) = 2 * coef(2)
            Else
                coef(1) = spans(3)
                spans(1) = spans(2) + spans(3)
                slopes(1) = ((spans(2) + 2 * spans(1)) * coef(2) * spans(3) + spans(2) * spans(2) * coef(3)) / spans(1)
            End If
        ElseIf leftMode = 1 Then
            ' Fixed slope: a diagonal of 1 with no super-diagonal keeps slopes(1) unchanged
            ' through elimination and back substitution.
            coef(1) = 1
            spans(1) = 0
        Else
            ' Second-derivative end: 2*d1 + d2 = 3*δ2 - h2*s''/2, with s'' taken from the slope
            ' slot.
            coef(1) = 2
            spans(1) = 1
            slopes(1) = 3 * coef(2) - 0.5 * spans(2) * slopes(1)
        End If

        'MAIN LOOP BEGINS HERE.  COMPUTE INDICIES AND WEIGHTS
        lastInner = count - 1
        If lastInner > 1 Then
            ' Forward elimination: each interior row subtracts a multiple of the row above to
            ' remove its sub-diagonal term; the super-diagonal spans(r) needs no change.
            For r = 2 To lastInner
                If coef(r - 1) = 0 Then
                    status = -8
                    Exit Sub
                End If
                factor = -spans(r + 1) / coef(r - 1)
                slopes(r) = factor * slopes(r - 1) + 3 * (spans(r) * coef(r + 1) + spans(r + 1) * coef(r))
                coef(r) = factor * spans(r - 1) + 2 * (spans(r) + spans(r + 1))
            Next
        End If

        ' When the right end slope is fixed, slopes(count) is already final and this block is
        ' skipped.
        If rightMode <> 1 Then
            If rightMode = 0 Then
                ' Two points with default conditions at both ends give a straight line: slopes(2)
                ' becomes δ2, and back substitution then gives slopes(1) = (2δ2 - δ2)/1 = δ2.
                If count = 2 And leftMode = 0 Then
                    slopes(2) = coef(2)
                    GoTo BackSubstitute
                End If
                If count = 2 Or (count = 3 And leftMode = 0) Then
                    slopes(count) = 2 * coef(count)
                    coef(count) = 1
                    If coef(count - 1) = 0 Then
                        status = -8
                        Exit Sub
                    End If
                    factor = -1 / coef(count - 1)
                Else
                    ' Default right end on four or more points mirrors the left-end formula using
                    ' the last two widths; the last chord slope is recomputed from ys rather than
                    ' read from coef, which elimination has replaced.
                    factor = spans(count - 1) + spans(count)
                    slopes(count) = ((spans(count) + 2.0# * factor) * coef(count) * spans(count - 1) + spans(count) ^ 2 * (ys(count - 1) - ys(count - 2)) / spans(count - 1)) / factor
                    If coef(count - 1) = 0 Then
                        status = -8
                        Exit Sub
                    End If
                    factor = -factor / coef(count - 1)
                    coef(count) = spans(count - 1)
                End If
            Else
                ' Second-derivative right end: d(n-1) + 2*d(n) = 3*δ(n) + h(n)*s''/2.
                slopes(count) = 3 * coef(count) + 0.5 * spans(count) * slopes(count)
                coef(count) = 2
                If coef(count - 1) = 0 Then
                    status = -8
                    Exit Sub
                End If
                factor = -1 / coef(count - 1)
            End If
            ' Eliminates the last row against the one above it and solves it directly for
            ' slopes(count), the starting point of back substitution.
            coef(count) = factor * spans(count - 1) + coef(count)
            If coef(count) = 0 Then
                status = -8
                Exit Sub
            End If
            slopes(count) = (factor * slopes(count - 1) + slopes(count)) / coef(count)
        End If

        'SOLUTION OF SYSTEM BY BACK SUBSTITIUTION DONE HERE
BackSubstitute:
        ' Solves upward from slopes(count) using each row's diagonal and super-diagonal.
        For r = lastInner To 1 Step -1
            If coef(r) = 0 Then
                status = -8
                Exit Sub
            End If
            slopes(r) = (slopes(r) - spans(r) * slopes(r + 1)) / coef(r)
        Next
    End Sub

    ''' <summary>
    ''' Fits a least-squares polynomial of degree lineOpts.Option1 (capped at count - 1) to the
    ''' points that are not sentinel values, then samples it at lineOpts.NumCalcs evenly spaced x
    ''' from xMin to xMax. Powers of x and y are accumulated as means and a packed co-moment matrix,
    ''' the system is reduced by Gaussian elimination, and the constant term comes from the means.
    ''' status is -1 when count &lt; 3 and 0 otherwise.
    ''' </summary>
    Public Sub FitPolynomialCurve(ByRef count As Integer, ByRef lineOpts As PlotStructures.LineType, ByRef xMin As Double, ByRef xMax As Double, ByRef xs() As Double, ByRef ys() As Double, ByRef outX() As Double, ByRef outY() As Double, ByRef status As Integer)
        Dim pivotIdx, packedIdx, otherIdx, offIdx, diagIdx, lastIdx As Integer
        Dim ratio As Double
        Dim work() As Double
        Dim sums() As Double
        Dim coeffs() As Object
        Dim diagTmp, col, nextCol, col2, prev, row, terms As Integer
        Dim means() As Double
        Dim used As Integer
        Dim order As Integer
        Dim power, scaled, value, delta, stepSize As Double
        Dim powers() As Double
        Dim xv As Double
        Dim magnitude As Object
        '
        'HAS AT LEAST 3 USABLE POINTS ?
        '      ERROR IF NO
        '
        status = 0
        order = lineOpts.Option1
        If count < 3 Then status = -1 : Exit Sub
        '
        'SET ORDER OF POLYNOMIAL TO FIT TO ITS MAXIMUM
        '
        If order > count - 1 Then
            ' A polynomial through n points needs degree at most n - 1; e.g. order 5 with 4 points
            ' becomes 3.
            order = count - 1
        End If
        ReDim coeffs(order)
        terms = order + 1
        ' Packed symmetric storage for terms columns needs terms*(terms+1)/2 cells; for a
        ' quadratic, terms = 3 and 6 cells hold the moments of x, x² and y.
        used = CInt(terms * (terms - 1) / 2 + terms)
        ReDim sums(used)
        ReDim means(terms)
        ReDim work(used)
        ReDim powers(terms)
        powers(0) = 1.0
        '
        'CALCULATE MATRIX AND RIGHT HAND SIDE
        '
        used = 0
        For row = 1 To count
            ' Points with either coordinate equal to the sentinel are skipped entirely and are not
            ' counted in used.
            If xs(row) <> -1.7E+308 And ys(row) <> -1.7E+308 Then
                used = used + 1
                xv = xs(row)
                For col = 1 To order
                    powers(col) = (powers(col - 1)) * xv
                Next
                ' y is stored as the last column so that its co-moments with each power form the
                ' right-hand side of the same packed matrix.
                powers(terms) = ys(row)
                For col = 1 To terms
                    value = powers(col)
                    If used > 1 Then
                        ' One-pass update: the co-moment grows by (n-1)/n*(a - mean_a)*(b -
                        ' mean_b) using the means before this point, and each mean then moves by
                        ' delta. This avoids the cancellation of raw power sums.
                        delta = ((value) - means(col)) / used
                        scaled = (used - 1.0) * delta
                        For col2 = col To terms
                            ComputePairIndex(col2, col, packedIdx)
                            sums(packedIdx) = sums(packedIdx) + scaled * ((powers(col2)) - means(col2))
                        Next
                    Else
                        delta = ((value) - means(col)) / used
                    End If
                    means(col) = means(col) + delta
                Next
            End If
        Next
        ' With fewer usable points than the degree, every coefficient is zero and the curve is
        ' flat at 0.
        If used < order Then
            For col = 0 To order
                coeffs(col) = 0
            Next
        Else
            diagTmp = terms
            ComputePairIndex(terms, diagTmp, lastIdx)
            For col = 1 To terms
                diagTmp = col
                ComputePairIndex(col, diagTmp, packedIdx)
                ' A near-zero variance in any power of x, or in y, makes the system degenerate, so
                ' the fit collapses to the constant mean of y.
                If sums(packedIdx) < Globals.Tolerance2 Then
                    For col2 = 1 To order
                        coeffs(col2) = 0
                    Next
                    coeffs(0) = means(terms)
                    GoTo CoefficientsReady
                End If
            Next
            '    SOLVE SYSTEM FOR TERMS OF POLYNOMIAL
            For col = 0 To lastIdx
                work(col) = sums(col)
            Next
            ' Eliminates each earlier row from row col2 across the whole row, including the y
            ' column; a near-zero pivot is zeroed and skipped rather than divided by.
            For col2 = 2 To terms
                prev = col2 - 1
                For row = 1 To prev
                    diagTmp = row
                    ComputePairIndex(row, diagTmp, diagIdx)
                    If work(diagIdx) <= Globals.Tolerance2 Then
                        work(diagIdx) = 0.0#
                        ratio = 0.0#
                    Else
                        ComputePairIndex(col2, row, offIdx)
                        ratio = work(offIdx) / work(diagIdx)
                    End If
                    For col = col2 To terms
                        ComputePairIndex(col, col2, packedIdx)
                        ComputePairIndex(col, row, otherIdx)
                        work(packedIdx) = work(packedIdx) - work(otherIdx) * ratio
                    Next
                Next
            Next
            ' Back substitution from the highest power down; a coefficient whose pivot was dropped
            ' stays 0.
            For col = order To 1 Step -1
                diagTmp = col
                ComputePairIndex(col, diagTmp, pivotIdx)
                coeffs(col) = 0
                If work(pivotIdx) <= Globals.Tolerance2 Then
                    work(pivotIdx) = 0.0#
                Else
                    ComputePairIndex(terms, col, packedIdx)
                    coeffs(col) = work(packedIdx) / work(pivotIdx)
                    If col <> order Then
                        nextCol = col + 1
                        For col2 = nextCol To order
                            ComputePairIndex(col2, col, packedIdx)
                            coeffs(col) = coeffs(col) - coeffs(col2) * work(packedIdx) / work(pivotIdx)
                        Next
                    End If
                End If
            Next
            ' The intercept is mean(y) minus the sum of mean(x^k)*coeffs(k), because the
            ' coefficients were fitted to centred moments.
            coeffs(0) = means(terms)
            For col = 1 To order
                ' Calls a static System.Math method, named by a string-table entry, by reflection
                ' on the coefficient; if the result is below Tolerance2 the coefficient is zeroed
                ' before it adjusts the intercept.
                magnitude = GetType(Math).InvokeMember(StringTable.GetResourceString(245132), BindingFlags.InvokeMethod Or BindingFlags.Public Or BindingFlags.Static, Nothing, Nothing, New Object() {coeffs(col)})
                If magnitude < Globals.Tolerance2 Then coeffs(col) = 0
                coeffs(0) = coeffs(0) - means(col) * coeffs(col)
            Next
            ReDim sums(0)
            ReDim means(0)
            ReDim work(0)
            ReDim powers(0)
CoefficientsReady:
        End If
        ReDim outX(lineOpts.NumCalcs)
        ReDim outY(lineOpts.NumCalcs)
        '
        ' SET UP CONSTANT FOR INTERVAL VALUES OF INDEPENDENT VARIABLE
        '
        stepSize = (xMax - xMin) / (lineOpts.NumCalcs - 1)
        ' x starts one step before xMin so that the first increment lands exactly on xMin and the
        ' last lands on xMax, up to rounding.
        xv = xMin - stepSize
        For row = 1 To lineOpts.NumCalcs
            xv = xv + stepSize
            outX(row) = xv
            outY(row) = coeffs(0)
            power = 1.0#
            ' Powers are built by repeated multiplication rather than ^, which also gives
            ' coeffs(0) alone when order is 0.
            For col = 1 To order
                power = power * xv
                outY(row) = (outY(row)) + coeffs(col) * power
            Next
        Next
        ReDim coeffs(0)
    End Sub

    ''' <summary>
    ''' Parses whichever bound text is non-empty and adds 1 to flags for the minimum and 2 for the
    ''' maximum, so a caller starting from 0 gets 0 to 3; empty or Nothing text leaves that value
    ''' and flags unchanged.
    ''' </summary>
    Public Sub ParseRangeBounds(ByRef minText As String, ByRef maxText As String, ByRef minValue As Double, ByRef maxValue As Double, ByRef flags As Integer)
        If minText > "" Then minValue = MathHelper.ParseDouble(minText) : flags = flags + 1

        If maxText > "" Then maxValue = MathHelper.ParseDouble(maxText) : flags = flags + 2

    End Sub

    ''' <summary>
    ''' Scales RandomSource.NextValue() linearly, so 0 maps to low and 1 to high.
    ''' </summary>
    Public Function RandomInRange(ByVal low As Double, ByVal high As Double) As Double
        Return low + (RandomSource.NextValue() * (high - low))
    End Function

    ''' <summary>
    ''' Sorts points by x, merges duplicate x values into one knot holding the mean x and mean y,
    ''' then samples a cubic through the knots at outCount evenly spaced x from the first knot to
    ''' the last. status is 1 for fewer than 3 input points and -1 for fewer than 3 distinct x
    ''' values.
    ''' </summary>
    Public Sub FitCurveSeries(ByVal pointCount As Integer, ByVal outCount As Integer, _
        ByVal mode As Integer, ByVal xs() As Double, ByVal ys() As Double, ByRef outX() As Double, _
        ByRef outY() As Double, ByRef status As Integer)
        Dim groupSize As Double
        Dim knotSlopes() As Double
        Dim outDeriv() As Double
        Dim fitStatus As Integer
        Dim endMode As Integer
        Dim idx As Integer
        Dim pos As Integer
        Dim src As Integer
        Dim workSize As Integer
        Dim groupCount As Integer
        Dim knotCount As Integer
        Dim order() As Integer
        Dim span As Double
        Dim knotX() As Double
        Dim stepSize As Double
        Dim previousX As Double
        Dim maxX As Double
        Dim minX As Double
        Dim currentX As Double
        Dim knotY() As Double
        Dim currentY As Double

        status = 0
        knotCount = pointCount
        Select Case knotCount
            Case Is < 3
                status = 1
                Exit Sub
        End Select
        ReDim order(knotCount)
        ReDim knotX(knotCount)
        ReDim knotY(knotCount)
        ArrayHelpers.SortIndex(knotCount, xs, order)
        groupCount = 1
        groupSize = 0.0#
        ' Runs of equal x are summed and divided when the next distinct x arrives, or at the last
        ' point. Example: x 1, 1, 2, 3 with y 2, 4, 5, 6 give knots (1,3), (2,5), (3,6).
        For pos = 1 To knotCount
            src = order(pos)
            If pos > 1 Then
                If xs(src) = previousX Then
                    knotX(groupCount) = knotX(groupCount) + xs(src)
                    knotY(groupCount) = knotY(groupCount) + ys(src)
                    groupSize = groupSize + 1
                    If pos = knotCount Then
                        If groupSize > 1.0# Then
                            knotX(groupCount) = knotX(groupCount) / groupSize
                            knotY(groupCount) = knotY(groupCount) / groupSize
                            currentX = knotX(groupCount)
                            currentY = knotY(groupCount)
                        End If
                    End If
                Else
                    knotX(groupCount) = knotX(groupCount) / groupSize
                    knotY(groupCount) = knotY(groupCount) / groupSize
                    currentX = knotX(groupCount)
                    currentY = knotY(groupCount)
                    groupSize = 1.0#
                    groupCount = groupCount + 1
                    knotX(groupCount) = xs(src)
                    knotY(groupCount) = ys(src)
                End If
            Else
                groupSize = 1.0#
                knotX(groupCount) = xs(src)
                knotY(groupCount) = ys(src)
                currentX = knotX(groupCount)
                currentY = knotY(groupCount)
            End If
            previousX = xs(src)
        Next
        ' The spline needs at least three distinct knots.
        If (groupCount < 3) Then
            status = -1
            Exit Sub
        End If
        knotCount = groupCount
        ReDim outX(outCount)
        ReDim outY(outCount)
        ReDim outDeriv(outCount)
        ReDim knotSlopes(knotCount)
        maxX = knotX(groupCount)
        minX = knotX(1)
        If (maxX = minX) Then
            status = -1
            Exit Sub
        End If
        span = maxX - minX 'Max - Min
        stepSize = (maxX - minX) / (outCount - 1)
        ' Starts one step early so the first output x is exactly the first knot.
        currentX = minX - stepSize
        For idx = 1 To outCount
            currentX = currentX + stepSize
            outX(idx) = currentX
        Next
        ' Work arrays are sized with headroom beyond the knot count for the spline solver.
        workSize = 2 * knotCount + 10
        ' knotSlopes starts at zero from ReDim, so modes other than 2 evaluate with zero slopes at
        ' every knot.
        Call ComputeEndConditions(knotCount, knotX, knotY, knotSlopes, mode, workSize, endMode, fitStatus)
        Call FitBoundedCurve(endMode, knotCount, knotX, knotY, knotSlopes, outCount, outX, outY, outDeriv, fitStatus)
    End Sub

End Module
