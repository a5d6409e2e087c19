Option Strict Off
Option Explicit On

Imports System.Math
Partial Module DistributionFunctions
    Public Function NormalDensity(ByRef x As Double) As Double

        'Returns the density function of the normal distribution
        'evaluated at X.

        Dim result As Double 'Returned value

        ' 0.3989... is 1/sqrt(2 pi). Since / and * evaluate left to right, -x / 2 * x is -x^2/2.
        result = 0.398942280401433 * Exp(-x / 2 * x)
        NormalDensity = result

    End Function
    Public Function NormalDensityScaled(ByRef x As Double, ByRef mean As Double, ByRef sd As Double) As Double

        'Returns the density function of the normal distribution
        'evaluated at X.

        'Argument Mean is the value of the mean of the distribution
        'Argument SD is the standard deviation of the distribution

        Dim result As Double

        ' sd <= 0 returns 0.
        If sd > 0.0 Then
            Dim z As Double
            z = (x - mean) / sd
            result = 0.398942280401433 * Exp(-z / 2 * z)
        End If
        NormalDensityScaled = result

    End Function
    Public Function NormalCdf2(ByRef x As Double) As Double

        'Returns the cumulative distribution function of the standard
        'normal distribution evaluated at X

        Dim logTail As Double, result As Double, cdf As Double, tail As Double

        If Abs(x) < 6.2 Then
            Dim scaled As Double
            ' Phi(x) = (1 + erf(x/sqrt 2))/2, where 0.7071... is 1/sqrt 2. From |x| = 6.2 outward
            ' the log-tail fit is used instead.
            scaled = x * 0.707106781186548
            cdf = ErrorFunction(scaled)
            result = (cdf + 1) / 2
        Else
            ApproximateTailParts(x, cdf, tail, logTail)
            result = cdf
        End If

        NormalCdf2 = result

    End Function
    Public Function NormalCdfApprox(ByRef x As Double) As Double

        'Returns the cumulative distribution function of the standard
        'normal distribution evaluated at X

        Dim logTail As Double, result As Double, p As Double, tail As Double

        If Abs(x) < 7.0 Then
            'Evaluate the central normal distribution with a
            'polynomial approximation.

            Dim poly As Double, t As Double, t2 As Double, t3 As Double, t4 As Double, t5 As Double
            Dim absX As Double

            If x >= 0.0 Then
                absX = x
            Else
                absX = -x
            End If

            p = 0.2316419
            t = 1 / (1 + p * absX)
            t2 = t * t
            t3 = t2 * t
            t4 = t3 * t
            t5 = t4 * t

            Dim density As Double 'Value of density function

            ' density*poly is the upper tail at |x|. For x <= 0 that equals the lower tail at x by
            ' symmetry. At x = 0, t = 1 and poly is about 1.25331, so the result is about 0.5.
            density = Exp(-x * x / 2) / Sqrt(6.28318530717958)
            poly = 0.31938153 * t - 0.356563782 * t2 + 1.781477937 * t3
            poly = poly - 1.821255978 * t4 + 1.330274429 * t5
            If x > 0.0 Then
                result = 1.0 - density * poly
            Else
                result = density * poly
            End If
        Else
            ApproximateTailParts(x, p, tail, logTail)
            result = p
        End If

        NormalCdfApprox = result

    End Function
    Public Sub ApproximateTailParts(ByRef x As Double, ByRef cdf As Double, ByRef tail As Double, ByRef logTail As Double)

        'Returns the tail of the cumulative normal distribution function
        'between X and oo. Also returns minus the base 10 log of the tail.

        Dim denominator As Double, lnX As Double, ln2 As Double, ln3 As Double, ln4 As Double, numerator As Double
        Dim absX As Double

        absX = Abs(x)
        ' Calls from NormalCdfApprox send |x| >= 7 here. Nudging exactly 7 makes it use the
        ' far-tail fit, not the branch for 0 < |x| <= 7.
        If absX = 7.0 Then absX = 7.0000000000001
        ' Beyond |x| = 500, tail is taken as exactly 0.
        If absX > 500 Then
            cdf = 1
            tail = 0
            logTail = 1.7E+308
        ElseIf absX > 50 Then
            lnX = Log(absX)
            ln2 = lnX * lnX
            ln3 = lnX * ln2
            numerator = -1.52056762193485 + 2.96773441213337 * lnX - 1.44382001779369 * ln2 + 0.228231129168052 * ln3
            denominator = 1 - 0.634730983769162 * lnX + 0.114086977483865 * ln2 + 2.03588440050383E-06 * ln3
            ' logTail is fitted as exp of a rational function of ln|x|, and tail = 10^-logTail.
            ' Every branch computes the upper tail at |x|.
            logTail = Exp(numerator / denominator)
            If denominator <> 0.0 Then
                tail = 10.0 ^ -logTail
            Else
                tail = 1.0
            End If
            cdf = 1.0 - tail
        ElseIf absX > 7.0 Then
            lnX = Log(absX)
            ln2 = lnX * lnX
            ln3 = lnX * ln2
            ln4 = lnX * ln3
            numerator = -0.273089962153085 + 1.00464033418754 * lnX - 0.0307512469875223 * ln2 + 0.260803832960317 * ln3
            denominator = 1 - 0.111851431336182 * lnX + 0.174148530126323 * ln2 - 0.00498463216293608 * ln3 + 0.00023362658518306 * ln4
            logTail = Exp(numerator / denominator)
            If denominator <> 0.0 Then
                tail = 10.0 ^ -logTail
            Else
                tail = 1.0
            End If
            cdf = 1.0 - tail
        ElseIf absX > 0.0 Then
            lnX = Log(absX)
            ln2 = lnX * lnX
            ln3 = lnX * ln2
            ln4 = lnX * ln3
            numerator = -0.223702910773072 + 0.920838419910944 * lnX - 0.0827689691222387 * ln2 + 0.0238884507017728 * ln3
            denominator = 1 - 0.413183133693851 * lnX + 0.129619926254674 * ln2 - 0.0151064724493717 * ln3 + 0.000150258989122557 * ln4
            logTail = Exp(numerator / denominator)
            If denominator <> 0.0 Then
                tail = 10.0 ^ -logTail
            Else
                tail = 1.0
            End If
            cdf = 1.0 - tail
        Else
            ' At x = 0 both tails are exactly 0.5.
            cdf = 0.5
            tail = 0.5
            logTail = -MathHelper.Log10Of(0.5)
        End If
        ' For negative x the tails swap by symmetry, with absX reused as the temporary.
        If x < 0 Then
            absX = cdf
            cdf = tail
            tail = absX
        End If
    End Sub
    Public Function NormalCdfValue(ByRef x As Double) As Double

        'Returns the cumulative distribution function of the standard
        'normal distribution evaluated at X

        Dim result As Double 'Returned value

        result = NormalCdf2(x)
        NormalCdfValue = result

    End Function
    Public Function OwensT(ByRef x1 As Double, ByRef x2 As Double, ByRef rho As Double) As Double

        'Computes the probability that two standard normal variables
        'with correlation Rho exceed X1 and X2 respectively

        Dim sumX As Double, product As Double, angle As Double, prob As Double, result As Double
        Dim halfUpper1 As Double, halfUpper2 As Double, twiceHalf As Double
        Dim ratioSq As Double, power As Double, increment As Double, limit As Double
        Dim tolerance As Double, expTerm As Double, cdfValue As Double
        Dim hs As Double, hsSq As Double, halfHsSq As Double, ratio As Double, absRatioMinusOne As Double
        Dim counter As Integer, digits As Integer, pass As Integer
        Dim oneMinusRhoSq As Double, series As Double, partialSum As Double, sign As Double
        Dim prevIndex As Double, index As Double, sqrtTerm As Double, term As Double, weight As Double
        Dim twoPi As Double = 6.28318530717958

        'Set default values
        sumX = x1 + x2
        prob = 0
        digits = 15

        ' Each holds half the upper tail Q(x) = Phi(-x).
        halfUpper1 = NormalCdf2(-x1) / 2.0
        halfUpper2 = NormalCdf2(-x2) / 2.0

        If rho <> 0.0 Then
            oneMinusRhoSq = 1 - rho * rho
            ' |rho| > 1 returns 0 straight away and skips the clamp to [0, 1].
            If oneMinusRhoSq < 0 Then
                result = 0
                GoTo 7011
            End If
            If oneMinusRhoSq <> 0 Then GoTo 7002
            If rho < 0 Then GoTo 7000
            GoTo 7001
        End If
        prob = 4.0 * halfUpper1 * halfUpper2
        GoTo 7010

7000:
        'Correlation = minus 1
        If sumX < 0 Then prob = 2 * (halfUpper1 + halfUpper2) - 1
        GoTo 7010

7001:
        'Correlation = + 1
        If x1 - x2 < 0 Then
            prob = halfUpper2 + halfUpper2
        Else
            prob = halfUpper1 + halfUpper1
        End If
        GoTo 7010

7002:
        sqrtTerm = Sqrt(oneMinusRhoSq)
        If digits = 15 Then
            ' tolerance is pi times 10^-digits.
            tolerance = twoPi * 1.0E-15 / 2.0
        Else
            tolerance = twoPi / 2.0
            For counter = 1 To digits
                tolerance = tolerance / 10.0
            Next
        End If
        If x1 = 0.0 Then
            If x2 <> 0.0 Then GoTo 7003
            ' With x1 = x2 = 0 the answer is 1/4 + arcsin(rho)/(2 pi). For example, rho = 0.5
            ' gives 1/4 + 1/12 = 1/3.
            angle = MathHelper.ArcTan2(rho, sqrtTerm)
            prob = angle / twoPi + 0.25
            GoTo 7010
        End If
        prob = halfUpper1
        product = x1 * x2
        If product < 0.0 Then
            prob = prob - 0.5
        ElseIf product = 0.0 Then
            GoTo 7004
        End If

7003:
        prob = prob + halfUpper2
        If x1 = 0.0 Then GoTo 7009

7004:
        hs = -x1
        ' Owen's T slope for the term at h = -x1: a = (x2/x1 - rho)/sqrt(1 - rho^2). The second
        ' pass at 319 swaps the roles of x1 and x2.
        ratio = (x2 / x1 - rho) / sqrtTerm
        twiceHalf = halfUpper1 + halfUpper1
        pass = -1

7005:
        sign = -1.0
        term = 0.0
        If ratio = 0.0 Then GoTo 7013
        absRatioMinusOne = Abs(ratio) - 1.0
        ' For |a| > 1 the reciprocal identity switches to h*a and 1/a, so the series below always
        ' runs with |a| < 1. For |a| = 1 the closed form at 273 is used instead.
        If absRatioMinusOne >= 0.0 Then
            If absRatioMinusOne = 0.0 Then
                term = ratio * twiceHalf * (1.0 - twiceHalf) / 2.0
                GoTo 7008
            End If
            sign = -sign
            hs = hs * ratio
            cdfValue = NormalCdf2(hs)
            ratio = 1.0 / ratio
            If ratio < 0.0 Then prob = prob + 0.5
            prob = prob - (twiceHalf + cdfValue) / 2.0 + twiceHalf * cdfValue
        End If
        hsSq = hs * hs
        ratioSq = ratio * ratio
        halfHsSq = hsSq / 2.0
        expTerm = Exp(-halfHsSq)
        weight = halfHsSq * expTerm
        power = 1.0
        partialSum = power - expTerm
        index = power
        series = 0.0
        prevIndex = series
        limit = Abs(tolerance / ratio)
        GoTo 7007

7006:
        prevIndex = index
        index = index + 1
        partialSum = partialSum - weight
        weight = weight * halfHsSq / index
        power = -power * ratioSq

7007:
        ' Alternating series in a^2. It stops at the first increment no larger than tolerance/|a|,
        ' so the error in a*series stays near tolerance.
        increment = power * partialSum / (prevIndex + index)
        series = series + increment
        If Abs(increment) - limit > 0.0 Then GoTo 7006
        angle = MathHelper.ArcTan2(ratio, 1.0)
        term = (angle - ratio * series) / twoPi

7008:
        prob = prob + sign * term

7013:
        ' pass is -1 on the first term and 1 on the second, so each term is added once. The second
        ' term is skipped when x2 = 0.
        If pass >= 0 Then GoTo 7010
        If x2 = 0.0 Then GoTo 7010

7009:
        hs = -x2
        ratio = (x1 / x2 - rho) / sqrtTerm
        twiceHalf = halfUpper2 + halfUpper2
        pass = 1
        GoTo 7005

7010:
        ' Rounding in the sums can leave the result slightly outside [0, 1], so it is clamped.
        If prob < 0 Then
            prob = 0
        End If

        If prob - 1 > 0 Then
            prob = 1
        End If
        result = prob

7011:
        OwensT = result

    End Function
    Public Function InverseNormalNewton(ByRef p As Double) As Double

        Dim iterations As Integer        'Number of iterations used
        Dim maxIterations As Integer = 100   'Maximum iterations to be used
        Dim result As Double   'Returned value
        Dim prob As Double
        Dim density As Double            'Density at Z.
        Dim tolerance As Double   'Criterion for discontinuing iterations

        tolerance = Globals.Tolerance  'Set convergence criterion

        ' This caps tolerance at 1e-32, not below it. Unless p is extremely small, the loop then
        ' ends only when the cumulative value matches p exactly or after 100 iterations.
        If tolerance > 1.0E-32 Then tolerance = 1.0E-32
        prob = p
        Dim diff As Double

        Dim cdf As Double            'Evaluation of the normal cumulative.
        Dim z As Double     'Zero to be found

        'Special Cases

        If prob >= 1 Then
            ' p outside (0, 1) gives +9 or -9 as an out-of-range marker. No error is raised.
            result = 9.0  'Out of range
        ElseIf prob <= 0 Then
            result = -9.0  'Out of range
        Else
            'Get the initial value of Z from a rational approximation
            InverseNormalApprox(prob, z)
            'Find the value of Z by Newton's method.
            iterations = 0
            Do
                iterations = iterations + 1
                cdf = NormalCdf2(z) 'Value of cumulative normal evaluated at Z
                Dim delta As Double, corr1 As Double, corr2 As Double, ratio As Double
                diff = p - cdf 'Difference between input probability and current result.
                density = 0.398942280401433 * Exp(-z / 2 * z) 'Value of density function evaluated at Z.
                ratio = diff / density
                ' The step is the third-order series for the inverse, r*(1 + (z +
                ' (2z^2+1)r/3)*r/2) with r = diff/density. It gives higher-order convergence than
                ' a plain Newton step r.
                corr2 = (2 * z * z + 1) * ratio / 3
                corr1 = (z + corr2) * ratio / 2
                delta = (corr1 + 1) * ratio
                z = z + delta
            Loop Until Abs(diff) < tolerance Or iterations >= maxIterations
            result = z
        End If

        InverseNormalNewton = result

    End Function
    Public Function InverseNormalNewtonRefined(ByRef p As Double) As Double

        Dim iterations As Integer        'Number of iterations used
        Dim maxIterations As Integer = 100   'Maximum iterations to be used
        Dim result As Double   'Returned value
        Dim prob As Double
        Dim density As Double            'Density at Z.
        Dim tolerance As Double   'Criterion for discontinuing iterations

        ' Unlike InverseNormalNewton, this version uses Globals.Tolerance as it stands, with no
        ' cap.
        tolerance = Globals.Tolerance  'Set convergence criterion

        prob = p
        Dim diff As Double

        Dim cdf As Double            'Evaluation of the normal cumulative.
        Dim z As Double     'Zero to be found

        'Special Cases

        If prob >= 1 Then
            result = 9.0  'Out of range
        ElseIf prob <= 0 Then
            result = -9.0  'Out of range
        Else
            'Get the initial value of Z from a rational approximation
            InverseNormalApprox(prob, z)
            'Find the value of Z by Newton's method.
            iterations = 0
            Do
                iterations = iterations + 1
                cdf = NormalCdf2(z) 'Value of cumulative normal evaluated at Z
                Dim delta As Double, corr1 As Double, corr2 As Double, ratio As Double
                diff = p - cdf 'Difference between input probability and current result.
                density = 0.398942280401433 * Exp(-z / 2 * z) 'Value of density function evaluated at Z.
                ratio = diff / density
                corr2 = (2 * z * z + 1) * ratio / 3
                corr1 = (z + corr2) * ratio / 2
                delta = (corr1 + 1) * ratio
                z = z + delta
            Loop Until Abs(diff) < tolerance Or iterations >= maxIterations
            result = z
        End If

        InverseNormalNewtonRefined = result

    End Function
    Private ScratchAu As Double, ScratchAv As Double, ScratchAw As Double, ScratchAx As Double, ScratchAy As Double
    Private ScratchAz As Double, ScratchBa As Double, ScratchBb As Double, ScratchBc As Double, ScratchBd As Double
    Private ScratchBe As Double, ScratchBf As Double, ScratchBg As Double, ScratchBh As Double, ScratchBi As Double
    Private ScratchBj As Double, ScratchBk As Double
    Public Sub InverseNormalApprox(ByRef p As Double, ByRef z As Double)

        'Produces the normal deviate Z corresponding to a given lower
        'tail area P

        If p > 0.999999 Then
            z = 5.1
            Return
        End If
        If p < 0.000001 Then
            z = -5.1
            Return
        End If

        'Coefficients for P close to 0.5

        ScratchAw = 2.5066282
        ScratchBi = -18.6150006
        ScratchAx = 41.3911977
        ScratchBg = -25.4410605
        ScratchBa = -8.4735109
        ScratchBf = 23.0833674
        ScratchBe = -21.062241
        ScratchBb = 3.1308291

        'Coefficients for P near 0 or 1.

        ScratchBd = -2.7871893
        ScratchAu = -2.2979648
        ScratchBc = 4.8501413
        ScratchAz = 2.3212128
        ScratchBk = 3.5438892
        ScratchBh = 1.6370678

        ' |p - 0.5| <= 0.42 is the central fit, p in [0.08, 0.92]. For example, p = 0.5 gives z =
        ' 0 because the numerator carries the factor p - 0.5.
        ScratchBj = p - 0.5

        ' Each While runs at most once, because resetting ScratchBj (to 0.5, then to 0) ends it.
        ' They act as If blocks for the central region and the tails.
        While Abs(ScratchBj) <= 0.42

            'P between 0.08 and 0.92.

            ScratchAv = ScratchBj * ScratchBj
            ScratchAy = ScratchBj * (((ScratchBg * ScratchAv + ScratchAx) * ScratchAv + ScratchBi) * ScratchAv + ScratchAw)
            z = ScratchAy / ((((ScratchBb * ScratchAv + ScratchBe) * ScratchAv + ScratchBf) * ScratchAv + ScratchBa) * ScratchAv + 1.0)
            ScratchBj = 0.5
        End While

        ScratchBj = p - 0.5

        While Abs(ScratchBj) > 0.42

            'P less than 0.08 or greater than 0.92.

            ScratchAv = p
            If ScratchBj > 0.0 Then ScratchAv = 1.0 - p
            ' Tail fit variable sqrt(-ln(min(p, 1-p))). The sign is set afterwards for the lower
            ' tail.
            ScratchAv = Sqrt(-Log(ScratchAv))
            ScratchAy = ((ScratchAz * ScratchAv + ScratchBc) * ScratchAv + ScratchAu) * ScratchAv + ScratchBd
            z = ScratchAy / ((ScratchBh * ScratchAv + ScratchBk) * ScratchAv + 1.0)
            If ScratchBj < 0.0 Then z = -z
            ScratchBj = 0.0
        End While

    End Sub
    Public Sub BiweightScale(ByRef count As Integer, ByRef values() As Double, ByRef center As Double, ByRef varianceRatio As Double)

        'Takes a sample and returns the ratio of the sample variance
        'about Center to the biweight midvariance of the sample.

        'Find the absolute deviations about the center

        'Find the median absolute deviation

        'Use the values within nine median absolute deviations


        Dim weightSum As Double, scale As Double, i As Integer, numerator As Double, biweightVariance As Double
        Dim order() As Integer
        Dim term5 As Double, weight As Double, deviation As Double, u As Double, absDev() As Double
        Dim sumSquares As Double

        varianceRatio = 0.0
        If count < 2 Then Exit Sub
        ' Arrays are 1-based. values(1..count) must exist, and index 0 stays unused.
        ReDim absDev(count)
        ReDim order(count)
        For i = 1 To count
            order(i) = i
            absDev(i) = Abs(values(i) - center)
        Next i

        ArrayHelpers.SortIndex(count, absDev, order)

        ' Median absolute deviation, assuming SortIndex leaves order listing absDev ascending. For
        ' n = 5, Int(3.25) = Int(3.5) = 3, so the 3rd value is used twice. For n = 4, entries 2
        ' and 3 are averaged.
        scale = (absDev(order(Int(0.5 * count + 0.75))) + absDev(order(Int(0.5 * count + 1.0)))) / 2.0

        ' With a zero median deviation the ratio stays 0.
        If scale = 0.0 Then
            Exit Sub
        End If
        scale = 9.0 * scale
        numerator = 0.0
        weightSum = 0.0
        sumSquares = 0.0

        ' Points at nine or more MADs get zero weight but still count in sumSquares.
        For i = 1 To count
            deviation = values(i) - center
            u = deviation / scale
            deviation = deviation * deviation
            sumSquares = sumSquares + deviation
            If Abs(u) < 1.0 Then
                u = u * u
                term5 = 1.0 - 5.0 * u
                weight = 1.0 - u
                numerator = numerator + deviation * weight * weight * weight * weight
                weightSum = weightSum + weight * term5
            End If
        Next

        ' The weight sum can be zero or negative when many points lie beyond |u| = 1/sqrt(5). In
        ' that case the ratio is left at 0.
        If weightSum > 0.0 Then
            ' Biweight midvariance n*Sum(d^2 (1-u^2)^4) / (Sum((1-u^2)(1-5u^2)))^2. Dividing
            ' sumSquares by (n-1) times it gives sample variance over biweight variance.
            biweightVariance = count / weightSum
            biweightVariance = Abs(biweightVariance * (numerator / weightSum))
            varianceRatio = (count - 1) * biweightVariance
            If varianceRatio > 0.0 Then
                varianceRatio = sumSquares / varianceRatio
            Else
                varianceRatio = 0.0
            End If
        Else
            varianceRatio = 0.0
        End If

        ReDim absDev(0)
        ReDim order(0)


    End Sub
    Public Sub SmallSampleConstants(ByRef sampleSize As Double, ByRef sdFactor As Double, ByRef varianceFactor As Double)

        'Input: SampleSize has value n, i.e. the sample size

        '   Return values (Double).  SdFactor, VarianceFactor
        '   Both are 1 when the sample size is less than 2.


        Dim logN As Double

        If sampleSize < 2.0 Then
            sdFactor = 1.0
            varianceFactor = 1.0
        Else
            ' 2.3025851 is ln 10, so logN = log10(n - 1).
            logN = (Log(sampleSize - 1.0)) / 2.3025851
            ' For example, n = 11 gives logN = 1, sdFactor = 10^-0.3893 + 0.982, about 1.390, and
            ' varianceFactor = 10^-0.0748 + 0.982, about 1.824.
            sdFactor = 0.6376 - 1.1535 * logN + 0.1266 * logN * logN
            sdFactor = 10.0 ^ sdFactor + 0.982
            ' The variance fit switches coefficients at n = 50.
            If sampleSize < 50.0 Then
                varianceFactor = 1.9065 - 2.5465 * logN + 0.5652 * logN * logN
            Else
                varianceFactor = 0.7824 - 1.1021 * logN + 0.1021 * logN * logN
            End If
            varianceFactor = 10.0 ^ varianceFactor + 0.982
        End If

    End Sub
    Public Function ErrorFunction(ByRef x As Double) As Double

        ' Returns the error function evaluated at X

        Dim result As Double
        Dim shape As Double
        Dim value As Double

        Dim xSquared As Double
        xSquared = x * x

        shape = 0.5
        ' erf(x) = P(1/2, x^2), the regularized lower incomplete gamma, so the shape argument is
        ' fixed at 0.5. Since erf is odd, the sign is restored for negative x.
        value = RegularizedGammaP(xSquared, shape)
        If x < 0 Then value = -value

        result = value
        ErrorFunction = result
    End Function
    Public Sub ComputeCoefficients(ByVal count As Integer, ByRef scores() As Double)

        ' Approximate normal scores for a sample of size Count,
        ' stored symmetrically about the center

        ReDim scores(count)

        ' scores is 1-based and holds count + 1 entries. Index 0 is set only when count = 0.
        Select Case count
            Case 0
                scores(0) = 0
            Case 1 To 100
                FillCoefficients(count, scores)
            Case Else

                Dim i As Integer, parity As Integer, NDPoint As Integer, p As Integer
                Dim rank As Double, size As Double, xSlope As Double, eShift As Double
                Dim baseValue As Double, powerTerm As Double, exponent As Double
                Dim dCoef() As Double, cCoef() As Double, hCoef() As Double, mCoef() As Double, yCoef() As Double
                Dim positions() As Double

                parity = MathHelper.Parity(count)
                If parity = 0 Then
                    ' NDPoint = floor(count/2), the number of mirrored pairs.
                    NDPoint = CInt(count / 2)
                Else
                    NDPoint = CInt((count - 1) / 2)
                End If
                dCoef = {0, 0.419885, 0.450536, 0.456936, 0.468488}
                cCoef = {0, 0.112063, 0.12177, 0.239299, 0.215159}
                hCoef = {0, 0.080122, 0.111348, -0.211867, -0.115049}
                mCoef = {0, 0.474798, 0.469051, 0.208597, 0.259784}
                yCoef = {0, 0.282765, 0.304856, 0.407708, 0.414093}
                xSlope = -0.283833
                eShift = -0.106136
                ReDim positions(NDPoint)
                size = count
                p = 3
                If NDPoint < p Then p = NDPoint
                ' Plotting positions. The first three ranks use their own coefficients. Ranks 4
                ' and up share the fourth set, with an exponent that varies with rank.
                For i = 1 To p
                    rank = i
                    baseValue = (rank - dCoef(i)) / (size + mCoef(i))
                    powerTerm = baseValue ^ yCoef(i)
                    positions(i) = baseValue + powerTerm * (cCoef(i) + powerTerm * hCoef(i)) / size
                Next i
                If Not NDPoint = p Then
                    For i = 4 To NDPoint
                        rank = i
                        exponent = yCoef(4) + xSlope / (rank + eShift)
                        baseValue = (rank - (dCoef(4))) / (size + mCoef(4))
                        powerTerm = baseValue ^ exponent
                        positions(i) = baseValue + powerTerm * (cCoef(4) + powerTerm * (hCoef(4))) / size
                    Next i
                End If
                ' Positions are lower-tail probabilities, so scores(i) are negative and are
                ' mirrored to count - i + 1. The result runs in ascending order.
                For i = 1 To NDPoint
                    scores(i) = InverseNormalNewtonRefined(positions(i))
                    scores(count - i + 1) = -scores(i)
                Next i
                ' For odd count the middle score is 0.
                If parity = 1 Then
                    scores(NDPoint + 1) = 0
                End If
        End Select

    End Sub
End Module
