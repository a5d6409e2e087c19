' Draws the fitted and segmented lines of a scatter plot: a least-squares fit with its confidence
' bands, the regression line clipped to the axis box, mean reference lines, and polylines that
' break where they run along a given coordinate. Data values become pixels through the Meta slope
' and intercept of each axis. Several routines take the large plot structure by reference but work
' on a local copy, so changes made there, such as setting Grp, do not reach the caller.
' DrawConfidenceLimits writes slope, intercept and R² into the FitState it receives;
' DrawRegressionLine only reads slope and intercept, so they must already be set.
Partial Module ArrowRenderer

    Public Sub DrawConfidenceLimits(ByVal CLGroup As Integer, ByVal grp As Integer, ByRef o As FillDefinitions.FitState, ByRef g As Graphics, ByRef ptypeArg As PlotStructures.ScatterPlotType)
        ' Mono refuses value arguments of 10000 bytes or more: the plot comes by reference and is copied here.
        Dim ptype As PlotStructures.ScatterPlotType = ptypeArg
        Dim x() As Double
        Dim top() As Double
        Dim bot() As Double
        Dim k As Integer
        Dim xinc As Double
        Dim alpha As Double
        Dim xx As Double
        Dim yy As Double
        Dim tc As Double
        Dim Sxx As Double
        Dim prd As Double
        Dim XBar As Double
        Dim s2 As Double
        Dim vm As Double
        Dim t As Double
        Dim sdp As Double
        Dim numCalcs As Integer

        ' R² is reset first so every early exit below leaves it at zero; the fit results go back
        ' through the ByRef FitState.
        o.RSquared = 0

        ' Group 1 takes its settings from CLInd and any other value from CLMean; group 1 also adds
        ' 1 to the variance term below.
        If CLGroup = 1 Then
            numCalcs = ptype.CLInd.NumCalcs
            alpha = ptype.CLInd.Alpha
        Else
            numCalcs = ptype.CLMean.NumCalcs
            alpha = ptype.CLMean.Alpha
        End If

        If numCalcs < 2 Then
            Exit Sub
        End If

        ' Under two points no line is defined, so slope and intercept are zeroed and nothing is
        ' drawn.
        If o.Count < 2 Then
            o.Intercept = 0
            o.Slope = 0
            Exit Sub
        End If

        ' Plot type 7 skips the fit and keeps the slope and intercept already in o; yy then stays
        ' 0, so both bands lie on that line.
        If ptype.PD.PlotType <> 7 Then
            ' vm is the sum of squared x deviations, Sxx here holds the sum of cross deviations
            ' and prd the sum of squared y deviations. Example: Count 3, SumX 3, SumXX 5, SumY 6,
            ' SumXY 8 gives vm 2, Sxx 2, slope 1 and intercept 2 - 1 = 1.
            vm = o.SumXX - o.SumX * o.SumX / o.Count
            Sxx = o.SumXY - o.SumY * o.SumX / o.Count
            prd = o.SumYY - o.SumY * o.SumY / o.Count
            o.Intercept = 0
            o.Slope = 0

            ' The threshold keeps a near-zero x spread from producing a huge slope; R² also needs
            ' a non-zero y spread.
            If vm > 1.0E-150 Then
                o.Slope = Sxx / vm
                If prd > 1.0E-150 Then
                    o.RSquared = Sxx / vm * Sxx / prd
                End If
            Else
                o.Slope = 0
            End If

            o.Intercept = o.SumY / o.Count - o.Slope * o.SumX / o.Count
            ' With exactly two points there are no degrees of freedom left, so s2 and tc stay zero
            ' and the bands fall onto the fitted line.
            If o.Count > 2 Then
                t = o.Count - 2
                s2 = (prd - o.Slope * Sxx) / t
                ' The t quantile at alpha/2 with Count - 2 degrees of freedom gives a two-sided
                ' band; its absolute value keeps the half-width positive.
                tc = DistributionFunctions.InverseStudentTCdf(alpha / 2, t)
                tc = Math.Abs(tc)
            Else
                s2 = 0
                tc = 0
            End If
            XBar = o.SumX / o.Count
        End If
        ' The band is sampled at numCalcs + 1 evenly spaced x values across the top axis. Example:
        ' axis 0 to 10 with numCalcs 5 gives a step of 2 and x = 0, 2, 4, 6, 8, 10.
        xinc = (ptype.AxisTop.Ref.Maximum - ptype.AxisTop.Ref.Minimum) / numCalcs

        ' A reversed or empty axis range gives a step of zero or less, so nothing is drawn.
        If xinc <= 0.0 Then
            Exit Sub
        End If

        ReDim x(numCalcs)
        ReDim top(numCalcs)
        ReDim bot(numCalcs)
        For k = 0 To numCalcs
            x(k) = ptype.AxisTop.Ref.Minimum + k * xinc
            xx = o.Intercept + o.Slope * (x(k))
            If ptype.PD.PlotType <> 7 Then
                sdp = 0
                ' The half-width is tc times the square root of s2 times (1/Count + (x -
                ' XBar)²/vm), so the band is narrowest at the mean of x and widens toward the axis
                ' ends.
                If vm > 0 Then
                    sdp = x(k) - XBar
                    sdp = 1 / o.Count + sdp * sdp / vm
                End If
                If CLGroup = 1 Then
                    sdp = sdp + 1
                End If
                ' Abs keeps the square root defined if rounding makes s2 slightly negative for a
                ' near-perfect fit.
                yy = Math.Sqrt(Math.Abs(s2 * sdp)) * tc
            End If
            top(k) = xx + yy
            bot(k) = xx - yy
        Next k

        ' Lower and upper bands are drawn as two separate curves with the same line style.
        If CLGroup = 1 Then
            DrawDataCurve(0, numCalcs, grp, x, bot, ptype.CLInd.Line, ptype.Meta, ptype.Symbols, g)
            DrawDataCurve(0, numCalcs, grp, x, top, ptype.CLInd.Line, ptype.Meta, ptype.Symbols, g)
        Else
            DrawDataCurve(0, numCalcs, grp, x, bot, ptype.CLMean.Line, ptype.Meta, ptype.Symbols, g)
            DrawDataCurve(0, numCalcs, grp, x, top, ptype.CLMean.Line, ptype.Meta, ptype.Symbols, g)
        End If

    End Sub

    Public Sub DrawLineSegment(ByVal GRP As Integer, ByVal BX1 As Integer, ByVal BX2 As Integer, ByVal By1 As Integer, ByVal By2 As Integer, ByVal LineGrpSym As PlotStructures.LineGroupsStructure, ByVal s As PlotStructures.SymbolGroupsStructure, ByRef pn As Pen)
        Dim lp As PlotStructures.LinePointsStructure

        ' Only the local copy of the line group gets Grp here.
        LineGrpSym.Grp = GRP

        lp.BX1 = BX1
        lp.BY1 = By1
        lp.BX2 = BX2
        lp.BY2 = By2

        ' The current endpoints start equal to the base endpoints; the pen setup in ConnectorMath
        ' works from both.
        lp.X1 = lp.BX1
        lp.X2 = lp.BX2
        lp.Y1 = lp.BY1
        lp.Y2 = lp.BY2

        ' The pen comes back through pn configured for this segment; nothing is drawn here.
        ConnectorMath.ConfigureSymbolLinePen(2, LineGrpSym, lp, pn, s)
    End Sub

    ''' <summary>
    ''' The points p(0) to p(n) are split into runs wherever two consecutive points both lie on
    ''' coordinate s: X for lnw 0, Y for lnw 1. The segment between those two points is left out.
    ''' Other lnw values draw nothing.
    ''' </summary>
    Public Sub DrawLineSegments(ByVal lnw As Integer, ByVal s As Integer, ByVal n As Integer, ByVal p() As Point, ByVal pn As Pen, ByRef g As Graphics)
        Dim k As Integer
        Dim d() As Point
        Dim LowN As Integer
        Dim i As Integer

        ReDim d(n)
        LowN = 0
        i = 0

        Select Case lnw
            Case 0
                k = 0
                d(LowN).X = p(LowN).X
                d(LowN).Y = p(LowN).Y
                For j = 1 To n
                    i = i + 1
                    d(i).X = p(j).X
                    d(i).Y = p(j).Y
                    ' k is the index of the last point stored so far; LowN is always 0, so k
                    ' equals i.
                    k = i - LowN
                    ' Example with s = 5 and X values 1, 2, 5, 5, 3: at the second 5 the run 1, 2,
                    ' 5 is drawn, a new run starts at that point, and 5, 3 is drawn after the
                    ' loop.
                    If d(i - 1).X = s And d(i).X = s Then
                        ' Dropping the current point ends the run at the previous point; ReDim
                        ' Preserve trims the buffer, because DrawSmoothLines draws the whole
                        ' array. A single-point run (k = 0) is not drawn.
                        k = k - 1
                        If k > 0 Then
                            ReDim Preserve d(k)
                            DrawSmoothLines(k, d, pn, g)
                        End If
                        LowN = 0
                        i = 0
                        ' A fresh buffer is started and the current point becomes its first point.
                        ReDim d(n)
                        d(LowN).X = p(j).X
                        d(LowN).Y = p(j).Y
                        k = 0
                    End If
                Next j
                ' The last open run is drawn after the loop if it holds at least two points.
                If k > 0 Then
                    ReDim Preserve d(k)
                    DrawSmoothLines(k, d, pn, g)
                End If

            Case 1
                k = 0
                d(LowN).X = p(LowN).X
                d(LowN).Y = p(LowN).Y
                For j = 1 To n
                    i = i + 1
                    d(i).X = p(j).X
                    d(i).Y = p(j).Y
                    k = i - LowN
                    If d(i - 1).Y = s And d(i).Y = s Then
                        k = k - 1

                        If k > 0 Then
                            ReDim Preserve d(k)
                            DrawSmoothLines(k, d, pn, g)
                        End If
                        LowN = 0
                        i = 0
                        ReDim d(n)
                        d(LowN).X = p(j).X
                        d(LowN).Y = p(j).Y
                        k = 0
                    End If
                Next j
                If k > 0 Then
                    ReDim Preserve d(k)
                    DrawSmoothLines(k, d, pn, g)
                End If
        End Select
    End Sub

    Public Sub DrawSmoothLines(ByVal n As Integer, ByVal p() As Point, ByVal pn As Pen, ByRef g As Graphics)
        ' Anti-aliasing stays set on g after this call. DrawLines draws every element of p, so the
        ' caller must size the array to the points wanted.
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        g.DrawLines(pn, p)
    End Sub

    Public Sub DrawGuardedLine(ByVal Ind As Integer, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByRef LineGrpSym As PlotStructures.LineGroupsStructure, ByRef g As Graphics)
        Dim lp As PlotStructures.LinePointsStructure
        Dim pn As New Pen(Color.Black, 1)
        Dim dispx As Single = Math.Abs(x1 - x2)
        Dim dispy As Single = Math.Abs(y1 - y2)
        Dim x11, x12, y11, y12 As Single

        x11 = x1
        x12 = x2
        y11 = y1
        y12 = y2

        ' A vertical line is ordered so its first y is the larger, and a horizontal line so its
        ' first x is the smaller; diagonal lines keep their given order.
        If x1 = x2 Then
            If y1 > y2 Then
                y11 = y1
                y12 = y2
            Else
                y11 = y2
                y12 = y1
            End If
        ElseIf y1 = y2 Then
            If x1 < x2 Then
                x11 = x1
                x12 = x2
            Else
                x11 = x2
                x12 = x1
            End If
        End If

        lp.BX1 = x11
        lp.BY1 = y11
        lp.BX2 = x12
        lp.BY2 = y12
        lp.X1 = x11
        lp.X2 = x12
        lp.Y1 = y11
        lp.Y2 = y12
        pn.Dispose()
        ' ConfigureLinePen sets up pn for this line group and endpoints.
        ConnectorMath.ConfigureLinePen(Ind, LineGrpSym, lp, pn)

        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        ' Any exception from DrawLine is caught and ignored, so a bad line is skipped rather than
        ' ending the drawing.
        Try
            g.DrawLine(pn, x11, y11, x12, y12)
        Catch
        End Try
        pn.Dispose()
    End Sub

    ''' <summary>
    ''' The arrays are 1-based, with points xa(1) to xa(n). Each value is clamped to its axis range
    ''' in place, so the caller's arrays see the clamped values.
    ''' </summary>
    Public Sub DrawSeriesSegments(ByVal n As Integer, ByVal grp As Integer, ByVal xa() As Double, ByVal ya() As Double, ByVal LineGrpSym As PlotStructures.LineGroupsStructure, ByRef g As Graphics, ByRef ptypeArg As PlotStructures.ScatterPlotType)
        ' Mono refuses value arguments of 10000 bytes or more: the plot comes by reference and is copied here.
        Dim ptype As PlotStructures.ScatterPlotType = ptypeArg
        Dim x, y, orix, oriy, x0 As Integer
        Dim lasty, tot As Integer

        If n <= 1 Then Exit Sub

        tot = 0

        For m = 1 To n
            oriy = 0
            ' oriy marks a clamped x value and orix a clamped y value.
            If xa(m) > ptype.AxisTop.Ref.Maximum Then
                xa(m) = ptype.AxisTop.Ref.Maximum
                oriy = 1
            ElseIf xa(m) < ptype.AxisTop.Ref.Minimum Then
                xa(m) = ptype.AxisTop.Ref.Minimum
                oriy = 1
            End If
            ' The Double to Integer conversion rounds to the nearest pixel.
            x = xa(m) * ptype.Meta.SlopeX + ptype.Meta.InterceptX
            orix = 0
            If ya(m) > ptype.AxisLeft.Ref.Maximum Then
                ya(m) = ptype.AxisLeft.Ref.Maximum
                orix = 1
            ElseIf ya(m) < ptype.AxisLeft.Ref.Minimum Then
                ya(m) = ptype.AxisLeft.Ref.Minimum
                orix = 1
            End If
            y = ya(m) * ptype.Meta.SlopeY + ptype.Meta.InterceptY
            If m > 1 Then
                LineGrpSym.Grp = grp
                ' A segment is drawn only when the current point was not clamped; the previous
                ' point may have been clamped, so a segment can start at the edge of the axis box.
                If oriy = 0 And orix = 0 Then
                    AxisTickCalculator.DrawLine(2, x0, lasty, x, y, LineGrpSym, ptype.Symbols, g)
                End If
            End If
            ' The current pixel point becomes the start of the next segment even when this one was
            ' skipped.
            lasty = y
            x0 = x
            tot = tot + 1
        Next m

        LineGrpSym.Grp = grp
    End Sub


    Public Sub DrawRegressionLine(ByVal grp As Integer, ByRef g As Graphics, ByVal o As FillDefinitions.FitState, ByRef ptypeArg As PlotStructures.ScatterPlotType)
        ' Mono refuses value arguments of 10000 bytes or more: the plot comes by reference and is copied here.
        Dim ptype As PlotStructures.ScatterPlotType = ptypeArg
        Dim y1 As Double
        Dim y2 As Double
        Dim yy1 As Double
        Dim yy2 As Double
        Dim x As Integer
        Dim Y As Integer
        Dim y1x As Integer
        Dim y2x As Integer

        ' Evaluates the line at both x-axis ends, then pulls each end inside the y range by
        ' solving for x. The four checks cover both rising and falling slopes. For example,
        ' intercept 0, slope 2 and both axes 0 to 10 give yEnd = 20, so yEnd becomes 10 and yy2x
        ' becomes 5; the line runs from (0,0) to (5,10).
        yy1 = ptype.AxisTop.Ref.Minimum
        yy2 = ptype.AxisTop.Ref.Maximum
        y1 = ptype.AxisLeft.Ref.Minimum
        y2 = ptype.AxisLeft.Ref.Maximum
        Dim yStart As Double = o.Intercept + o.Slope * yy1
        Dim yEnd As Double = o.Intercept + o.Slope * yy2
        Dim yy1x = yy1
        Dim yy2x = yy2
        If yEnd > y2 Then
            yEnd = y2
            If o.Slope <> 0 Then
                yy2x = (yEnd - o.Intercept) / o.Slope
            End If
        End If
        If yStart < y1 Then
            yStart = y1
            If o.Slope <> 0 Then
                yy1x = (yStart - o.Intercept) / o.Slope
            End If
        End If
        If yStart > y2 Then
            yStart = y2
            If o.Slope <> 0 Then
                yy1x = (yStart - o.Intercept) / o.Slope
            End If
        End If
        If yEnd < y1 Then
            yEnd = y1
            If o.Slope <> 0 Then
                yy2x = (yEnd - o.Intercept) / o.Slope
            End If
        End If
        ' The line is converted to pixels; x holds the pixel y of the start point and Y that of
        ' the end point.
        y1x = yy1x * ptype.Meta.SlopeX + ptype.Meta.InterceptX
        y2x = yy2x * ptype.Meta.SlopeX + ptype.Meta.InterceptX
        x = yStart * ptype.Meta.SlopeY + ptype.Meta.InterceptY
        Y = yEnd * ptype.Meta.SlopeY + ptype.Meta.InterceptY
        ' Grp is set on the local copy of the plot only.
        ptype.RegLine.Line.Grp = grp
        AxisTickCalculator.DrawLine(2, y1x, x, y2x, Y, ptype.RegLine.Line, ptype.Symbols, g)

    End Sub

    Public Sub DrawReferenceLine(ByVal FlagZero As Integer, ByVal grp As Integer, ByVal o As FillDefinitions.FitState, ByVal line As PlotStructures.LineType, ByVal meta As PlotStructures.MetaType, ByVal ref As PlotStructures.AxisParmsType, ByVal s As PlotStructures.SymbolGroupsStructure, ByRef g As Graphics)
        Dim x As Integer
        Dim y1 As Integer
        Dim y2 As Integer
        Dim z As Double

        ' FlagZero 1 draws a vertical line at the mean x and 0 a horizontal line at the mean y;
        ' other values draw nothing. An empty fit puts the line at data value 0.
        Select Case FlagZero
            Case 1
                line.Line.Grp = grp
                If o.Count > 0 Then
                    z = o.SumX / o.Count
                Else
                    z = 0
                End If
                x = z * meta.SlopeX + meta.InterceptX
                y1 = ref.Ref.Minimum * meta.SlopeY + meta.InterceptY
                y2 = ref.Ref.Maximum * meta.SlopeY + meta.InterceptY

                ' The vertical line spans the ref axis range, with each end moved by the plot's
                ' extension plus the line's own end additions.
                y1 = y1 + (meta.ExtendYTop + line.LineAddEnds.AddToStart)
                y2 = y2 - (meta.ExtendYBottom + line.LineAddEnds.AddToEnd)
                AxisTickCalculator.DrawLine(1, x, y1, x, y2, line.Line, s, g)
            Case 0
                line.Line.Grp = grp

                Dim x1 As Integer
                Dim x2 As Integer
                Dim y As Integer

                If o.Count > 0 Then
                    z = o.SumY / o.Count
                Else
                    z = 0
                End If
                x1 = ref.Ref.Minimum * meta.SlopeX + meta.InterceptX
                x2 = ref.Ref.Maximum * meta.SlopeX + meta.InterceptX
                y = z * meta.SlopeY + meta.InterceptY

                ' The horizontal line is moved outward at both ends, by ExtendXLeft plus
                ' AddToStart on the left and ExtendXRight plus AddToEnd on the right.
                x1 = x1 - (meta.ExtendXLeft + line.LineAddEnds.AddToStart)
                x2 = x2 + (meta.ExtendXRight + line.LineAddEnds.AddToEnd)
                AxisTickCalculator.DrawLine(0, x1, y, x2, y, line.Line, s, g)
        End Select
    End Sub

End Module
