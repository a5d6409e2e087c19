' Builds a two-group table of event and non-event counts from group sizes and proportions and
' stores it, with totals and a pooled proportion, in results. It then picks a confidence-limit
' routine by options.CiMethod and a z value by options.IntervalType. The limits are reduced to a
' width: the full interval for IntervalType 0, the upper side of the P1/P2 estimate for 1, and the
' lower side for any other value. The counts must be filled before the interval block, because
' every limit routine reads them from results.
Partial Module ConfidenceCalculator
    ''' <summary>
    ''' Results go out through the ByRef arguments zProb, upper, lower, width, widthOut and
    ''' widthOut2, and through fields of results, including the LimitsMethodN slot or the Table used
    ''' by the chosen method.
    ''' </summary>
    Public Sub ComputeRatioWidth(ByRef section As Integer, ByRef confLevel As Double, ByRef zProb As Double, ByRef upper As Double, ByRef lower As Double, ByRef spare1 As Double, ByRef n1 As Double, ByRef n2 As Double, ByRef spare2 As Double, ByRef effectValue As Double, ByRef p2 As Double, ByRef spare3 As Double, ByRef width As Double, ByRef spare4 As Double, ByRef spare5 As Double, ByRef spare6 As Double, ByRef widthOut As Double, ByRef widthOut2 As Double, ByRef spare7 As Double, ByRef spare8 As Double, ByRef options As ConfidenceCalculator.CalcOptions, ByRef results As ModelTypes.SectionResults, ByRef panel As Pass2023.PanelFrm)
        Dim ratioEstimate As Double
        Dim methodCode As Integer

        ' TotN group
        '------------
        Select Case options.ParmType
            ' For Ratio, effectValue scales p2 to give group 1's proportion: effectValue 1.5, p2
            ' 0.2 and n1 100 give P1 0.3, X1 30 and NonEvents1 70. A ParmType other than Ratio or
            ' Prop leaves X1, NonEvents1 and P1 as results already held them.
            Case Pass2023.Enums._ParmType.Ratio
                results.X1 = effectValue * p2 * n1
                results.NonEvents1 = (1 - effectValue * p2) * n1
                results.P1 = effectValue * p2
            ' For Prop, effectValue is group 1's proportion itself.
            Case Pass2023.Enums._ParmType.Prop
                results.X1 = effectValue * n1
                results.NonEvents1 = (1 - effectValue) * n1
                results.P1 = effectValue
        End Select
        ' Counts are products of a proportion and a size and are not rounded, so table cells may
        ' be fractional.
        results.X2 = p2 * n2
        results.NonEvents2 = (1 - p2) * n2
        results.P2 = p2
        ' Table repeats the four cells: Alpha and Beta for group 1, Gamma and Delta for group 2.
        ' ComputeTableEstimates reads them from here.
        results.Table.Alpha = results.X1
        results.Table.Beta = results.NonEvents1
        results.Table.Gamma = results.X2
        results.Table.Delta = results.NonEvents2
        results.N1 = n1
        results.N2 = n2
        results.TotalEvents = results.X1 + results.X2
        results.TotalNonEvents = results.NonEvents1 + results.NonEvents2
        results.TotalN = results.N1 + results.N2
        ' With n1 + n2 equal to zero, this Double division gives NaN instead of raising an error.
        results.PooledProportion = (results.X1 + results.X2) / (results.N1 + results.N2)

        ' CI group
        '----------------
        Select Case options.IntervalType
            Case 0

                ' Two-sided: alpha is split between both tails, so confLevel 0.95 gives zProb
                ' 0.975 and a z of about 1.96. Math.Abs keeps z positive whatever sign the inverse
                ' returns.
                zProb = 1 - (1 - confLevel) / 2
                results.ZValue = Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(zProb))
                ' Holds alpha, for example 0.05 at confLevel 0.95, for the table-based method.
                results.Table.Temperature = 1 - confLevel

                ' Each CiMethod value sets an internal method code and has its own LimitsMethodN
                ' slot in results. A CiMethod outside 0–5 leaves upper and lower as the caller
                ' passed them, and the width is then taken from those values.
                Select Case options.CiMethod
                    Case 0
                        methodCode = 19
                        ComputeConfidenceLimits(methodCode, results.X1, results.NonEvents1, results.X2, results.NonEvents2, results.ZValue, results.LimitsMethod19)
                        upper = results.LimitsMethod19.Upper
                        lower = results.LimitsMethod19.Lower

                    Case 1
                        methodCode = 119
                        ComputeConfidenceLimits(methodCode, results.X1, results.NonEvents1, results.X2, results.NonEvents2, results.ZValue, results.LimitsMethod119)
                        upper = results.LimitsMethod119.Upper
                        lower = results.LimitsMethod119.Lower

                    Case 2
                        methodCode = 219
                        ComputeConfidenceLimits(methodCode, results.X1, results.NonEvents1, results.X2, results.NonEvents2, results.ZValue, results.LimitsMethod219)
                        upper = results.LimitsMethod219.Upper
                        lower = results.LimitsMethod219.Lower

                    Case 3
                        methodCode = 5
                        ComputeConfidenceLimits(methodCode, results.X1, results.NonEvents1, results.X2, results.NonEvents2, results.ZValue, results.LimitsMethod5)
                        upper = results.LimitsMethod5.Upper
                        lower = results.LimitsMethod5.Lower

                    Case 4
                        methodCode = 6
                        ' Method code 6 goes through ComputeTypedLimits and not
                        ' ComputeConfidenceLimits.
                        ComputeTypedLimits(methodCode, results.X1, results.NonEvents1, results.X2, results.NonEvents2, results.ZValue, results.LimitsMethod6)
                        upper = results.LimitsMethod6.Upper
                        lower = results.LimitsMethod6.Lower

                    Case 5
                        methodCode = 3
                        ' This path ignores ZValue and depends on Table.Temperature and the table counts
                        ' set above.
                        ComputeTableEstimates(methodCode, results.Table)
                        upper = results.Table.NuLimit
                        lower = results.Table.XiLimit
                End Select

                ' The full interval length, for example upper 2.4 and lower 0.9 give 1.5.
                width = upper - lower

            Case 1

                ' One-sided: all of alpha lies in one tail, so confLevel 0.95 gives zProb 0.95 and
                ' a z of about 1.645.
                zProb = confLevel
                results.ZValue = Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(zProb))
                ' Doubled alpha, 0.10 at confLevel 0.95. It matches the z above, which is also the
                ' two-sided z for a 90% level.
                results.Table.Temperature = 2 * (1 - confLevel)

                Select Case options.CiMethod
                    Case 0
                        methodCode = 19
                        ComputeConfidenceLimits(methodCode, results.X1, results.NonEvents1, results.X2, results.NonEvents2, results.ZValue, results.LimitsMethod19)
                        upper = results.LimitsMethod19.Upper
                        lower = results.LimitsMethod19.Lower

                    Case 1
                        methodCode = 119
                        ComputeConfidenceLimits(methodCode, results.X1, results.NonEvents1, results.X2, results.NonEvents2, results.ZValue, results.LimitsMethod119)
                        upper = results.LimitsMethod119.Upper
                        lower = results.LimitsMethod119.Lower

                    Case 2
                        methodCode = 219
                        ComputeConfidenceLimits(methodCode, results.X1, results.NonEvents1, results.X2, results.NonEvents2, results.ZValue, results.LimitsMethod219)
                        upper = results.LimitsMethod219.Upper
                        lower = results.LimitsMethod219.Lower

                    Case 3
                        methodCode = 5
                        ComputeConfidenceLimits(methodCode, results.X1, results.NonEvents1, results.X2, results.NonEvents2, results.ZValue, results.LimitsMethod5)
                        upper = results.LimitsMethod5.Upper
                        lower = results.LimitsMethod5.Lower

                    Case 4
                        methodCode = 6
                        ComputeTypedLimits(methodCode, results.X1, results.NonEvents1, results.X2, results.NonEvents2, results.ZValue, results.LimitsMethod6)
                        upper = results.LimitsMethod6.Upper
                        lower = results.LimitsMethod6.Lower

                    Case 5
                        methodCode = 3
                        ComputeTableEstimates(methodCode, results.Table)
                        upper = results.Table.NuLimit
                        lower = results.Table.XiLimit
                End Select

                ' The point estimate is the ratio of the two proportions. A P2 of zero makes it
                ' Infinity or NaN.
                ratioEstimate = results.P1 / results.P2
                ' Upper side only: P1 0.3 and P2 0.2 give 1.5, and with upper 2.4 the width is
                ' 0.9.
                width = upper - ratioEstimate

            ' Any IntervalType other than 0 or 1 uses the same one-sided z and alpha as case 1 but
            ' measures the lower side.
            Case Else

                zProb = confLevel
                results.ZValue = Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(zProb))
                results.Table.Temperature = 2 * (1 - confLevel)

                Select Case options.CiMethod
                    Case 0
                        methodCode = 19
                        ComputeConfidenceLimits(methodCode, results.X1, results.NonEvents1, results.X2, results.NonEvents2, results.ZValue, results.LimitsMethod19)
                        upper = results.LimitsMethod19.Upper
                        lower = results.LimitsMethod19.Lower

                    Case 1
                        methodCode = 119
                        ComputeConfidenceLimits(methodCode, results.X1, results.NonEvents1, results.X2, results.NonEvents2, results.ZValue, results.LimitsMethod119)
                        upper = results.LimitsMethod119.Upper
                        lower = results.LimitsMethod119.Lower

                    Case 2
                        methodCode = 219
                        ComputeConfidenceLimits(methodCode, results.X1, results.NonEvents1, results.X2, results.NonEvents2, results.ZValue, results.LimitsMethod219)
                        upper = results.LimitsMethod219.Upper
                        lower = results.LimitsMethod219.Lower

                    Case 3
                        methodCode = 5
                        ComputeConfidenceLimits(methodCode, results.X1, results.NonEvents1, results.X2, results.NonEvents2, results.ZValue, results.LimitsMethod5)
                        upper = results.LimitsMethod5.Upper
                        lower = results.LimitsMethod5.Lower

                    Case 4
                        methodCode = 6
                        ComputeTypedLimits(methodCode, results.X1, results.NonEvents1, results.X2, results.NonEvents2, results.ZValue, results.LimitsMethod6)
                        upper = results.LimitsMethod6.Upper
                        lower = results.LimitsMethod6.Lower

                    Case 5
                        methodCode = 3
                        ComputeTableEstimates(methodCode, results.Table)
                        upper = results.Table.NuLimit
                        lower = results.Table.XiLimit
                End Select

                ratioEstimate = results.P1 / results.P2
                ' Lower side only: an estimate of 1.5 with lower 0.9 gives a width of 0.6.
                width = ratioEstimate - lower


        End Select
        ' Both outputs receive the same width.
        widthOut = width
        widthOut2 = width
    End Sub
End Module
