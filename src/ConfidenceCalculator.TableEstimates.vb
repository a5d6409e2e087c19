' Fills a 2×2 table's result structure with summary values and then one interval chosen by ciType,
' working on the cell counts tbl.Alpha, Beta, Gamma and Delta. Every call first derives
' proportions, a corrected odds ratio and its log-scale Wald bounds, using k, the magnitude of the
' value DistributionFunctions returns for half of tbl.Temperature. The Select Case then adds one
' result: Wald forms on the raw or log scale, a Newton search started from the shared bounds,
' hypergeometric and proportion helper calls, a Brent-based interval, or a log interval with a
' different variance. Cases that set -1.7E+308 first keep it in every field when their counts are
' not usable.
Partial Module ConfidenceCalculator

    Public Sub ComputeTableEstimates(ByRef ciType As Integer, ByRef tbl As FisherTypes.Parameters)

        'Finish computing analysis results
        Dim d, e, f, g, h, i, k As Double
        ' Each proportion is stored only when its denominator is positive; otherwise the field
        ' keeps whatever value tbl already held.
        If tbl.Alpha + tbl.Gamma > 0.0# Then tbl.Omicron = tbl.Alpha / (tbl.Alpha + tbl.Gamma)
        If tbl.Beta + tbl.Delta > 0.0# Then tbl.Pi = tbl.Delta / (tbl.Beta + tbl.Delta)
        If tbl.Alpha + tbl.Beta > 0.0# Then tbl.Rho = tbl.Alpha / (tbl.Alpha + tbl.Beta)
        If tbl.Gamma + tbl.Delta > 0.0# Then tbl.Sigma = tbl.Delta / (tbl.Gamma + tbl.Delta)
        If tbl.Alpha + tbl.Beta + tbl.Gamma + tbl.Delta > 0.0# Then tbl.Tau = (tbl.Alpha + tbl.Gamma) / (tbl.Alpha + tbl.Beta + tbl.Gamma + tbl.Delta)
        ' Upsilon reuses Omicron and Pi from above and is skipped when Pi is exactly 1. For
        ' Alpha=10, Beta=20, Gamma=5, Delta=15: Omicron=0.667, Pi=0.429,
        ' Upsilon=0.667/0.571=1.167.
        If tbl.Pi <> 1.0# Then tbl.Upsilon = tbl.Omicron / (1.0# - tbl.Pi)
        Dim l, m As Integer
        Dim n As Workspaces.IterationState
        Dim conf1, m5, d5, halfwidth, v1, onum As Double
        ' Taking the absolute value makes k positive whatever the sign of the returned value; g
        ' keeps k squared as the target of the searches in case 3.
        k = System.Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(tbl.Temperature / 2))
        g = k * k
        i = tbl.Epsilon
        ' Only an Epsilon of exactly zero becomes 0.5; any other value, negative included, is
        ' added to every cell as given.
        If i = 0.0# Then i = 0.5
        d = tbl.Alpha + i
        e = tbl.Beta + i
        f = tbl.Gamma + i
        h = tbl.Delta + i
        ' With 10, 20, 5, 15 and i=0.5: EtaLimit=10.5/20.5=0.512, ThetaLimit=5.5/15.5=0.355,
        ' IotaLimit=1.444, log 0.367, TauLimit=sqrt(0.390)=0.625; with k=1.96 the bounds are
        ' exp(1.592)=4.91 and exp(-0.858)=0.424.
        tbl.EtaLimit = d / e
        tbl.ThetaLimit = f / h
        tbl.IotaLimit = tbl.EtaLimit / tbl.ThetaLimit
        tbl.OmicronLimit = System.Math.Log(tbl.IotaLimit)
        tbl.TauLimit = System.Math.Sqrt(1.0# / d + 1.0# / e + 1.0# / f + 1.0# / h)
        tbl.KappaLimit = tbl.IotaLimit * tbl.TauLimit
        tbl.PiLimit = tbl.OmicronLimit + k * tbl.TauLimit
        tbl.RhoLimit = tbl.OmicronLimit - k * tbl.TauLimit
        tbl.NuLimit = System.Math.Exp(tbl.PiLimit)
        tbl.XiLimit = System.Math.Exp(tbl.RhoLimit)
        ' LambdaLimit and MuLimit keep these bounds because case 3 overwrites NuLimit and XiLimit
        ' with its own results.
        tbl.LambdaLimit = tbl.NuLimit
        tbl.MuLimit = tbl.XiLimit

        Select Case ciType
            Case 0
                tbl.AlphaLimit.Lower = -1.7E+308
                tbl.AlphaLimit.Upper = -1.7E+308
                tbl.AlphaLimit.SE = -1.7E+308
                tbl.AlphaLimit.Value = -1.7E+308
                ' Any zero cell leaves the sentinel in all four fields. Only the lower limit is
                ' clipped to zero; the upper is left as computed.
                If (tbl.Alpha > 0.0#) And (tbl.Beta > 0.0#) And (tbl.Gamma > 0.0#) And (tbl.Delta > 0.0#) Then
                    tbl.AlphaLimit.Value = (tbl.Alpha / tbl.Beta) * tbl.Delta / tbl.Gamma
                    tbl.AlphaLimit.SE = tbl.AlphaLimit.Value * System.Math.Sqrt(1.0# / tbl.Alpha + 1.0# / tbl.Beta + 1.0# / tbl.Gamma + 1.0# / tbl.Delta)
                    tbl.AlphaLimit.Lower = tbl.AlphaLimit.Value - System.Math.Abs(k) * tbl.AlphaLimit.SE
                    tbl.AlphaLimit.Upper = tbl.AlphaLimit.Value + System.Math.Abs(k) * tbl.AlphaLimit.SE
                    If (tbl.AlphaLimit.Lower < 0.0#) Then tbl.AlphaLimit.Lower = 0.0#
                End If
            Case 1
                tbl.BetaLimit.Lower = -1.7E+308
                tbl.BetaLimit.Upper = -1.7E+308
                tbl.BetaLimit.SE = -1.7E+308
                tbl.BetaLimit.Value = -1.7E+308
                ' A fixed 0.5 is added here rather than Epsilon, so zero cells still give finite
                ' values.
                m5 = tbl.Alpha + 0.5
                d5 = tbl.Beta + 0.5
                halfwidth = tbl.Gamma + 0.5
                v1 = tbl.Delta + 0.5
                tbl.BetaLimit.Value = (m5 / d5) * v1 / halfwidth
                tbl.BetaLimit.SE = tbl.BetaLimit.Value * System.Math.Sqrt(1.0# / m5 + 1.0# / d5 + 1.0# / halfwidth + 1.0# / v1)
                tbl.BetaLimit.Lower = tbl.BetaLimit.Value - System.Math.Abs(k) * tbl.BetaLimit.SE
                tbl.BetaLimit.Upper = tbl.BetaLimit.Value + System.Math.Abs(k) * tbl.BetaLimit.SE
                If (tbl.BetaLimit.Lower < 0.0#) Then tbl.BetaLimit.Lower = 0.0#
            Case 2
                tbl.GammaLimit.Lower = -1.7E+308
                tbl.GammaLimit.Upper = -1.7E+308
                tbl.GammaLimit.SE = -1.7E+308
                tbl.GammaLimit.Value = -1.7E+308
                m5 = tbl.Alpha + 0.5
                d5 = tbl.Beta + 0.5
                halfwidth = tbl.Gamma + 0.5
                v1 = tbl.Delta + 0.5
                ' Value and bounds are formed on the log scale first, then exponentiated.
                tbl.GammaLimit.Value = System.Math.Log((m5 / d5) * v1 / halfwidth)
                tbl.GammaLimit.SE = System.Math.Sqrt(1.0# / m5 + 1.0# / d5 + 1.0# / halfwidth + 1.0# / v1)
                tbl.GammaLimit.Lower = tbl.GammaLimit.Value - System.Math.Abs(k) * tbl.GammaLimit.SE
                tbl.GammaLimit.Upper = tbl.GammaLimit.Value + System.Math.Abs(k) * tbl.GammaLimit.SE
                tbl.GammaLimit.Lower = System.Math.Exp(tbl.GammaLimit.Lower)
                ' A log upper bound of 100 or more is reported as 99999 instead of being
                ' exponentiated.
                If (tbl.GammaLimit.Upper < 100.0#) Then
                    tbl.GammaLimit.Upper = System.Math.Exp(tbl.GammaLimit.Upper)
                Else
                    tbl.GammaLimit.Upper = 99999.0#
                End If
                ' The value is exponentiated last because the two bounds above need its log form.
                tbl.GammaLimit.Value = System.Math.Exp(tbl.GammaLimit.Value)
            Case 3
                n.RowTotal1 = tbl.Alpha + tbl.Beta
                n.ColTotal1 = tbl.Gamma + tbl.Alpha
                n.RowTotal2 = tbl.Gamma + tbl.Delta
                n.ColTotal2 = tbl.Delta + tbl.Beta
                n.GrandTotal = tbl.Beta + tbl.Gamma + tbl.Alpha + tbl.Delta
                ' UpsilonLimit is computed from the observed counts only when Gamma is positive,
                ' and is otherwise left unchanged.
                If tbl.Gamma > 0.0# Then
                    tbl.UpsilonLimit = tbl.Alpha * n.RowTotal2 / (tbl.Gamma * n.RowTotal1)
                End If
                ' m caps the Newton iterations and conf1 is the residual tolerance for stopping
                ' early.
                m = 100
                conf1 = 0.0000001
                n.Psi = tbl.XiLimit
                'Get lower
                For l = 1 To m
                    ProportionIntervals.SolveBoundsQuadratic(n)
                    ' If any fitted cell is not positive, nothing is updated, so Psi stays fixed
                    ' and the loop simply runs out its m passes.
                    If (n.CellA > 0.0#) And (n.CellC > 0.0#) And (n.CellB > 0.0#) And (n.CellD > 0.0#) Then
                        n.ReciprocalSum = 1.0# / n.CellA + 1.0# / n.CellB + 1.0# / n.CellC + 1.0# / n.CellD
                        ' The residual is zero when the squared distance of Alpha from fitted cell
                        ' A, shifted by 0.5, times the reciprocal sum equals g.
                        n.Residual = n.ReciprocalSum * System.Math.Pow(tbl.Alpha - n.CellA - 0.5, 2) - g
                        If System.Math.Abs(n.Residual) < conf1 Then Exit For
                        ' Factor and SquareSum together give the derivative of the residual with
                        ' respect to Psi; Factor divides by (Psi-1)², so Psi must not reach 1
                        ' here.
                        n.Factor = 1.0# / (2 * System.Math.Pow(n.Psi - 1.0#, 2))
                        n.Factor = n.Factor * (n.RootTerm - n.GrandTotal - (n.Psi - 1.0#) / n.RootTerm * (n.QuadTerm * (n.RowTotal1 + n.ColTotal1) - 2 * n.RowTotal1 * n.ColTotal1 * (n.Psi + n.Psi - 1.0#)))
                        n.SquareSum = System.Math.Pow(1.0# / n.CellB, 2) + System.Math.Pow(1.0# / n.CellC, 2) - System.Math.Pow(1.0# / n.CellA, 2) - System.Math.Pow(1.0# / n.CellD, 2)
                        n.Derivative = n.Factor * (System.Math.Pow(tbl.Alpha - n.CellA - 0.5, 2) * n.SquareSum - 2 * n.ReciprocalSum * (tbl.Alpha - n.CellA - 0.5))
                        n.Psi = n.Psi - n.Residual / n.Derivative
                        ' XiLimit still holds the starting bound here, since it is replaced only
                        ' after the loop, so a non-positive step restarts at a tenth of that
                        ' bound.
                        If n.Psi <= 0.0# Then n.Psi = tbl.XiLimit * 0.1
                    End If
                Next l
                tbl.XiLimit = n.Psi
                ' A final Psi of exactly 1 gives ChiLimit 1 without solving the cells again.
                If n.Psi <> 1.0# Then
                    ProportionIntervals.SolveBoundsQuadratic(n)
                    If ((n.CellC > 0.0#) And (n.RowTotal1 > 0.0#)) Then
                        ' ChiLimit has the same form as UpsilonLimit but uses the fitted cells; if
                        ' the guard fails it keeps its previous value.
                        tbl.ChiLimit = n.CellA * n.RowTotal2 / (n.CellC * n.RowTotal1)
                    End If
                Else
                    tbl.ChiLimit = 1.0#
                End If
                'Get upper
                n.Psi = tbl.NuLimit
                For l = 1 To m
                    ProportionIntervals.SolveBoundsQuadratic(n)
                    If (n.CellA > 0.0#) And (n.CellC > 0.0#) And (n.CellB > 0.0#) And (n.CellD > 0.0#) Then
                        n.ReciprocalSum = 1.0# / n.CellA + 1.0# / n.CellB + 1.0# / n.CellC + 1.0# / n.CellD
                        ' The upper search shifts by +0.5 where the lower one used -0.5.
                        n.Residual = n.ReciprocalSum * System.Math.Pow(tbl.Alpha - n.CellA + 0.5, 2) - g
                        If System.Math.Abs(n.Residual) < conf1 Then Exit For
                        n.Factor = 1.0# / (2 * System.Math.Pow(n.Psi - 1.0#, 2))
                        n.Factor = n.Factor * (n.RootTerm - n.GrandTotal - (n.Psi - 1.0#) / n.RootTerm * (n.QuadTerm * (n.RowTotal1 + n.ColTotal1) - 2 * n.RowTotal1 * n.ColTotal1 * (n.Psi + n.Psi - 1.0#)))
                        n.SquareSum = System.Math.Pow(1.0# / n.CellB, 2) + System.Math.Pow(1.0# / n.CellC, 2) - System.Math.Pow(1.0# / n.CellA, 2) - System.Math.Pow(1.0# / n.CellD, 2)
                        n.Derivative = n.Factor * (System.Math.Pow(tbl.Alpha - n.CellA + 0.5, 2) * n.SquareSum - 2 * n.ReciprocalSum * (tbl.Alpha - n.CellA + 0.5))
                        n.Psi = n.Psi - n.Residual / n.Derivative
                        ' A non-positive step restarts at 1.1 times the starting upper bound,
                        ' which NuLimit still holds inside the loop.
                        If n.Psi <= 0.0# Then n.Psi = tbl.NuLimit * 1.1 'raise upper
                    End If
                Next l
                tbl.NuLimit = n.Psi
                If n.Psi <> 1.0# Then
                    ' As in the lower branch, the fitted cells are solved again for the final Psi.
                    ProportionIntervals.SolveBoundsQuadratic(n)
                    If (n.CellC > 0.0#) And (n.RowTotal1 > 0.0#) Then tbl.PhiLimit = n.CellA * n.RowTotal2 / (n.CellC * n.RowTotal1)
                Else
                    tbl.PhiLimit = 1.0#
                End If
            Case 4
                ' The counts are copied both to Scenario and to Scenario.Table, and the helpers
                ' below read the Table copy.
                tbl.Scenario.CountA = tbl.Alpha
                tbl.Scenario.CountB = tbl.Beta
                tbl.Scenario.CountC = tbl.Gamma
                tbl.Scenario.CountD = tbl.Delta
                tbl.Scenario.Table.CountA = tbl.Alpha
                tbl.Scenario.Table.CountB = tbl.Beta
                tbl.Scenario.Table.CountC = tbl.Gamma
                tbl.Scenario.Table.CountD = tbl.Delta
                tbl.Scenario.Temperature = tbl.Temperature
                HypergeometricHelpers.SummarizeTable(tbl.Scenario.Table)
                ' Both tests receive the same hypothesised value, read from Scenario.Estimates
                ' after the table is summarised.
                tbl.Scenario.LowerTest.HypoValue = tbl.Scenario.Estimates.OddsRatio
                tbl.Scenario.UpperTest.HypoValue = tbl.Scenario.Estimates.OddsRatio
                HypergeometricHelpers.ComputeHypothesisTests(tbl.Scenario.Settings, tbl.Scenario.Table, tbl.Scenario.LowerTest, tbl.Scenario.UpperTest)
                l = 0
                ' l is reset before each call so nothing a call leaves in it changes the next
                ' flag. This interval uses CountB out of CountB+CountC, and its result goes to the
                ' local onum, not to tbl.
                ProportionIntervals.ComputeProportionInterval(l, tbl.Scenario.Table.CountB, tbl.Scenario.Table.CountB + tbl.Scenario.Table.CountC, tbl.Scenario.Temperature, onum, tbl.Scenario.LimitType)
                l = 0
                ' Flag 0 fills ExactLower and flag 1 fills ExactUpper, both from CountB and
                ' CountC.
                HypergeometricHelpers.ComputeExactLimit(l, tbl.Scenario.Table.CountB, tbl.Scenario.Table.CountC, tbl.Scenario.Temperature, tbl.Scenario.ExactLower)
                l = 1
                HypergeometricHelpers.ComputeExactLimit(l, tbl.Scenario.Table.CountB, tbl.Scenario.Table.CountC, tbl.Scenario.Temperature, tbl.Scenario.ExactUpper)
            Case 5
                ' The Brent-based helper writes the interval bounds straight into DeltaLimit.Lower
                ' and DeltaLimit.Upper.
                BrentSolver.ComputeOddsRatioInterval(tbl.Temperature, tbl.Alpha, tbl.Beta, tbl.Gamma, tbl.Delta, tbl.DeltaLimit.Lower, tbl.DeltaLimit.Upper)
                ' The estimate is this table's odds ratio with 0.5 added to every cell, as in case 2.
                tbl.DeltaLimit.Value = ((tbl.Alpha + 0.5) / (tbl.Beta + 0.5)) * (tbl.Delta + 0.5) / (tbl.Gamma + 0.5)
                ' No standard error is produced for this interval, so the sentinel marks it.
                tbl.DeltaLimit.SE = -1.7E+308
            Case 6
                tbl.EpsilonLimit.Lower = -1.7E+308
                tbl.EpsilonLimit.Upper = -1.7E+308
                tbl.EpsilonLimit.SE = -1.7E+308
                tbl.EpsilonLimit.Value = -1.7E+308
                ' Any zero cell leaves the sentinel in all four fields, as in case 0.
                If (tbl.Alpha > 0.0#) And (tbl.Beta > 0.0#) And (tbl.Gamma > 0.0#) And (tbl.Delta > 0.0#) Then
                    tbl.EpsilonLimit.Value = System.Math.Log(tbl.Alpha / tbl.Beta * tbl.Delta / tbl.Gamma)
                    ' d, e, f and h are reused here; their earlier corrected-cell values are no
                    ' longer needed.
                    d = tbl.Alpha + tbl.Delta
                    e = tbl.Gamma + tbl.Beta
                    f = tbl.Alpha * tbl.Delta
                    h = tbl.Gamma * tbl.Beta
                    ' For 10, 20, 5, 15: d=25, e=25, f=150, h=100, so the variance is
                    ' 0.083+0.208+0.125=0.417 and the SE is 0.646 around a log value of ln
                    ' 1.5=0.405.
                    tbl.EpsilonLimit.SE = d / (2 * f) + (d * h + e * f) / (2 * f * h) + e * h / (2 * h * h)
                    tbl.EpsilonLimit.SE = System.Math.Sqrt(tbl.EpsilonLimit.SE)
                    tbl.EpsilonLimit.Lower = tbl.EpsilonLimit.Value - System.Math.Abs(k) * tbl.EpsilonLimit.SE
                    tbl.EpsilonLimit.Upper = tbl.EpsilonLimit.Value + System.Math.Abs(k) * tbl.EpsilonLimit.SE
                    tbl.EpsilonLimit.Lower = System.Math.Exp(tbl.EpsilonLimit.Lower)
                    ' As in case 2, a log upper bound of 100 or more is reported as 99999.
                    If (tbl.EpsilonLimit.Upper < 100.0#) Then
                        tbl.EpsilonLimit.Upper = System.Math.Exp(tbl.EpsilonLimit.Upper)
                    Else
                        tbl.EpsilonLimit.Upper = 99999.0#
                    End If
                    tbl.EpsilonLimit.Value = System.Math.Exp(tbl.EpsilonLimit.Value)
                End If
        End Select


    End Sub


End Module
