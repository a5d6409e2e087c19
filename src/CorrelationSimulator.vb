' Estimates by Monte Carlo how often the Pearson, Spearman and Kendall correlation tests reject,
' for one iteration of a simulation run. InitializeIteration reads one column of the settings
' matrix into the iteration record and copies its parameter values into the four simulated-data
' descriptors through ResolveDistributionParameters. InitializeIterationBuffers fills the critical
' values for each test. PermuteCorrelation builds X and Y populations with a target correlation.
' RunSimulation then resamples those populations with replacement, computes each active test's
' statistic and counts rejections. The iteration and run records are shared ByRef throughout, and
' RunSimulation reads the Z12, Z1, Z2 and N values that the two initializers set.
Partial Module CorrelationSimulator
    ''' <summary>
    ''' Adds one to count only when grid(row, col) equals value and row differs from all three index
    ''' arguments; otherwise count is left unchanged, so a caller can accumulate over many cells.
    ''' Example: value 4, grid(2, 5) = 4, indexes 1, 3, 7 gives count + 1; indexes 1, 2, 7 does not.
    ''' </summary>
    Public Sub CountQualifyingCells(ByVal grid As Integer(,), ByVal row As Integer, ByVal col As Integer, ByVal value As Integer, ByVal index1 As Integer, ByVal index2 As Integer, ByVal index3 As Integer, ByRef count As Integer)

        If (grid(row, col) = value) Then
            If (index1 <> row) AndAlso (index2 <> row) AndAlso (index3 <> row) Then
                count = (count + 1)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Each distribution parameter or component weight whose DType is nonzero has its D replaced by
    ''' iter.X(DType); DType 0 keeps the stored value. DType therefore works as an index into iter.X
    ''' and must not exceed the bound that InitializeIteration gives it.
    ''' </summary>
    Public Sub ResolveDistributionParameters(ByRef iter As WinRatioTypes.Corr1SimIterType, ByRef simData As PairwiseComparison.SimDataType)
        'This subroutine sets the appropriate values in 
        'SimData to the current iteration's value of the solve
        'or sensitivity  parameters.
        Dim compIndex, distIndex, parmIndex, dtype As Integer
        For compIndex = 1 To simData.NComps
            With simData.Comp(compIndex)
                For distIndex = 1 To .NDist
                    For parmIndex = 1 To .Dist(distIndex).NParms
                        dtype = .Dist(distIndex).Parms(parmIndex).DType
                        If (dtype <> 0) Then
                            .Dist(distIndex).Parms(parmIndex).D = iter.X(dtype)
                        End If
                    Next parmIndex
                Next distIndex
                dtype = .Weight.DType
                If (dtype <> 0) Then
                    .Weight.D = iter.X(dtype)
                End If
            End With
        Next compIndex

        ' Runs only after every weight has been replaced, so normalization sees the final values
        ' of all components.
        MixtureSimulator.NormalizeWeights(simData)

    End Sub
    ''' <summary>
    ''' ReDim clears and resizes the three arrays to maxTest + 1 slots. Slots 0, 1 and 2 hold the
    ''' Pearson, Spearman and Kendall critical values and match the testIndex used in RunSimulation,
    ''' so maxTest must be at least 2. Only the Pearson slot uses Corr0.
    ''' </summary>
    Public Sub InitializeIterationBuffers(ByVal maxTest As Integer, ByVal altHypo As Integer, ByRef iter As WinRatioTypes.Corr1SimIterType)

        ReDim iter.Z12(maxTest), iter.Z1(maxTest), iter.Z2(maxTest)
        PowerCalculator12.ComputeCriticalValues(iter.Alpha, iter.Alpha1, iter.N, iter.Corr0, iter.Z12(0), iter.Z1(0), iter.Z2(0), altHypo)
        ComputeBoundaryStatistics(iter.Alpha, iter.Alpha1, iter.N, iter.Z12(1), iter.Z1(1), iter.Z2(1), altHypo)
        PowerCalculator12.ComputeCriticalValuesSimple(iter.Alpha, iter.Alpha1, iter.N, iter.Z12(2), iter.Z1(2), iter.Z2(2), altHypo)

    End Sub
    ''' <summary>
    ''' Pearson correlation of x(1..n) with y(1..n), measured about the means passed in rather than
    ''' means computed here. Returns 0 when either sum of squares is zero, for example when every x
    ''' is equal. Example: x = 1, 2, 3 and y = 2, 4, 6 with means 2 and 4 give sxx = 2, syy = 8, sxy
    ''' = 4, denom = 4, r = 1.
    ''' </summary>
    Public Function ComputeCorrelation(ByVal n As Integer, ByVal meanX As Double, ByVal meanY As Double, ByVal x() As Double, ByVal y() As Double) As Double
        Dim i As Integer
        Dim dx, dy, sxx, sxy, syy, denom As Double

        sxx = 0.0
        sxy = 0.0
        syy = 0.0
        For i = 1 To n
            dx = x(i) - meanX
            dy = y(i) - meanY
            sxx += dx * dx
            syy += dy * dy
            sxy += dx * dy
        Next i

        denom = Math.Sqrt(Math.Abs(sxx * syy))
        If (denom > 0) Then
            ComputeCorrelation = sxy / denom
        Else
            ComputeCorrelation = 0
        End If

    End Function
    ''' <summary>
    ''' Student t critical values with n - 2 degrees of freedom. Case 1 puts zOne at the 1 - alpha
    ''' quantile, and case 2 puts it at alpha. Cases 0 and 3 put the two bounds at the alpha/2 and 1
    ''' - alpha/2 quantiles. alpha1 is overwritten as an output. In one-tailed cases zLower and
    ''' zUpper keep what the caller passed. Example: alpha 0.05 and n 20 give df 18 and, for two
    ''' tails, alpha1 0.025.
    ''' </summary>
    Public Sub ComputeBoundaryStatistics(ByRef alpha As Double, ByRef alpha1 As Double, ByRef n As Double, ByRef zOne As Double, ByRef zLower As Double, ByRef zUpper As Double, ByRef altHypo As Integer)

        Dim df, upperProb As Double

        df = (n - 2.0)

        Select Case (altHypo)

            Case 1 'One-tailed upper
                alpha1 = (1.0 - alpha)
                zOne = DistributionFunctions.InverseStudentTCdf(alpha1, df)

            Case 2 'One-tailed lower
                alpha1 = alpha
                zOne = DistributionFunctions.InverseStudentTCdf(alpha1, df)

            Case 0, 3 'Two-tailed
                alpha1 = alpha / 2
                zUpper = DistributionFunctions.InverseStudentTCdf(alpha1, df)
                upperProb = 1.0 - (alpha1)
                zLower = DistributionFunctions.InverseStudentTCdf(upperProb, df)
                ' zUpper was given the lower-tail quantile first, so the swap leaves zLower below
                ' zUpper. RunSimulation depends on this order when it rejects below Z1 or above
                ' Z2.
                If (zLower > zUpper) Then
                    MathHelper.Swap(zLower, zUpper)
                End If

        End Select

    End Sub
    ''' <summary>
    ''' Rows 1 to 5 of the column hold Corr0, Corr1, Alpha, Beta and N. Power is derived as 1 -
    ''' Beta, and N is raised to at least 1 so later sample sizes are never below one.
    ''' </summary>
    Public Sub InitializeIteration(ByRef firstCounter As Integer, ByRef secondCounter As Integer, ByRef iterIndex As Integer, ByRef iter As WinRatioTypes.Corr1SimIterType, ByRef values(,) As Double, ByRef simRun As WinRatioTypes.Corr1SimRunType)
        'This subroutine initializes the SimIterType variables 
        'from column iterIndex of the matrix values

        firstCounter = 0
        secondCounter = 0
        iter.Corr0 = values(1, iterIndex)
        iter.Corr1 = values(2, iterIndex)
        iter.Alpha = values(3, iterIndex)
        iter.Beta = values(4, iterIndex)
        iter.Power = (1.0 - iter.Beta)
        iter.N = values(5, iterIndex)

        If (iter.N < 1.0) Then
            iter.N = 1.0
        End If

        ' iter.X is sized from SimPowerX alone but is indexed by the DType values of all four data
        ' sets in ResolveDistributionParameters. ReDim leaves every entry at zero until it is
        ' loaded below.
        ReDim iter.X(simRun.SimPowerX.P.LenParms)

        ' Only in bivariate normal mode do rows 6 to 10 feed X(1) to X(5). Each one is loaded only
        ' when at least one of the four data sets flags that parameter. The bitwise Or is nonzero
        ' whenever any flag is nonzero.
        If (simRun.BivariateNormal = 1) Then
            If (simRun.SimAlphaX.P.P(1) Or simRun.SimPowerX.P.P(1) Or simRun.SimAlphaY.P.P(1) Or simRun.SimPowerY.P.P(1)) <> 0 Then
                iter.X(1) = values(6, iterIndex)
            End If

            If (simRun.SimAlphaX.P.P(2) Or simRun.SimPowerX.P.P(2) Or simRun.SimAlphaY.P.P(2) Or simRun.SimPowerY.P.P(2)) <> 0 Then
                iter.X(2) = values(7, iterIndex)
            End If

            If (simRun.SimAlphaX.P.P(3) Or simRun.SimPowerX.P.P(3) Or simRun.SimAlphaY.P.P(3) Or simRun.SimPowerY.P.P(3)) <> 0 Then
                iter.X(3) = values(8, iterIndex)
            End If

            If (simRun.SimAlphaX.P.P(4) Or simRun.SimPowerX.P.P(4) Or simRun.SimAlphaY.P.P(4) Or simRun.SimPowerY.P.P(4)) <> 0 Then
                iter.X(4) = values(9, iterIndex)
            End If

            If (simRun.SimAlphaX.P.P(5) Or simRun.SimPowerX.P.P(5) Or simRun.SimAlphaY.P.P(5) Or simRun.SimPowerY.P.P(5)) <> 0 Then
                iter.X(5) = values(10, iterIndex)
            End If

        End If

        iter.Old1 = -1.7E+308
        iter.Old2 = -1.7E+308

        ' ResolveDistributionParameters only reads iter, so all four data sets receive the same
        ' parameter values regardless of call order.
        ResolveDistributionParameters(iter, simRun.SimAlphaY)
        ResolveDistributionParameters(iter, simRun.SimPowerY)
        ResolveDistributionParameters(iter, simRun.SimAlphaX)
        ResolveDistributionParameters(iter, simRun.SimPowerX)

    End Sub
    ''' <summary>
    ''' For each of SimPowerX.N replicates, draws NS observations with replacement, forming an alpha
    ''' sample from alphaX/alphaY and a power sample from powerX/powerY. It then counts, per active
    ''' test, how often each sample's statistic falls in the rejection region. The final rates are
    ''' the counts divided by the number of replicates counted.
    ''' </summary>
    Public Sub RunSimulation(ByRef alphaX() As Double, ByRef powerX() As Double, ByRef alphaY() As Double, ByRef powerY() As Double, ByRef iter As WinRatioTypes.Corr1SimIterType, ByRef simRun As WinRatioTypes.Corr1SimRunType, ByRef panel As Pass2023.PanelFrm)
        'This procedure simulates a Corr1 Iteration

        Dim powerCount(), alphaCount() As Integer 'The number of rejections in the power and alpha samples for each test
        ReDim powerCount(simRun.NumTests), alphaCount(simRun.NumTests)
        ReDim iter.H.AlphaTrial(simRun.NumTests), iter.H.BetaTrial(simRun.NumTests), iter.H.PowerTrial(simRun.NumTests)

        ' CInt rounds N to the nearest integer; InitializeIteration has already raised N to at
        ' least 1.
        Dim NS As Integer = CInt(iter.N)
        simRun.SimPowerX.NCnt = 0
        Dim sampleIndex, testIndex As Integer

        Dim NPer As Integer = simRun.SimPowerX.NMaster
        Dim v0 As Double 'The test statistic of the alpha sample
        Dim v1 As Double 'The test statistic of the power sample
        Dim k As Integer
        For k = 1 To simRun.SimPowerX.N
            'Output every thousandth iteration
            If (k Mod 1000) = 0 Then
                ' Progress is written every 1000 replicates.
                RtfFormatting.AppendText(panel.RichTextBox_Notes, StringTable.GetResourceString(1789662) & k & StringTable.GetResourceString(152935) & simRun.SimPowerX.N & StringTable.GetResourceString(1789685) & NS)
                DataFileUtils.HandleExpiredTrial()
            End If

            Dim sampleAlphaX(), samplePowerX(), sampleAlphaY(), samplePowerY() As Double
            Dim sumAlphaX, sumAlphaY, sumPowerX, sumPowerY As Double
            Dim count As Double 'The number of observations in this sample
            ReDim sampleAlphaX(NS), sampleAlphaY(NS), samplePowerX(NS), samplePowerY(NS)

            sumAlphaX = 0.0
            sumAlphaY = 0.0
            sumPowerX = 0.0
            sumPowerY = 0.0
            count = 0.0
            For sampleIndex = 1 To NS
                ' One pick indexes all four arrays, so each sampled X stays paired with its own Y.
                Dim pick As Integer = RandomSource.NextInteger(1, NPer)
                sampleAlphaX(sampleIndex) = alphaX(pick)
                sampleAlphaY(sampleIndex) = alphaY(pick)
                samplePowerX(sampleIndex) = powerX(pick)
                samplePowerY(sampleIndex) = powerY(pick)
                sumAlphaX = sumAlphaX + (sampleAlphaX(sampleIndex))
                sumAlphaY = sumAlphaY + (sampleAlphaY(sampleIndex))
                sumPowerX = sumPowerX + (samplePowerX(sampleIndex))
                sumPowerY = sumPowerY + (samplePowerY(sampleIndex))
                count = count + 1.0
            Next sampleIndex

            ' count always equals NS here because the sampling loop runs NS times, so the
            ' replicate is counted whenever NS is at least 1.
            If (count >= 1.0) Then
                simRun.SimPowerX.NCnt = (simRun.SimPowerX.NCnt + 1)
                For testIndex = 0 To simRun.NumTests
                    If (simRun.TestActive(testIndex) <> 0) Then
                        Select Case (testIndex)

                            Case 0 'Pearson
                                ' The sums are turned into means here. This happens once per
                                ' replicate because testIndex 0 is visited once, and the later
                                ' cases do not read these values.
                                sumAlphaX = sumAlphaX / count
                                sumAlphaY = sumAlphaY / count
                                sumPowerX = sumPowerX / count
                                sumPowerY = sumPowerY / count
                                v0 = ComputeCorrelation(NS, sumAlphaX, sumAlphaY, sampleAlphaX, sampleAlphaY)
                                v1 = ComputeCorrelation(NS, sumPowerX, sumPowerY, samplePowerX, samplePowerY)

                            Case 1 'Spearman
                                ' The t transform r * sqrt((NS - 2) / (1 - r^2)) needs NS of at
                                ' least 3 and |r| below 1; otherwise the statistic is set to 0.
                                ' Example: r = 0.5 and NS = 14 give sqrt(12 / 0.75) = 4, so t = 2.
                                If (NS >= 3) Then
                                    Dim r1 As Double 'R1 = The rank correlation of the alpha sample
                                    Dim r2 As Double 'R2 = The rank correlation of the power sample
                                    r1 = ComputeSpearmanCorrelation(NS, sampleAlphaX, sampleAlphaY)
                                    r2 = ComputeSpearmanCorrelation(NS, samplePowerX, samplePowerY)

                                    If (Math.Abs(r1) < 1.0) Then
                                        v0 = (r1 * Math.Sqrt(Math.Abs(((NS - 2.0) / (1.0 - r1 ^ (2.0))))))
                                    Else
                                        v0 = 0.0
                                    End If

                                    If (Math.Abs(r2) < 1.0) Then
                                        v1 = (r2 * Math.Sqrt(Math.Abs(((NS - 2.0) / (1.0 - r2 ^ (2.0))))))
                                    Else
                                        v1 = 0.0
                                    End If
                                Else
                                    v0 = 0.0
                                    v1 = 0.0
                                End If

                            Case 2 'Kendall
                                Dim tau0 As Double
                                Dim tau1 As Double
                                ' For Kendall, the continuity-corrected normal statistic is the
                                ' value tested; tau is not used.
                                ComputeRankStatistics(NS, sampleAlphaX, sampleAlphaY, tau0, v0)
                                ComputeRankStatistics(NS, samplePowerX, samplePowerY, tau1, v1)

                        End Select

                        ' Case 1 rejects above Z12, case 2 rejects below Z12, and two-tailed cases
                        ' reject outside [Z1, Z2]. The sample drawn from the alpha populations
                        ' feeds alphaCount, and the other sample feeds powerCount.
                        Select Case (simRun.AltHypo)

                            Case 1
                                If (v1 > iter.Z12(testIndex)) Then powerCount(testIndex) = (powerCount(testIndex) + 1)
                                If (v0 > iter.Z12(testIndex)) Then alphaCount(testIndex) = (alphaCount(testIndex) + 1)

                            Case 2
                                If (v1 < iter.Z12(testIndex)) Then powerCount(testIndex) = (powerCount(testIndex) + 1)
                                If (v0 < iter.Z12(testIndex)) Then alphaCount(testIndex) = (alphaCount(testIndex) + 1)

                            Case 0, 3
                                If (v1 < iter.Z1(testIndex)) Or (v1 > iter.Z2(testIndex)) Then powerCount(testIndex) = (powerCount(testIndex) + 1)
                                If (v0 < iter.Z1(testIndex)) Or (v0 > iter.Z2(testIndex)) Then alphaCount(testIndex) = (alphaCount(testIndex) + 1)

                        End Select

                    End If
                Next testIndex
            End If
        Next k

        ' Example: 1000 counted replicates with 812 power rejections give PowerTrial 0.812 and
        ' BetaTrial 0.188.
        If (simRun.SimPowerX.NCnt > 0) Then
            For testIndex = 0 To simRun.NumTests
                If (simRun.TestActive(testIndex) <> 0) Then
                    iter.H.PowerTrial(testIndex) = (powerCount(testIndex) / simRun.SimPowerX.NCnt)
                    iter.H.BetaTrial(testIndex) = (1.0 - (iter.H.PowerTrial(testIndex)))
                    iter.H.AlphaTrial(testIndex) = (alphaCount(testIndex) / simRun.SimPowerX.NCnt)
                End If
            Next testIndex
        Else
            ' With no counted replicates, every test slot, active or not, gets -1.7E+308 instead
            ' of a rate.
            For testIndex = 0 To simRun.NumTests
                iter.H.BetaTrial(testIndex) = -1.7E+308
                iter.H.PowerTrial(testIndex) = -1.7E+308
                iter.H.AlphaTrial(testIndex) = -1.7E+308
            Next testIndex
        End If

    End Sub
    ''' <summary>
    ''' In the normal branch, X is standard normal and Y = r * X + sqrt(1 - r^2) * e, which gives Y
    ''' unit variance and correlation r with X. In the other branch only the pairing changes: X
    ''' values are swapped among pairs while the Y order stays fixed.
    ''' </summary>
    Public Sub PermuteCorrelation(ByVal simType As Integer, ByRef xData As PairwiseComparison.SimDataType, ByRef yData As PairwiseComparison.SimDataType, ByRef targetCorr As Double, ByRef xOut() As Double, ByRef yOut() As Double, ByRef errorFlag As Integer, ByRef panel As Pass2023.PanelFrm)
        ' Creates samples of X and Y with the indicated correlation.
        '   If simType is 0, bivariate normal variates are generated.
        '   Otherwise the pairing of the X and Y scores is changed by
        '   random interchanges until the correlation is within CorrInc
        '   of the target.  If errorFlag = 1 upon exit, then the
        '   required correlation coefficient could not be obtained to
        '   sufficient accuracy.

        Dim xIndex(), yIndex() As Integer
        Dim l As Integer

        Dim maxIters As Integer = xData.MaxIters
        Dim mu As Double = xData.CorrInc
        Dim nm As Integer = xData.NMaster
        Dim cst As Integer
        RtfFormatting.AppendText(panel.RichTextBox_Notes, StringTable.GetResourceString(2167321))
        DataFileUtils.HandleExpiredTrial()
        If (simType = 0) Then
            ReDim xOut(nm), yOut(nm)
            'c is the standard deviation of the conditional Y.
            Dim c As Double = Math.Sqrt(Math.Abs((1.0 - (targetCorr * targetCorr))))
            Dim normalCode As Integer
            Dim BC, BL As Double
            For l = 1 To nm
                normalCode = 1
                BC = MixtureSimulator.NextNormal(normalCode)
                normalCode = 1
                BL = MixtureSimulator.NextNormal(normalCode)
                xOut(l) = BC
                yOut(l) = ((BC * targetCorr) + (BL * c))
            Next l
            Exit Sub
        End If

        'Start with each X score paired with the Y score of the same index.
        ReDim xIndex(nm), yIndex(nm)
        errorFlag = 0
        ' Identity pairing: observation l of X starts matched with observation l of Y.
        For l = 1 To nm
            xIndex(l) = l
            yIndex(l) = l
        Next l

        Dim theIters As Integer = 0
        'Get initial sample and correlations

        Dim x1() As Double = Nothing
        Dim y1() As Double = Nothing
        ' Both samples are filled here, and the means used for centring are then read from
        ' MeanData.
        MixtureSimulator.AdjustMeanToTarget(nm, xData, x1)
        MixtureSimulator.AdjustMeanToTarget(nm, yData, y1)
        Dim xMean As Double = xData.MeanData
        Dim yMean As Double = yData.MeanData

        Dim sumXX, sumXY, sumYY, denom As Double
        Dim dx, dy As Double
        sumXX = 0.0
        sumYY = 0.0
        sumXY = 0.0

        For l = 1 To nm
            dx = x1(xIndex(l)) - xMean
            dy = y1(yIndex(l)) - yMean
            sumXX = (sumXX + (dx * dx))
            sumYY = (sumYY + (dy * dy))
            sumXY = (sumXY + (dx * dy))
        Next l

        ' denom stays fixed for the whole search because reordering X among pairs leaves sumXX and
        ' sumYY unchanged. Only sumXY moves, so each step updates corr in constant time.
        denom = Math.Sqrt(Math.Abs((sumXX * sumYY)))
        Dim corr As Double
        If (denom <> 0.0) Then
            corr = (sumXY / denom)
        Else
            corr = 0.0
        End If

        Dim oldCorr As Double = -10.0
        Dim ic As Integer = 0
        Dim r, z, temp As Integer
        Dim dx1, dy1, dx2, dy2, current, swapped As Double

        ' The search stops once corr is within mu of the target, after maxIters steps, or after
        ' 3000000 consecutive steps that leave corr exactly unchanged. cst starts at zero by
        ' default.
        While (Math.Abs((corr - targetCorr)) > mu And theIters < maxIters And cst < 3000000)
            ic = (ic + 1)
            If (ic Mod 5000) = 0 Then
                RtfFormatting.AppendText(panel.RichTextBox_Notes, StringTable.GetResourceString(2441462) & ic & StringTable.GetResourceString(2167411) & NumberFormatter.FormatValue(corr, StringTable.GetResourceString(260440)))
                DataFileUtils.HandleExpiredTrial()
            End If
            theIters = (theIters + 1)
            'This selects a random pair of points for interchange
            r = RandomSource.NextInteger(1, nm)
            z = r
            While (r = z)
                z = RandomSource.NextInteger(1, nm)
            End While

            'current is the sum of the cross products of the two pairs as they stand,
            'swapped is the sum after the X scores of the two pairs are interchanged
            dx1 = x1(xIndex(r)) - xMean
            dy1 = y1(yIndex(r)) - yMean
            dx2 = x1(xIndex(z)) - xMean
            dy2 = y1(yIndex(z)) - yMean
            ' Example: dx1 = 1, dy1 = 2, dx2 = -1, dy2 = 3 give current = 2 - 3 = -1 and swapped =
            ' 3 - 2 = 1, so an accepted swap raises sumXY by 2.
            current = dx1 * dy1 + dx2 * dy2
            swapped = dx1 * dy2 + dx2 * dy1
            ' A swap is accepted only when it moves sumXY toward the target. A rejected swap
            ' changes neither sumXY nor the index arrays.
            If (corr < targetCorr) Then

                If (swapped > current) Then
                    'The current correlation is less than the target, and
                    'the interchange will increase it
                    sumXY = sumXY - current + swapped
                    temp = xIndex(r)
                    xIndex(r) = xIndex(z)
                    xIndex(z) = temp
                End If

            ElseIf (swapped < current) Then
                'I.E. the current correlation is greater than the target
                sumXY = sumXY - current + swapped
                temp = xIndex(r)
                xIndex(r) = xIndex(z)
                xIndex(z) = temp
            End If

            'Update the current correlation coefficient
            If (denom <> 0.0) Then
                corr = (sumXY / denom)
            Else
                corr = 0.0
            End If
            ' cst counts consecutive steps where corr is exactly equal to the previous value; any
            ' change resets it.
            If (corr = oldCorr) Then
                cst = (cst + 1)
            Else
                oldCorr = corr
                cst = 0
            End If
        End While

        If (Math.Abs(corr - targetCorr) > mu) Then
            errorFlag = 1
        End If
        ' yIndex is never changed, so yOut is y1 in its original order and only the X values are
        ' reordered.
        ReDim xOut(nm), yOut(nm)
        For l = 1 To nm
            xOut(l) = x1(xIndex(l))
            yOut(l) = y1(yIndex(l))
        Next l
    End Sub
    ''' <summary>
    ''' Kendall statistics for n pairs. S is the sum of concordance signs, tau divides S by sqrt of
    ''' the tie-adjusted pair counts, and z divides S, moved one unit toward zero, by the square
    ''' root of the tie-corrected variance of S. With n of 2 or less, both are returned as 0.
    ''' </summary>
    Public Sub ComputeRankStatistics(ByVal n As Integer, ByVal x() As Double, ByVal y() As Double, ByRef tau As Double, ByRef z As Double)
        'tau = the tau statistic, z = the normal statistic with continuity correction

        Dim variance, denom As Double
        Dim yRank() As Integer

        Dim xOrder(n), yOrder(n) As Integer
        ReDim yRank(n)
        'Index the scores so that xOrder(1) points to the smallest X,
        'xOrder(2) to the second smallest, etc.  yOrder does the same
        'for the scores of the second variable.
        ArrayHelpers.IndexSort(n, x, xOrder)
        ArrayHelpers.IndexSort(n, y, yOrder)

        ArrayHelpers.ComputeRanks(0, n, yOrder, yRank)
        DataFileUtils.HandleExpiredTrial()

        'tieX1, tieX2 and tieX3 (and the same for Y) are the
        'variance corrections for ties.
        Dim tieX1, tieX2, tieX3, tieY1, tieY2, tieY3, np1 As Double
        Dim value, tieSize, term As Double
        Dim obs, pos, nextPos As Integer

        tieX1 = 0.0
        tieX2 = 0.0
        tieX3 = 0.0
        tieY1 = 0.0
        tieY2 = 0.0
        tieY3 = 0.0
        If (n <= 2) Then
            tau = 0.0
            z = 0.0
            Exit Sub
        End If

        ' Increasing pos inside the loop skips the rest of a tie group. A group of t equal values
        ' adds t^2 - t, (t^2 - t)(t - 2) and (t^2 - t)(2t + 5); for t = 3 these are 6, 6 and 66.
        For pos = 1 To n
            obs = xOrder(pos)
            value = x(obs)
            tieSize = 1.0
            For nextPos = (pos + 1) To n
                If (x(xOrder(nextPos)) <> value) Then Exit For
                tieSize = (tieSize + 1)
                pos = (pos + 1)
            Next nextPos
            If (tieSize > 1.0) Then
                term = ((tieSize * tieSize) - tieSize)
                tieX1 = tieX1 + term
                tieX2 = (tieX2 + (term * (tieSize - 2.0)))
                tieX3 = (tieX3 + (term * ((2.0 * tieSize) + 5.0)))
            End If
        Next pos

        For pos = 1 To n
            obs = yOrder(pos)
            value = y(obs)
            tieSize = 1.0
            For nextPos = (pos + 1) To n
                If (y(yOrder(nextPos)) <> value) Then Exit For
                tieSize = (tieSize + 1)
                pos = (pos + 1)
            Next nextPos
            If (tieSize > 1.0) Then
                term = ((tieSize * tieSize) - tieSize)
                tieY1 = tieY1 + term
                tieY2 = (tieY2 + (term * (tieSize - 2.0)))
                tieY3 = (tieY3 + (term * ((2.0 * tieSize) + 5.0)))
            End If
        Next pos

        ' np1 is n(n - 1). Example: n = 10 with no ties gives variance 90 * 25 / 18 = 125.
        np1 = ((n * n) - n)
        variance = (np1 * ((2 * n) + 5) - tieX3 - tieY3) / 18.0
        variance = (variance + tieX2 * tieY2 / (9.0 * np1 * (n - 2)))
        variance = (variance + tieX1 * tieY1 / (2.0 * np1))

        'S = The sum of the concordance signs over all pairs
        Dim S As Double = 0.0
        Dim outer, inner, first, second As Integer
        Dim signX, signY As Double
        ' Visits every unordered pair once. The sign product is +1 for a concordant pair, -1 for a
        ' discordant pair, and 0 when either variable ties.
        For outer = 2 To n
            first = xOrder(outer)
            For inner = 1 To (outer - 1)
                second = xOrder(inner)
                signX = 0.0
                If (x(first) > x(second)) Then
                    signX = 1.0
                ElseIf (x(first) < x(second)) Then
                    signX = -1.0
                End If
                signY = 0.0
                If (y(first) > y(second)) Then
                    signY = 1.0
                ElseIf (y(first) < y(second)) Then
                    signY = -1.0
                End If
                S = (S + (signX * signY))
            Next inner
        Next outer

        ' The tie sums hold t(t - 1), so (np1 - tieX1) / 2 is the number of pairs not tied in X,
        ' and likewise for Y.
        denom = Math.Sqrt(Math.Abs((np1 - tieX1) * (np1 - tieY1) / 4.0))
        If (denom <> 0.0) Then
            tau = (S / denom)
        Else
            tau = 0.0
        End If

        If (S < 0.0) Then
            z = ((S + 1.0) / Math.Sqrt(variance))
        Else
            z = ((S - 1.0) / Math.Sqrt(variance))
        End If
    End Sub
    ''' <summary>
    ''' Spearman correlation computed as Pearson correlation of ranks, with tied values given the
    ''' average of their positions. Ranks are centred on (n + 1) / 2, which is the mean rank with or
    ''' without ties. The result is 0 when sxx * syy is below 1e-6.
    ''' </summary>
    Public Function ComputeSpearmanCorrelation(ByVal n As Integer, ByVal x() As Double, ByVal y() As Double) As Double
        'n = The number of variates
        Dim yRank() As Integer
        Dim xOrder(n), yOrder(n) As Integer
        ReDim yRank(n)
        ArrayHelpers.IndexSort(n, x, xOrder)
        ArrayHelpers.IndexSort(n, y, yOrder)
        'yRank(I) is the position of observation I in yOrder
        ArrayHelpers.ComputeRanks(0, n, yOrder, yRank)
        DataFileUtils.HandleExpiredTrial()

        Dim obs, pos, ia, ja As Integer
        Dim xValue, yValue, rankSum, tieCount, xRank, yRankAvg, midRank, dx, dy As Double
        Dim sxx, syy, sxy As Double
        sxx = 0.0
        syy = 0.0
        sxy = 0.0
        rankSum = 0.0
        midRank = (n + 1.0) / 2.0

        For ia = 1 To n
            'Average rank of the tied group of X that holds this observation
            obs = xOrder(ia)
            yValue = y(obs)
            xValue = x(obs)
            rankSum = ia
            tieCount = 1.0

            ' Scans down and then up from ia for equal X values. Example: sorted X 2, 5, 5, 5, 8
            ' at ia = 3 collects positions 2, 3 and 4, so xRank = 3.
            For ja = (ia - 1) To 1 Step -1
                If (x(xOrder(ja)) <> xValue) Then Exit For
                rankSum = rankSum + ja
                tieCount = tieCount + 1.0
            Next ja

            For ja = (ia + 1) To n
                If (x(xOrder(ja)) <> xValue) Then Exit For
                rankSum = rankSum + ja
                tieCount = tieCount + 1.0
            Next ja
            xRank = rankSum / tieCount

            'Average rank of the tied group of Y that holds this observation
            pos = yRank(obs)
            rankSum = pos
            tieCount = 1.0
            For ja = (pos - 1) To 1 Step -1
                If (y(yOrder(ja)) <> yValue) Then Exit For
                rankSum = rankSum + ja
                tieCount = tieCount + 1.0
            Next ja

            For ja = (pos + 1) To n
                If (y(yOrder(ja)) <> yValue) Then Exit For
                rankSum = rankSum + ja
                tieCount = tieCount + 1.0
            Next ja
            yRankAvg = rankSum / tieCount

            dx = (xRank - midRank)
            dy = (yRankAvg - midRank)
            sxx = (sxx + (dx * dx))
            syy = (syy + (dy * dy))
            sxy = (sxy + (dx * dy))
        Next ia

        Dim rp12 As Double = 0.0
        If (Math.Abs(syy * sxx) >= 0.000001) Then
            rp12 = (sxy / Math.Sqrt(sxx * syy))
        End If

        ComputeSpearmanCorrelation = (rp12)

    End Function

End Module
