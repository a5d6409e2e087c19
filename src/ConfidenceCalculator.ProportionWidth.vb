Partial Module ConfidenceCalculator

    Public Sub ComputeWeightedTerm(ByRef pValue As Double, ByRef margin As Double, ByRef sampleSize As Double, ByRef extra As Double, ByRef options As ConfidenceCalculator.CalcOptions2)
        ' This uses one degree of freedom fewer than the sample size, so a sample size of 1 gives
        ' df 0.
        Dim degreesFreedom As Double = sampleSize - 1.0#
        Dim upperTail, lowerTail As Double

        ' Offset 0 adds both tails for a two-sided probability, Offset 1 keeps only the upper
        ' tail, and any other value keeps only the lower tail.
        Select Case options.Offset
            Case 0
                Dim one As Double = 1.0#
                Dim chiValue As Double

                ' The two evaluation points sit symmetrically around the degrees of freedom. For
                ' example, sampleSize 11 and margin 0.2 give df 10, an upper point of 12 and a
                ' lower point of 8.
                chiValue = degreesFreedom * (1.0# + margin)
                upperTail = one - DistributionFunctions.ChiSquareCdf(chiValue, degreesFreedom)

                ' A margin of 1 or more puts this point at zero or below.
                chiValue = degreesFreedom * (1 - margin)
                lowerTail = DistributionFunctions.ChiSquareCdf(chiValue, degreesFreedom)

                pValue = upperTail + lowerTail
            Case 1
                pValue = (1.0# - (DistributionFunctions.ChiSquareCdf(degreesFreedom * (1.0# + margin), degreesFreedom)))
            Case Else
                pValue = (DistributionFunctions.ChiSquareCdf(degreesFreedom * (1.0# - margin), degreesFreedom))
        End Select

    End Sub

    Public Sub LoadColumnValues(ByRef noVariantFlag As Integer, ByRef factorLoop As Integer, ByRef parCounter As Integer, ByRef checkPlotLimit As Double, ByRef ciPlotLimit As Double, ByRef parm1 As Double, ByRef parm2 As Double, ByRef parm3 As Double, ByRef parm4 As Double, ByRef parm5 As Double, ByRef parm As Double(,))
        noVariantFlag = 0       'No Variant Flag
        factorLoop = 0       'Factor Loop Counter

        ' Rows 1 to 5 of parm are read for the column given by parCounter, so parm needs at least
        ' five rows and that column must exist.
        parm1 = parm(1, parCounter)  'parm(1, ParCounter)
        parm2 = parm(2, parCounter)  'parm(2, ParCounter)
        parm3 = parm(3, parCounter)  'parm(3, ParCounter)
        parm4 = parm(4, parCounter)  'parm(4, ParCounter)
        parm5 = parm(5, parCounter)  'parm(5, ParCounter)

        ' parm3 is raised to at least 1, so the values after this line never see a smaller one.
        If parm3 < 1 Then parm3 = 1

        ' Both plot limits are reset to -1.7E+308, which is close to the most negative Double.
        checkPlotLimit = -1.7E+308        'A check plot control
        ciPlotLimit = -1.7E+308        'CI check plot control

    End Sub

    Public Sub ComputeProportionWidth(ByRef spareIndex As Integer, ByRef confidenceLevel As Double, ByRef probability As Double, ByRef upperLimit As Double, ByRef lowerLimit As Double, ByRef spare1 As Double, ByRef n1 As Double, ByRef n2 As Double, ByRef spare2 As Double, ByRef p1 As Double, ByRef p2 As Double, ByRef spare3 As Double, ByRef intervalWidth As Double, ByRef spare4 As Double, ByRef spare5 As Double, ByRef spare6 As Double, ByRef [as] As Double, ByRef by As Double, ByRef spare7 As Double, ByRef spare8 As Double, ByRef options As ConfidenceCalculator.CalcOptions, ByRef table As ModelTypes.SectionResults, ByRef panel As Pass2023.PanelFrm)
        Dim difference As Double

        ' Cells hold expected counts and need not be whole numbers. For example, p1 0.3 and n1 50
        ' give CellA 15 and CellB 35.
        table.CellA = p1 * n1
        table.CellB = (1.0 - p1) * n1
        table.CellC = p2 * n2
        table.CellD = (1.0 - p2) * n2
        table.CellCounts.Alpha = table.CellA
        table.CellCounts.Beta = table.CellB
        table.CellCounts.Gamma = table.CellC
        table.CellCounts.Delta = table.CellD
        table.N1 = n1
        table.N2 = n2

        table.SuccessTotal = table.CellA + table.CellC
        table.FailureTotal = table.CellB + table.CellD
        table.GrandTotal = table.N1 + table.N2


        table.P1 = p1
        table.P2 = p2

        ' If n1 + n2 is zero, this Double division gives NaN or infinity instead of raising an
        ' error.
        table.PooledProportion = (table.CellA + table.CellC) / (table.N1 + table.N2)
        ' Top selects how the width is measured. Case 0 uses the full two-sided interval, case 1
        ' the distance from the point difference up to the upper limit, and any other value the
        ' distance from the lower limit up to the point difference.
        Select Case options.Top
            Case 0
                'These CI Ranges are symmetric since we are using a z-score

                probability = 1.0 - (1.0 - confidenceLevel) / 2.0 'Use a two-tail test
                ' The tail area is split between both sides. A confidence level of 0.95 gives
                ' 0.975, so z is about 1.96.
                table.ZValue = Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(probability))
                'Compute asymptotic Confidence Interval Limits
                Select Case options.Priority
                    ' Each Priority passes its own method code and fills its own limits field on
                    ' table. If Priority matches no case, upperLimit and lowerLimit keep the
                    ' values the caller passed in, and the width is computed from those.
                    Case 0 'Delta method by exponents with normal z-score CI
                        ComputeConfidenceLimits(3, table.CellA, table.CellB, table.CellC, table.CellD, table.ZValue, table.DeltaLimits)
                        upperLimit = table.DeltaLimits.Upper
                        lowerLimit = table.DeltaLimits.Lower
                    Case 1 'Fieller's theorem method for SE on the Ln(Z1/Z2)
                        ComputeConfidenceLimits(103, table.CellA, table.CellB, table.CellC, table.CellD, table.ZValue, table.FiellerLimits)
                        upperLimit = table.FiellerLimits.Upper
                        lowerLimit = table.FiellerLimits.Lower
                    Case 2 'Bootstrap Fieller's method by exponents with normal z-score.
                        ComputeConfidenceLimits(203, table.CellA, table.CellB, table.CellC, table.CellD, table.ZValue, table.BootFiellerLimits)
                        upperLimit = table.BootFiellerLimits.Upper
                        lowerLimit = table.BootFiellerLimits.Lower
                    Case 3 'Robin's method used for Ratio Inverse version only.
                        ComputeConfidenceLimits(2, table.CellA, table.CellB, table.CellC, table.CellD, table.ZValue, table.RobinsLimits)
                        upperLimit = table.RobinsLimits.Upper
                        lowerLimit = table.RobinsLimits.Lower
                    Case 4 'Bootstrap BCA method by exponents.
                        ComputeConfidenceLimits(9, table.CellA, table.CellB, table.CellC, table.CellD, table.ZValue, table.BcaLimits)
                        upperLimit = table.BcaLimits.Upper
                        lowerLimit = table.BcaLimits.Lower
                    Case 5 'Bootstrap BCA method for SE on the Ln(Z1/Z2)
                        ComputeConfidenceLimits(1, table.CellA, table.CellB, table.CellC, table.CellD, table.ZValue, table.BcaLogLimits)
                        upperLimit = table.BcaLogLimits.Upper
                        lowerLimit = table.BcaLogLimits.Lower
                    Case 6 'Bootstrap percentile method for SE on the Ln(Z1/Z2)
                        ComputeConfidenceLimits(0, table.CellA, table.CellB, table.CellC, table.CellD, table.ZValue, table.PercentileLimits)
                        upperLimit = table.PercentileLimits.Upper
                        lowerLimit = table.PercentileLimits.Lower
                End Select
                intervalWidth = upperLimit - lowerLimit

            Case 1
                'These CI Ranges are asymmetric if the relative risk is bound [0-A-1]
                probability = confidenceLevel
                ' The whole confidence level goes into one tail. A level of 0.95 gives z of about
                ' 1.645.
                table.ZValue = Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(probability))
                'Compute asymptotic Confidence Interval Limits
                Select Case options.Priority
                    Case 0 'Delta method by exponents with normal z-score CI
                        ComputeConfidenceLimits(3, table.CellA, table.CellB, table.CellC, table.CellD, table.ZValue, table.DeltaLimits)
                        upperLimit = table.DeltaLimits.Upper
                        lowerLimit = table.DeltaLimits.Lower
                    Case 1 'Fieller's theorem method for SE on the Ln(Z1/Z2)
                        ComputeConfidenceLimits(103, table.CellA, table.CellB, table.CellC, table.CellD, table.ZValue, table.FiellerLimits)
                        upperLimit = table.FiellerLimits.Upper
                        lowerLimit = table.FiellerLimits.Lower
                    Case 2 'Bootstrap Fieller's method by exponents with normal z-score.
                        ComputeConfidenceLimits(203, table.CellA, table.CellB, table.CellC, table.CellD, table.ZValue, table.BootFiellerLimits)
                        upperLimit = table.BootFiellerLimits.Upper
                        lowerLimit = table.BootFiellerLimits.Lower
                    Case 3 'Robin's method used for Ratio Inverse version only.
                        ComputeConfidenceLimits(2, table.CellA, table.CellB, table.CellC, table.CellD, table.ZValue, table.RobinsLimits)
                        upperLimit = table.RobinsLimits.Upper
                        lowerLimit = table.RobinsLimits.Lower
                    Case 4 'Bootstrap BCA method by exponents.
                        ComputeConfidenceLimits(9, table.CellA, table.CellB, table.CellC, table.CellD, table.ZValue, table.BcaLimits)
                        upperLimit = table.BcaLimits.Upper
                        lowerLimit = table.BcaLimits.Lower
                    Case 5 'Bootstrap BCA method for SE on the Ln(Z1/Z2)
                        ComputeConfidenceLimits(1, table.CellA, table.CellB, table.CellC, table.CellD, table.ZValue, table.BcaLogLimits)
                        upperLimit = table.BcaLogLimits.Upper
                        lowerLimit = table.BcaLogLimits.Lower
                    Case 6 'Bootstrap percentile method for SE on the Ln(Z1/Z2)
                        ComputeConfidenceLimits(0, table.CellA, table.CellB, table.CellC, table.CellD, table.ZValue, table.PercentileLimits)
                        upperLimit = table.PercentileLimits.Upper
                        lowerLimit = table.PercentileLimits.Lower
                End Select
                ' The point estimate is p1 - p2. The width is only the upper half of the interval,
                ' so it depends on where the interval sits around this difference.
                difference = table.P1 - table.P2
                intervalWidth = upperLimit - difference

            Case Else
                'These CI Ranges are asymmetric if the relative risk is bound [0-A-1]
                probability = confidenceLevel
                table.ZValue = Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(probability))
                'Compute asymptotic Confidence Interval Limits
                Select Case options.Priority
                    Case 0 'Delta method by exponents with normal z-score CI
                        ComputeConfidenceLimits(3, table.CellA, table.CellB, table.CellC, table.CellD, table.ZValue, table.DeltaLimits)
                        upperLimit = table.DeltaLimits.Upper
                        lowerLimit = table.DeltaLimits.Lower
                    Case 1 'Fieller's theorem method for SE on the Ln(Z1/Z2)
                        ComputeConfidenceLimits(103, table.CellA, table.CellB, table.CellC, table.CellD, table.ZValue, table.FiellerLimits)
                        upperLimit = table.FiellerLimits.Upper
                        lowerLimit = table.FiellerLimits.Lower
                    Case 2 'Bootstrap Fieller's method by exponents with normal z-score.
                        ComputeConfidenceLimits(203, table.CellA, table.CellB, table.CellC, table.CellD, table.ZValue, table.BootFiellerLimits)
                        upperLimit = table.BootFiellerLimits.Upper
                        lowerLimit = table.BootFiellerLimits.Lower
                    Case 3 'Robin's method used for Ratio Inverse version only.
                        ComputeConfidenceLimits(2, table.CellA, table.CellB, table.CellC, table.CellD, table.ZValue, table.RobinsLimits)
                        upperLimit = table.RobinsLimits.Upper
                        lowerLimit = table.RobinsLimits.Lower
                    Case 4 'Bootstrap BCA method by exponents.
                        ComputeConfidenceLimits(9, table.CellA, table.CellB, table.CellC, table.CellD, table.ZValue, table.BcaLimits)
                        upperLimit = table.BcaLimits.Upper
                        lowerLimit = table.BcaLimits.Lower
                    Case 5 'Bootstrap BCA method for SE on the Ln(Z1/Z2)
                        ComputeConfidenceLimits(1, table.CellA, table.CellB, table.CellC, table.CellD, table.ZValue, table.BcaLogLimits)
                        upperLimit = table.BcaLogLimits.Upper
                        lowerLimit = table.BcaLogLimits.Lower
                    Case 6 'Bootstrap percentile method for SE on the Ln(Z1/Z2)
                        ComputeConfidenceLimits(0, table.CellA, table.CellB, table.CellC, table.CellD, table.ZValue, table.PercentileLimits)
                        upperLimit = table.PercentileLimits.Upper
                        lowerLimit = table.PercentileLimits.Lower
                End Select
                ' This is the lower half of the interval, measured from the lower limit up to p1 -
                ' p2.
                difference = table.P1 - table.P2
                intervalWidth = difference - lowerLimit
        End Select
        ' Both outputs receive the same width.
        [as] = intervalWidth
        by = intervalWidth

    End Sub

End Module
