' Computes normal-model moments for a proportion, optionally restricted to a probability window
' from pLower to pUpper. Over the full window, closed forms use the scale 1 + sigma². Otherwise
' the window limits go through the inverse normal and a Romberg integral, or a Brent root search
' finds the quantile. IntegrateTerm supplies a quantile, and ComputeBivariateDensity turns it into
' two derivatives and a delta-method variance. ComputeStandardError, ComputeCovariance and
' ComputeStandardDeviation build on that pair, while method 0 follows a separate closed-form
' route.
#Region "Option Statements"
Option Strict On
Option Explicit On
#End Region

#Region "Imports Statements"
Imports Pass2023
#End Region

Module DistributionMath

    Public Function BivariateNormalProbability(ByRef mean As Double, ByRef sigma As Double, ByRef pLower As Double, ByRef pUpper As Double) As Double
        Dim settings As PanelObjects.DensityParams
        ' The full-window test here accepts limits at or beyond 0 and 1, whereas IntegrateTerm and
        ' ComputeBivariateDensity require exactly 0 and 1.
        If (pLower <= 0.0# And pUpper >= 1.0#) Then
            Dim standardized As Double = mean / Math.Sqrt(1.0# + sigma * sigma)
            Return DistributionFunctions.NormalCdf2(standardized)
        Else
            settings.Tolerance = 0.00000000001
            settings.MaxIterations = 14
            settings.Mean = mean
            settings.Sigma = sigma
            settings.FunctionId = 2

            'Handle p=0 and 1 as special cases
            If (pLower <= 0.0#) Then
                settings.LowerLimit = -7
            ElseIf (pLower >= 1.0#) Then
                settings.LowerLimit = 7
            Else
                settings.LowerLimit = DistributionFunctions.InverseNormalNewtonRefined(pLower)
            End If
            If pUpper <= 0 Then
                settings.UpperLimit = -7
            ElseIf (pUpper >= 1.0#) Then
                settings.UpperLimit = 7
            Else
                settings.UpperLimit = DistributionFunctions.InverseNormalNewtonRefined(pUpper)
            End If

            ' Limits are swapped into ascending order for the integrator; equal limits give an
            ' empty interval and return 0 without integrating.
            If (settings.UpperLimit < settings.LowerLimit) Then MathHelper.Swap(settings.LowerLimit, settings.UpperLimit)
            If (settings.LowerLimit = settings.UpperLimit) Then
                Return 0.0#
            Else
                Return BrentSolver.IntegrateRomberg(settings)
            End If
        End If
    End Function
    ''' <summary>
    ''' Inverts MapUniformToInterval: with offset = width·(lower + upper)/2, a mapped value m
    ''' returns (1 + (m - offset)/(width - offset))/2. A zero or negative width, or an offset not
    ''' below width, passes value through unchanged.
    ''' </summary>
    Public Function NormalizeUniformSample(ByRef value As Double, ByRef lowerLimit As Double, ByRef upperLimit As Double) As Double
        Dim result As Double
        Dim width As Double = upperLimit - lowerLimit
        If (width > 0.0#) Then
            Dim offset As Double = width * (lowerLimit + upperLimit) / 2.0#
            If (offset < width) Then
                result = (1.0# + (value - offset) / (width - offset)) / 2.0#
            Else
                result = value
            End If
        Else
            result = value
        End If
        Return result
    End Function
    ''' <summary>
    ''' Computes offset + (2·value - 1)·(width - offset). For the window 0 to 1, width is 1 and
    ''' offset 0.5, so value 0.25 maps to 0.5 - 0.5·0.5 = 0.25, the identity.
    ''' </summary>
    Public Function MapUniformToInterval(ByRef value As Double, ByRef lowerLimit As Double, ByRef upperLimit As Double) As Double
        Dim result As Double
        Dim width As Double = upperLimit - lowerLimit
        If (width > 0.0#) Then
            Dim offset As Double = width * (lowerLimit + upperLimit) / 2.0#
            If (offset < width) Then
                result = offset + (value + value - 1.0#) * (width - offset)
            Else
                result = value
            End If
        Else
            result = value
        End If
        Return result
    End Function
    ''' <summary>
    ''' A fixed rational function of the mean proportion and mean correlation, giving the factor
    ''' that ComputeCovariance method 0 applies to sqrt(|variance1·variance2|). A zero denominator
    ''' returns 0.
    ''' </summary>
    Public Function ApproximateRatio(ByRef p1 As Double, ByRef p2 As Double, ByRef corr1 As Double, ByRef corr2 As Double) As Double
        Dim result As Double
        Dim meanCorr As Double = 0.5 * (corr1 + corr2)
        Dim meanP As Double = 0.5 * (p1 + p2)
        Dim product As Double = meanCorr * meanP
        Dim numerator As Double = 0.00640037882102472 - 0.0078528224530577 * meanP + 0.984734967007914 * meanCorr - 0.949129195607902 * product
        Dim denominator As Double = 1.0# - 0.90520890893089 * meanP + 0.00585821254137483 * meanCorr - 0.0677021907016825 * product
        If (denominator <> 0.0#) Then
            result = numerator / denominator
        Else
            result = 0.0#
        End If
        Return result
    End Function
    ''' <summary>
    ''' Over the exact full window it uses the closed form inverse-normal(p)·sqrt(1 + sigma²).
    ''' Otherwise it searches the range 0 to 100 with tolerance 1e-8 and at most 100 iterations.
    ''' Parameters use indexes 1 to 4, leaving index 0 unused.
    ''' </summary>
    Public Function IntegrateTerm(ByRef probability As Double, ByRef sigma As Double, ByRef pLower As Double, ByRef pUpper As Double, ByRef panel As PanelFrm) As Double
        Dim parameters(4) As Double
        Dim result As Double
        If (pLower = 0.0# And pUpper = 1.0#) Then
            result = DistributionFunctions.InverseNormalNewtonRefined(probability) * Math.Sqrt(1.0# + sigma * sigma)
        Else
            parameters(1) = probability
            parameters(2) = sigma
            parameters(3) = pLower
            parameters(4) = pUpper
            ' The panel travels as an Object context and is cast back afterwards, so a replacement
            ' made by the solver reaches the caller.
            Dim context As Object = panel
            result = BrentSolver.BrentRootWithContext(1, 0, 0.0#, 100.0#, 0.00000001, parameters, 100, context)
            panel = CType(context, PanelFrm)
        End If
        Return result
    End Function
    ''' <summary>
    ''' flag is not read. A sample size of zero or less, or a probability outside the open interval
    ''' 0 to 1, returns a large negative sentinel. A method other than 0 or 1 falls off the Select
    ''' and returns 0.
    ''' </summary>
    Public Function ComputeStandardError(ByRef method As Integer, ByRef probability As Double, ByRef sampleSize As Double, ByRef sigma As Double, ByRef pLower As Double, ByRef pUpper As Double, ByRef flag As Integer, ByRef panel As PanelFrm) As Double
        Dim derivMean, derivSigma, quantile, variance As Double
        If (sampleSize <= 0 Or probability <= 0.0# Or probability >= 1.0#) Then Return -1.7E+308
        Select Case method
            Case 0
                ' Closed form: p 0.5 and n 10 give 0.0333 + 0.3333 - 0.275 = 0.0917, so the
                ' standard error is about 0.303.
                Dim term1 As Double = probability / (2.0# - probability)
                Dim term2 As Double = 2.0# * probability * probability / (1.0# + probability)
                Return Math.Sqrt(term1 / sampleSize + term2 - probability * probability * (1.0# + 1.0# / sampleSize))
            Case 1
                quantile = IntegrateTerm(probability, sigma, pLower, pUpper, panel)
                ComputeBivariateDensity(quantile, sigma, sampleSize, pLower, pUpper, derivMean, derivSigma, variance)
                Return Math.Sqrt(variance)
        End Select
    End Function
    ''' <summary>
    ''' The output variance is that of the difference, variance1 + variance2 - 2·covariance. Method
    ''' 0 ignores both sigmas, and every other method value takes the delta-method branch.
    ''' </summary>
    Public Sub ComputeCovariance(ByRef method As Integer, ByRef p1 As Double, ByRef sigma1 As Double, ByRef p2 As Double, ByRef sigma2 As Double, ByRef sampleSize As Double, ByRef pLower As Double, ByRef pUpper As Double, ByRef corr1 As Double, ByRef corr2 As Double, ByRef variance As Double, ByRef panel As PanelFrm)
        Dim quantile1, quantile2, ratio, corr1Sq, corr2Sq, covariance As Double
        Dim derivMean1, derivMean2, derivSigma1, derivSigma2, termA, termB, variance1, variance2 As Double
        If (method = 0) Then
            termA = p1 / (2.0# - p1)
            termB = 2.0# * p1 * p1 / (1.0# + p1)
            variance1 = termA / sampleSize + termB - p1 * p1 * (1.0# + 1.0# / sampleSize)
            termA = p2 / (2.0# - p2)
            termB = 2.0# * p2 * p2 / (1.0# + p2)
            variance2 = termA / sampleSize + termB - p2 * p2 * (1.0# + 1.0# / sampleSize)
            ratio = ApproximateRatio(p1, p2, corr1, corr2)
            covariance = ratio * Math.Sqrt(Math.Abs(variance1 * variance2))
        Else
            ' Each proportion gets its own quantile and derivatives, and the four cross terms pair
            ' the mean and sigma derivatives of the two sides using the correlations.
            quantile1 = IntegrateTerm(p1, sigma1, pLower, pUpper, panel)
            quantile2 = IntegrateTerm(p2, sigma2, pLower, pUpper, panel)
            corr1Sq = corr1 * corr1
            corr2Sq = corr2 * corr2
            ComputeBivariateDensity(quantile1, sigma1, sampleSize, pLower, pUpper, derivMean1, derivSigma1, variance1)
            ComputeBivariateDensity(quantile2, sigma2, sampleSize, pLower, pUpper, derivMean2, derivSigma2, variance2)
            covariance = derivMean1 * derivMean2 * (corr1 + corr2 * sigma1 * sigma2 / sampleSize + corr1Sq * quantile1 * quantile2 / 2.0#)
            covariance = covariance + derivSigma1 * derivSigma2 * (sigma1 * sigma2 * (corr2Sq + sampleSize * corr1Sq) / (sampleSize + sampleSize))
            covariance = covariance + derivMean1 * derivSigma2 * (corr1Sq * quantile1 * sigma2 / 2.0#)
            covariance = covariance + derivMean2 * derivSigma1 * (corr1Sq * quantile2 * sigma1 / 2.0#)
        End If
        variance = variance1 + variance2 - covariance - covariance
    End Sub
    Public Function ComputeStandardDeviation(ByRef method As Integer, ByRef p1 As Double, ByRef p2 As Double, ByRef sampleSize As Double, ByRef sigma1 As Double, ByRef sigma2 As Double, ByRef corr1 As Double, ByRef corr2 As Double, ByRef pLower As Double, ByRef pUpper As Double, ByRef flag As Integer, ByRef panel As PanelFrm) As Double
        Dim variance As Double
        ' Correlations must lie strictly between -1 and 1; a negative combined variance makes
        ' Math.Sqrt return NaN.
        If (sampleSize <= 0 Or p1 <= 0.0# Or p1 >= 1.0# Or p2 <= 0.0# Or p2 >= 1.0#) Then Return -1.7E+308
        If (corr1 <= (-1.0#) Or corr1 >= 1.0# Or corr2 <= (-1.0#) Or corr2 >= 1.0#) Then Return -1.7E+308
        ComputeCovariance(method, p1, sigma1, p2, sigma2, sampleSize, pLower, pUpper, corr1, corr2, variance, panel)
        Return Math.Sqrt(variance)
    End Function
    ''' <summary>
    ''' densityValue is the unnormalised kernel exp(-x²/2); ComputeBivariateDensity applies the 2π
    ''' factor. Probabilities 0 and 1 are fixed cases, so the inverse normal is never called at the
    ''' window ends.
    ''' </summary>
    Public Sub ComputeNormalMoments(ByRef mean As Double, ByRef sigma As Double, ByRef scale As Double, ByRef probability As Double, ByRef cdfValue As Double, ByRef densityValue As Double)
        Dim argument As Double
        If (probability = 0.0#) Then
            cdfValue = 0.0#
            densityValue = 0.0#
        ElseIf (probability = 1.0#) Then
            cdfValue = 1.0#
            densityValue = 0.0#
        Else
            argument = (DistributionFunctions.InverseNormalNewtonRefined(probability) + (mean * sigma / scale)) * Math.Sqrt(scale)
            cdfValue = DistributionFunctions.NormalCdf2(argument)
            densityValue = Math.Exp((-argument) * argument / 2.0#)
        End If
    End Sub

    ''' <summary>
    ''' The two outputs derivMean and derivSigma are the derivatives of the windowed probability
    ''' with respect to quantile and sigma, and variance is their delta-method combination. Example:
    ''' quantile 0, sigma 0, full window gives derivMean 1/sqrt(2π) ≈ 0.399, derivSigma 0, variance
    ''' ≈ 0.159.
    ''' </summary>
    Public Sub ComputeBivariateDensity(ByRef quantile As Double, ByRef sigma As Double, ByRef sampleSize As Double, ByRef pLower As Double, ByRef pUpper As Double, ByRef derivMean As Double, ByRef derivSigma As Double, ByRef variance As Double)
        Dim twoPi, sigmaSq, quantileSq, scale, weight, cdfDiff, cdfLow, cdfHigh, densDiff, densLow, densHigh, twoPiScale As Double
        twoPi = 6.28318530717958
        sigmaSq = sigma * sigma
        quantileSq = quantile * quantile
        scale = (1.0# + sigmaSq)
        weight = Math.Exp((-quantileSq) / (scale + scale))
        If (pLower = 0.0# And pUpper = 1.0#) Then
            derivMean = weight / Math.Sqrt(twoPi * scale)
            derivSigma = (-weight) * quantile * sigma / Math.Sqrt(twoPi * scale * scale * scale)
        Else
            ' The window's lower and upper limits each contribute a CDF value and a kernel, and
            ' their differences scale the full-window formulas.
            ComputeNormalMoments(quantile, sigma, scale, pLower, cdfLow, densLow)
            ComputeNormalMoments(quantile, sigma, scale, pUpper, cdfHigh, densHigh)
            cdfDiff = cdfHigh - cdfLow
            densDiff = densLow - densHigh
            twoPiScale = twoPi * scale
            derivMean = weight / Math.Sqrt(twoPiScale) * cdfDiff
            derivSigma = weight * (densDiff / twoPiScale - (quantile * sigma) / Math.Sqrt(twoPiScale * scale * scale) * cdfDiff)
        End If
        variance = derivMean * derivMean * (1.0# + sigmaSq / sampleSize + quantileSq / 2.0#)
        variance = variance + derivSigma * derivSigma * (sigmaSq * (1.0# + sampleSize) / (sampleSize + sampleSize))
    End Sub
End Module
