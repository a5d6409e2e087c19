' Computes confidence limits for proportions: for one proportion out of a sample, and for the
' difference, ratio or odds ratio of two independent proportions given their success and failure
' counts. ComputeOneProportionLimits turns a confidence level and a sidedness setting into a
' normal critical value and an alpha, passes them to ComputeBinomialBounds, and reports the width
' of the resulting interval; ComputeOneProportionLimitsCopy follows the same steps.
' ComputeTypedLimits picks a method by an integer type code, using closed forms for some codes and
' calls to BrentSolver.SolveConfidenceLimit, bracketed around the point estimate, for others.
' Results come back through ByRef structures whose fields start at -1.7E+308, which later tests
' use to tell unset limits from computed ones.
Partial Module ConfidenceCalculator
    ''' <summary>
    ''' Fills limits with a point estimate and lower and upper limits for two groups given their
    ''' success and failure counts, choosing the method by limitType: codes 0, 1, 2, 9 and the 3
    ''' family work on p1 - p2; 5, 6, 8 and the 19 family work on the ratio p1 / p2; the 20 family
    ''' works on the odds ratio. Any code not listed leaves every field at -1.7E+308.
    ''' </summary>
    Public Sub ComputeTypedLimits(ByRef limitType As Integer, ByRef successes1 As Double, ByRef failures1 As Double, ByRef successes2 As Double, ByRef failures2 As Double, ByRef zValue As Double, ByRef limits As ConfidenceLimitTypes.ConLimType)


        Dim qa As Double, qb As Double, qc As Double, lowerMargin As Double, initialLimits As ConfidenceLimitTypes.ConLimType
        Dim upperStart As Double, lowerStart As Double, estimate As Double, upperMargin As Double
        Dim solverParams As Double(), lowerP1 As Double, lowerP2 As Double, maxIterations As Integer, totalN As Double

        ' Each field starts at -1.7E+308 so a branch that cannot produce a limit leaves that
        ' marker, which the swap and clamp steps at the end test for.
        limits.Value = -1.7E+308
        limits.Lower = -1.7E+308
        limits.Upper = -1.7E+308
        limits.SE = -1.7E+308

        Dim n1 As Double = successes1 + failures1
        Dim n2 As Double = successes2 + failures2

        ' An empty group would make p1 or p2 divide by zero, so the method returns with all fields
        ' still at the marker.
        If n1 <= 0.0# Or n2 <= 0.0# Then Return

        totalN = n1 + n2


        Dim p1 As Double = successes1 / n1
        Dim p2 As Double = successes2 / n2


        Dim adjP1 As Double, adjP2 As Double, q1 As Double, q2 As Double, rootTerm As Double, logMargin As Double
        Dim ratio As Double, tolerance As Double, upperP1 As Double, upperP2 As Double, adjSuccesses1 As Double, adjFailures1 As Double
        Dim adjSuccesses2 As Double, adjFailures2 As Double, zSquared As Double


        Select Case limitType
            Case 0
                ' Normal-approximation interval for the difference, computed only when both groups
                ' have a success. Example: 8 of 10 against 5 of 10 gives Value 0.3 and SE =
                ' sqrt(0.016 + 0.025) = 0.2025; with z = 1.96 the limits are -0.0969 and 0.6969.
                limits.Value = p1 - p2
                If successes1 > 0.0# And successes2 > 0.0# Then
                    limits.SE = Math.Sqrt(p1 * (1.0 - p1) / n1 + p2 * (1.0 - p2) / n2)
                    ' The two branches give the same interval for z and -z, so callers may pass
                    ' the critical value with either sign.
                    If zValue > 0.0# Then
                        limits.Lower = limits.Value - zValue * limits.SE
                        limits.Upper = limits.Value + zValue * limits.SE
                    Else
                        limits.Lower = limits.Value + zValue * limits.SE
                        limits.Upper = limits.Value - zValue * limits.SE
                    End If
                    If limits.Upper > 1.0# Then limits.Upper = 1.0#
                    If limits.Lower < -1.0# Then limits.Lower = -1.0#
                End If
            Case 1
                limits.Value = p1 - p2
                If successes1 > 0.0# And successes2 > 0.0# Then
                    limits.SE = Math.Sqrt(p1 * (1.0 - p1) / n1 + p2 * (1.0 - p2) / n2)
                    If zValue > 0.0# Then
                        ' Widens each side by 0.5 * (1/n1 + 1/n2). With the counts above this adds
                        ' 0.1, giving -0.1969 and 0.7969 before clamping.
                        limits.Lower = limits.Value - zValue * limits.SE - 0.5 * (1.0 / n1 + 1.0 / n2)
                        limits.Upper = limits.Value + zValue * limits.SE + 0.5 * (1.0 / n1 + 1.0 / n2)
                    Else
                        limits.Lower = limits.Value + zValue * limits.SE - 0.5 * (1.0 / n1 + 1.0 / n2)
                        limits.Upper = limits.Value - zValue * limits.SE + 0.5 * (1.0 / n1 + 1.0 / n2)
                    End If
                    If limits.Upper > 1.0# Then limits.Upper = 1.0#
                    If limits.Lower < -1.0# Then limits.Lower = -1.0#
                End If
            Case 2
                limits.Value = p1 - p2
                ' Each group's limits are the two roots of (n + z²)p² - (2x + z²)p + x²/n = 0. Abs
                ' under the square root stops a slightly negative discriminant from rounding
                ' producing NaN.
                zSquared = zValue * zValue
                qa = n1 + zSquared
                qb = -successes1 - successes1 - zSquared
                qc = successes1 * successes1 / n1
                rootTerm = Math.Sqrt(Math.Abs(qb * qb - 4.0 * qa * qc))
                lowerP1 = (-qb - rootTerm) / (qa + qa)
                upperP1 = (-qb + rootTerm) / (qa + qa)
                qa = n2 + zSquared
                qb = -successes2 - successes2 - zSquared
                qc = successes2 * successes2 / n2
                rootTerm = Math.Sqrt(Math.Abs(qb * qb - 4.0 * qa * qc))
                lowerP2 = (-qb - rootTerm) / (qa + qa)
                upperP2 = (-qb + rootTerm) / (qa + qa)
                ' The lower side pairs group 1's lower root with group 2's upper root, and the
                ' upper side does the reverse. The margins use the size of zValue, so its sign
                ' does not change which margin goes with which side.
                lowerMargin = Math.Abs(zValue) * System.Math.Sqrt(Math.Abs(lowerP1 * (1.0 - lowerP1) / n1 + upperP2 * (1.0 - upperP2) / n2))
                upperMargin = Math.Abs(zValue) * System.Math.Sqrt(Math.Abs(upperP1 * (1.0 - upperP1) / n1 + lowerP2 * (1.0 - lowerP2) / n2))
                limits.Lower = limits.Value - lowerMargin
                limits.Upper = limits.Value + upperMargin
            Case 3, 103, 203

                ' The four blocks below handle counts where the solver bracket would collapse,
                ' using closed forms in z² and the sample sizes. For example, with no successes in
                ' either group and n1 = n2 = 10, z = 1.96, the limits are ±3.8416 / 13.8416 =
                ' ±0.2775.
                If successes1 = 0.0 And successes2 = 0.0 Then
                    zSquared = zValue * zValue
                    limits.Value = 0.0
                    limits.Lower = -zSquared / (n2 + zSquared)
                    limits.Upper = zSquared / (n1 + zSquared)
                    Exit Select
                End If

                If failures1 = 0.0 And failures2 = 0.0 Then
                    zSquared = zValue * zValue
                    limits.Value = 0.0
                    limits.Lower = -zSquared / (n1 + zSquared)
                    limits.Upper = zSquared / (n2 + zSquared)
                    Exit Select
                End If

                If successes1 = 0.0 And failures2 = 0.0 Then
                    zSquared = zValue * zValue
                    limits.Value = -1.0
                    limits.Lower = -1.0
                    limits.Upper = -(n1 + n2 - zSquared) / (n1 + n2 + zSquared)
                    Exit Select
                End If

                If failures1 = 0.0 And successes2 = 0.0 Then
                    zSquared = zValue * zValue
                    limits.Value = 1.0
                    limits.Lower = (n1 + n2 - zSquared) / (n1 + n2 + zSquared)
                    limits.Upper = 1.0
                    Exit Select
                End If

                limits.Value = p1 - p2
                ' A type-2 result seeds the solver bracket. Each start point lies twice as far
                ' from the estimate as the seed limit: Value 0.3 and a seed lower limit of -0.05
                ' give lowerStart = -0.05 - 0.35 = -0.4.
                ComputeConfidenceLimits(2, successes1, failures1, successes2, failures2, zValue, initialLimits)
                estimate = limits.Value
                If initialLimits.Lower <> -1.7E+308 Then
                    lowerStart = initialLimits.Lower - Math.Abs(limits.Value - initialLimits.Lower)
                Else
                    lowerStart = -0.9999999999
                End If
                ' Starts are kept strictly inside (-1, 1) so the bracket never reaches the ends of
                ' the range of a difference.
                If lowerStart < -0.9999999999 Then lowerStart = -0.9999999999
                If initialLimits.Upper <> -1.7E+308 Then
                    upperStart = initialLimits.Upper + Math.Abs(limits.Value - initialLimits.Upper)
                    If upperStart > 0.9999999999 Then upperStart = 0.9999999999
                Else
                    upperStart = 0.9999999999
                End If
                If upperStart > 0.9999999999 Then upperStart = 0.9999999999

                ' Slots 1 to 5 carry the counts and the critical value; slot 0 is not filled here.
                ReDim solverParams(6)

                solverParams(1) = successes1
                solverParams(2) = failures1
                solverParams(3) = successes2
                solverParams(4) = failures2
                ' Slot 5 carries +|z| for the lower search and is changed to -|z| before the upper
                ' search, so the same solver call finds a different side by sign alone.
                solverParams(5) = Math.Abs(zValue)

                maxIterations = 500
                tolerance = 0.0000000001

                If limits.Value = -1.0 Then
                    limits.Lower = -1.0
                Else
                    ' The lower limit is searched in [lowerStart, estimate] and the upper in
                    ' [estimate, upperStart], so each search is bracketed on one side of the point
                    ' estimate.
                    limits.Lower = BrentSolver.SolveConfidenceLimit(limitType, 0, lowerStart, estimate, tolerance, solverParams, maxIterations)
                End If

                solverParams(5) = -Math.Abs(zValue)

                If limits.Value = 1.0 Then
                    limits.Upper = 1.0
                Else
                    limits.Upper = BrentSolver.SolveConfidenceLimit(limitType, 0, estimate, upperStart, tolerance, solverParams, maxIterations)
                End If

                ' If the upper search returned the marker while the estimate is at least 0.9999,
                ' the upper limit is taken as 1.
                If limits.Upper = -1.7E+308 And limits.Value > 0.9999 Then limits.Upper = 1.0

            Case 5
                If successes1 = 0.0 Then
                    If successes2 = 0.0 Then
                        limits.Value = -1.7E+308
                        limits.Lower = 0.0
                        limits.Upper = -1.7E+308
                    Else
                        ' A zero success count in group 1 is replaced by 0.5, so the ratio becomes
                        ' 0.5 / n1 / p2, and the 1/x1 term in the log-scale variance becomes 2.
                        ratio = 0.5 / n1 / p2
                        limits.Value = ratio
                        ' Log-scale margin |z| * sqrt(1/x1 - 1/n1 + 1/x2 - 1/n2). Example: 8 of 10
                        ' against 5 of 10 gives ratio 1.6 and variance 0.125, so the margin is
                        ' 1.96 * 0.3536 = 0.693 and the limits are 1.6 / 2.0 = 0.8 and 1.6 * 2.0 =
                        ' 3.2.
                        logMargin = 2.0 - 1.0 / n1 + 1.0 / successes2 - 1.0 / n2
                        logMargin = Math.Sqrt(Math.Abs(logMargin)) * Math.Abs(zValue)
                        limits.Lower = 0.0
                        ' Once the margin reaches 50 the upper limit is left at the marker instead
                        ' of being computed with Exp.
                        If logMargin < 50.0 Then
                            limits.Upper = ratio * Math.Exp(logMargin)
                        Else
                            limits.Upper = -1.7E+308
                        End If
                    End If
                ElseIf successes2 = 0.0 Then
                    ratio = p1 / (0.5 / n2)
                    limits.Value = ratio
                    logMargin = 1.0 / successes1 - 1.0 / n1 + 2.0 - 1.0 / n2
                    logMargin = Math.Sqrt(Math.Abs(logMargin)) * Math.Abs(zValue)
                    limits.Lower = ratio * Math.Exp(-logMargin)
                    limits.Upper = -1.7E+308
                ElseIf failures1 > 0.0 Or failures2 > 0.0 Then
                    ratio = p1 / p2
                    limits.Value = ratio
                    logMargin = 1.0 / successes1 - 1.0 / n1 + 1.0 / successes2 - 1.0 / n2
                    logMargin = Math.Sqrt(Math.Abs(logMargin)) * Math.Abs(zValue)
                    limits.Lower = ratio * Math.Exp(-logMargin)
                    If logMargin < 50.0 Then
                        limits.Upper = ratio * Math.Exp(logMargin)
                    Else
                        limits.Upper = -1.7E+308
                    End If
                Else
                    ' This branch is reached only when both groups have successes and no failures,
                    ' so the proportions become (n - 0.5) / n and 0.5 is taken off each success
                    ' count in the variance.
                    adjP1 = (n1 - 0.5) / n1
                    adjP2 = (n2 - 0.5) / n2
                    ratio = adjP1 / adjP2
                    limits.Value = ratio
                    logMargin = 1.0 / (successes1 - 0.5) - 1.0 / n1 + 1.0 / (successes2 - 0.5) - 1.0 / n2
                    logMargin = Math.Sqrt(Math.Abs(logMargin)) * Math.Abs(zValue)
                    limits.Lower = ratio * Math.Exp(-logMargin)
                    If logMargin < 50.0 Then
                        limits.Upper = ratio * Math.Exp(logMargin)
                    Else
                        limits.Upper = -1.7E+308
                    End If
                End If

            Case 6
                adjSuccesses1 = successes1
                adjFailures1 = failures1
                adjSuccesses2 = successes2
                adjFailures2 = failures2

                n1 = adjSuccesses1 + adjFailures1
                n2 = adjSuccesses2 + adjFailures2
                If n1 <= 0.0# Or n2 <= 0.0# Then Return
                totalN = n1 + n2
                p1 = adjSuccesses1 / n1
                p2 = adjSuccesses2 / n2
                ' Adds 0.5 to every success count and to each sample size before forming the
                ' ratio. For 8 of 10 the adjusted proportion is 8.5 / 10.5.
                n1 += 0.5
                n2 += 0.5
                adjP1 = (adjSuccesses1 + 0.5) / n1
                adjP2 = (adjSuccesses2 + 0.5) / n2
                ratio = adjP1 / adjP2
                limits.Value = ratio
                logMargin = 1.0 / (adjSuccesses1 + 0.5) - 1.0 / n1 + 1.0 / (adjSuccesses2 + 0.5) - 1.0 / n2
                logMargin = Math.Sqrt(Math.Abs(logMargin)) * Math.Abs(zValue)
                limits.Lower = ratio * Math.Exp(-logMargin)
                If logMargin < 50.0 Then
                    limits.Upper = ratio * Math.Exp(logMargin)
                Else
                    limits.Upper = -1.7E+308
                End If

            Case 8
                If p2 > 0.0 Then limits.Value = p1 / p2
                ' Solver limits for the ratio are computed only when all four counts are positive;
                ' otherwise only Value may be set, and only when p2 > 0. Slot 5 holds z² here, the
                ' lower search uses solver code 6 in [1e-9, p1/p2], and the upper search uses code
                ' 8 in [p1/p2, 1e9].
                If successes1 > 0.0 And failures1 > 0.0 And successes2 > 0.0 And failures2 > 0.0 Then
                    ReDim solverParams(6)
                    solverParams(1) = successes1
                    solverParams(2) = failures1
                    solverParams(3) = successes2
                    solverParams(4) = failures2
                    solverParams(5) = zValue * zValue
                    maxIterations = 500
                    tolerance = 0.0000000001
                    lowerStart = 0.000000001
                    upperStart = p1 / p2
                    limits.Lower = BrentSolver.SolveConfidenceLimit(6, 0, lowerStart, upperStart, tolerance, solverParams, maxIterations)
                    lowerStart = p1 / p2
                    upperStart = 1000000000.0
                    limits.Upper = BrentSolver.SolveConfidenceLimit(8, 0, lowerStart, upperStart, tolerance, solverParams, maxIterations)
                End If

            Case 9
                limits.Value = p1 - p2
                zSquared = zValue * zValue
                qa = n1 + zSquared
                ' Continuity-adjusted form of the case-2 quadratic: the ±1 in qb and the ±x/n and
                ' 1/(4n) terms in qc shift the lower root down and the upper root up, each taken
                ' from its own quadratic.
                qb = -successes1 - successes1 - zSquared + 1.0
                qc = successes1 * successes1 / n1 + 1.0 / (4.0 * n1) - successes1 / n1
                rootTerm = Math.Sqrt(Math.Abs(qb * qb - 4.0 * qa * qc))
                lowerP1 = (-qb - rootTerm) / (qa + qa)
                qb = -successes1 - successes1 - zSquared - 1.0
                qc = successes1 * successes1 / n1 + 1.0 / (4.0 * n1) + successes1 / n1
                rootTerm = Math.Sqrt(Math.Abs(qb * qb - 4.0 * qa * qc))
                upperP1 = (-qb + rootTerm) / (qa + qa)
                qa = n2 + zSquared
                qb = -successes2 - successes2 - zSquared + 1.0
                qc = successes2 * successes2 / n2 + 1.0 / (4.0 * n2) - successes2 / n2
                rootTerm = Math.Sqrt(Math.Abs(qb * qb - 4.0 * qa * qc))
                lowerP2 = (-qb - rootTerm) / (qa + qa)
                qb = -successes2 - successes2 - zSquared - 1.0
                qc = successes2 * successes2 / n2 + 1.0 / (4.0 * n2) + successes2 / n2
                rootTerm = Math.Sqrt(Math.Abs(qb * qb - 4.0 * qa * qc))
                upperP2 = (-qb + rootTerm) / (qa + qa)
                ' Each margin is the square root of the sum of squared distances from each group's
                ' estimate to the opposite-side root of the other group.
                lowerMargin = Math.Sqrt(Math.Abs((successes1 / n1 - lowerP1) ^ 2.0 + (upperP2 - successes2 / n2) ^ 2.0))
                upperMargin = Math.Sqrt(Math.Abs((successes1 / n1 - upperP1) ^ 2.0 + (lowerP2 - successes2 / n2) ^ 2.0))
                limits.Lower = limits.Value - lowerMargin
                limits.Upper = limits.Value + upperMargin

            Case 19, 119, 219
                If p2 > 0.0 Then limits.Value = p1 / p2
                ReDim solverParams(6)
                solverParams(1) = successes1
                solverParams(2) = failures1
                solverParams(3) = successes2
                solverParams(4) = failures2
                solverParams(5) = Math.Abs(zValue)
                maxIterations = 500
                tolerance = 0.0000000001
                ' With no successes in group 1 the ratio is 0 and only the upper limit is
                ' searched, in [0, 1e9]; with none in either group the upper limit is the constant
                ' 9.876E+300.
                If successes1 = 0.0 Then
                    If successes2 = 0.0 Then
                        limits.Value = 0.0
                        limits.Lower = 0.0
                        limits.Upper = 9.876E+300
                    Else
                        limits.Value = 0.0
                        limits.Lower = 0.0
                        solverParams(5) = -Math.Abs(zValue)
                        lowerStart = p1 / p2
                        upperStart = 1000000000.0
                        limits.Upper = BrentSolver.SolveConfidenceLimit(limitType, 0, lowerStart, upperStart, tolerance, solverParams, maxIterations)
                    End If
                ElseIf successes2 = 0.0 Then
                    ' With no successes in group 2 the ratio is unbounded above, so Value and
                    ' Upper get 9.876E+300, and the lower limit is searched in [1e-9, 1000].
                    lowerStart = 0.000000001
                    upperStart = 1000.0
                    limits.Lower = BrentSolver.SolveConfidenceLimit(limitType, 0, lowerStart, upperStart, tolerance, solverParams, maxIterations)
                    limits.Upper = 9.876E+300
                    limits.Value = 9.876E+300
                Else
                    lowerStart = 0.000000001
                    upperStart = p1 / p2
                    limits.Lower = BrentSolver.SolveConfidenceLimit(limitType, 0, lowerStart, upperStart, tolerance, solverParams, maxIterations)
                    solverParams(5) = -Math.Abs(zValue)
                    lowerStart = p1 / p2
                    upperStart = 1000000000.0
                    limits.Upper = BrentSolver.SolveConfidenceLimit(limitType, 0, lowerStart, upperStart, tolerance, solverParams, maxIterations)
                End If
            Case 20, 120
                q1 = 1.0 - p1
                q2 = 1.0 - p2
                ' Odds ratio (p1 q2) / (p2 q1), set only when both divisors are non-zero;
                ' otherwise Value keeps the marker.
                If p2 > 0.0 And q1 > 0.0 Then limits.Value = p1 * q2 / p2 / q1
                ReDim solverParams(6)
                solverParams(1) = successes1
                solverParams(2) = failures1
                solverParams(3) = successes2
                solverParams(4) = failures2
                solverParams(5) = Math.Abs(zValue)
                maxIterations = 500
                tolerance = 0.0000000001
                ' If group 1 has no successes and group 2 is strictly between 0 and n2 successes,
                ' the odds ratio is 0 with lower limit 0 and no upper limit. Any other count at 0
                ' or n leaves all three fields at the marker.
                If successes1 = 0.0 And successes2 > 0.0 And successes2 < n2 Then
                    limits.Lower = 0.0
                    limits.Upper = -1.7E+308

                    'this part is not invertible
                    limits.Value = 0.0

                ElseIf successes1 = 0.0 Or successes1 = n1 Or successes2 = 0.0 Or successes2 = n2 Then
                    limits.Lower = -1.7E+308
                    limits.Upper = -1.7E+308

                    'this part is not invertible
                    limits.Value = -1.7E+308

                Else

                    ' Reaching here means every count is strictly inside its range, so p2 and q1
                    ' are positive and the odds ratio bounds both searches.
                    lowerStart = 0.000000001
                    If p2 > 0.0 And q1 > 0.0 Then upperStart = p1 * q2 / p2 / q1
                    limits.Lower = BrentSolver.SolveConfidenceLimit(limitType, 0, lowerStart, upperStart, tolerance, solverParams, maxIterations)
                    solverParams(5) = -Math.Abs(zValue)
                    lowerStart = p1 * q2 / p2 / q1
                    upperStart = 1000000000.0
                    limits.Upper = BrentSolver.SolveConfidenceLimit(limitType, 0, lowerStart, upperStart, tolerance, solverParams, maxIterations)
                End If
        End Select

        ' Solver results or closed forms can come back with the ends reversed, so they are swapped
        ' into order, but only when both limits were computed.
        If limits.Lower <> -1.7E+308 And limits.Upper <> -1.7E+308 Then
            If limits.Lower > limits.Upper Then MathHelper.Swap(limits.Lower, limits.Upper)
        End If

        Select Case limitType
            ' The difference codes listed here have their computed limits clamped to [-1, 1];
            ' codes 103 and 203 are not in this list and are left unclamped.
            Case 1, 2, 3, 4, 9
                If limits.Lower <> -1.7E+308 Then
                    If limits.Lower < -1.0 Then limits.Lower = -1.0
                End If
                If limits.Upper <> -1.7E+308 Then
                    If limits.Upper > 1.0 Then limits.Upper = 1.0
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Computes a one-proportion interval at confidenceLevel and returns its width. The success
    ''' count is sampleSize * proportion, which need not be a whole number.
    ''' </summary>
    Public Sub ComputeOneProportionLimits(ByRef width As Double, ByRef confidenceLevel As Double, ByRef sampleSize As Double, ByRef proportion As Double, ByRef ciType As WinRatioTypes.CIOnePropType, ByRef bounds As ProportionBounds)



        Dim alpha As Double, zValue As Double, successes As Double = sampleSize * proportion

        Select Case ciType.Sides
            Case 0          'two-sided
                ' A two-sided interval uses the probability (1 + level) / 2, so 0.95 gives 0.975
                ' and alpha 0.05.
                zValue = DistributionFunctions.InverseNormalNewtonRefined((1.0 + confidenceLevel) / 2.0)
                alpha = 1.0 - confidenceLevel
                ComputeBinomialBounds(ciType.Method, successes, sampleSize, alpha, zValue, bounds)
                width = bounds.UpperBound - bounds.LowerBound
            Case 1          'one-sided upper
                zValue = DistributionFunctions.InverseNormalNewtonRefined(confidenceLevel)
                ' A one-sided interval uses the level itself and doubles alpha, so 0.95 gives
                ' alpha 0.10; methods that use alpha / 2 then put 0.05 in the single tail.
                alpha = 2.0 * (1.0 - confidenceLevel)
                ComputeBinomialBounds(ciType.Method, successes, sampleSize, alpha, zValue, bounds)
                ' The one-sided width is the distance from the observed proportion to the one
                ' bound of interest.
                width = bounds.UpperBound - proportion
            Case Else        'one-sided lower
                zValue = DistributionFunctions.InverseNormalNewtonRefined(confidenceLevel)
                alpha = 2.0 * (1.0 - confidenceLevel)
                ComputeBinomialBounds(ciType.Method, successes, sampleSize, alpha, zValue, bounds)
                width = proportion - bounds.LowerBound
        End Select

    End Sub


    ''' <summary>
    ''' Same computation as ComputeOneProportionLimits: it picks a critical value and alpha from
    ''' ciType.Sides, calls ComputeBinomialBounds, and returns the width.
    ''' </summary>
    Public Sub ComputeOneProportionLimitsCopy(ByRef width As Double, ByRef confidenceLevel As Double, ByRef sampleSize As Double, ByRef proportion As Double, ByRef ciType As WinRatioTypes.CIOnePropType, ByRef bounds As ProportionBounds)



        Dim alpha As Double, zValue As Double, successes As Double = sampleSize * proportion

        Select Case ciType.Sides
            Case 0          'two-sided
                zValue = DistributionFunctions.InverseNormalNewtonRefined((1.0 + confidenceLevel) / 2.0)
                alpha = 1.0 - confidenceLevel
                ComputeBinomialBounds(ciType.Method, successes, sampleSize, alpha, zValue, bounds)
                width = bounds.UpperBound - bounds.LowerBound
            Case 1          'one-sided upper
                zValue = DistributionFunctions.InverseNormalNewtonRefined(confidenceLevel)
                alpha = 2.0 * (1.0 - confidenceLevel)
                ComputeBinomialBounds(ciType.Method, successes, sampleSize, alpha, zValue, bounds)
                width = bounds.UpperBound - proportion
            Case Else        'one-sided lower
                zValue = DistributionFunctions.InverseNormalNewtonRefined(confidenceLevel)
                alpha = 2.0 * (1.0 - confidenceLevel)
                ComputeBinomialBounds(ciType.Method, successes, sampleSize, alpha, zValue, bounds)
                width = proportion - bounds.LowerBound
        End Select

    End Sub


    'procedure to compute a confidence interval for a single proportion
    ' (successes out of sampleSize)

    'method is the method of computing the confidence interval
    'alpha is one minus the confidence level
    'zValue is the critical value of the normal distribution

    Public Sub ComputeBinomialBounds(ByRef method As Integer, ByRef successes As Double, ByRef sampleSize As Double, ByRef alpha As Double, ByRef zValue As Double, ByRef bounds As ProportionBounds)
        ' Methods 0 to 4 are handled below; any other method code, and any sampleSize at or below
        ' 0 or success count outside [0, sampleSize], leave every bound at -1.7E+308.
        Dim term As Double, level As Double, lowerCenter As Double, upperCenter As Double
        Dim margin As Double, lowerMargin As Double, upperMargin As Double, failures As Double, denominator As Double
        Dim lowerF As Double, upperF As Double, correction As Double
        Dim proportion As Double, zAbs As Double, zSquared As Double


        bounds.Value = -1.7E+308
        bounds.LowerBound = -1.7E+308
        bounds.UpperBound = -1.7E+308

        If sampleSize <= 0.0 Or successes < 0.0 Or successes > sampleSize Then
            Return
        End If

        Select Case method

            Case 0
                ' Clopper-Pearson "exact" CI

                failures = sampleSize - successes

                ' The F-quantile form is used only when successes and failures are both positive;
                ' for example the lower bound is x / (x + (f + 1) * F).
                If successes > 0.0 And failures > 0.0 Then
                    level = 1.0 - alpha / 2.0
                    'degrees of freedom of the F distribution
                    Dim failureDegrees As Double = failures + failures + 2.0
                    Dim successDegrees As Double = successes + successes
                    lowerF = DistributionFunctions.InverseBetaToF(level, failureDegrees, successDegrees)

                    successDegrees = successes + successes + 2.0
                    failureDegrees = failures + failures
                    upperF = DistributionFunctions.InverseBetaToF(level, successDegrees, failureDegrees)

                    bounds.Value = successes / sampleSize

                    bounds.LowerBound = successes / (successes + (failures + 1.0) * lowerF)


                    bounds.UpperBound = (successes + 1.0) * upperF / (failures + (successes + 1.0) * upperF)
                ElseIf sampleSize > 0.0 Then
                    ' With no successes the upper bound is 1 - (alpha/2)^(1/n), obtained through
                    ' Log and Exp. Example: n = 10, alpha = 0.05 gives exp(ln 0.025 / 10) =
                    ' 0.6915, so the upper bound is 0.3085.
                    If successes = 0.0 Then
                        term = (System.Math.Log(alpha / 2.0)) / sampleSize
                        bounds.Value = 0.0
                        bounds.LowerBound = 0.0
                        bounds.UpperBound = 1.0 - Math.Exp(term)
                    Else
                        ' With all successes the interval mirrors the zero case: the lower bound
                        ' is (alpha/2)^(1/n), 0.6915 for n = 10 and alpha = 0.05.
                        term = (Math.Log(alpha / 2.0)) / sampleSize
                        bounds.Value = 1.0
                        bounds.LowerBound = Math.Exp(term)
                        bounds.UpperBound = 1.0
                    End If
                End If

            Case 1

                ' the Wilson confidence interval
                zAbs = Math.Abs(zValue)
                ' |z| is used, so the sign of zValue does not matter. Example: n = 10, x = 8, z =
                ' 1.96 gives term 19.8416, margin 1.96 * sqrt(10.2416) = 6.2725 and denominator
                ' 27.6832, so the bounds are 0.4902 and 0.9433.
                zSquared = zAbs * zAbs
                proportion = successes / sampleSize
                bounds.Value = proportion
                term = 2.0 * sampleSize * proportion + zSquared
                margin = zAbs * Math.Sqrt(zSquared + 4.0 * sampleSize * proportion * (1.0 - proportion))
                denominator = 2.0 * (sampleSize + zSquared)
                bounds.LowerBound = (term - margin) / denominator
                bounds.UpperBound = (term + margin) / denominator
                If bounds.LowerBound < 0.0 Then bounds.LowerBound = 0.0
                If bounds.UpperBound > 1.0 Then bounds.UpperBound = 1.0

            Case 2

                'continuity adjusted Wilson confidence interval
                zAbs = Math.Abs(zValue)
                zSquared = zAbs * zAbs
                proportion = successes / sampleSize
                bounds.Value = proportion
                ' The ∓1 in the centers and the ∓2 and ∓1 terms inside the square roots widen each
                ' side beyond the Wilson bounds above.
                lowerCenter = 2.0 * sampleSize * proportion + zSquared - 1.0
                upperCenter = 2.0 * sampleSize * proportion + zSquared + 1.0
                lowerMargin = zAbs * Math.Sqrt(zSquared - 2.0 - 1.0 / sampleSize + 4.0 * proportion * (sampleSize * (1.0 - proportion) + 1.0))
                upperMargin = zAbs * Math.Sqrt(zSquared + 2.0 - 1.0 / sampleSize + 4.0 * proportion * (sampleSize * (1.0 - proportion) - 1.0))

                denominator = 2.0 * (sampleSize + zSquared)
                bounds.LowerBound = (lowerCenter - lowerMargin) / denominator
                bounds.UpperBound = (upperCenter + upperMargin) / denominator

                ' Written as Not comparisons so that a NaN from a negative square root argument
                ' also fails the test and is replaced by 0 or 1.
                If Not (bounds.LowerBound >= 0.0) Then bounds.LowerBound = 0.0
                If Not (bounds.UpperBound <= 1.0) Then bounds.UpperBound = 1.0

                ' Wald CI
            Case 3

                bounds.Value = successes / sampleSize
                ' StandardError is set only by the Wald methods 3 and 4.
                bounds.StandardError = (Math.Sqrt(bounds.Value * (1.0 - bounds.Value) / sampleSize))
                bounds.LowerBound = bounds.Value - (zValue * bounds.StandardError)
                If bounds.LowerBound < 0.0 Then bounds.LowerBound = 0.0
                bounds.UpperBound = bounds.Value + (zValue * bounds.StandardError)
                If bounds.UpperBound > 1.0 Then bounds.UpperBound = 1.0

                ' Wald CI with continuity correction
            Case 4

                ' The continuity correction is 1 / (2n), for example 0.05 when n = 10, and is
                ' subtracted from the lower bound and added to the upper bound.
                correction = 1.0 / (sampleSize + sampleSize)
                bounds.Value = successes / sampleSize
                bounds.StandardError = (Math.Sqrt(bounds.Value * (1.0 - bounds.Value) / sampleSize))
                bounds.LowerBound = bounds.Value - (zValue * bounds.StandardError) - correction
                If bounds.LowerBound < 0.0 Then bounds.LowerBound = 0.0
                bounds.UpperBound = bounds.Value + (zValue * bounds.StandardError) + correction
                If bounds.UpperBound > 1.0 Then bounds.UpperBound = 1.0

        End Select


    End Sub

End Module
