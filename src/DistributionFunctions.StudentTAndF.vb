' Computes probabilities, densities and quantiles for central and noncentral Student t and F
' distributions, plus power-style tail probabilities and binomial mixtures of noncentral t
' probabilities. Central t and F cumulative values reduce to IncompleteBeta, and their quantiles
' reduce to InverseBeta. Noncentral t values go through NoncentralTCdf2, which picks the central
' formula, the Poisson-weighted beta series in NoncentralTCdfBoxed, or the finite recurrence in
' NoncentralTCdf. The three bisection-based quantile routines share one scheme: start at 3, step
' outward by 2 until the target is bracketed, then bisect until within Globals.Tolerance or 1000
' evaluations. Some functions instead delegate to the NonCentralStudentTDistribution and
' NonCentralFDistribution classes of the imported library, and guards return fixed values such as
' 0, 999999 or -999999 instead of raising errors.
Imports Extreme.Statistics.Distributions

Partial Module DistributionFunctions


    ''' <summary>
    ''' Gives P(T ≤ t) for a central t variable. The regularized incomplete beta at v/(v+t²) with
    ''' parameters v/2 and 1/2 is used here as the two-sided area beyond |t|, so each tail receives
    ''' half of it.
    ''' </summary>
    Public Function StudentTCdf(ByRef t As Double, ByRef degreesOfFreedom As Double) As Double
        '
        ' Cumulative Student t distribution through the incomplete beta function.
        ' Special values: assigns 10^-7 when the degrees of freedom are 0;
        ' above 10000 degrees of freedom the normal distribution is used.
        '

        Dim v, halfDf, sn, ratio, p As Double


        v = degreesOfFreedom
        ' Zero degrees of freedom become 1e-7 so v/(v+t*t) is not 0/0 at t = 0 and the beta
        ' parameter v/2 stays positive.
        If (v = 0.0) Then
            v = 0.0000001
        End If
        ' Beyond 10000 degrees of freedom the standard normal cumulative value stands in for the t
        ' value and the beta evaluation is skipped.
        If (v > 10000.0) Then
            p = NormalCdf2(t)
        Else
            halfDf = v / 2.0
            sn = 0.5
            ' Example: v = 4 and t = 2 give ratio 4/8 = 0.5, and the beta value there is the mass
            ' outside [-2, 2].
            ratio = v / (v + t * t)
            p = IncompleteBeta(ratio, halfDf, sn)   ' p is incomplete beta function
            '
            If (t >= 0.0) Then
                ' This is 1 - p/2, everything except the upper tail beyond t; for negative t only
                ' the lower tail p/2 is left, so the two branches mirror each other.
                p = 1.0 - p + p / 2.0
            Else
                p = p / 2.0
            End If
        End If
        Return p
    End Function


    ''' <summary>
    ''' Evaluates the central t density as exp(lnΓ((m+1)/2) - ((m+1)/2)·ln(1 + t²/m) - ½·ln(mπ) -
    ''' lnΓ(m/2)), staying in log space so the gamma values for large degrees of freedom do not
    ''' overflow. Example: m = 1, t = 0 gives 0 + 0 - ½·ln π - lnΓ(0.5) = -ln π, so the result is
    ''' 1/π ≈ 0.3183.
    ''' </summary>
    Public Function StudentTDensity(ByRef t As Double, ByRef degreesOfFreedom As Double) As Double
        Dim m, z, sx, kernel, scale, halfDf, p, x As Double


        m = degreesOfFreedom
        z = (m + 1.0) / 2.0
        sx = MathHelper.LogGamma(z)
        kernel = -z * System.Math.Log(1.0 + t * t / m)
        scale = System.Math.Log(m * Math.PI) / 2.0
        halfDf = m / 2.0
        p = MathHelper.LogGamma(halfDf)
        x = sx + kernel - scale - p
        x = System.Math.Exp(x)
        Return x
    End Function

    ''' <summary>
    ''' Returns the chance that a noncentral t statistic with noncentrality delta falls in the
    ''' rejection region of a level-alpha test. Tail 0 is two-sided, 1 is lower, and every other
    ''' value is treated as upper.
    ''' </summary>
    Public Function NoncentralTailProbability(ByRef tail As Integer, ByRef delta As Double, ByRef degreesOfFreedom As Double, ByRef alpha As Double) As Double
        Dim w, z, y, t As Double

        ' With Globals.CalculationMode equal to 0 nothing is computed and -1.7E+308 is returned;
        ' the same value is returned for fewer than one degree of freedom.
        If (Globals.CalculationMode = 0) Then
            Return -1.7E+308
        Else
            If (degreesOfFreedom >= 1) Then
                If (degreesOfFreedom <= 500) Then
                    Select Case tail
                        Case 0      ' Two-sided
                            z = 1.0 - alpha
                            w = 1.0
                            ' Two-sided case through F: the squared statistic is referred to F(1,
                            ' df) with noncentrality delta², so the single upper 1 - alpha point
                            ' of F already covers both t tails and alpha is not halved.
                            y = InverseBetaToF(z, w, degreesOfFreedom)
                            w = 1.0
                            z = delta * delta
                            Return 1.0 - NoncentralFCdf(y, w, degreesOfFreedom, z)

                        Case 1      ' Lower tail
                            ' Lower tail: the central critical value at alpha, then the noncentral
                            ' probability of falling at or below it.
                            y = InverseStudentTCdf(alpha, degreesOfFreedom)
                            Return NoncentralTCdf2(y, degreesOfFreedom, delta)

                        Case Else   ' Upper tail
                            z = 1.0 - alpha
                            y = InverseStudentTCdf(z, degreesOfFreedom)
                            ' Upper tail: probability of exceeding the central 1 - alpha critical
                            ' value.
                            Return 1.0 - NoncentralTCdf2(y, degreesOfFreedom, delta)
                    End Select
                Else
                    ' Past 500 degrees of freedom both distributions are replaced by normals: the
                    ' critical value comes from the inverse normal and the noncentral statistic is
                    ' treated as a unit normal shifted by delta.
                    Select Case tail
                        Case 0      ' Two-sided
                            z = 1.0 - alpha / 2.0
                            t = InverseNormalNewtonRefined(z)
                            ' Example: alpha = 0.05 gives t ≈ 1.96; with delta = 0 the result is 1
                            ' - (0.975 - 0.025) = 0.05, the test size itself.
                            Return 1.0 - (NormalCdf2(t - delta) - NormalCdf2(-t - delta))

                        Case 1      ' Lower tail
                            y = InverseNormalNewtonRefined(alpha)
                            Return NormalCdf2(y - delta)

                        Case Else   ' Upper tail
                            z = 1.0 - alpha
                            y = InverseNormalNewtonRefined(z)
                            Return 1.0 - NormalCdf2(y - delta)
                    End Select
                End If
            Else
                Return -1.7E+308
            End If
        End If
    End Function

    ''' <summary>
    ''' Central t quantile through InverseBeta. Probabilities of 1 or more return 999999;
    ''' probabilities of 0 or less and negative degrees of freedom return 0; above 600 degrees of
    ''' freedom the refined inverse normal is used.
    ''' </summary>
    Public Function InverseStudentTCdf(ByRef probability As Double, ByRef degreesOfFreedom As Double) As Double
        Dim a1, dfd, dn, t, m As Double
        Dim neg As Integer

        If (probability >= 1.0) Then
            Return 999999
        End If
        '
        If (probability <= 0.0) Then
            Return 0
        End If
        '
        If (degreesOfFreedom > 600.0) Then
            Return InverseNormalNewtonRefined(probability)
        End If
        '
        If (degreesOfFreedom < 0.0) Then
            Return 0
        End If
        '
        a1 = 0.5
        dfd = degreesOfFreedom / 2.0
        '
        If (probability >= 0.5) Then
            ' The distribution is symmetric, so only |t| is solved for: for p ≥ 0.5 the central
            ' interval (-|t|, |t|) holds 2p - 1, while lower probabilities use 1 - p and the sign
            ' is restored afterwards.
            dn = 2.0 * probability - 1.0
            neg = 0
        Else
            neg = -1
            dn = 2.0 * (1.0 - probability) - 1.0
        End If
        '
        t = InverseBeta(dn, a1, dfd)
        '
        m = degreesOfFreedom * t / (1.0 - t)
        ' The beta quantile is treated as x = t²/(df + t²), so t² = df·x/(1 - x). Example: df = 4
        ' and x = 0.5 give t² = 4, t = 2.
        m = System.Math.Sqrt(m)
        If (neg <> 0) Then
            m = -m
        End If
        '
        Return m
    End Function


    ''' <summary>
    ''' Same beta-based quantile as InverseStudentTCdf, except the normal shortcut starts only above
    ''' 20000 degrees of freedom and uses InverseNormalNewton instead of the refined variant, so the
    ''' beta path covers a wider range.
    ''' </summary>
    Public Function InverseStudentTCdfLargeDf(ByRef probability As Double, ByRef degreesOfFreedom As Double) As Double
        Dim a1, dfd, dn, t, m As Double
        Dim neg As Integer

        If (probability >= 1.0) Then
            Return 999999
        End If
        '
        If (probability <= 0.0) Then
            Return 0
        End If
        '
        If (degreesOfFreedom > 20000.0) Then
            Return InverseNormalNewton(probability)
        End If
        '
        If (degreesOfFreedom < 0.0) Then
            Return 0
        End If
        '
        a1 = 0.5
        dfd = degreesOfFreedom / 2.0
        '
        If (probability >= 0.5) Then
            dn = 2.0 * probability - 1.0
            neg = 0
        Else
            neg = -1
            dn = 2.0 * (1.0 - probability) - 1.0
        End If
        '
        t = InverseBeta(dn, a1, dfd)
        '
        m = degreesOfFreedom * t / (1.0 - t)
        m = System.Math.Sqrt(m)
        If (neg <> 0) Then
            m = -m
        End If
        '
        Return m
    End Function

    ''' <summary>
    ''' Dispatches the noncentral t cumulative value: zero delta goes to the central formula,
    ''' |delta| under 120 to the series in NoncentralTCdfBoxed, and larger delta to the recurrence
    ''' in NoncentralTCdf, whose parity split reads the degrees of freedom as a whole number.
    ''' </summary>
    Public Function NoncentralTCdf2(ByRef t As Double, ByRef degreesOfFreedom As Double, ByRef delta As Double) As Double
        Dim pk, pkm1, df, fraction As Double

        If (delta = 0) Then
            Return StudentTCdf(t, degreesOfFreedom)
        End If

        If (System.Math.Abs(delta) < 120.0) Then
            ' NoncentralTCdfBoxed returns Object, so the value is converted back to Double here.
            Return CDbl(NoncentralTCdfBoxed(t, degreesOfFreedom, delta))
        End If

        df = Fix(degreesOfFreedom)
        fraction = degreesOfFreedom - df

        If (fraction = 0.0) Then
            Return NoncentralTCdf(t, degreesOfFreedom, delta)
        End If

        ' Linearly interpolate between f(t, df) and f(t, df + 1).
        pk = NoncentralTCdf(t, df, delta)
        pkm1 = NoncentralTCdf(t, df + 1.0, delta)
        ' The expression equals (1 - fraction)·pk + fraction·pkm1. Example: df = 7.25 weights df 7
        ' by 0.75 and df 8 by 0.25.
        Return (1.0 - fraction) * (pk - pkm1) + pkm1
    End Function


    ''' <summary>
    ''' Noncentral t cumulative value by a finite recurrence, with an asymptotic normal formula
    ''' above 1400 degrees of freedom. The parity split and loop count below read the degrees of
    ''' freedom as a whole number.
    ''' </summary>
    Public Function NoncentralTCdf(ByRef t As Double, ByRef degreesOfFreedom As Double, ByRef delta As Double) As Double
        Dim twoPi, invTwoPi, invSqrtTwoPi, sqrtTwoPi, df As Double
        Dim mean, z, tOverRoot, ratio, sqrtRatio, dt, shifted, total, owenT, result As Double
        Dim termEven, termOdd, scaleTerm, product, upper, factor, counter, counterLess As Double
        Dim parity, k As Integer

        If (delta < 0) Then
            ' Reflection: P(T ≤ t; delta) = 1 - P(T ≤ -t; -delta), which turns a negative delta
            ' into a positive one in one recursive call, so the rest assumes delta ≥ 0.
            Dim negT As Double = -t
            Dim negDelta As Double = -delta
            result = 1.0 - NoncentralTCdf(negT, degreesOfFreedom, negDelta)
        Else
            twoPi = Math.PI * 2.0
            invTwoPi = 1.0 / twoPi
            invSqrtTwoPi = 1.0 / System.Math.Sqrt(twoPi)
            sqrtTwoPi = 1.0 / invSqrtTwoPi
            df = degreesOfFreedom

            If (degreesOfFreedom > 1400.0) Then
                ' Use asymptotic formula for distribution
                Dim scale As Double = System.Math.Sqrt(0.5 * df)
                Dim halfDfLess As Double = 0.5 * (df - 1.0)
                Dim logGammaLess As Double = MathHelper.LogGamma(halfDfLess)
                Dim halfDf As Double = 0.5 * df
                ' Mean of the noncentral t, delta·sqrt(df/2)·Γ((df-1)/2)/Γ(df/2), taken through a
                ' log-gamma difference so the gamma ratio does not overflow at these df.
                mean = scale * System.Math.Exp(logGammaLess - MathHelper.LogGamma(halfDf)) * delta
                ' Standardizes t by that mean and the variance df(1 + delta²)/(df - 2) - mean²,
                ' then uses the normal cumulative value.
                z = (t - mean) / System.Math.Sqrt(df * (1.0 + delta * delta) / (df - 2.0) - mean * mean)
                result = NormalCdf2(z)
            Else
                ' Odd and even degrees of freedom use different closed forms; only the odd one
                ' needs the Owen's T term.
                parity = CInt(degreesOfFreedom Mod 2)
                ' Shared quantities: tOverRoot = t/√df, ratio = df/(df + t²) and shifted =
                ' delta·√ratio; dt couples delta with tOverRoot in the recurrence.
                tOverRoot = t / System.Math.Sqrt(df)
                ratio = df / (df + t * t)
                sqrtRatio = System.Math.Sqrt(ratio)
                dt = delta * tOverRoot
                shifted = delta * sqrtRatio
                total = 0.0
                ' With one degree of freedom the sum is empty (total is 0), and the result is 1 -
                ' Φ(shifted) plus twice the Owen's T term.
                If (degreesOfFreedom = 1.0) Then
                    result = 1.0 - NormalCdf2(shifted) + 2.0 * (total + ComputeOwensT(shifted, tOverRoot))
                    '
                Else
                    termEven = 0.0
                    ' Seeds of two interleaved sequences: termEven starts from the normal density
                    ' at shifted times Φ(tOverRoot·shifted); termOdd adds a term in
                    ' exp(-delta²/2).
                    scaleTerm = tOverRoot * sqrtRatio * System.Math.Exp(-0.5 * shifted * shifted)
                    product = tOverRoot * shifted
                    termEven = scaleTerm * NormalCdf2(product) * invSqrtTwoPi
                    termOdd = ratio * dt * termEven
                    termOdd = termOdd + ratio * tOverRoot * invTwoPi * System.Math.Exp(-0.5 * delta * delta)
                    ' The parity picks which sequence is accumulated; the other is still updated
                    ' because each recurrence step uses both.
                    If (parity = 0) Then
                        total = termEven
                    End If
                    If (parity = 1) Then
                        total = termOdd
                    End If
                    '
                    If (degreesOfFreedom >= 4.0) Then
                        ' The loop runs for k = 2, 4, ..., df - 2, so df = 4 and df = 5 add one
                        ' step each and df = 6 adds two; df of 2 or 3 keeps only the seed term.
                        upper = degreesOfFreedom - 2.0
                        factor = 1.0
                        counter = 2.0
                        For k = 2 To CInt(upper) Step 2
                            counterLess = counter - 1.0
                            termEven = ratio * (dt * factor * termOdd + termEven) * counterLess / counter
                            ' factor is updated twice per pass: 1 then 0.5 on the first pass, 2/3
                            ' then 0.375 on the second.
                            factor = 1.0 / (factor * counterLess)
                            termOdd = ratio * (dt * factor * termEven + termOdd) * counter / (counter + 1.0)
                            If (parity = 0) Then
                                total = total + termEven
                            End If
                            If (parity = 1) Then
                                total = total + termOdd
                            End If
                            factor = 1.0 / (factor * counter)
                            counter = counter + 2.0
                        Next
                    End If
                    '
                    If (parity = 0) Then
                        ' Even df: 1 - Φ(delta) plus the accumulated sum scaled by √(2π), undoing
                        ' the 1/√(2π) folded into the seed.
                        result = 1.0 - NormalCdf2(delta) + total * sqrtTwoPi
                    Else
                        ' Odd df: same shape as the one-degree case, now with the accumulated odd
                        ' terms added to Owen's T before doubling.
                        owenT = ComputeOwensT(shifted, tOverRoot)
                        result = 1.0 - NormalCdf2(shifted) + 2.0 * (total + owenT)
                        '
                    End If
                End If
            End If
        End If
        Return result
    End Function



    ''' <summary>
    ''' Noncentral t cumulative value from an infinite series of Poisson-style weights times
    ''' regularized incomplete beta values. Summing stops when a truncation bound reaches
    ''' Globals.Tolerance or 10000 terms are used, and the result is returned as Object, clamped to
    ''' [0, 1].
    ''' </summary>
    Public Function NoncentralTCdfBoxed(ByRef t As Double, ByRef degreesOfFreedom As Double, ByRef delta As Double) As Object
        Dim offset, reflected, maxIterations, tolerance, sqrtTwoOverPi, logSqrtPi, total As Double
        Dim mu, termIndex, tSquared, ratio, logRatio, muSquared, logMuSquared, logPoissonTerm, logOddTerm As Double
        Dim poissonTerm, oddTerm, remaining, betaA, halfDf, complement, logGammaHalfDf, betaSum, logGammaSum As Double
        Dim logBetaConst, betaEven, logComplementPower, logEvenStep, betaOdd, logOddStep, errorBound, upperNormal As Double
        Dim negT, negDelta As Integer
        Dim result As Object

        If (offset < 0.0) Then
            Dim negatedT As Double = -t
            Dim negatedDelta As Double = -delta
            reflected = 1.0 - NoncentralTCdfBoxed(negatedT, degreesOfFreedom, negatedDelta)
            result = reflected
        Else
            maxIterations = 10000.0
            tolerance = Globals.Tolerance
            sqrtTwoOverPi = 0.797884560802865
            logSqrtPi = 0.5723649429247
            total = 0.0
            ' For zero or negative degrees of freedom the total stays 0, and that is returned.
            If (degreesOfFreedom > 0.0) Then
                ' The series is built for |t|: a negative t flips the sign of the working
                ' noncentrality mu, and this is undone at the end by taking 1 - total.
                If (t < 0.0) Then
                    negT = -1
                    mu = -delta
                Else
                    mu = delta
                    negT = 0
                End If
                ' mu is made nonnegative for the logarithms; negDelta records the sign so the
                ' odd-indexed terms, which are odd in mu, are negated.
                If (mu < 0.0) Then
                    negDelta = -1
                    mu = -mu
                Else
                    negDelta = 0
                End If
                termIndex = 1.0
                tSquared = t * t
                ' ratio = t²/(t² + df) is the beta argument. At t = 0 it is 0 and the series is
                ' skipped, leaving total = 1 - Φ(delta) = Φ(-delta), the probability that T ≤ 0.
                ratio = tSquared / (tSquared + degreesOfFreedom)
                If (ratio > 0.0) Then
                    logRatio = System.Math.Log(ratio)
                    If (mu <> 0.0) Then
                        muSquared = mu * mu
                        logMuSquared = System.Math.Log(muSquared)
                        ' Weights start at ½·exp(-mu²/2) for even terms and at that times mu and a
                        ' constant for odd terms; both are kept as logs so later updates are
                        ' additions.
                        logPoissonTerm = System.Math.Log(0.5) - 0.5 * muSquared
                        logOddTerm = System.Math.Log(sqrtTwoOverPi) + logPoissonTerm + System.Math.Log(mu)
                        poissonTerm = System.Math.Exp(logPoissonTerm)
                        oddTerm = System.Math.Exp(logOddTerm)
                        If (negDelta <> 0) Then
                            oddTerm = -oddTerm
                        End If
                    Else
                        ' Zero noncentrality: the even weight starts at one half and there is no
                        ' odd contribution.
                        muSquared = 0.0
                        poissonTerm = 0.5 * System.Math.Exp(0.0)
                        oddTerm = 0.0
                    End If
                    ' remaining is the even weight not yet summed; times the current even beta
                    ' value it bounds the rest of the series, because each pass only subtracts
                    ' from the beta values.
                    remaining = 0.5 - poissonTerm
                    betaA = 0.5
                    halfDf = 0.5 * degreesOfFreedom
                    complement = 1.0 - ratio
                    logGammaHalfDf = MathHelper.LogGamma(halfDf)
                    betaSum = betaA + halfDf
                    logGammaSum = MathHelper.LogGamma(betaSum)
                    logBetaConst = logSqrtPi + logGammaHalfDf - logGammaSum
                    ' betaEven is IncompleteBeta(ratio, 1/2, df/2) and betaOdd is 1 - (1 -
                    ' ratio)^(df/2); logEvenStep and logOddStep are the logs of the amounts each
                    ' drops by when its first parameter rises by 1.
                    betaEven = IncompleteBeta(ratio, betaA, halfDf)
                    logComplementPower = halfDf * System.Math.Log(complement)
                    logEvenStep = System.Math.Log(2.0) + logComplementPower + betaA * logRatio - logBetaConst
                    betaOdd = 1.0 - complement ^ halfDf
                    logOddStep = System.Math.Log(halfDf) + logRatio + logComplementPower
                    total = poissonTerm * betaEven + oddTerm * betaOdd
                    Do
                        betaA = betaA + 1.0
                        ' Each pass raises the first beta parameter by one through subtraction
                        ' instead of another IncompleteBeta call, then updates the step logs by
                        ' ln(ratio) plus a log ratio of parameters.
                        betaEven = betaEven - System.Math.Exp(logEvenStep)
                        betaOdd = betaOdd - System.Math.Exp(logOddStep)
                        betaSum = betaA + halfDf
                        logEvenStep = logEvenStep + logRatio + System.Math.Log((betaSum - 1.0) / betaA)
                        logOddStep = logOddStep + logRatio + System.Math.Log((betaSum - 0.5) / (betaA + 0.5))
                        betaSum = termIndex + termIndex
                        ' Weight recurrences with j = termIndex: the even log weight gains ln(mu²)
                        ' - ln(2j), and the odd one gains ln(mu²) - ln(2j + 1).
                        logPoissonTerm = logPoissonTerm + logMuSquared - System.Math.Log(betaSum)
                        logOddTerm = logOddTerm + logMuSquared - System.Math.Log(betaSum + 1.0)
                        poissonTerm = System.Math.Exp(logPoissonTerm)
                        oddTerm = System.Math.Exp(logOddTerm)
                        If (negDelta <> 0) Then
                            oddTerm = -oddTerm
                        End If
                        remaining = remaining - poissonTerm
                        termIndex = termIndex + 1.0
                        total = total + poissonTerm * betaEven + oddTerm * betaOdd
                        ' Truncation bound: twice the remaining even mass times the next even beta
                        ' value; the loop stops once it is no more than Globals.Tolerance or after
                        ' 10000 terms.
                        errorBound = remaining * (betaEven - System.Math.Exp(logEvenStep))
                        errorBound = errorBound + errorBound
                    Loop While (errorBound > tolerance And termIndex <= maxIterations)
                End If
                ' The sign of mu is restored so the normal term is 1 - Φ(mu) for the signed value.
                If (negDelta = -1) Then
                    mu = -mu
                End If
                upperNormal = 1.0 - NormalCdf2(mu)
                total = total + upperNormal
                ' Undoes the reflection applied for negative t.
                If (negT <> 0) Then
                    total = 1.0 - total
                End If
                ' Rounding in the series can push the sum slightly outside [0, 1], so it is
                ' clamped.
                If (total < 0.0) Then
                    total = 0.0
                End If
                If (total > 1.0) Then
                    total = 1.0
                End If
            End If
            result = total
        End If
        Return result
    End Function


    ''' <summary>
    ''' Noncentral t quantile by bracketing and bisection on NoncentralTCdf. Probabilities below 0
    ''' or nonpositive df return -999999, and probabilities above 1 return 999999; 0 and 1
    ''' themselves are not rejected.
    ''' </summary>
    Public Function NoncentralTQuantile(ByRef probability As Double, ByRef degreesOfFreedom As Double, ByRef delta As Double) As Double
        Dim iterations, maxIterations As Integer
        Dim x, cdf, upper, lower As Double

        If (probability < 0.0 Or degreesOfFreedom <= 0.0) Then
            Return -999999
        End If

        If (probability > 1.0) Then
            Return 999999
        End If

        maxIterations = 1000
        x = 3.0
        cdf = NoncentralTCdf(x, degreesOfFreedom, delta)
        iterations = iterations + 1

        ' Upward bracketing: the first probe after 3 is 7 (upper starts at 5 and each probe is
        ' upper + 2), then 9, 11 and so on, while lower stays at 3, whose value is still below the
        ' target.
        If (cdf < probability) Then
            lower = x
            upper = x + 2.0
            Do While (cdf < probability And iterations <= maxIterations)
                x = upper + 2.0
                cdf = NoncentralTCdf(x, degreesOfFreedom, delta)
                iterations = iterations + 1
                upper = x
            Loop
        ElseIf (cdf > probability) Then
            upper = x
            lower = x
            ' Downward bracketing probes 1, -1, -3, ... while upper stays at 3.
            Do While (cdf > probability)
                x = lower - 2.0
                cdf = NoncentralTCdf(x, degreesOfFreedom, delta)
                iterations = iterations + 1
                lower = x
            Loop
        Else
            ' An exact hit at 3 makes the bisection loop exit at once, and 3 is returned.
            upper = x
            lower = x
        End If

        ' Bisection ends when the cumulative value is within Globals.Tolerance of the target or
        ' 1000 evaluations, bracketing included, have been made; the last probed x is returned
        ' either way.
        Do While ((Math.Abs(probability - cdf)) > Globals.Tolerance And iterations <= maxIterations)
            x = (upper + lower) / 2.0
            cdf = NoncentralTCdf(x, degreesOfFreedom, delta)
            iterations = iterations + 1
            If (cdf < probability) Then
                lower = x
            ElseIf (cdf > probability) Then
                upper = x
            Else
                lower = x
                upper = x
            End If
        Loop
        Return x
    End Function


    ''' <summary>
    ''' Same bracketing and bisection as NoncentralTQuantile but on NoncentralTCdf2, so it uses the
    ''' series for moderate delta and interpolates fractional degrees of freedom.
    ''' </summary>
    Public Function NoncentralTQuantileDispatch(ByRef probability As Double, ByRef degreesOfFreedom As Double, ByRef delta As Double) As Double
        Dim iterations, maxIterations As Integer
        Dim x, cdf, upper, lower As Double

        If (probability < 0.0 Or degreesOfFreedom <= 0.0) Then
            Return -999999
        End If

        If (probability > 1.0) Then
            Return 999999
        End If

        maxIterations = 1000
        x = 3.0
        cdf = NoncentralTCdf2(x, degreesOfFreedom, delta)
        iterations = iterations + 1

        If (cdf < probability) Then
            lower = x
            upper = x + 2.0
            Do While (cdf < probability And iterations <= maxIterations)
                x = upper + 2.0
                cdf = NoncentralTCdf2(x, degreesOfFreedom, delta)
                iterations = iterations + 1
                upper = x
            Loop
        ElseIf (cdf > probability) Then
            upper = x
            lower = x
            Do While (cdf > probability)
                x = lower - 2.0
                cdf = NoncentralTCdf2(x, degreesOfFreedom, delta)
                iterations = iterations + 1
                lower = x
            Loop
        Else
            upper = x
            lower = x
        End If

        Do While ((Math.Abs(probability - cdf)) > Globals.Tolerance And iterations <= maxIterations)
            x = (upper + lower) / 2.0
            cdf = NoncentralTCdf2(x, degreesOfFreedom, delta)
            iterations = iterations + 1
            If (cdf < probability) Then
                lower = x
            ElseIf (cdf > probability) Then
                upper = x
            Else
                lower = x
                upper = x
            End If
        Loop
        Return x
    End Function


    ''' <summary>
    ''' Noncentral t density. At t = 0 it is Γ((df+1)/2)·exp(-delta²/2)/(√(π·df)·Γ(df/2)), computed
    ''' in logs; elsewhere it is (df/t)·[F(t·√(1 + 2/df); df + 2) - F(t; df)], with F from
    ''' NoncentralTCdf2. Nonpositive df give 0.
    ''' </summary>
    Public Function NoncentralTDensity(ByRef t As Double, ByRef degreesOfFreedom As Double, ByRef delta As Double) As Double
        Dim p As Double

        If (degreesOfFreedom <= 0.0) Then
            p = 0.0
        Else
            Dim cdf1, cdf2, u2, v2, d2, d1, LogMoment, xx As Double


            If (t = 0.0) Then

                ' Compute the density at zero directly.

                xx = 0.5 * (degreesOfFreedom + 1.0)
                ' Example: df = 1, delta = 0 gives lnΓ(1) - ½·ln π - lnΓ(0.5) = -ln π, so the
                ' density is 1/π, matching StudentTDensity.
                v2 = MathHelper.LogGamma(xx)
                xx = 0.5 * degreesOfFreedom
                u2 = MathHelper.LogGamma(xx)
                d2 = 0.5 * System.Math.Log(Math.PI * degreesOfFreedom)
                d1 = -delta * delta / 2.0
                LogMoment = v2 + d1 - d2 - u2
                p = System.Math.Exp(LogMoment)
            Else
                ' Density from the difference of two distribution values.
                cdf1 = NoncentralTCdf2(t, degreesOfFreedom, delta)
                ' The t = 0 case is handled separately because this identity divides by t.
                xx = t * (Math.Sqrt(1.0 + 2.0 / degreesOfFreedom))
                cdf2 = NoncentralTCdf2(xx, degreesOfFreedom + 2.0, delta)
                p = (degreesOfFreedom / t) * (cdf2 - cdf1)
            End If
        End If
        Return p
    End Function

    ''' <summary>
    ''' Same density computation as NoncentralTDensity, but both cumulative values come from
    ''' NoncentralTCdf directly, bypassing the series and the fractional-df interpolation.
    ''' </summary>
    Public Function NoncentralTDensityCore(ByRef t As Double, ByRef degreesOfFreedom As Double, ByRef delta As Double) As Double
        Dim p As Double

        If (degreesOfFreedom <= 0.0) Then
            p = 0.0
        Else
            Dim cdf1, cdf2, u2, v2, d2, d1, LogMoment, xx As Double


            If (t = 0.0) Then

                ' Compute the density at zero directly.

                xx = 0.5 * (degreesOfFreedom + 1.0)
                v2 = MathHelper.LogGamma(xx)
                xx = 0.5 * degreesOfFreedom
                u2 = MathHelper.LogGamma(xx)
                d2 = 0.5 * System.Math.Log(Math.PI * degreesOfFreedom)
                d1 = -delta * delta / 2.0
                LogMoment = v2 + d1 - d2 - u2
                p = System.Math.Exp(LogMoment)
            Else
                ' Density from the difference of two distribution values.
                cdf1 = NoncentralTCdf(t, degreesOfFreedom, delta)
                xx = t * (Math.Sqrt(1.0 + 2.0 / degreesOfFreedom))
                cdf2 = NoncentralTCdf(xx, degreesOfFreedom + 2.0, delta)
                p = (degreesOfFreedom / t) * (cdf2 - cdf1)
            End If
        End If
        Return p
    End Function


    ''' <summary>
    ''' Noncentral t density from the imported library's NonCentralStudentTDistribution; a new
    ''' instance is built per call, and nonpositive df return 0.
    ''' </summary>
    Public Function NoncentralStudentTPdf(ByRef x As Double, ByRef degreesOfFreedom As Double, ByRef delta As Double) As Double
        ' x = statistic, degreesOfFreedom = degrees of freedom, delta = noncentrality parameter
        Dim t As NonCentralStudentTDistribution

        If (degreesOfFreedom <= 0.0) Then
            Return 0.0
        End If
        t = New NonCentralStudentTDistribution(degreesOfFreedom, delta)
        Return (t.ProbabilityDensityFunction(x))
    End Function

    ''' <summary>
    ''' Cumulative counterpart of NoncentralStudentTPdf through the same library class; nonpositive
    ''' df return 0 here as well.
    ''' </summary>
    Public Function NoncentralStudentTCdf(ByRef x As Double, ByRef degreesOfFreedom As Double, ByRef delta As Double) As Double
        ' degreesOfFreedom = degrees of freedom, delta = noncentrality parameter, x = statistic
        Dim t As NonCentralStudentTDistribution

        If (degreesOfFreedom <= 0.0) Then
            Return 0.0
        End If
        t = New NonCentralStudentTDistribution(degreesOfFreedom, delta)
        Return (t.DistributionFunction(x))
    End Function

    '
    Function NoncentralBinomialProbability(ByVal sampleSize As Integer, proportion As Double, correlation As Double, tail As Integer, lower As Double, upper As Double) As Double
        '--------------------------------------------------------------------
        ' PURPOSE: sums noncentral t probabilities weighted by binomial terms.
        '--------------------------------------------------------------------
        NoncentralBinomialProbability = 0
        '
        Dim complement As Double
        ' Binomial mixture: for each j = 0..sampleSize, the Binomial(sampleSize, proportion)
        ' probability of j weights a noncentral t probability with noncentrality af(j). Tail 2 is
        ' the lower cumulative value at lower, tail 1 is the upper tail beyond lower, and tail 3
        ' is the mass outside the interval between lower and upper; any other tail adds nothing,
        ' so the result is 0.
        Dim f1, f2, scale As Double
        '
        Dim k As Integer
        Dim logFactor() As Double
        Dim df As Integer
        Dim logP As Double
        Dim logQ As Double
        Dim af As Double
        Dim d3 As Double
        Dim f4 As Double
        Dim j As Integer
        Dim fu As Double
        Dim d1 As Double
        Dim logChoose() As Double
        Dim d2 As Double
        '
        '   NOTES: sum on j of exp(logChoose(j) + logP * j +
        '              logQ * (sampleSize - j)) times a t probability.
        '
        '--------------------------------------------------------------------
        complement = 1.0 - proportion
        ' The t probabilities use sampleSize - 2 degrees of freedom.
        fu = sampleSize - 2.0
        '
        If (sampleSize > 3 And 0.0 < proportion And proportion < 1.0 And Math.Abs(correlation) < 1.0) Then
            ' Reached only with more than three observations, proportion strictly inside (0, 1)
            ' and |correlation| < 1; otherwise the sum stays 0.
            scale = sampleSize * proportion * complement
            ReDim logFactor(sampleSize)
            For j = 1 To sampleSize
                logFactor(j) = Math.Log(j)
            Next
            '
            ReDim logChoose(sampleSize)
            ' Builds ln C(n, k) for the lower half only and mirrors each value to n - k: d1
            ' accumulates ln k! and d2 adds ln(n - k + 1). Example: n = 5 gives ln 5 at k = 1 and
            ' ln 20 - ln 2 = ln 10 at k = 2; the loop exits at k = 3 with entries 3, 4 and 5
            ' already mirrored.
            For k = 0 To sampleSize
                df = sampleSize - k
                If (df < k) Then
                    Exit For
                End If
                '
                If (k > 0) Then
                    d1 = d1 + logFactor(k)
                    d2 = d2 + logFactor(df + 1)
                    logChoose(k) = d2 - d1
                    logChoose(df) = logChoose(k)
                Else
                    d1 = 0.0
                    d2 = 0.0
                    logChoose(k) = 0.0
                    logChoose(df) = logChoose(k)
                End If
                '
            Next
            logP = Math.Log(proportion)
            logQ = Math.Log(complement)
            For j = 0 To sampleSize
                If (correlation = 0.0) Then
                    af = 0.0
                Else
                    If (Math.Abs(correlation) >= 1.0) Then
                        af = 0.0
                    Else
                        ' af = correlation·√(j(n - j)/(n·p·q·(1 - correlation²))). Example: n =
                        ' 10, p = 0.5, correlation = 0.5, j = 5 gives 25/2.5 = 10, divided by 0.75
                        ' is 13.33, whose root is 3.651, times 0.5 giving 1.826; the sign of
                        ' correlation carries into af.
                        af = j * (sampleSize - j) / scale
                        af /= 1.0 - correlation * correlation
                        '
                        af = Math.Sqrt(Math.Abs(af))
                        af *= correlation
                    End If
                End If
                '
                f4 = 0.0
                Select Case tail
                    Case 2
                        f4 = NoncentralTCdf2(lower, fu, af)
                    Case 1
                        f4 = 1.0 - NoncentralTCdf2(lower, fu, af)
                    Case 3
                        f1 = NoncentralTCdf2(lower, fu, af)
                        f2 = NoncentralTCdf2(upper, fu, af)
                        ' Ordering the two bounds makes the two-sided result independent of which
                        ' argument is larger.
                        If (lower < upper) Then
                            f4 = f2 - f1
                        Else
                            f4 = f1 - f2
                        End If
                        f4 = 1.0 - f4
                End Select
                '
                d3 = (logChoose(j) + logP * j + logQ * (sampleSize - j))
                d3 = Math.Exp(d3)
                NoncentralBinomialProbability = NoncentralBinomialProbability + d3 * f4
                '
            Next
            '
        End If

    End Function


    ''' <summary>
    ''' Binomial mixture as in NoncentralBinomialProbability, fixed to the lower cumulative value at
    ''' t, with the same guard, log coefficients and noncentrality af(j).
    ''' </summary>
    Function NoncentralBinomialProbabilityAlt(ByVal sampleSize As Integer, proportion As Double, correlation As Double, ByVal t As Double) As Double

        NoncentralBinomialProbabilityAlt = 0#
        Dim complement As Double
        Dim scale As Double
        '
        Dim k As Integer
        Dim logFactor() As Double
        Dim df As Integer
        Dim logP As Double
        Dim logQ As Double
        Dim af As Double
        Dim d3 As Double
        Dim f4 As Double
        Dim j As Integer
        Dim fu As Double
        Dim d1 As Double
        Dim logChoose() As Double
        Dim d2 As Double
        '
        ' PURPOSE: sums lower-tail noncentral t probabilities at t weighted by
        '          binomial terms.
        '
        '   NOTES: sum on j of exp(logChoose(j) + logP * j +
        '              logQ * (sampleSize - j)) times a t probability.
        '--------------------------------------------------------------------
        complement = 1.0 - proportion
        fu = sampleSize - 2.0
        '
        If (sampleSize > 3 And 0.0 < proportion And proportion < 1.0 And Math.Abs(correlation) < 1.0) Then
            scale = sampleSize * proportion * complement
            ' ====================
            ReDim logFactor(sampleSize)
            For j = 1 To sampleSize
                logFactor(j) = Math.Log(j)
            Next
            '
            '
            ReDim logChoose(sampleSize)
            For k = 0 To sampleSize
                df = sampleSize - k
                If (df < k) Then
                    Exit For
                End If
                '
                If (k > 0) Then
                    d1 = d1 + logFactor(k)
                    d2 = d2 + logFactor(df + 1)
                    logChoose(k) = d2 - d1
                    logChoose(df) = logChoose(k)
                Else
                    d1 = 0.0
                    d2 = 0.0
                    logChoose(k) = 0.0
                    logChoose(df) = logChoose(k)
                End If
                '
            Next
            logP = Math.Log(proportion)
            logQ = Math.Log(complement)
            For j = 0 To sampleSize
                ' ------
                If (correlation = 0.0) Then
                    af = 0.0
                Else
                    If (Math.Abs(correlation) >= 1.0) Then
                        af = 0.0
                    Else
                        af = j * (sampleSize - j) / scale
                        af /= 1.0 - correlation * correlation
                        '
                        af = Math.Sqrt(Math.Abs(af))
                        af *= correlation
                    End If
                End If
                '
                f4 = 0.0
                ' Each weight multiplies P(T ≤ t) with sampleSize - 2 df and noncentrality af(j).
                f4 = NoncentralTCdf2(t, fu, af)
                d3 = (logChoose(j) + logP * j + logQ * (sampleSize - j))
                d3 = Math.Exp(d3)
                NoncentralBinomialProbabilityAlt = NoncentralBinomialProbabilityAlt + d3 * f4

            Next
            '
        End If
        ' ====
    End Function


    ''' <summary>
    ''' Finds x where the tail-2 binomial mixture, the lower cumulative value at x, reaches
    ''' probability, using the same start at 3, outward steps of 2 and bisection as
    ''' NoncentralTQuantile. The second bound -x is not read for tail 2.
    ''' </summary>
    Public Function InverseNoncentralBinomial(ByVal probability As Double, ByVal sampleSize As Integer, ByVal proportion As Double, ByVal correlation As Double) As Double

        Dim cdf, df As Double
        Dim x, upper, lower As Double
        Dim iterations, maxIterations As Integer

        ' df = sampleSize - 2 is used only to reject sample sizes of 2 or fewer with -999999.
        df = sampleSize - 2

        If (probability < 0.0 Or df <= 0.0) Then
            Return -999999
        End If


        If (probability > 1.0) Then
            Return 999999
        End If

        maxIterations = 1000

        x = 3.0
        cdf = NoncentralBinomialProbability(sampleSize, proportion, correlation, 2, x, -x)
        iterations = iterations + 1
        If cdf < probability Then
            lower = x
            upper = x + 2.0
            Do While (cdf < probability And iterations <= maxIterations)
                x = upper + 2.0
                cdf = NoncentralBinomialProbability(sampleSize, proportion, correlation, 2, x, -x)
                iterations = iterations + 1
                upper = x
            Loop
        ElseIf cdf > probability Then
            upper = x
            lower = x
            Do While (cdf > probability)
                x = lower - 2.0
                cdf = NoncentralBinomialProbability(sampleSize, proportion, correlation, 2, x, -x)
                iterations = iterations + 1
                lower = x
            Loop
        Else
            upper = x
            lower = x
        End If

        '--------------------------------------------------------------------
        Do While ((Math.Abs(probability - cdf)) > Globals.Tolerance And iterations <= maxIterations)
            x = (upper + lower) / 2.0
            cdf = NoncentralBinomialProbability(sampleSize, proportion, correlation, 2, x, -x)
            iterations = iterations + 1
            If (cdf < probability) Then
                lower = x
            Else
                If (cdf > probability) Then
                    upper = x
                Else
                    lower = x
                    upper = x
                End If
            End If
        Loop
        Return x

    End Function


    ''' <summary>
    ''' Central F cumulative value from IncompleteBeta at df1·f/(df2 + df1·f) with parameters df1/2
    ''' and df2/2. Nonpositive df return 1, and f ≤ 0 returns 0.
    ''' </summary>
    Public Function FDistributionCdf(ByRef f As Double, ByRef df1 As Double, ByRef df2 As Double) As Double
        If (df1 <= 0.0 Or df2 <= 0.0) Then
            Return 1.0
        Else
            Dim aa, xx, x, y, v1, v2 As Double


            If (f <= 0.0) Then
                Return 0.0
            End If

            v1 = df1
            v2 = df2
            x = f
            ' When df1 > df2 the roles are swapped and f is inverted, using P(F(a, b) ≤ f) = 1 -
            ' P(F(b, a) ≤ 1/f); the beta call then sees the smaller df first.
            If (v1 > v2) Then
                MathHelper.Swap(v1, v2)
                x = 1.0 / x
            End If
            aa = v1 * x / (v2 + v1 * x)

            y = v1 / 2.0
            v2 = v2 / 2.0
            xx = IncompleteBeta(aa, y, v2)

            ' df1 <> v1 holds only after a swap, so the complement is taken then. Example: df1 =
            ' 5, df2 = 2, f = 2 swap to v1 = 2, v2 = 5, x = 0.5, aa = 1/6, and the result is 1 -
            ' IncompleteBeta(1/6, 1, 2.5).
            If (df1 <> v1) Then
                xx = 1.0 - xx   ' Flip the result
            End If
            Return xx
        End If
    End Function

    ''' <summary>
    ''' Central F quantile: InverseBeta at probability with df1/2 and df2/2 gives a1, which is
    ''' mapped to F by df2·a1/(df1·(1 - a1)). Probability ≤ 0 or nonpositive df return 0;
    ''' probability ≥ 1, or a1 of 1 or more, returns 999.
    ''' </summary>
    Public Function InverseBetaToF(ByRef probability As Double, ByRef df1 As Double, ByRef df2 As Double) As Double
        Dim a1 As Double

        InverseBetaToF = 0.0

        If (probability <= 0.0) Then
            Return InverseBetaToF
        End If

        If (df1 <= 0.0 Or df2 <= 0.0) Then
            Return InverseBetaToF
        End If

        If (probability >= 1.0) Then
            Return 999
        End If

        a1 = InverseBeta(probability, df1 / 2.0, df2 / 2.0)
        If (a1 < 1.0) Then
            Return df2 * a1 / (df1 * (1.0 - a1))
        Else
            Return 999
        End If

    End Function


    ''' <summary>
    ''' Power of an F test: the central F critical value at 1 - alpha, then the probability that a
    ''' noncentral F with noncentrality df1·effect exceeds it. Any argument out of range returns 0.
    ''' </summary>
    Public Function NoncentralFTail(ByRef effect As Double, ByRef df1 As Double, ByRef df2 As Double, ByRef scale As Double, ByRef alpha As Double) As Double
        ' alpha = probability point, df1 = degrees of freedom 1, df2 = degrees of freedom 2,
        ' noncentrality = df1 * effect
        Dim h, x, y As Double

        If (df1 <= 0.0 Or df2 <= 0.0 Or effect < 0.0 Or scale <= 0 Or alpha <= 0 Or alpha >= 1) Then
            Return 0.0
        End If

        x = 1.0 - alpha
        h = InverseBetaToF(x, df1, df2)
        y = df1 * effect

        Return (1.0 - NoncentralFCdf(h, df1, df2, y))

    End Function

    ''' <summary>
    ''' Noncentral F cumulative value: f is mapped to the beta scale y = df1·f/(df1·f + df2) and
    ''' passed with df1/2, df2/2 and lambda to TruncatedSeriesCumulative, whose result is returned.
    ''' Negative f or lambda, or nonpositive df, return 0.
    ''' </summary>
    Public Function NoncentralFCdf(ByRef f As Double, ByRef df1 As Double, ByRef df2 As Double, ByRef lambda As Double) As Double
        ' f = statistic, df1 = degrees of freedom 1, df2 = degrees of freedom 2, lambda = noncentrality parameter
        Dim a1, v1, v2, y As Double

        If (f < 0.0 Or df1 <= 0.0 Or df2 <= 0.0 Or lambda < 0.0) Then
            Return 0.0
        End If


        a1 = 0.5 * df1
        v1 = 0.5 * df2
        y = df1 * f

        If ((y + df2) <= 0.0) Then
            Return 1.0
        End If

        ' Example: df1 = 2, df2 = 10, f = 5 gives y = 10/20 = 0.5.
        y = y / (y + df2)
        v2 = TruncatedSeriesCumulative(y, a1, v1, lambda)

        Return (v2)
    End Function


    ''' <summary>
    ''' Noncentral F density from the imported library class, with a new instance per call; invalid
    ''' arguments return 0.
    ''' </summary>
    Public Function NoncentralFPdf(ByRef f As Double, ByRef df1 As Double, ByRef df2 As Double, ByRef lambda As Double) As Double
        Dim ncfml As NonCentralFDistribution

        If (f < 0.0 Or df1 <= 0.0 Or df2 <= 0.0 Or lambda < 0.0) Then
            Return 0.0
        End If
        ncfml = New NonCentralFDistribution(df1, df2, lambda)
        Return (ncfml.ProbabilityDensityFunction(f))
    End Function


    ''' <summary>
    ''' Library-based noncentral F cumulative value, an alternative to NoncentralFCdf with the same
    ''' guard and 0 for invalid input.
    ''' </summary>
    Public Function NoncentralFCdfLibrary(ByRef f As Double, ByRef df1 As Double, ByRef df2 As Double, ByRef lambda As Double) As Double
        Dim ncfml As NonCentralFDistribution

        If (f < 0.0 Or df1 <= 0.0 Or df2 <= 0.0 Or lambda < 0.0) Then
            Return (0.0)
        End If
        ncfml = New NonCentralFDistribution(df1, df2, lambda)
        Return (ncfml.DistributionFunction(f))
    End Function

    ''' <summary>
    ''' Maps a probability to an F value. InverseSeriesCumulative on probability with df1/2, df2/2
    ''' and lambda gives a beta-scale value w, which becomes (df2/df1)·w/(1 - w), the inverse of the
    ''' mapping in NoncentralFCdf. Probability ≤ 0 or invalid parameters return 0, probability ≥ 1
    ''' returns 999999, w = 1 returns 0, and the result is an Object.
    ''' </summary>
    Public Function NoncentralFDensityRatio(ByRef probability As Double, ByRef df1 As Double, ByRef df2 As Double, ByRef lambda As Double) As Object
        ' probability = probability point, df1 = degrees of freedom 1, df2 = degrees of freedom 2
        Dim w, x As Double

        If (probability <= 0.0 Or df1 <= 0.0 Or df2 <= 0.0 Or lambda < 0.0) Then
            Return (0.0)
        End If

        If (probability >= 1.0) Then
            Return 999999
        End If

        w = InverseSeriesCumulative(probability, df1 / 2.0, df2 / 2.0, lambda)
        x = 1.0 - w
        If (x <> 0.0) Then
            Return (df2 / df1 * w / x)
        Else
            Return (0.0)
        End If

    End Function


End Module
