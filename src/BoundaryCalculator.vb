' Computes stopping boundaries from an alpha-spending curve, and the chance that a Brownian motion
' with drift leaves those boundaries at each look. RunScenario drives the work. ComputeBoundaries
' turns the curve from ComputeDefaultRates into per-look bounds; CalibrateParameter can search for
' the drift that gives a target summed exit probability; ComputeLayerLosses evaluates exit
' probabilities at one drift, and is called once more at zero drift for the null. Both passes
' share one scheme: bounds are moved onto a driftless scale, and a weights array holds the density
' of paths still inside on the previous look's grid. FillGaussianGrid seeds that density before
' look 2, and RefineInterval carries it onto each new grid after a look is evaluated, so the calls
' must run in that order. Progress messages go to the panel's notes box.
Imports Pass2023

Module BoundaryCalculator

    ' Computes boundaries (when requested), then the exit probabilities under the alternative and under the null
    Public Sub RunScenario(ByRef mode As Integer, ByRef looks As Integer, ByRef spendingType As Integer, ByRef timesMode As Integer, ByRef maxBound As Double, ByRef maxIterations As Integer, ByRef alpha As Double, ByRef totalProbability As Double, ByRef power As Double, ByRef sides As Double, ByRef reserved As Double, ByRef drift As Double, ByRef times() As Double, ByRef infoTimes() As Double, ByRef lowerBounds() As Double, ByRef upperBounds() As Double, ByRef exitProbabilities() As Double, ByRef upperProbabilities() As Double, ByRef lowerProbabilities() As Double, ByRef minimumSpend As Double, ByRef tolerance As Double, ByRef panel As PanelFrm)
        Dim beta As Double, lossSum As Double
        Dim index As Integer
        Dim labels() As Object
        Dim hypothesis As Integer
        Dim cumulativeAlpha() As Double
        Dim lossTotal As Double
        Dim stopProbabilities(looks) As Double
        ' Arrays are sized looks + 1 and used from index 1. The upper and lower arrays start at
        ' zero, so they come back as zeros in mode 4 or any mode not listed below.
        upperProbabilities = New Double(looks) {}
        lowerProbabilities = New Double(looks) {}
        exitProbabilities = New Double(looks) {}
        cumulativeAlpha = New Double(looks) {}
        labels = New Object(2) {}
        ' For example, power 0.9 gives beta 0.1. The target sum of exit probabilities in mode
        ' 2 is the power.
        beta = 1.0 - power
        Dim nullStop(), nullLower(), nullUpper() As Double

        ' Boundaries from the spending function
        If spendingType >= 1 Then
            ' With timesMode 0 the information times are taken to equal the analysis times. The
            ' copy must happen before ComputeBoundaries, which builds its grid from infoTimes.
            If timesMode = 0 Then
                For index = 1 To looks
                    infoTimes(index) = times(index)
                Next index
            End If
            ' exitProbabilities receives the per-look alpha increments here. It is replaced
            ' further down by a fresh array of null exit probabilities, and that is what the
            ' caller gets back.
            ComputeBoundaries(looks, alpha, times, infoTimes, sides, spendingType, maxBound, cumulativeAlpha, exitProbabilities, lowerBounds, upperBounds, maxIterations, minimumSpend, panel)
        End If

        hypothesis = 1
        ' Mode 2 solves for the drift that gives the requested power, mode 3 evaluates the drift
        ' the caller passed in, and mode 4 does no work under the alternative.
        Select Case mode
            Case 2
                ' Starting drift for the search. For example, a last bound of 2.0, beta 0.1
                ' with a quantile of -1.2816, and a time of 1 give 3.28.
                drift = (upperBounds(looks) - DistributionFunctions.InverseNormalNewtonRefined(beta)) / Math.Sqrt(times(looks))
                ' CalibrateParameter fills only its own arrays, so the following call at the
                ' solved drift is what fills the caller's upper and lower probability arrays.
                CalibrateParameter(looks, times, lowerBounds, upperBounds, power, drift, maxIterations, tolerance, panel)
                ComputeLayerLosses(looks, times, lowerBounds, upperBounds, drift, stopProbabilities, upperProbabilities, lowerProbabilities, lossSum, lossTotal, panel)
            Case 3
                ComputeLayerLosses(looks, times, lowerBounds, upperBounds, drift, stopProbabilities, upperProbabilities, lowerProbabilities, lossSum, lossTotal, panel)
            Case 4
        End Select

        ' Exit probabilities under the null hypothesis
        nullUpper = New Double(looks) {}
        nullLower = New Double(looks) {}
        nullStop = New Double(looks) {}
        Dim zeroDrift As Double = 0.0
        ' Zero drift gives the probabilities under the null. total is added to and never reset
        ' inside ComputeLayerLosses, so lossTotal carries over from the earlier call.
        ComputeLayerLosses(looks, times, lowerBounds, upperBounds, zeroDrift, nullStop, nullUpper, nullLower, lossSum, lossTotal, panel)
        exitProbabilities = New Double(looks) {}
        totalProbability = 0.0
        For index = 1 To looks
            ' Both tails are counted, so each entry is the chance of stopping at that look with no
            ' drift, and the sum is the overall chance of stopping under the null.
            exitProbabilities(index) = nullUpper(index) + nullLower(index)
            totalProbability = totalProbability + exitProbabilities(index)
        Next index
    End Sub

    ' Cumulative alpha and alpha increments per look for the chosen spending function
    Public Sub ComputeDefaultRates(ByRef spendingType As Integer, ByRef looks As Integer, ByRef alpha As Double, ByRef sides As Double, ByRef times() As Double, ByRef cumulative() As Double, ByRef increments() As Double, ByRef minimum As Double)
        ' eValue is e, so in spending type 2 the log term is exactly 1 at time 1.
        Dim eValue As Double = Math.Exp(1.0)
        For index As Integer = 1 To looks
            ' Each type gives the cumulative alpha for one side at time t, and all five reach
            ' alpha/sides at t = 1. Type 1 is 2(1 − Φ(z/√t)), with z the upper alpha/(2·sides)
            ' quantile; type 2 is logarithmic; types 3 to 5 scale by t, t^1.5 and t^2. Example,
            ' type 3 with alpha 0.05, two sides and t = 0.5: 0.025 × 0.5 = 0.0125.
            Select Case spendingType
                Case 1
                    cumulative(index) = 2.0 * (1.0 - DistributionFunctions.NormalCdf2(DistributionFunctions.InverseNormalNewtonRefined(1.0 - alpha / sides / 2.0) / Math.Sqrt(times(index))))
                Case 2
                    cumulative(index) = alpha / sides * Math.Log(1.0 + (eValue - 1.0) * times(index))
                Case 3
                    cumulative(index) = alpha / sides * times(index)
                Case 4
                    cumulative(index) = alpha / sides * times(index) ^ 1.5
                Case 5
                    cumulative(index) = alpha / sides * times(index) ^ 2.0
            End Select
            ' Multiplying by sides turns the one-side value into the total; in the example, 0.0125
            ' becomes 0.025.
            cumulative(index) = sides * cumulative(index)
            ' Increments are differences of the cumulative curve, i.e. the alpha to spend at each
            ' look. With times 0.5 and 1 in the example they are 0.025 and 0.025.
            If index = 1 Then
                increments(index) = cumulative(1)
            Else
                increments(index) = cumulative(index) - cumulative(index - 1)
            End If
            ' Clamped into [0, 1] so the quantile and crossing steps in ComputeBoundaries receive
            ' a valid probability.
            If increments(index) < 0.0 Or increments(index) > 1.0 Then
                increments(index) = MathHelper.Min2(1.0, increments(index))
                increments(index) = MathHelper.Max2(0.0, increments(index))
            End If
            ' An increment below the minimum becomes 0. The dropped alpha is not added to the next
            ' look, because that look's increment is still a difference of the cumulative curve.
            If increments(index) < minimum Then
                increments(index) = 0.0
            End If
        Next index
    End Sub

    ' Adjusts the drift until the summed exit probabilities reach the target
    Public Sub CalibrateParameter(ByRef looks As Integer, ByRef times() As Double, ByRef lowerBounds() As Double, ByRef upperBounds() As Double, ByRef target As Double, ByRef drift As Double, ByRef maxIterations As Integer, ByRef tolerance As Double, ByRef panel As PanelFrm)
        Dim notesText As String
        Dim stepSize, denominator, lossSum As Double
        Dim highFlag, lowFlag As Integer
        Dim highDrift, highSum As Double
        Dim iteration, index As Integer
        Dim lowDrift, lowSum, probabilitySum, previousDrift As Double
        Dim stopProbabilities(looks) As Double
        Dim lowerProbabilities() As Double
        Dim upperProbabilities(looks) As Double
        lowerProbabilities = New Double(looks) {}
        ' stepSize is the fixed move used until the target has been seen on both sides; it never
        ' shrinks.
        stepSize = 0.25
        lowFlag = 0
        highFlag = 0
        previousDrift = 0.0
        probabilitySum = 0.0
        iteration = 0
        ' The existing notes text is read once and prefixed to every progress message.
        notesText = RtfFormatting.ExtractLines(panel.RichTextBox_Notes)
        Do
            iteration += 1
            ' The sum shown is the one from the previous pass, which is 0.0 on the first pass.
            RtfFormatting.AppendText(panel.RichTextBox_Notes, notesText & StringTable.GetResourceString(2737840) & CStr(iteration) & StringTable.GetResourceString(2737861) & CStr(CSng(probabilitySum)) & StringTable.GetResourceString(270322) & CStr(CSng(drift)))
            ' The total that ComputeLayerLosses accumulates is overwritten just below; only the
            ' per-look arrays are used.
            ComputeLayerLosses(looks, times, lowerBounds, upperBounds, drift, stopProbabilities, upperProbabilities, lowerProbabilities, lossSum, probabilitySum, panel)
            probabilitySum = 0.0
            For index = 1 To looks
                probabilitySum = probabilitySum + upperProbabilities(index) + lowerProbabilities(index)
            Next index

            ' Converged
            If Math.Abs(probabilitySum - target) <= tolerance Then Exit Do
            ' previousDrift is updated only once the target is bracketed, so this stop mainly
            ' applies after interpolation has begun.
            If Math.Abs(drift - previousDrift) <= tolerance / 10.0 Then Exit Do

            ' A sum above the target records the current drift as the high point and steps down by
            ' stepSize. Any other sum records the low point and steps up.
            If probabilitySum > target + tolerance Then
                highDrift = drift
                highSum = probabilitySum
                drift = drift - stepSize
                highFlag = 1
            Else
                lowDrift = drift
                lowSum = probabilitySum
                drift = drift + stepSize
                lowFlag = 1
            End If

            ' Linear interpolation once the target is bracketed
            If lowFlag + highFlag = 2 Then
                previousDrift = drift
                denominator = highSum - lowSum
                If denominator > 0.0 Then
                    drift = lowDrift + (highDrift - lowDrift) * (target - lowSum) / denominator
                Else
                    ' A spread of zero or less between the two sums leaves the line undefined or
                    ' reversed, so the midpoint of the two drifts is used instead.
                    drift = (highDrift + lowDrift) / 2.0
                End If
            End If
        Loop While iteration <= maxIterations
    End Sub

    ' Lower and upper drift for the given confidence level
    Public Sub ComputeQuadratureBounds(ByRef confidence As Double, ByRef looks As Integer, ByRef times() As Double, ByRef lowerBounds() As Double, ByRef upperBounds() As Double, ByRef tolerance As Double, ByRef drifts() As Double, ByRef maxIterations As Integer, ByRef panel As PanelFrm)
        Dim index As Integer
        Dim target, quantile As Double
        ' Example: confidence 0.95 gives level 0.975 and a quantile of about 1.96.
        Dim level As Double = 1.0 - (1.0 - confidence) / 2.0
        quantile = DistributionFunctions.InverseNormalNewtonRefined(level)
        ' Starting guesses sit one quantile either side of the last upper bound, divided by the
        ' root of the last time. With a last bound of 2.0 and final time 1, they are 0.04 and
        ' 3.96.
        drifts(1) = (upperBounds(looks) - quantile) / Math.Sqrt(times(looks))
        drifts(2) = (upperBounds(looks) + quantile) / Math.Sqrt(times(looks))
        index = 1
        Do
            ' The targets are (1 − confidence)/2 for the first drift and confidence + (1 −
            ' confidence)/2 for the second, e.g. 0.025 and 0.975.
            target = (index - 1) * confidence + (1.0 - confidence) / 2.0
            CalibrateParameter(looks, times, lowerBounds, upperBounds, target, drifts(index), maxIterations, tolerance, panel)
            index += 1
        Loop While index <= 2
    End Sub

    ' Integrates the continuation, upper exit and lower exit probabilities at one look
    Public Sub ComputeIntegralMoments(ByRef weights() As Double, ByRef gridCounts() As Integer, ByRef lower() As Double, ByRef upper() As Double, ByRef look As Integer, ByRef gridStep As Double, ByRef scale As Double, ByRef stopProbability As Double, ByRef upperProbability As Double, ByRef lowerProbability As Double)
        Dim position, width As Double
        Dim index As Integer
        Dim lowerValues(), continueValues() As Double
        ' Each array holds one value per point of the previous look's grid, gridCounts(look − 1) +
        ' 1 of them, starting at index 1.
        Dim upperValues(gridCounts(look - 1) + 1) As Double
        lowerValues = New Double(gridCounts(look - 1) + 1) {}
        continueValues = New Double(gridCounts(look - 1) + 1) {}
        ' width is the spacing of the previous look's grid, which is the grid the weights array
        ' describes.
        width = (upper(look - 1) - lower(look - 1)) / gridCounts(look - 1)
        Dim continueIntegral, lowerIntegral, upperIntegral As Double
        For index = 1 To gridCounts(look - 1) + 1
            position = lower(look - 1) + width * (index - 1)
            ' From each grid point x, a normal step with standard deviation scale lands inside,
            ' above or below this look's bounds. The three terms add up to weights(index).
            continueValues(index) = (DistributionFunctions.NormalCdf2((upper(look) - position) / scale) - DistributionFunctions.NormalCdf2((lower(look) - position) / scale)) * weights(index)
            upperValues(index) = (1.0 - DistributionFunctions.NormalCdf2((upper(look) - position) / scale)) * weights(index)
            lowerValues(index) = DistributionFunctions.NormalCdf2((lower(look) - position) / scale) * weights(index)
        Next index
        continueIntegral = 0.0
        IntegrateTrapezoidal(continueValues, gridCounts(look - 1), width, continueIntegral)
        IntegrateTrapezoidal(upperValues, gridCounts(look - 1), width, upperIntegral)
        IntegrateTrapezoidal(lowerValues, gridCounts(look - 1), width, lowerIntegral)
        ' stopProbability receives the continuation mass here; ComputeLayerLosses then replaces it
        ' with 1 minus that value.
        stopProbability = continueIntegral
        upperProbability = upperIntegral
        lowerProbability = lowerIntegral
    End Sub

    ' Density of the process at a point, integrated over the previous grid
    Public Function IntegrateDensity(ByRef weights() As Double, ByRef count As Integer, ByRef start As Double, ByRef finish As Double, ByRef width As Double, ByRef point As Double, ByRef scale As Double) As Double
        ' Convolves the previous density with a normal step: the sum over x of weight(x)·φ((point
        ' − x)/scale)/scale, integrated by trapezoids. start and width must describe the grid the
        ' weights were built on.
        Dim values(count + 1) As Double
        Dim position As Double
        Dim index As Integer
        Dim integral As Double
        For index = 1 To count + 1
            position = start + width * (index - 1)
            values(index) = weights(index) * (StandardNormalDensity((point - position) / scale) / scale)
        Next index
        IntegrateTrapezoidal(values, count, width, integral)
        Return integral
    End Function

    ' Normal density values on the first grid
    Public Sub FillGaussianGrid(ByRef lower As Double, ByRef upper As Double, ByRef scale As Double, ByRef values() As Double, ByRef gridCounts() As Integer)
        ' Uses gridCounts(1) intervals from lower to upper. Each value is the density of a normal
        ' with mean 0 and standard deviation scale (here √t1), giving the first-look density of
        ' the driftless process.
        Dim width As Double = (upper - lower) / gridCounts(1)
        ' With scale 0 the values are left as they were, avoiding a division by zero.
        If scale <> 0.0 Then
            For index As Integer = 1 To gridCounts(1) + 1
                values(index) = StandardNormalDensity((lower + width * (index - 1)) / scale) / scale
            Next index
        End If
    End Sub

    ''' <summary>
    ''' Standard normal density φ(x) = exp(−x²/2)/√(2π); for example φ(0) ≈ 0.3989.
    ''' </summary>
    Public Function StandardNormalDensity(ByRef x As Double) As Double
        Return Math.Exp(-0.5 * x * x) / Math.Sqrt(6.28318530717958)
    End Function

    ' Stopping, upper exit and lower exit probabilities for every look at the given drift
    Public Sub ComputeLayerLosses(ByRef looks As Integer, ByRef times() As Double, ByRef lowerBounds() As Double, ByRef upperBounds() As Double, ByRef drift As Double, ByRef stopProbabilities() As Double, ByRef upperProbabilities() As Double, ByRef lowerProbabilities() As Double, ByRef auxiliary As Double, ByRef total As Double, ByRef panel As PanelFrm)
        Dim notesText As String
        ' gridStep sets the grid spacing in units of each look's step standard deviation; a
        ' smaller value means more points and longer runs.
        Dim gridStep As Double = 0.05
        Dim look As Integer
        Dim weights() As Double
        Dim gridCounts() As Integer
        Dim sqrtTimes(), sqrtIncrements() As Double
        Dim lowerScaled(looks) As Double
        Dim upperScaled(looks) As Double
        sqrtIncrements = New Double(looks) {}
        sqrtTimes = New Double(looks) {}
        weights = New Double(1) {}
        gridCounts = New Integer(looks) {}
        ComputeSqrtTerms(looks, times, sqrtIncrements, sqrtTimes)
        For look = 1 To looks
            ' A z bound b at time t becomes b·√t − drift·t on the driftless scale. Example: b 2, t
            ' 0.5, drift 1 gives 1.414 − 0.5 ≈ 0.914.
            upperScaled(look) = upperBounds(look) * sqrtTimes(look) - drift * times(look)
            lowerScaled(look) = lowerBounds(look) * sqrtTimes(look) - drift * times(look)
            ' Intervals per look = span / (gridStep·√Δt), truncated, plus one. A span of 2.03 with
            ' √Δt = 1 gives 40.6 → 40 → 41 intervals and 42 points.
            gridCounts(look) = CInt(Int((upperScaled(look) - lowerScaled(look)) / (gridStep * sqrtIncrements(look))) + 1.0)
            ' weights is grown to fit the largest grid before any look is processed, because
            ' RefineInterval writes gridCounts(look) + 1 entries into it.
            If gridCounts(look) + 1 > UBound(weights) Then
                ReDim Preserve weights(gridCounts(look) + 1)
            End If
        Next look

        ' drift·t1/√t1 equals drift·√t1, so look 1 comes straight from the normal CDF on the z
        ' scale. stopProbabilities(1) is the sum of the two exit chances.
        stopProbabilities(1) = 1.0 - (DistributionFunctions.NormalCdf2(upperBounds(1) - drift * times(1) / sqrtIncrements(1)) - DistributionFunctions.NormalCdf2(lowerBounds(1) - drift * times(1) / sqrtIncrements(1)))
        upperProbabilities(1) = 1.0 - DistributionFunctions.NormalCdf2(upperBounds(1) - drift * times(1) / sqrtIncrements(1))
        lowerProbabilities(1) = DistributionFunctions.NormalCdf2(lowerBounds(1) - drift * times(1) / sqrtIncrements(1))

        notesText = RtfFormatting.ExtractLines(panel.RichTextBox_Notes)
        For look = 2 To looks
            RtfFormatting.AppendText(panel.RichTextBox_Notes, notesText & StringTable.GetResourceString(270272) & CStr(look))
            ' The first-look density is laid down only once; after that, weights holds whatever
            ' RefineInterval carried forward.
            If look = 2 Then
                FillGaussianGrid(lowerScaled(1), upperScaled(1), sqrtIncrements(1), weights, gridCounts)
            End If
            ComputeIntegralMoments(weights, gridCounts, lowerScaled, upperScaled, look, gridStep, sqrtIncrements(look), stopProbabilities(look), upperProbabilities(look), lowerProbabilities(look))
            ' 1 minus the continuation mass is the chance of having stopped at this look or any
            ' earlier one.
            stopProbabilities(look) = 1.0 - stopProbabilities(look)
            ' No grid is needed beyond the last look, so the refinement is skipped there.
            If look <> looks Then
                RefineInterval(lowerScaled, upperScaled, look, sqrtIncrements(look), gridStep, weights, gridCounts)
            End If
            total = total + (upperProbabilities(look) + lowerProbabilities(look))
        Next look
    End Sub

    ' Lower and upper boundaries for every look from the alpha spent at that look
    Public Sub ComputeBoundaries(ByRef looks As Integer, ByRef alpha As Double, ByRef times() As Double, ByRef infoTimes() As Double, ByRef sides As Double, ByRef spendingType As Integer, ByRef maxBound As Double, ByRef cumulativeAlpha() As Double, ByRef alphaIncrements() As Double, ByRef lowerBounds() As Double, ByRef upperBounds() As Double, ByRef maxIterations As Integer, ByRef minimumSpend As Double, ByRef panel As PanelFrm)
        Dim notesText As String
        Dim gridStep As Double
        Dim look As Integer
        Dim weights() As Double
        Dim floorValue As Double
        Dim gridCounts() As Integer
        Dim capacity As Integer = 100
        gridStep = 0.05
        Dim sqrtTimes() As Double
        Dim sqrtIncrements(looks) As Double
        sqrtTimes = New Double(looks) {}
        weights = New Double(capacity) {}
        Dim lowerScaled(looks) As Double
        Dim upperScaled(looks) As Double
        gridCounts = New Integer(looks) {}
        ' floorValue −10 is the one-sided lower bound, and 10 is the upper bound used at looks
        ' that spend no alpha.
        floorValue = -10.0
        ' A maxBound of zero or less is replaced by 10. Because the parameter is ByRef, the caller
        ' sees that new value.
        If maxBound <= 0.0 Then
            maxBound = -floorValue
        End If
        ComputeDefaultRates(spendingType, looks, alpha, sides, times, cumulativeAlpha, alphaIncrements, minimumSpend)
        ' Spending uses times, while the integration grid uses infoTimes.
        ComputeSqrtTerms(looks, infoTimes, sqrtIncrements, sqrtTimes)
        If alphaIncrements(1) < 0.0 Or alphaIncrements(1) > 1.0 Then
            alphaIncrements(1) = MathHelper.Min2(1.0, alphaIncrements(1))
            alphaIncrements(1) = MathHelper.Max2(0.0, alphaIncrements(1))
        End If

        ' First look
        Dim quantileArg As Double
        ' With nothing to spend, the bound is 10, or maxBound if that is lower.
        If alphaIncrements(1) = 0.0 Then
            upperBounds(1) = -floorValue
            If upperBounds(1) > maxBound Then
                upperBounds(1) = maxBound
                alphaIncrements(1) = sides * (1.0 - DistributionFunctions.NormalCdf2(upperBounds(1)))
                cumulativeAlpha(1) = alphaIncrements(1)
                If looks > 1 Then
                    alphaIncrements(2) = cumulativeAlpha(2) - cumulativeAlpha(1)
                End If
            End If
            upperScaled(1) = upperBounds(1) * sqrtIncrements(1)
        ElseIf alphaIncrements(1) = 1.0 Then
            ' Spending all alpha puts the bound at 0.
            upperBounds(1) = 0.0
            upperScaled(1) = upperBounds(1) * sqrtIncrements(1)
        Else
            ' Each side gets alphaIncrements(1)/sides. Example: 0.005 two-sided gives the 0.9975
            ' quantile, about 2.81.
            quantileArg = 1.0 - alphaIncrements(1) / sides
            upperBounds(1) = DistributionFunctions.InverseNormalNewtonRefined(quantileArg)
            ' With a cap, the alpha actually spent above maxBound is recomputed, and the next
            ' look's increment is rebuilt from the cumulative curve so the leftover moves forward.
            ' Example: maxBound 4, two-sided, spends about 2 × 3.17e−5 ≈ 6.3e−5.
            If upperBounds(1) > maxBound Then
                upperBounds(1) = maxBound
                alphaIncrements(1) = sides * (1.0 - DistributionFunctions.NormalCdf2(upperBounds(1)))
                cumulativeAlpha(1) = alphaIncrements(1)
                If looks > 1 Then
                    alphaIncrements(2) = cumulativeAlpha(2) - cumulativeAlpha(1)
                End If
            End If
            upperScaled(1) = upperBounds(1) * sqrtIncrements(1)
        End If
        ' One-sided designs use the −10 floor below; two-sided ones mirror the upper bound.
        If sides = 1.0 Then
            lowerBounds(1) = floorValue
            lowerScaled(1) = lowerBounds(1) * sqrtIncrements(1)
        Else
            lowerBounds(1) = -upperBounds(1)
            lowerScaled(1) = -upperScaled(1)
        End If
        ' The first grid is sized as in ComputeLayerLosses, and weights grows if it cannot hold
        ' gridCounts(1) + 1 points.
        gridCounts(1) = CInt(Int((upperScaled(1) - lowerScaled(1)) / (gridStep * sqrtIncrements(1))) + 1.0)
        If capacity < gridCounts(1) + 1 Then
            capacity = gridCounts(1) + 1
            ReDim Preserve weights(capacity)
        End If

        ' Later looks
        notesText = RtfFormatting.ExtractLines(panel.RichTextBox_Notes)
        For look = 2 To looks
            RtfFormatting.AppendText(panel.RichTextBox_Notes, notesText & StringTable.GetResourceString(270233) & CStr(look))
            ' Before look 2 the weights are seeded with the first-look density; later looks reuse
            ' what RefineInterval left.
            If look = 2 Then
                FillGaussianGrid(lowerScaled(1), upperScaled(1), sqrtIncrements(1), weights, gridCounts)
            End If
            If alphaIncrements(look) < 0.0 Or alphaIncrements(look) > 1.0 Then
                alphaIncrements(look) = MathHelper.Min2(1.0, alphaIncrements(look))
                alphaIncrements(look) = MathHelper.Max2(0.0, alphaIncrements(look))
            End If
            ' A later look that spends less than minimumSpend also gets the bound of 10, or
            ' maxBound if that is lower.
            If alphaIncrements(look) < minimumSpend Then
                upperBounds(look) = -floorValue
                If upperBounds(look) > maxBound Then
                    upperBounds(look) = maxBound
                    ' With a cap, the spent alpha is sides times the crossing mass above
                    ' maxBound·√t, taken from the carried density. The next look's increment then
                    ' absorbs the difference.
                    quantileArg = upperBounds(look) * sqrtTimes(look)
                    alphaIncrements(look) = sides * IntegrateWeightedDensity(quantileArg, weights, gridCounts(look - 1), lowerScaled(look - 1), upperScaled(look - 1), gridStep, sqrtIncrements(look), maxIterations)
                    cumulativeAlpha(look) = alphaIncrements(look) + cumulativeAlpha(look - 1)
                    If looks > look Then
                        alphaIncrements(look + 1) = cumulativeAlpha(look + 1) - cumulativeAlpha(look)
                    End If
                End If
                upperScaled(look) = upperBounds(look) * sqrtTimes(look)
            ElseIf alphaIncrements(look) = 1.0 Then
                upperBounds(look) = 0.0
                upperScaled(look) = upperBounds(look) * sqrtIncrements(look)
            Else
                ' The scaled bound is solved so that the one-side crossing mass equals the
                ' increment divided by sides, then divided by √t to return to the z scale.
                quantileArg = alphaIncrements(look) / sides
                SolveRootByStepping(weights, gridCounts, look, gridStep, quantileArg, sqrtIncrements(look), lowerScaled, upperScaled, maxIterations)
                upperBounds(look) = upperScaled(look) / sqrtTimes(look)
                If upperBounds(look) > maxBound Then
                    upperBounds(look) = maxBound
                    quantileArg = upperBounds(look) * sqrtTimes(look)
                    alphaIncrements(look) = sides * IntegrateWeightedDensity(quantileArg, weights, gridCounts(look - 1), lowerScaled(look - 1), upperScaled(look - 1), gridStep, sqrtIncrements(look), maxIterations)
                    cumulativeAlpha(look) = alphaIncrements(look) + cumulativeAlpha(look - 1)
                    If looks > look Then
                        alphaIncrements(look + 1) = cumulativeAlpha(look + 1) - cumulativeAlpha(look)
                    End If
                End If
                upperScaled(look) = upperBounds(look) * sqrtTimes(look)
            End If
            If sides = 1.0 Then
                ' In scaled units the one-sided floor is −10·√t.
                lowerScaled(look) = floorValue * sqrtTimes(look)
                lowerBounds(look) = floorValue
            Else
                lowerScaled(look) = -upperScaled(look)
                lowerBounds(look) = -upperBounds(look)
            End If
            ' This count sizes both the refinement below and the integration at the next look.
            gridCounts(look) = CInt(Int((upperScaled(look) - lowerScaled(look)) / (gridStep * sqrtIncrements(look))) + 1.0)
            If capacity < gridCounts(look) + 1 Then
                capacity = gridCounts(look) + 1
                ReDim Preserve weights(capacity)
            End If
            If look <> looks Then
                RefineInterval(lowerScaled, upperScaled, look, sqrtIncrements(look), gridStep, weights, gridCounts)
            End If
        Next look
    End Sub

    ' Carries the density weights from the previous look onto the grid of this look
    Public Sub RefineInterval(ByRef lowerScaled() As Double, ByRef upperScaled() As Double, ByRef look As Integer, ByRef scale As Double, ByRef gridStep As Double, ByRef weights() As Double, ByRef gridCounts() As Integer)
        Dim position, width, previousWidth As Double
        Dim index As Integer
        ' New values go into a separate array first, because every IntegrateDensity call reads the
        ' whole old weights array; writing in place would mix old and new densities.
        Dim newWeights(gridCounts(look) + 1) As Object
        ' width is this look's spacing, and previousWidth is the spacing of the grid the old
        ' weights belong to.
        width = (upperScaled(look) - lowerScaled(look)) / gridCounts(look)
        previousWidth = (upperScaled(look - 1) - lowerScaled(look - 1)) / gridCounts(look - 1)
        For index = 1 To gridCounts(look) + 1
            position = lowerScaled(look) + width * (index - 1)
            ' scale is the root of this look's time increment, i.e. the standard deviation of the
            ' step from the previous look.
            newWeights(index) = IntegrateDensity(weights, gridCounts(look - 1), lowerScaled(look - 1), upperScaled(look - 1), previousWidth, position, scale)
        Next index
        For index = 1 To gridCounts(look) + 1
            weights(index) = CDbl(newWeights(index))
        Next index
    End Sub

    ' Probability of crossing above a point, integrated over the previous grid
    Public Function IntegrateWeightedDensity(ByRef point As Double, ByRef weights() As Double, ByRef count As Integer, ByRef start As Double, ByRef finish As Double, ByRef gridStep As Double, ByRef scale As Double, ByRef maxIterations As Integer) As Double
        Dim values(count + 1) As Double
        Dim position As Double
        ' width is rebuilt from start, finish and count, so these must describe the grid the
        ' weights belong to.
        Dim width As Double = (finish - start) / count
        Dim index As Integer
        Dim integral As Double
        For index = 1 To count + 1
            position = start + width * (index - 1)
            ' Each point contributes its density times the chance that a normal step of size scale
            ' carries it above point. Because the weights hold paths still inside, the integral is
            ' the chance of crossing above point at this look.
            values(index) = weights(index) * (1.0 - DistributionFunctions.NormalCdf2((point - position) / scale))
        Next index
        IntegrateTrapezoidal(values, count, width, integral)
        Return integral
    End Function

    ' Square roots of the time increments and of the times
    Public Sub ComputeSqrtTerms(ByRef looks As Integer, ByRef times() As Double, ByRef sqrtIncrements() As Double, ByRef sqrtTimes() As Double)
        sqrtIncrements(1) = Math.Sqrt(times(1))
        sqrtTimes(1) = sqrtIncrements(1)
        ' times must increase; a decrease makes the difference negative and Math.Sqrt returns NaN.
        ' Example: times 0.5 and 1.0 give increment roots 0.707 and 0.707, and time roots 0.707
        ' and 1.0.
        For look As Integer = 1 To looks
            If look = 1 Then
                sqrtIncrements(look) = Math.Sqrt(times(look))
            Else
                sqrtIncrements(look) = Math.Sqrt(times(look) - times(look - 1))
            End If
            sqrtTimes(look) = Math.Sqrt(times(look))
        Next look
    End Sub

    ' Steps the upper boundary with shrinking steps until the crossing probability matches the target
    Public Sub SolveRootByStepping(ByRef weights() As Double, ByRef gridCounts() As Integer, ByRef look As Integer, ByRef gridStep As Double, ByRef target As Double, ByRef scale As Double, ByRef lowerScaled() As Double, ByRef upperScaled() As Double, ByRef maxIterations As Integer)
        Dim stepSize As Double
        Dim tolerance As Double = 0.0000001
        stepSize = 10.0
        Dim attempt As Integer
        Dim probability As Double
        ' The search starts from the previous look's scaled upper bound; the crossing mass above a
        ' point falls as the point rises.
        Dim position As Double = upperScaled(look - 1)
        probability = IntegrateWeightedDensity(position, weights, gridCounts(look - 1), lowerScaled(look - 1), upperScaled(look - 1), gridStep, scale, maxIterations)
        Do
            ' The tolerance of 1e-7 is an absolute limit on the probability.
            If Math.Abs(probability - target) <= tolerance Then
                upperScaled(look) = position
                Return
            End If
            ' Too much mass above the point: the step is cut tenfold (1.0, then 0.1, 0.01, …) and
            ' the point moves up at most 50 steps until the mass is no longer above target +
            ' tolerance. Continue Do then restarts the check.
            If probability > target + tolerance Then
                stepSize /= 10.0
                For attempt = 1 To 50
                    position += stepSize
                    probability = IntegrateWeightedDensity(position, weights, gridCounts(look - 1), lowerScaled(look - 1), upperScaled(look - 1), gridStep, scale, maxIterations)
                    If probability <= target + tolerance Then Continue Do
                Next attempt
            ElseIf probability < target - tolerance Then
                stepSize /= 10.0
                For attempt = 1 To 50
                    position -= stepSize
                    probability = IntegrateWeightedDensity(position, weights, gridCounts(look - 1), lowerScaled(look - 1), upperScaled(look - 1), gridStep, scale, maxIterations)
                    If probability >= target - tolerance Then Continue Do
                Next attempt
            End If
            ' Reached when 50 steps of one size all stay on the same side of the target band.
            Exit Do
        Loop
    End Sub

    ' Trapezoidal rule over values(1) .. values(count + 1)
    Public Sub IntegrateTrapezoidal(ByRef values() As Double, ByRef count As Integer, ByRef width As Double, ByRef result As Double)
        Dim index As Integer
        ' End values count once and interior values twice, then the total is multiplied by
        ' width/2. Example: values 1, 2, 3 with count 2 and width 0.5 give 0.25 × (1 + 3 + 4) =
        ' 2.0.
        Dim total As Double = values(1) + values(count + 1)
        For index = 2 To count
            total = total + values(index) + values(index)
        Next index
        result = width / 2.0 * total
    End Sub

End Module
