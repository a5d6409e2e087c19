' Finds the statistical power of a two-sided t test on a linear contrast of group means in a
' one-way design, and searches sample sizes that keep fixed group proportions. The computation
' derives the error SD, the contrast and its variance factor, and error degrees of freedom from
' the design record. With no covariates it calls the noncentral t distribution directly. With
' covariates it averages that power by Simpson integration over the distribution of the covariate
' effect. The search fills the group sizes, calls the computation and passes the result to a
' rank/bisection step until the bounds meet or the state reports finished.
Partial Module PowerDesigner
    ''' <summary>
    ''' Reads the design from detail and writes SigmaE, Se, SigmaM, Delta, ContrastValue and
    ''' ActualPower back into it; Ni(0) must already hold the total sample size.
    ''' </summary>
    Private Sub ComputeOneWayPower(ByRef detail As StatisticsModule.OneWayDetailType)
        Dim alpha As Double, varFactor As Double
        Dim weights As Double()
        Dim groupN As Double()
        Dim numCovars As Double
        Dim lowerEps As Double
        Dim contrast As Double
        Dim numIntNormal As Integer
        Dim means As Double()
        Dim coefNorm As Double
        Dim totalN As Double
        Dim absContrast As Double
        Dim errorDf As Double
        Dim groups As Integer
        Dim numPoints As Integer
        Dim numIntChi2 As Integer
        Dim numChi2Points As Integer
        Dim coefs As Double()
        Dim seSquared As Double
        Dim power As Double
        Dim tCrit As Double
        Dim firstN As Double
        Dim cp As Integer, cq As Integer, cr As Integer
        Dim tDf As Double, tLow As Double, tHigh As Double, stepSize As Double, simpsonFactor As Double
        Dim tPoints() As Double
        Dim tWeights() As Double
        Dim pt As Integer
        Dim stdErr As Double
        Dim ptIdx As Integer
        Dim lowerTail As Double, upperTail As Double
        Dim betaA As Double, betaB As Double, betaLow As Double, betaHigh As Double, betaStep As Double, betaFactor As Double
        Dim betaPoints() As Double
        Dim betaWeights() As Double
        Dim bp As Integer
        Dim baseSe As Double
        Dim bi As Integer
        Dim noncentrality As Double
        Dim lowerTailB As Double, upperTailB As Double

        alpha = detail.Alpha
        groups = detail.G
        numCovars = detail.NumCovars
        firstN = detail.Ni(1)

        ' A zero result from the validator stops the computation, and the power stays 0.
        If DesignValidator.ValidateSampleSizes(detail.G, detail.Ni) = 0 Then
            detail.ActualPower = 0.0
            Exit Sub
        End If

        Dim sdSquared As Double

        ' SDType 0 derives the error SD from the raw SD and R2, so SD 10 with R2 0.36 gives
        ' 10*sqrt(0.64) = 8. SDType 1 takes Se as given.
        Select Case detail.SDType
            Case 0
                sdSquared = detail.SD * detail.SD * (1 - detail.R2)
                detail.SigmaE = Math.Sqrt(Math.Abs(sdSquared))
                detail.Se = detail.SigmaE
            Case 1
                detail.SigmaE = detail.Se
        End Select

        seSquared = detail.Se * detail.Se
        ' Arrays are 1-based by group, and slot 0 is left unused.
        coefs = New Double(groups) {}
        groupN = New Double(groups) {}
        means = New Double(groups) {}
        For cp = 1 To groups
            coefs(cp) = detail.Con.Coef(cp)
            groupN(cp) = detail.Ni(cp)
            means(cp) = detail.Mu(cp)
        Next

        numIntNormal = detail.NumIntNormal
        numPoints = numIntNormal + 1
        numIntChi2 = detail.NumIntChi2
        numChi2Points = numIntChi2 + 1

        contrast = 0.0
        totalN = 0.0
        detail.SigmaM = 0.0
        absContrast = 0.0
        coefNorm = 0.0

        ' Empty groups are skipped in the norm to avoid dividing by zero, but their coefficients
        ' still enter the contrast.
        For cq = 1 To groups
            contrast += coefs(cq) * means(cq)
            totalN += groupN(cq)
            absContrast += coefs(cq) * means(cq)

            If detail.Ni(cq) > 0 Then coefNorm += coefs(cq) * coefs(cq) / groupN(cq)
        Next

        absContrast = Math.Abs(absContrast)
        coefNorm = Math.Sqrt(Math.Abs(coefNorm))
        ' Uses Ni(0) as the total N. If every group is empty, coefNorm is 0 and this divides by
        ' zero.
        detail.SigmaM = absContrast / coefNorm / Math.Sqrt(detail.Ni(0))
        ' For example, 3 groups of 10 with 1 covariate give 30-3-1 = 26 error df.
        errorDf = totalN - groups - numCovars
        ' Two-sided critical value, so alpha 0.05 uses the 0.975 quantile.
        tCrit = DistributionFunctions.InverseStudentTCdf(1 - alpha / 2, errorDf)
        varFactor = 0.0

        ' Holds the same sum of c²/n as coefNorm before its square root. It scales Se² into the
        ' contrast variance.
        For cr = 1 To groups
            If groupN(cr) > 0 Then varFactor += coefs(cr) ^ 2 / groupN(cr)
        Next

        If detail.Se > 0 Then
            detail.Delta = Math.Abs(contrast) / detail.Se
            detail.ContrastValue = contrast
        End If

        lowerEps = 0.00001
        power = 0.0

        '	Numerical integration sums

        ReDim weights(0)
        ' Simpson weights are shared by both integration branches and are indexed 1 to numPoints.
        BuildSimpsonWeights(numIntNormal, weights)

        ' With one covariate, the contrast variance is inflated by (1+t²/df) and averaged over a t
        ' distribution with errorDf+1 df.
        If numCovars = 1 Then

            tDf = errorDf + 1
            ' Integrates from the 0.00001 quantile to its mirror, cutting off only the far tails.
            tLow = DistributionFunctions.InverseStudentTCdf(lowerEps, tDf)
            tHigh = -tLow
            stepSize = (tHigh - tLow) / numIntNormal
            simpsonFactor = stepSize / 3

            ReDim tPoints(numPoints)
            ReDim tWeights(numPoints)

            For pt = 1 To numPoints
                tPoints(pt) = tLow + stepSize * (pt - 1)
                ' Each weight combines the Simpson coefficient, h/3 and the density at that point,
                ' so the sum below is the integral.
                tWeights(pt) = weights(pt) * simpsonFactor * DistributionFunctions.StudentTDensity(tPoints(pt), tDf)
            Next

            For ptIdx = 1 To numPoints
                stdErr = Math.Sqrt(seSquared * varFactor * (1 + tPoints(ptIdx) ^ 2 / tDf))
                lowerTail = DistributionFunctions.NoncentralTCdf2(-tCrit, errorDf, contrast / stdErr)
                upperTail = 1 - DistributionFunctions.NoncentralTCdf2(tCrit, errorDf, contrast / stdErr)
                ' Power at each point is the probability of falling outside ±tCrit under the
                ' noncentral t.
                power += tWeights(ptIdx) * (lowerTail + upperTail)
            Next
        ElseIf numCovars = 0 Then
            ' Without covariates there is nothing to average, so the power is exact at one
            ' noncentrality.
            noncentrality = contrast / Math.Sqrt(seSquared * varFactor)
            lowerTailB = DistributionFunctions.NoncentralTCdf2(-tCrit, errorDf, noncentrality)
            upperTailB = 1 - DistributionFunctions.NoncentralTCdf2(tCrit, errorDf, noncentrality)
            power = lowerTailB + upperTailB
        Else
            ' With more covariates, the noncentrality is scaled by the square root of a
            ' Beta((df+1)/2, k/2) variable and integrated over (eps, 1-eps).
            betaA = (errorDf + 1) / 2
            betaB = numCovars / 2
            betaLow = lowerEps
            betaHigh = 1 - lowerEps
            betaStep = (betaHigh - betaLow) / numIntNormal
            betaFactor = betaStep / 3

            ReDim betaPoints(numPoints)
            ReDim betaWeights(numPoints)

            For bp = 1 To numPoints
                betaPoints(bp) = betaLow + betaStep * (bp - 1)
                betaWeights(bp) = weights(bp) * betaFactor * DistributionFunctions.BetaDensity(betaPoints(bp), betaA, betaB)
            Next

            baseSe = Math.Sqrt(seSquared * varFactor)

            For bi = 1 To numPoints
                noncentrality = Math.Sqrt(betaPoints(bi)) * contrast / baseSe
                lowerTailB = DistributionFunctions.NoncentralTCdf2(-tCrit, errorDf, noncentrality)
                upperTailB = 1 - DistributionFunctions.NoncentralTCdf2(tCrit, errorDf, noncentrality)
                power += betaWeights(bi) * (lowerTailB + upperTailB)
            Next
        End If

        '	End of multiple normal numerical integratiom sums

        detail.ActualPower = power

    End Sub

    ''' <summary>
    ''' Builds the Simpson pattern 1,4,2,...,2,4,1 into weights, which is resized here. An even
    ''' interval count is needed for the usual pattern.
    ''' </summary>
    Private Sub BuildSimpsonWeights(ByRef intervals As Integer, ByRef weights() As Double)

        Dim idx As Integer, lastIdx As Integer
        Dim pairs As Integer
        Dim g As Integer

        '	Weights for Simpson's method
        '	----------------------------
        pairs = intervals / 2 - 1
        lastIdx = intervals + 1

        ' For example, intervals 4 gives pairs 1 and lastIdx 5, so the weights are 1,4,2,4,1.
        ReDim weights(lastIdx)
        idx = 1
        weights(idx) = 1
        For g = 1 To pairs
            idx += 1
            weights(idx) = 4
            idx += 1
            weights(idx) = 2
        Next

        idx += 1
        weights(idx) = 4

        ' Grows the array when the final 1 would fall past lastIdx, as can happen when the
        ' interval count is odd.
        If idx >= lastIdx Then ReDim Preserve weights(lastIdx + 1)

        idx += 1
        weights(idx) = 1

    End Sub

    ''' <summary>
    ''' Bisects on a base sample size and spreads it over the groups by the proportions in Ri.R.
    ''' </summary>
    Private Sub RunPowerSearch(ByRef detail As StatisticsModule.OneWayDetailType, ByRef panel As Pass2023.PanelFrm)

        Dim state As New ConfidenceLimitTypes.BisectionState
        Dim gap As Double
        Dim g As Integer
        Dim rank As Integer

        '	Compute power, given input sample sizes that vary
        '	proportionately with probability of response
        '	-------------------------------------------------

        FormLauncher.ClampSampleSize(state.SearchLimit)

        With state

            .SearchDirection = 2
            .Lower = 1
            ' The search interval runs from 1 to the global iteration cap.
            .Upper = Globals.MaxIterations2

            .Iteration = 0

            Do
                .Iteration += 1
                gap = .Upper - .Lower

                ' When the gap falls to 1 or less, the lower bound is collapsed onto the upper, so
                ' this pass evaluates Upper and the loop then ends.
                If gap <= 1 Then
                    .Lower = .Upper
                    gap = 0
                End If

                Dim sampleSize As Double

                ' The first pass always tries 1000, and later passes try the truncated midpoint.
                If .Iteration = 1 Then
                    sampleSize = 1000
                Else
                    sampleSize = Fix((.Lower + .Upper) / 2)
                End If

                ' Reallocating clears the sizes from the previous pass before they are rebuilt.
                ReDim detail.Ni(detail.G)

                detail.Ni(0) = 0

                For g = 1 To detail.G
                    ' Truncates each group's share, so R 0.25 at size 1000 gives 250. Ni(0)
                    ' collects the total that ComputeOneWayPower needs.
                    detail.Ni(g) = Math.Abs(-Fix(detail.Ri.R(g) * sampleSize))
                    detail.Ni(0) += detail.Ni(g)
                Next

                ' ComputeOneWayPower reads Ni(0) as the total, so it must run after the sizes are
                ' filled.
                ComputeOneWayPower(detail)

                .TargetPower = detail.Power
                .AchievedPower = detail.ActualPower
                .SampleSize = sampleSize

                rank = 0

                ' The loop ends only when Lower equals Upper or Finished is set. Within this
                ' method, the bounds change only when the gap falls to 1 or less.
                PowerSearchStep.UpdateRankState(rank, state, panel)

            Loop Until ((.Lower = .Upper) Or (.Finished))

        End With

    End Sub

End Module
