Option Strict Off
Option Explicit On
Module RandomBlockCalc
    ''' <summary>
    ''' Sets NTm from Levels(3) and fills Tm(1..NTm) in one of three ways, chosen by the start of
    ''' the upper-cased TMetric text. A 5-character keyword is followed by a start and an end. A
    ''' 4-character keyword is followed by a start and a step, plus an optional gap and period. Any
    ''' other text is a plain list of values. An error in the first form leaves ErrMsg set and Tm
    ''' all zeros from the ReDim.
    ''' </summary>
    Public Sub BuildTimeMetric(ByRef a As WinRatioTypes.PassRndBlkType)

        '***************************************************************************
        '*  This subroutine calculates the times that the children will be
        '*  measured.  The ending age and starting age are specified by the user.
        '*  Three options are available for specifying the times:
        '*      1)    Specify the measuring times
        '*      2)    Specify the beginning and ending ages with equal spacing between
        '*      3)    Specify the beginning and ending ages and space of measurements and
        '*              specify pattern of spacing, e.g., measure one year apart
        '            starting at age 60 months and then every two years up to age 10 years
        '***************************************************************************

        Dim fulltmp, m0, tspread As Double
        Dim tpt, ic, i, r As Integer
        Dim cirpt(1) As String
        Dim incr, tmetric As String
        Dim temps As Double()

        '     *** Number of repeated measurements ***
        a.NTm = a.Levels(3)
        ' ReDim discards any earlier times; slot 0 is never filled.
        ReDim a.Tm(a.NTm)
        tmetric = UCase(Trim(a.TMetric))
        ' The first five characters are compared with a resource keyword; the rest of the text,
        ' trimmed, holds the numbers.
        If StrComp(Left(tmetric, 5), StringTable.GetResourceString(324109)) = 0 Then
            tpt = Len(tmetric)
            If tpt > 5 Then
                incr = Trim(Right(tmetric, Len(tmetric) - 5))
                ' SplitItems returns how many items it found; exactly two (start and end) are
                ' accepted, and any other count is an error.
                r = SeriesSpecParser.SplitItems(incr, cirpt)
                Select Case r
                    Case 2
                        ' A non-numeric start or end falls back to 0.
                        If IsNumeric(cirpt(1)) Then fulltmp = MathHelper.ParseDouble(cirpt(1)) Else fulltmp = 0.0#
                        If IsNumeric(cirpt(2)) Then
                            tspread = MathHelper.ParseDouble(cirpt(2))
                        Else : tspread = 0.0#
                        End If
                        ' Equal step from start to end over NTm-1 gaps: start 60, end 120 and NTm
                        ' 4 give step 20 and times 60, 80, 100, 120. With fewer than two times the
                        ' step stays 0 and only the start is stored.
                        If a.NTm >= 2 Then m0 = (tspread - fulltmp) / (a.NTm - 1)
                    Case Else
                        a.ErrMsg = StringTable.GetResourceString(323838)
                        Exit Sub
                End Select
            Else
                ' A bare keyword with nothing after it is an error; Tm is left as zeros.
                a.ErrMsg = StringTable.GetResourceString(323990)
                Exit Sub
            End If
            ic = 0
            ' Each time is the previous one plus the step, so the last lands on the end value up
            ' to rounding.
            For i = 1 To a.NTm
                If i = 1 Then
                    a.Tm(i) = fulltmp
                Else : a.Tm(i) = a.Tm(i - 1) + m0
                End If
                ic = ic + 1
            Next i
        ElseIf StrComp(Left(tmetric, 4), StringTable.GetResourceString(324120)) = 0 Then
            tpt = Len(tmetric)
            ' A bare 4-character keyword with no numbers falls to the defaults below: start 0,
            ' step 1, no gap.
            If tpt > 4 Then
                incr = Trim(Right(tmetric, Len(tmetric) - 4))
                ' Two items are start and step; four add a gap and a period; any other count uses
                ' the defaults.
                r = SeriesSpecParser.SplitItems(incr, cirpt)
                Select Case r
                    Case 2
                        If IsNumeric(cirpt(1)) Then fulltmp = MathHelper.ParseDouble(cirpt(1)) Else fulltmp = 0.0#
                        ' A non-numeric step defaults to 1, not 0, so the times still advance.
                        If IsNumeric(cirpt(2)) Then m0 = MathHelper.ParseDouble(cirpt(2)) Else m0 = 1.0#
                        ' In the two-item form tpt still holds the text length from above and
                        ' tspread is 0, so the gap logic in the loop adds nothing.
                        GoTo OutLoop
                    Case 4
                        If IsNumeric(cirpt(1)) Then fulltmp = MathHelper.ParseDouble(cirpt(1)) Else fulltmp = 0.0#
                        If IsNumeric(cirpt(2)) Then m0 = MathHelper.ParseNumber(cirpt(2)) Else m0 = 1.0#
                        If IsNumeric(cirpt(3)) Then tspread = MathHelper.ParseNumber(cirpt(3)) Else tspread = 0.0#
                        ' The period is truncated to a whole number of steps.
                        If IsNumeric(cirpt(4)) Then tpt = CInt(Int(MathHelper.ParseNumber(cirpt(4)))) Else tpt = 0
                        GoTo OutLoop
                    Case Else
                        fulltmp = 0.0#
                        m0 = 1.0#
                        tspread = 0.0#
                        tpt = 0
                        GoTo OutLoop
                End Select
            Else
                fulltmp = 0.0#
                m0 = 1.0#
                tspread = 0.0#
                tpt = 0
            End If
' The loop adds the step each time and, once ic passes tpt, adds the gap and restarts the count;
' since later times build on earlier ones, every gap carries forward. Start 60, step 12, gap 12,
' period 2 and NTm 5 give 60, 72, 96, 108, 132. A period of 0 adds the gap at every time, the
' first included.
OutLoop:        ic = 0
            For i = 1 To a.NTm
                If i = 1 Then
                    a.Tm(i) = fulltmp
                Else : a.Tm(i) = a.Tm(i - 1) + m0
                End If
                ic = ic + 1
                If ic <= tpt Then GoTo NoCirCalc
                ic = 1
                a.Tm(i) = a.Tm(i) + tspread

NoCirCalc:  Next i
            '       Specified values
        Else
            Dim endit = 0
            ' Plain list: ParseValues returns the count of numbers it read into temps.
            Dim icount = SeriesSpecParser.ParseValues(endit, tmetric, temps)
            ic = 0
            For i = 1 To a.NTm
                ic = ic + 1
                ' With fewer values than times the last value repeats: 3, 6 with NTm 4 gives 3, 6,
                ' 6, 6.
                If ic > icount Then ic = icount
                a.Tm(i) = temps(ic)
            Next i

            ' Only this form goes through SortValues; the other two forms are built in step order.
            ArrayHelpers.SortValues(a.NTm, a.Tm)
        End If
    End Sub

    ''' <summary>
    ''' Fills SArray(1..NTm) according to SType. Type 0 copies one value to every time, and 1 takes
    ''' a list. Type 2 interpolates linearly in time between a first and a last value. Any other
    ''' type scales term means by a percentage.
    ''' </summary>
    Public Sub BuildSecondaryMeans(ByRef a As WinRatioTypes.PassRndBlkType)

        '******************************************************************************
        '*  This subroutine calculates the relative variance at each time when it
        '*  is linear or exponential.
        '******************************************************************************

        Dim sTime1, sTimeNTr, temps As String
        Dim cirpt As Double()
        Dim amp, intp, sTime, slope As Double
        Dim ss, nrtns, i, TptsConv As Integer

        sTime1 = UCase(Trim(a.S1In))
        sTimeNTr = UCase(Trim(a.S2In))

        '		code states the time change
        a.NTm = a.Levels(3)
        ' ReDim zeroes SArray, so any slot a case does not set stays 0.
        ReDim a.SArray(a.NTm)
        Select Case a.SType
            Case 0
                ' Non-numeric input gives 0 at every time.
                If IsNumeric(sTime1) Then a.SArray(1) = MathHelper.ParseNumber(sTime1) Else a.SArray(1) = 0.0#
                For i = 2 To a.NTm
                    a.SArray(i) = a.SArray(1)
                Next i
            Case 1
                Dim endit = 0
                ' TptsConv is the count of numbers parsed; when it is 0, SArray stays all zeros.
                TptsConv = SeriesSpecParser.ParseValues(endit, sTime1, cirpt)
                If TptsConv > 0 Then
                    ss = 0
                    For i = 1 To a.NTm
                        If Len(cirpt(i)) <= 0 Then GoTo nextti
                        If Not IsNumeric(cirpt(i)) Then GoTo nextti
                        ss = ss + 1
                        ' A shorter list repeats its last value: 2, 5 with four times gives 2, 5,
                        ' 5, 5. Values are stored as absolute values.
                        If ss > TptsConv Then ss = TptsConv
                        a.SArray(i) = System.Math.Abs(cirpt(ss))
nextti:             Next i
                End If
            Case 2
                If IsNumeric(sTime1) Then a.SArray(1) = MathHelper.ParseNumber(sTime1) Else a.SArray(1) = 0.0#
                If IsNumeric(sTimeNTr) Then a.SArray(a.NTm) = MathHelper.ParseNumber(sTimeNTr) Else a.SArray(a.NTm) = 0.0#
                ' The slope is taken against time, not index, through the first and last points;
                ' equal first and last times leave the slope at 0, so every interior value equals
                ' the first. Values 2 at time 0 and 6 at time 4 give slope 1 and intercept 2, so
                ' interior time 2 gets 4. Only the interior values are made absolute.
                slope = a.Tm(1) - a.Tm(a.NTm)
                If slope <> 0.0# Then slope = (a.SArray(1) - a.SArray(a.NTm)) / slope
                intp = a.SArray(1) - slope * a.Tm(1)
                For i = 2 To a.NTm - 1
                    a.SArray(i) = System.Math.Abs((intp) + (slope * a.Tm(i)))
                Next i
            Case Else
                ' The entry is a percentage: 10 becomes 0.1, so a mean of 50 gives 5. MeansIn(3)
                ' of 0 uses Term(3).Means and 1 uses the row means in Means(i, 0) from
                ' ComputeMarginalMeans; any other value leaves SArray at zero.
                a.SFirst = MathHelper.ParseDouble(sTime1) / 100.0#
                If a.MeansIn(3) = 0 Then 		'  s same as means
                    For i = 1 To a.NTm
                        a.SArray(i) = System.Math.Abs(CDbl(a.Term(3).Means(i) * a.SFirst))
                    Next i
                ElseIf a.MeansIn(3) = 1 Then
                    For i = 1 To a.NTm
                        a.SArray(i) = System.Math.Abs(CDbl(a.Means(i, 0) * a.SFirst))
                    Next i
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Builds an n-by-n correlation matrix with n = |a|, returns a summary of it in f, and returns
    ''' in g the sum of all entries minus b. The sign of a picks the structure. Positive a uses
    ''' powered correlations from e, with the exponent shaped by d. Zero or negative a puts e one
    ''' step off the diagonal, d two steps off, and 0 elsewhere. ParseCorrelationParam passes b
    ''' equal to n.
    ''' </summary>
    Public Sub ComputeIntraclassStats(ByRef a As Integer, ByRef b As Double, ByRef d As Double, ByRef e As Double, ByRef f As Double, ByRef g As Double)

        Dim ce, fac As Double()
        Dim ct, i, j, n As Integer
        Dim r0, r1, nr1, r2, r01, num, den, num1, num2, den0, den2, num3 As Double
        n = Math.Abs(a)
        g = 0.0#
        ' An e outside -1..1 or a d outside 0..1 returns 9999 in both f and g as a flag. This also
        ' limits the lag-two value of the banded form to 0..1.
        If e < -1.0# Or e > 1.0# Or d < 0.0# Or d > 1.0# Then
            g = 9999.0#
            f = 9999.0#
            Exit Sub
        End If
        ReDim ce(n)
        Dim tm(n, n) As Object
        If a > 0 Then		   'Equal correlation
            For i = 1 To n
                tm(i, i) = 1.0#
                For j = i + 1 To n
                    ' d = 0 gives e at every lag, and d = 1 gives e raised to the lag, so a
                    ' negative e alternates sign with lag. Between them, |e| is raised to 1 - d +
                    ' d*lag and the sign of e is put back, so a negative e stays negative at all
                    ' lags.
                    If d = 0.0# Then
                        tm(i, j) = e
                    ElseIf d = 1.0# Then
                        tm(i, j) = (e) ^ (System.Math.Abs(j - i))
                    Else
                        tm(i, j) = (System.Math.Abs(e)) ^ (1.0# - d + d * System.Math.Abs(j - i))
                        If e < 0.0# Then tm(i, j) = -tm(i, j)
                    End If
                    tm(j, i) = tm(i, j)

                Next j
            Next i
        Else		'Autoregressive
            For i = 1 To n
                tm(i, i) = 1.0#
                For j = i + 1 To n
                    Select Case System.Math.Abs(i - j)
                        Case 1 : tm(i, j) = e
                        Case 2 : tm(i, j) = d
                        Case Else : tm(i, j) = 0.0#
                    End Select
                    tm(j, i) = tm(i, j)
                Next j
            Next i
        End If
        ' One pass collects the trace (r0), the sum of all entries (den0), the sum of squared
        ' entries (den2), and the sum of squared row sums, each row sum divided by b (r1).
        den0 = 0.0#
        den2 = 0.0#
        r0 = 0.0#
        r1 = 0.0#
        For i = 1 To n
            r0 = r0 + tm(i, i)
            num1 = 0.0#
            For j = 1 To n
                den2 = den2 + tm(i, j) * tm(i, j)
                den0 = den0 + tm(i, j)
                num1 = num1 + tm(i, j)
            Next j
            nr1 = num1 / b
            r1 = r1 + nr1 * nr1
        Next i
        ' With b equal to n, f = (n*(mean diagonal - mean entry))^2 / ((n-1)*(sum of squares -
        ' 2n*sum of squared row means + n^2*mean entry^2)), the Greenhouse-Geisser epsilon form.
        ' For n = 3, e = 0.5 and d = 1, the matrix has 0.5 and 0.25 off the diagonal and f is
        ' about 0.92; any 2-by-2 matrix built here gives 1.
        g = den0 - b
        r2 = den0 / b / b
        r01 = r0 / b
        num3 = b * (r01 - r2)
        num = num3 * num3
        den = (b - 1.0#) * (den2 - 2.0# * b * r1 + b * b * r2 * r2)
        ' A zero denominator, as when every entry is 1, gives f = 1.
        If den <> 0.0# Then f = num / den Else f = 1.0#
        Array.Clear(tm, 0, tm.Length)
    End Sub
    ''' <summary>
    ''' Resolves a value e for a factor with n = d levels from the text b, clamped to the range
    ''' 1/(n-1)..1. When a is 1 and the text was not a fit request, it then searches for the
    ''' correlation f whose ComputeIntraclassStats result equals e.
    ''' </summary>
    Public Sub ParseCorrelationParam(ByRef a As Integer, ByRef b As Object, ByRef d As Integer, ByRef e As Double, ByRef f As Double)

        Dim fullin, temp As String
        Dim vi, vj, vt, se, ve, we, ds, vc As Double
        Dim i, ndum As Integer

        ' Input is lower-cased and stripped of spaces before keyword matching.
        fullin = Trim(LCase(b))
        Call NumberFormatter.RemoveText(fullin, " ")
        vj = CDbl(d)
        vt = 1.0#
        ' we = 1/(n-1) is the lower clamp; for n = 5 it is 0.25.
        we = 1.0# / (vj - 1.0#)
        ndum = 0
        ' red takes the lower bound, and black takes the midpoint between it and 1, which is 0.625
        ' for n = 5.
        If fullin = "red" Then
            e = we
        ElseIf fullin = "black" Then
            e = (we + vt) / 2.0#
        ElseIf (Microsoft.VisualBasic.Left(fullin, 3) = "fit") Then
            ' After fit, the comparison words are removed, lte before le and lt so its letters are
            ' not split. The number left is taken as the correlation f. ComputeIntraclassStats,
            ' called with its d argument 1 so the correlation is raised to the lag, turns f into
            ' e. ndum = 1 then skips the search below.
            Call NumberFormatter.RemoveText(fullin, "fit")
            Call NumberFormatter.RemoveText(fullin, "lte")
            Call NumberFormatter.RemoveText(fullin, "le")
            Call NumberFormatter.RemoveText(fullin, "lt")
            Call NumberFormatter.RemoveText(fullin, "lte")
            Call NumberFormatter.RemoveText(fullin, "le")
            If IsNumeric(fullin) Then
                f = CDbl(fullin)
                Call ComputeIntraclassStats(d, vj, 1.0, f, e, ds)
                ndum = 1
            Else
                e = 1.0#
            End If
        Else
            ' Any other numeric text is e itself; non-numeric text gives 1.
            If IsNumeric(fullin) Then
                e = CDbl(fullin)
            Else
                e = 1.0#
            End If
        End If

        ' Clamp e into [1/(n-1), 1].
        If e < we Then e = we
        If e > vt Then e = vt
        fullin = ""
        ' The first call, at correlation 0.999999, gives the reference result se near the top of
        ' the range.
        If ndum = 0 And a = 1 Then
            vc = 1.0#
            Call ComputeIntraclassStats(d, vj, vc, 0.999999, ve, ds)
            vi = 1.0#
            se = ve
            vt = 1.0#
            ' If no step of the scan brackets e, the bisection runs between these defaults, -0.79
            ' and 1.
            vj = -0.79
            f = 0.8
            ' Scans f from 0.8 down in steps of 0.2 to about -1, comparing each result ve with the
            ' previous se. The first pair that brackets e, in whichever direction the result
            ' moves, becomes the bisection interval, with vj at the end whose result is higher.
            Do
                Call ComputeIntraclassStats(d, CDbl(d), vc, f, ve, ds)
                If (ve <= se) Then
                    If ve <= e And e <= se Then
                        vj = vi
                        vt = f
                        Exit Do
                    Else
                        vi = f
                        se = ve
                    End If
                Else
                    If se <= e And e <= ve Then
                        vj = f
                        vt = vi
                        Exit Do
                    Else
                        vi = f
                        se = ve
                    End If
                End If

                f += -0.2

            Loop While f >= -1.1
            ' Up to 50 halvings, keeping vj on the side whose result exceeds e and stopping once
            ' the result is within 1e-7 of e; f holds the last midpoint tried.
            For i = 1 To 50
                f = (vj + vt) / 2.0#
                Call ComputeIntraclassStats(d, CDbl(d), vc, f, ve, ds)
                If (ve > e) Then
                    vj = f
                Else
                    vt = f
                End If

                If System.Math.Abs(e - ve) < 0.0000001 Then Exit For
            Next i
        End If
    End Sub
    ''' <summary>
    ''' Builds Vc(1..NTm, 1..NTm) according to VCType, then sets SigmaB and SigmaW from MSB and MSW.
    ''' Type 0 builds an equal-correlation matrix from the entered mean squares. Type 1 leaves a
    ''' zero matrix and takes ECalc from Epsilon. Type 2 builds a time-decaying matrix from SArray,
    ''' and any other type reads a matrix from the sheet.
    ''' </summary>
    Public Sub ComputeVarianceMatrix(ByRef a As WinRatioTypes.PassRndBlkType, ByRef b As Pass2023.PanelFrm)

        '******************************************************************************
        '*  This subroutine calculates the matrix of relative variances at each
        '*  time.  It may use other subroutines or read the correlations in by
        '*  hand.
        '******************************************************************************

        Dim ve, se, we, vt, thet, ar, pprime, taudif, varc, covc, mb, vc2, vc As Double
        Dim cov, bc As Double
        Dim VCounts As ConfigValues.ValueType()
        Dim vcinar As Object(,)
        Dim vcin As Object()
        Dim vcvec As Double(,)
        Dim gamar, varar As Double()
        Dim vcVarsText As String
        Dim ij, i, mi, im, rank, j0, k0, k1, errnot, ndum, hodgedum As Integer
        Dim j, mt As Object
        Dim GiveMB, FullnoCov, ifvc As Integer

        '     ******************* White Noise matrix for Covariance */
        Select Case (a.VCType)
            Case 0
                a.MSB = a.MSBin
                a.MSW = a.MSWin
                ' Takes the correlation from the two mean squares with Levels3 per group, then the
                ' total variance whose within part is MSW. MSB 10, MSW 2 and Levels3 5 give Rho
                ' 8/18 ≈ 0.444 and Sigma = 2/0.556 = 3.6, so Vc has 3.6 on the diagonal and 1.6
                ' elsewhere.
                a.Rho = (a.MSB - a.MSW) / (a.MSB + (a.MSW * (a.Levels3 - 1.0#)))
                ' A Rho of 1 or more would divide by zero or give a negative value, so Sigma falls
                ' back to MSB/Levels3.
                If (a.Rho < 1.0#) Then
                    a.Sigma = a.MSW / (1.0# - a.Rho)
                Else
                    a.Sigma = a.MSB / (1.0# + (a.Levels3 - 1.0#))
                End If
                ReDim a.Vc(a.NTm, a.NTm)
                For i = 1 To a.NTm
                    For j = 1 To a.NTm
                        If i = j Then
                            a.Vc(i, j) = a.Sigma
                        Else
                            a.Vc(i, j) = a.Rho * a.Sigma
                        End If
                    Next j
                Next i
                a.G1 = 0.0#
                a.ECalc = 1.0#
            Case 1
                ' ECalc comes from the entered Epsilon rather than from a matrix; the ReDim leaves
                ' Vc all zeros.
                a.G1 = 0.0#
                a.ECalc = a.Epsilon
                a.MSB = a.MSBin
                a.MSW = a.MSWin
                ReDim a.Vc(a.NTm, a.NTm)
                For ij = 1 To i
                    For mt = 1 To i
                        a.Vc(ij, mt) = 0.0#
                    Next mt
                Next ij
            Case 2
                '     **************************** Toeplitz */
                Call BuildSecondaryMeans(a)
                'Make S Array from given variable
                rank = a.NTm - 1
                thet = a.Levels3 - 1.0#
                ReDim a.Vc(a.NTm, a.NTm)
                ReDim vcinar(rank, rank)
                a.VarBar = 0.0#
                a.CovBar = 0.0#
                ' The diagonal first holds SArray as it is, so the off-diagonal products below use
                ' those values; it is squared only afterwards.
                For i = 1 To a.NTm
                    a.Vc(i, i) = a.SArray(i)
                Next i
                For i = 1 To a.NTm
                    For j = i + 1 To a.NTm
                        ' Within MaxTimeDiff the correlation is Rho raised to (1 - A*(1 - gap))^V;
                        ' beyond it Rho2 is used. With A = 0 the exponent is 1, so values 2 and 3
                        ' with Rho 0.5 give covariance 3, and after squaring the diagonal holds 4
                        ' and 9.
                        taudif = System.Math.Abs(a.Tm(i) - a.Tm(j))
                        If taudif < a.MaxTimeDiff Then
                            ve = (1.0# - (a.A * (1.0# - taudif))) ^ a.V
                            bc = a.Rho ^ ve
                        Else
                            bc = a.Rho2
                        End If
                        a.Vc(i, j) = a.Vc(i, i) * a.Vc(j, j) * bc
                        a.Vc(j, i) = a.Vc(i, j)
                    Next j
                Next i

                For i = 1 To a.NTm
                    a.Vc(i, i) = a.Vc(i, i) * a.Vc(i, i)
                Next i

                ' Passes the matrix order minus one and Levels3 - 1, with a set of scratch outputs
                ' that are not read again here.
                Call ContrastCalculator.ComputeVarianceBounds(a, rank, thet, ar, vt, cov, covc, we, se, varc, mb, vc2, vc, pprime)
            Case Else

                ' The read-in branch rebuilds Tm first. ndum = 1 and VCVarsIn then go to
                ' ExpandCellIndices, which returns the count and column numbers of the sheet
                ' variables.
                Call BuildTimeMetric(a)

                '     ************** Read Variance covariance matrix in******************
                ndum = 1
                vcVarsText = a.VCVarsIn
                Call PanelRangeParser.ExpandCellIndices(ndum, vcVarsText, a.NumVCVars, a.VCVars, b.DataSheet)
                'assum 2 d array
                If a.NumVCVars > 0 Then
                    ReDim VCounts(a.NumVCVars)
                    ' mi is the largest column number, so vcin can be indexed directly by column
                    ' number for each row read.
                    mi = 0
                    For i = 1 To a.NumVCVars
                        VCounts(i).VarNo = a.VCVars(i)
                        If mi < a.VCVars(i) Then mi = a.VCVars(i)
                    Next i

                    ReDim a.VCinMat(a.NumVCVars, a.NumVCVars)
                    ReDim vcin(mi)
                    For i = 1 To a.NumVCVars
                        'this array contains all variables so shift to get the ones wanted
                        Call FormatSettings.ReadVariableRow(i, _
                                a.NumVCVars, VCounts, vcin, hodgedum, b.DataSheet)
                        For j = 1 To a.NumVCVars
                            a.VCinMat(i, j) = CDbl(vcin(VCounts(j).VarNo))
                            If i = j Then a.VCinMat(i, i) = System.Math.Abs(a.VCinMat(i, i))
                        Next j
                    Next i

                    ReDim a.Vc(a.NTm, a.NTm)
                    'Assign in the vc
                    For i = 1 To a.NTm
                        ' Times beyond the entered size reuse the last row and column. A 2-by-2
                        ' entry used for 3 times gives Vc(3,3) = entry(2,2) and Vc(1,3) =
                        ' entry(1,2).
                        If i <= a.NumVCVars Then
                            j0 = i
                        Else : j0 = a.NumVCVars
                        End If
                        For j = i To a.NTm
                            If j <= a.NumVCVars Then
                                k0 = j
                            Else : k0 = a.NumVCVars
                            End If
                            ' -1.7E+308 marks an empty cell, so the transposed cell is tried next
                            ' and only one triangle needs entering; if both cells are empty the
                            ' covariance is 0.
                            If a.VCinMat(j0, k0) <> -1.7E+308 Then
                                a.Vc(i, j) = a.VCinMat(j0, k0)
                                a.Vc(j, i) = a.VCinMat(j0, k0)
                            ElseIf a.VCinMat(k0, j0) <> -1.7E+308 Then
                                a.Vc(i, j) = a.VCinMat(k0, j0)
                                a.Vc(j, i) = a.VCinMat(k0, j0)
                            Else
                                a.Vc(i, j) = 0.0#
                                a.Vc(j, i) = 0.0#
                            End If
                        Next j
                    Next i

                    'Check positive definite
                    ReDim a.Eigen(a.NTm)
                    ReDim vcvec(a.NTm, a.NTm)
                    ' Any negative eigenvalue sets VCEigenNeg and returns before
                    ' ComputeVarianceBounds and the SigmaB and SigmaW lines run. VCEigenNeg is
                    ' never cleared here, so a flag from an earlier call stays set.
                    Call MatrixPrinter.EigenDecompose(a.NTm, _
                                1, a.Vc, a.Eigen, vcvec)
                    For i = 1 To a.NTm
                        If a.Eigen(i) < 0 Then
                            a.VCEigenNeg = 1
                            Exit Sub
                        End If
                    Next i

                    rank = a.NTm - 1
                    thet = a.Levels3 - 1.0#
                    Call ContrastCalculator.ComputeVarianceBounds(a, rank, thet, ar, vt, cov, covc, we, se, varc, mb, vc2, vc, pprime)
                End If
        End Select
        ' Absolute values keep the square roots defined when a mean square is negative. In this
        ' method only types 0 and 1 assign MSB and MSW, so the other types use whatever values
        ' they already hold.
        a.SigmaB = System.Math.Sqrt(System.Math.Abs(a.MSB / a.Levels3))
        a.SigmaW = System.Math.Sqrt(System.Math.Abs(a.MSW))

    End Sub
    ''' <summary>
    ''' Fills Term(a).Means, or sets SigmaM(a), for term a from the text in e(b).Values2(0), and
    ''' returns at once when MeansIn(1) is 1. The form is chosen by keyword prefix: a 5-character
    ''' model keyword, two percentage keywords scaling SigmaM(1) or SigmaM(3), a 9-character range
    ''' keyword, the 5- and 4-character keywords BuildTimeMetric also uses, a token marking a sigma
    ''' value, or a plain list. Time-based forms read Tm(i) for level i, so Tm must be built first.
    ''' </summary>
    Public Sub ApplyTermSpec(ByRef a As Integer, ByRef b As Integer, ByRef d As WinRatioTypes.PassRndBlkType, ByRef e As PanelObjects.PanelObjType())

        '******************************************************************************
        '*  This subroutine calculates the means of each term in the equation.  The
        '*  means may depend on time and may be in the form of a linear, quadratic,
        '*  exponential, or special equation.  The user may enter his own means.
        '******************************************************************************

        If d.MeansIn(1) = 1 Then Exit Sub

        Dim ieq, fz, slope, ai, bi, ci, sum, off, temp, amp, intp, fulltmp, fztmp, sztmp As Double
        Dim numeq, meanin, ss, tpoints, nmeqp1, TptsConv, c, ifvar, i As Integer
        Dim meanindum, expuse, stringin As String
        Dim pcalp As Double()
        Dim temps As String()

        '		calculates means
        stringin = UCase(Trim(CStr(e(b).Values2(0))))
        meanindum = UCase(Trim(stringin))

        ' Model form: the first item picks the model and the rest are coefficients; items that are
        ' not numeric leave their coefficient at 0.
        If Microsoft.VisualBasic.Left(meanindum, 5) = StringTable.GetResourceString(2523896) Then
            meanindum = Trim(Microsoft.VisualBasic.Right(meanindum, Len(meanindum) - 5))
            numeq = SeriesSpecParser.SplitItems(meanindum, temps)
            ' The model number is parsed as a Double and stored in an Integer, so it is rounded:
            ' 2.4 selects model 2.
            ss = MathHelper.ParseDouble(temps(1))
            Select Case ss
                Case 1
                    ' Model 1 is a + b*t and needs exactly 3 items, the model number included.
                    If numeq <> 3 Then
                        d.ErrMsg = StringTable.GetResourceString(2523907)
                        Exit Sub
                    Else
                        If IsNumeric(temps(2)) Then ai = MathHelper.ParseDouble(temps(2))
                        If IsNumeric(temps(3)) Then bi = MathHelper.ParseDouble(temps(3))
                        ' For term 4 the level count is first reset to Levels(1)*Levels(3).
                        If (a = 4) Then d.Levels(4) = d.Levels(1) * d.Levels(3)
                        ReDim d.Term(a).Means(d.Levels(a))
                        For i = 1 To d.Levels(a)
                            d.Term(a).Means(i) = ai + (bi * d.Tm(i))
                        Next i
                        Call ContrastCalculator.ComputeGroupMeanSd(off, i, d, fztmp, sztmp, a)
                    End If
                Case 2
                    ' Model 2 is a*exp(b*t) + c and needs 4 items; a = 10, b = -0.5 and c = 2 at
                    ' time 2 give 10*e^-1 + 2 ≈ 5.68.
                    If numeq <> 4 Then
                        d.ErrMsg = StringTable.GetResourceString(2523984)
                        Exit Sub
                    Else
                        If IsNumeric(temps(2)) Then ai = MathHelper.ParseDouble(temps(2))
                        If IsNumeric(temps(3)) Then bi = MathHelper.ParseDouble(temps(3))
                        If IsNumeric(temps(4)) Then ci = MathHelper.ParseDouble(temps(4))
                        If (a = 4) Then d.Levels(4) = d.Levels(1) * d.Levels(3)
                        ReDim d.Term(a).Means(d.Levels(a))
                        For i = 1 To d.Levels(a)
                            d.Term(a).Means(i) = (ai * System.Math.Exp(bi * d.Tm(i))) + ci
                        Next i
                        Call ContrastCalculator.ComputeGroupMeanSd(off, i, d, fztmp, sztmp, a)
                    End If
                Case 3
                    ' Model 3 is a*t*exp(b*t) + c and also needs 4 items.
                    If numeq <> 4 Then
                        d.ErrMsg = StringTable.GetResourceString(2523984)
                        Exit Sub
                    Else
                        If IsNumeric(temps(2)) Then ai = MathHelper.ParseDouble(temps(2))
                        If IsNumeric(temps(3)) Then bi = MathHelper.ParseDouble(temps(3))
                        If IsNumeric(temps(4)) Then ci = MathHelper.ParseDouble(temps(4))
                        If (a = 4) Then d.Levels(4) = d.Levels(1) * d.Levels(3)
                        ReDim d.Term(a).Means(d.Levels(a))
                        For i = 1 To d.Levels(a)
                            d.Term(a).Means(i) = (ai * d.Tm(i) * System.Math.Exp(bi * d.Tm(i))) + ci
                        Next i
                        Call ContrastCalculator.ComputeGroupMeanSd(off, i, d, fztmp, sztmp, a)
                    End If
                Case Else
                    ' An unknown model number sets ErrMsg and leaves the means untouched.
                    d.ErrMsg = StringTable.GetResourceString(2524061)
            End Select
            GoTo pan932
        End If
        ' Percentage of SigmaM(1): 50 gives half of it, and non-numeric text keeps it at 100%.
        If Microsoft.VisualBasic.Left(meanindum, 6) = StringTable.GetResourceString(2524120) Then
            meanindum = Trim(Microsoft.VisualBasic.Right(meanindum, Len(meanindum) - 6))
            If IsNumeric(meanindum) Then
                sum = MathHelper.ParseNumber(meanindum) / 100.0#
            Else
                sum = 1.0#
            End If
            d.SigmaM(a) = d.SigmaM(1) * sum
            GoTo pan932
        End If
        ' Same rule, scaled from SigmaM(3).
        If Microsoft.VisualBasic.Left(meanindum, 5) = StringTable.GetResourceString(2524133) Then
            meanindum = Trim(Microsoft.VisualBasic.Right(meanindum, Len(meanindum) - 5))
            If IsNumeric(meanindum) Then
                sum = MathHelper.ParseNumber(meanindum) / 100.0#
            Else
                sum = 1.0#
            End If
            d.SigmaM(a) = d.SigmaM(3) * sum
            GoTo pan932
        End If
        If (Microsoft.VisualBasic.Left(meanindum, 9) = StringTable.GetResourceString(323819)) Then
            ' ParseRangeSpec returns a form code in fulltmp (-1 on error) plus the first and last
            ' values. Only code 3 is acted on; any other code leaves the means as they were.
            SeriesSpecParser.ParseRangeSpec(meanindum, fulltmp, fz, temp, d.ErrMsg)
            If fulltmp = -1 Then GoTo pan932
            If (fulltmp = 3) Then
                ' For term 3 the interior follows a line in time through the two end values, whose
                ' slots are set exactly. Times 0, 1, 3 with ends 10 and 16 give slope 2 and a
                ' middle value of 12. Equal end times give slope 0, and the interior takes the
                ' last value.
                If a = 3 Then
                    nmeqp1 = d.Levels(a)
                    slope = d.Tm(nmeqp1) - d.Tm(1)
                    If slope <> 0.0# Then
                        slope = (temp - fz) / (slope)
                    Else
                        slope = 0.0#
                    End If
                    intp = temp - (slope * d.Tm(nmeqp1))

                    'Always use the setting of the slope for all but the ends
                    ReDim d.Term(a).Means(nmeqp1)
                    For i = 1 To nmeqp1
                        If i = 1 Then
                            d.Term(a).Means(i) = fz
                        ElseIf i = nmeqp1 Then
                            d.Term(a).Means(i) = temp
                        Else
                            d.Term(a).Means(i) = intp + (slope * d.Tm(i))
                        End If
                    Next i
                Else
                    ' Other terms step evenly by level index between the two ends.
                    ieq = d.Levels(a) - 1.0#
                    If ieq > 0.0# Then
                        amp = (temp - fz) / ieq
                    Else : amp = 0.0#
                    End If
                    If (a = 4) Then d.Levels(4) = d.Levels(1) * d.Levels(3)
                    ReDim d.Term(a).Means(d.Levels(a))
                    For i = 1 To d.Levels(a)
                        If i = 1 Then
                            d.Term(a).Means(i) = fz
                        ElseIf i = d.Levels(a) Then
                            d.Term(a).Means(i) = temp
                        Else
                            d.Term(a).Means(i) = fz + (i - 1.0#) * (amp)
                        End If
                    Next i
                End If

                Call ContrastCalculator.ComputeGroupMeanSd(off, i, d, fztmp, sztmp, a)
            End If

            Exit Sub

        ElseIf (Microsoft.VisualBasic.Left(meanindum, 5) = StringTable.GetResourceString(324109)) Then
            SeriesSpecParser.ParseRangeSpec(meanindum, fulltmp, fz, temp, d.ErrMsg)
            If fulltmp = -1 Then GoTo pan932
            ' Code 1 steps evenly by level index: 4 levels from 10 to 19 give 10, 13, 16, 19, and
            ' a single level keeps only the first value.
            If (fulltmp = 1) Then
                ieq = d.Levels(a) - 1.0#
                If ieq > 0.0# Then
                    amp = (temp - fz) / ieq
                Else : amp = 0.0#
                End If
                If (a = 4) Then d.Levels(4) = d.Levels(1) * d.Levels(3)
                ReDim d.Term(a).Means(d.Levels(a))
                For i = 1 To d.Levels(a)
                    If i = 1 Then
                        d.Term(a).Means(i) = fz
                    ElseIf i = d.Levels(a) Then
                        d.Term(a).Means(i) = temp
                    Else
                        d.Term(a).Means(i) = fz + (i - 1.0#) * (amp)
                    End If
                Next i
                Call ContrastCalculator.ComputeGroupMeanSd(off, i, d, fztmp, sztmp, a)
            End If
            Exit Sub
        ElseIf (Microsoft.VisualBasic.Left(meanindum, 4) = StringTable.GetResourceString(324120)) Then
            SeriesSpecParser.ParseRangeSpec(meanindum, fulltmp, fz, amp, d.ErrMsg)
            If fulltmp = -1 Then GoTo pan932
            ' Code 2 reads a start and a step rather than an end: start 5, step 2 and 3 levels
            ' give 5, 7, 9.
            If (fulltmp = 2) Then
                If (a = 4) Then d.Levels(4) = d.Levels(1) * d.Levels(3)
                ReDim d.Term(a).Means(d.Levels(a))
                For i = 1 To d.Levels(a)
                    d.Term(a).Means(i) = fz + (i - 1.0#) * amp
                Next i

                Call ContrastCalculator.ComputeGroupMeanSd(off, i, d, fztmp, sztmp, a)
            End If

            Exit Sub
        Else

            ' For text holding the sigma token, the token is removed and the number left becomes
            ' SigmaM(a) as an absolute value. A failed parse gives 0, and non-numeric text gives
            ' 1; MeansIn(a) is set to 2 for this form.
            If Not InStr(stringin, StringTable.GetResourceString(323506)) = 0 Then
                NumberFormatter.RemoveText(stringin, StringTable.GetResourceString(323506))
                stringin = Trim(stringin)
                If IsNumeric(stringin) Then
                    MathHelper.TryParseNumber(stringin, d.SigmaM(a), ifvar)
                    If ifvar = 1 Then d.SigmaM(a) = 0.0#
                    d.SigmaM(a) = System.Math.Abs(d.SigmaM(a))
                Else : d.SigmaM(a) = 1.0#
                End If

                d.MeansIn(a) = 2

            Else
                ' Plain list: items fill the levels in order, non-numeric items become 0, and a
                ' short list repeats its last value.
                If (a = 4) Then d.Levels(4) = d.Levels(1) * d.Levels(3)
                ReDim d.Term(a).Means(d.Levels(a))
                numeq = SeriesSpecParser.SplitItems(meanindum, temps)
                For i = 1 To d.Levels(a)
                    If i <= numeq Then
                        If IsNumeric(temps(i)) Then
                            d.Term(a).Means(i) = MathHelper.ParseDouble(temps(i))
                        Else
                            d.Term(a).Means(i) = 0.0#
                        End If
                    Else : d.Term(a).Means(i) = d.Term(a).Means(numeq)
                    End If
                Next i
                Call ContrastCalculator.ComputeGroupMeanSd(off, i, d, fztmp, sztmp, a)
            End If
        End If
pan932:

    End Sub
    ''' <summary>
    ''' When MeanVarsIn names a cell range, reads a Levels(3)-by-Levels(1) grid from the sheet into
    ''' Means. Row means go in column 0, column means in row 0 and the grand mean at (0,0), and the
    ''' margins are copied to Term(3) and Term(1). SigmaM(3), SigmaM(1) and SigmaM(4) are then set
    ''' from their spread. Setting MeansIn(1) and MeansIn(3) to 1 makes ApplyTermSpec skip its work
    ''' and makes BuildSecondaryMeans use these row means.
    ''' </summary>
    Public Sub ComputeMarginalMeans(ByRef a As WinRatioTypes.PassRndBlkType, b As Pass2023.PanelFrm)

        '*********************************************************************************
        '*  This subroutine calculates the Means.  The means are input directly
        '*  here.
        '*********************************************************************************

        Dim TotNumVar, icv, i, j, rnk, what, mi As Integer
        Dim c As Integer() 'Which Variables go with columns
        Dim amp As String
        Dim VCounts As ConfigValues.ValueType()
        Dim vcin As Object()

        If Len(Trim(a.MeanVarsIn)) <> 0 Then
            a.MeansIn(1) = 1
            a.MeansIn(3) = 1
            icv = 1
            Call PanelRangeParser.ExpandCellIndices(icv, a.MeanVarsIn, TotNumVar, c, b.DataSheet)
            'Make counts
            If (TotNumVar > 0) Then
                ReDim VCounts(TotNumVar)
                ' mi is the largest column number, so vcin can be indexed by column number.
                mi = 0
                For i = 1 To TotNumVar
                    VCounts(i).VarNo = c(i)
                    If mi < c(i) Then mi = c(i)
                Next i
                'CALCULATE THE MEANS
                ReDim a.Means(a.Levels(3), a.Levels(1))  'Levels Length correct in this index
                ReDim a.Term(1).Means(a.Levels(1))
                ReDim a.Term(3).Means(a.Levels(3))
                ReDim vcin(mi)
                ' Row 0 and column 0 start at zero from the ReDim and collect running sums, and
                ' empty cells, marked -1.7E+308, count as 0. Columns past the entered variables
                ' add nothing but are still counted in the divisors below.
                For i = 1 To a.Levels(3)
                    Call FormatSettings.ReadVariableRow(i, _
                            TotNumVar, VCounts, vcin, rnk, b.DataSheet)
                    For j = 1 To a.Levels(1)
                        If j <= TotNumVar Then
                            a.Means(i, j) = CDbl(vcin(VCounts(j).VarNo))
                            If a.Means(i, j) = -1.7E+308 Then a.Means(i, j) = 0.0#
                            a.Means(i, 0) = a.Means(i, 0) + a.Means(i, j)
                            a.Means(0, j) = a.Means(0, j) + a.Means(i, j)
                            a.Means(0, 0) = a.Means(0, 0) + a.Means(i, j)
                        End If
                    Next j
                Next i
                ' Sums become means by dividing by Levels1 and Levels3.
                For i = 1 To a.Levels(3)
                    a.Means(i, 0) = a.Means(i, 0) / (a.Levels1)
                    'to fill the TermMen array
                    a.Term(3).Means(i) = a.Means(i, 0)
                Next i
                For j = 1 To a.Levels(1)
                    a.Means(0, j) = a.Means(0, j) / (a.Levels3)
                    a.Term(1).Means(j) = a.Means(0, j)
                Next j
                a.Means(0, 0) = a.Means(0, 0) / (a.Levels1) / (a.Levels3)

                'for scale only
                a.SigmaM(3) = 0.0#
                a.SigmaM(1) = 0.0#
                a.SigmaM(4) = 0.0#
                ' SigmaM(3) and SigmaM(1) are the root mean square deviations of the row and
                ' column means from the grand mean. SigmaM(4) is that of the cell residuals,
                ' Means(i,j) - row mean - column mean + grand mean. The grid 1, 3 / 5, 7 with both
                ' level counts 2 gives 2, 1 and 0.
                For i = 1 To a.Levels(3)
                    a.SigmaM(3) = a.SigmaM(3) + System.Math.Pow(a.Means(i, 0) - a.Means(0, 0), 2.0#)
                Next i
                a.SigmaM(3) = System.Math.Sqrt(a.SigmaM(3) / (a.Levels3))

                For j = 1 To a.Levels(1)
                    a.SigmaM(1) = a.SigmaM(1) + System.Math.Pow(a.Means(0, j) - a.Means(0, 0), 2.0#)
                Next j
                a.SigmaM(1) = System.Math.Sqrt(a.SigmaM(1) / (a.Levels1))

                For i = 1 To a.Levels(3)
                    For j = 1 To a.Levels(1)
                        a.SigmaM(4) = a.SigmaM(4) + System.Math.Pow(a.Means(i, j) - a.Means(i, 0) - a.Means(0, j) + a.Means(0, 0), 2.0#)
                    Next j
                Next i
                a.SigmaM(4) = System.Math.Sqrt(a.SigmaM(4) / (a.Levels1) / (a.Levels3))
            End If
        End If
    End Sub
    Public Sub ReservedStub(ByRef a As Integer, ByRef b As Double, ByRef d As Double, ByRef e As Double, ByRef f As Double, ByRef g As Double, ByRef h As Double)

    End Sub
End Module
