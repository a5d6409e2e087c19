' Provides numeric distribution routines: a Wilcoxon-type tail probability, the cumulative
' distribution of a sample correlation and its quantile, a beta-mixture series for a squared
' multiple correlation and its quantile, an exact lattice-path tail probability, a search for a
' central binomial interval, a noncentral t distribution, Owen's T, and several small lookups and
' transforms. Both quantile functions bisect on the matching cumulative function, so they rely on
' it rising with its first argument, and they share Globals.Tolerance as their stopping rule.
' ComputeNoncentralTCdf calls ComputeOwensT only for odd degrees of freedom. Most routines lean on
' IncompleteBeta, FDistributionCdf, NormalCdf2 and MathHelper.LogGamma. Two functions return
' -1.7E+308 instead of raising an error when their inputs fall outside the handled range.
Option Strict Off
Option Explicit On

Partial Module DistributionFunctions

    ''' <summary>
    ''' With correction 0 the result is WilcoxonCdf itself. Otherwise, treating WilcoxonCdf(0, n, k)
    ''' as the lower cumulative value at k, the result is the upper tail P(S &gt;= statistic). It is
    ''' built from whichever tail is shorter, using the symmetry of the distribution about maxRank /
    ''' 2. For n above 38 nothing is computed and the sentinel comes back.
    ''' </summary>
    Public Function PairwiseRankProbability(ByRef correction As Integer, ByRef n As Integer, ByRef statistic As Double) As Double
        '*********************************************************************
        'This function calculates the Wilcoxon probability distribution function.
        ' Inputs:
        '   correction - 0 if the exact distribution is desired, otherwise a
        '                continuity correction is applied
        '   n - order statistic
        '   statistic - value of the statistic
        '*********************************************************************
        Dim maxSum As Double
        Dim count As Integer
        Dim value As Double
        Dim maxRank As Integer
        Dim cumulative As Single
        Dim complement As Integer
        Dim result As Double
        Dim probability As Double

        value = statistic
        ' This sentinel is left in place when n exceeds 38.
        result = -1.7E+308
        If n <= 38 Then
            maxSum = n * (n + 1) / 2
            maxRank = CInt(maxSum)
            If correction = 0 Then
                probability = WilcoxonCdf(0, n, statistic)
            Else
                ' Shifting by one turns the upper tail at statistic into 1 minus the cumulative
                ' value at statistic - 1. A statistic below 1 has nothing below it, so the tail is
                ' 1.
                value = value - 1.0#
                If value < 0 Then
                    probability = 1.0#
                Else
                    ' count is the distance from the top of the range. When it is the smaller
                    ' side, the mirrored lower tail is used. For n = 5 (maxRank 15) and statistic
                    ' 12, value is 11 and count goes from 4 to 3, so the result becomes
                    ' WilcoxonCdf at 3, which mirrors the upper tail at 12.
                    count = CInt(maxRank - value)
                    If count < value Then
                        complement = -1
                        count -= 1
                    Else
                        complement = 0
                        ' Otherwise the cumulative value at statistic - 1 is used directly; for
                        ' example, statistic 5 gives 1 - WilcoxonCdf at 4.
                        count = CInt(value)
                    End If
                    ' count can only be -1 when statistic equals maxRank + 1; probability then
                    ' keeps its initial value of 0.
                    If count >= 0 Then
                        cumulative = WilcoxonCdf(0, n, count)
                        If complement = -1 Then
                            ' Undoing the mirror here lets the single 1 - cumulative line below
                            ' serve both branches.
                            cumulative = 1 - cumulative
                        End If
                        probability = 1 - cumulative
                    End If
                End If
            End If
            result = probability
        End If
        PairwiseRankProbability = result
    End Function

    ''' <summary>
    ''' Gives a cumulative probability of the sample correlation at rho, with r in the role of the
    ''' population correlation. When r = 0 it uses the t distribution with size - 2 degrees of
    ''' freedom. When the shared weight underflows it falls back to a Fisher z normal approximation.
    ''' Otherwise it sums a series of F-distribution terms. CorrelationQuantile bisects on rho
    ''' through this function.
    ''' </summary>
    Function ComputeTailProbability( _
        ByRef rho As Double, _
        ByRef size As Double, _
        ByRef r As Double) As Double
        Dim lambda, fArg, fArg2 As Double
        Dim positive As Integer
        Dim df, fA, fB, iter, twoIter, power, nextA, termA, nextB, termB, lgHalfDf, lgHalfN As Double
        Dim maxIter As Integer = 500000
        Dim halfDf, halfN, fR, baseProb, total, rhoValue As Double
        Dim rhoSquared, rValue, rSquared, sqrtPi, result As Double
        Dim term, dfR, oddDf, evenDf, df2 As Double

        ' A zero rho is replaced by Globals.Tolerance for the formulas below; the sign test after
        ' the series reads the original rho.
        If rho = 0.0# Then
            rhoValue = Globals.Tolerance
        Else
            rhoValue = rho
        End If
        ' At the ends of the range the probability is fixed: 1 at rho = 1 and 0 at rho = -1.
        If rhoValue = 1.0# Then
            result = 1.0#
        ElseIf rhoValue = -1.0# Then
            result = 0.0#
        ElseIf r = 0.0# Then
            df = size - 2.0#
            ' With r = 0, rho*sqrt(size - 2)/sqrt(1 - rho^2) follows a t distribution with size -
            ' 2 degrees of freedom.
            result = StudentTCdf(rhoValue * Math.Sqrt(size - 2.0#) / Math.Sqrt(1.0# - rhoValue * rhoValue), df)
        Else
            rValue = r
            ' Negating rho and r together lets the series work with a positive rho; the rho >= 0
            ' test after the loop reflects the result back.
            If rhoValue < 0.0# Then
                rhoValue = -rhoValue
                rValue = -rValue
            End If
            sqrtPi = 1.77245385090552
            rSquared = rValue * rValue
            halfDf = (size - 1.0#) * 0.5
            rhoSquared = rhoValue * rhoValue
            lambda = (size - 2.0#) * rhoSquared / (1.0# - rhoSquared)
            ' power, (1 - r^2)^((size - 1)/2), multiplies both starting terms and therefore every
            ' later term. For large size with r near ±1 it underflows to 0, which would zero the
            ' whole series.
            power = (1.0# - rSquared) ^ halfDf
            If power = 0.0# AndAlso size > 3 Then
                Dim z, se As Double
                ' Half of each log ratio is the inverse hyperbolic tangent of rho and of r.
                ' Dividing their difference by 1/sqrt(size - 3) standardizes it. This branch reads
                ' the unflipped rho and r.
                z = (Math.Log((1 + rho) / (1 - rho)) - Math.Log((1 + r) / (1 - r))) / 2
                se = Math.Sqrt(1 / (size - 3))
                z = z / se
                result = NormalCdf2(z)
            Else
                halfN = size * 0.5
                lgHalfN = MathHelper.LogGamma(halfN)
                lgHalfDf = MathHelper.LogGamma(halfDf)
                termA = 0.5 * power
                ' termB is Gamma(size/2)/Gamma((size - 1)/2) divided by sqrtPi, times r and power.
                ' It is formed through log-gamma so large sizes do not overflow.
                termB = Math.Exp(lgHalfN - lgHalfDf) / sqrtPi * rValue * power
                df2 = size - 2.0#
                fA = FDistributionCdf(lambda, 1.0#, df2)
                fArg = lambda * 0.5
                fB = FDistributionCdf(fArg, 2.0#, df2)
                fArg = (size - 1.0#) * rSquared / (1.0# - rSquared)
                dfR = size - 1.0#
                ' fR is the F(1, size - 1) cumulative value at (size - 1)r^2/(1 - r^2). baseProb
                ' splits it about one half: 0.5(1 - fR) for negative r and 0.5(1 + fR) otherwise.
                fR = FDistributionCdf(fArg, 1.0#, dfR)
                If rValue < 0.0# Then
                    baseProb = 0.5 * (1.0# - fR)
                Else
                    baseProb = 0.5 * (1.0# + fR)
                End If
                total = fA * termA + fB * termB
                iter = 0.0#
                positive = 0
                ' Each pass advances both term sequences by their ratio recurrences. It pairs them
                ' with F cumulative values having 2*iter + 1 and 2*iter + 2 numerator degrees of
                ' freedom, evaluated at lambda divided by those degrees, and adds the pair to
                ' total.
                Do
                    iter = iter + 1.0#
                    twoIter = iter + iter
                    nextA = termA * (twoIter + size - 3.0#) / twoIter * rSquared
                    nextB = termB * (twoIter + size - 2.0#) / (twoIter + 1.0#) * rSquared
                    oddDf = twoIter + 1.0#
                    evenDf = twoIter + 2.0#
                    fArg = lambda / oddDf
                    fArg2 = lambda / evenDf
                    fA = FDistributionCdf(fArg, oddDf, df2)
                    fB = FDistributionCdf(fArg2, evenDf, df2)
                    term = fA * nextA + fB * nextB
                    total = total + term
                    If term > Globals.Tolerance Then
                        positive = 1
                    End If
                    termA = nextA
                    termB = nextB
                Loop Until iter > maxIter Or Math.Abs(term) < Globals.Tolerance And positive = 1
                ' For nonnegative rho the series is added to 1 - baseProb. For negative rho,
                ' baseProb is rebuilt with the split reversed and the series is subtracted, which
                ' reflects the probability back.
                If rho >= 0 Then
                    total = 1.0# - baseProb + total
                Else
                    If rValue > 0.0# Then
                        baseProb = 0.5 * (1.0# - fR)
                    Else
                        baseProb = 0.5 * (1.0# + fR)
                    End If
                    total = 1.0# - total - baseProb
                End If
                result = total
            End If
        End If
        ComputeTailProbability = result
    End Function

    ''' <summary>
    ''' Inverts ComputeTailProbability in its first argument by bisection on [-1, 1], returning a
    ''' point whose probability is within Globals.Tolerance of target. The return type is Object,
    ''' but every path assigns a Double.
    ''' </summary>
    Function CorrelationQuantile(ByRef target As Double, ByRef size As Double, ByRef r As Double) As Object
        Dim iterations, maxIterations As Integer
        Dim prob, midpoint, upper, lower As Double
        ' Out-of-range targets map to the ends of the interval, and an |r| above 1 returns -1
        ' without searching.
        If target <= 0 Then
            CorrelationQuantile = -1.0#
        ElseIf target >= 1 Then
            CorrelationQuantile = 1.0#
        ElseIf Math.Abs(r) > 1 Then
            CorrelationQuantile = -1.0#
        Else
            maxIterations = 1000
            ' prob starts at 1 so the loop runs for any target not within Globals.Tolerance of 1.
            ' A target that close skips the loop and returns the default midpoint of 0.
            prob = 1
            iterations = 0

            ' Below 3 observations size - 2 is not positive, so 1 is returned without searching.
            If size < 3 Then
                CorrelationQuantile = 1.0#
                Exit Function
            End If
            lower = -1
            upper = 1
            ' Each pass halves the interval, so after about 53 passes the midpoint stops changing.
            ' A target the function cannot reach within Globals.Tolerance runs on to maxIterations
            ' + 1 passes.
            Do While (Math.Abs(target - prob) > Globals.Tolerance) And (iterations < maxIterations + 1)
                midpoint = (upper + (lower)) / 2
                prob = ComputeTailProbability(midpoint, size, r)
                iterations = iterations + 1
                ' A low probability moves the lower end up and a high one moves the upper end
                ' down. An exact hit collapses both ends onto the midpoint.
                If prob < target Then
                    lower = midpoint
                Else
                    If prob > target Then
                        upper = midpoint
                    Else
                        lower = midpoint
                        upper = midpoint
                    End If
                End If
            Loop
            CorrelationQuantile = midpoint
        End If
    End Function

    ''' <summary>
    ''' Sums a negative-binomial mixture of regularized incomplete beta values. Each weight is
    ''' Gamma(errorDf/2 + k)/(k! Gamma(errorDf/2)) effect^k (1 - effect)^(errorDf/2), and it
    ''' multiplies I_value(predictors/2 + k, shapeB). Summation starts near the largest weight, at
    ''' centerIndex, and walks up and down with ratio recurrences, so no later term needs its own
    ''' beta or gamma call.
    ''' </summary>
    Function ComputeBinomialSeriesSum( _
        ByVal sampleSize As Integer, _
        ByVal predictors As Integer, _
        ByVal value As Double, _
        ByVal rhoSquared As Double, _
        ByVal errorBound As Double, _
        ByVal maxTerms As Integer) As Double
        '*********************************************************************
        'This function returns the cumulative probability at value with
        '       sampleSize - total sample size
        '       predictors - number of covariates
        '       value - point at which the distribution is evaluated
        '       rhoSquared - squared correlation
        '       errorBound - bound on the remaining error
        '       maxTerms - maximum number of terms
        '*********************************************************************
        Dim shapeA As Double
        Dim shapeB As Double
        Dim betaLower As Double
        Dim betaUpper As Double
        Dim total As Double
        Dim bound As Double
        Dim term As Integer
        Dim centerIndex As Integer
        Dim errorDf As Integer
        Dim groups As Integer
        Dim logDensity As Double
        Dim densityDown As Double
        Dim weightUp As Double
        Dim densityUp As Double
        Dim weightDown As Double
        Dim remaining As Double
        Dim lgArg As Double

        Dim effect As Double
        effect = rhoSquared
        ' A zero effect becomes 1E-12 so that Math.Log(effect) in the starting weight stays finite
        ' even when multiplied by a zero centerIndex.
        If effect = 0 Then effect = 1.0E-12

        ComputeBinomialSeriesSum = 0.0#
        If predictors < 1 Then Exit Function

        groups = predictors + 1
        ' At least predictors + 2 observations are needed for shapeB, (sampleSize - 1 -
        ' predictors)/2, to be positive.
        If sampleSize < (groups + 1) Then Exit Function
        If value <= 0 Then Exit Function
        If value >= 1 Then
            ComputeBinomialSeriesSum = 1.0#
            Exit Function
        End If
        If effect <= 0 Then Exit Function
        If effect >= 1.0# Then
            ComputeBinomialSeriesSum = 1.0#
            Exit Function
        End If
        errorDf = sampleSize - 1
        ' centerIndex approximates the mode of the weights. For example, sampleSize 21 and effect
        ' 0.5 give errorDf 20 and CInt(20*0.5/1) = 10, so the first beta is I_value(predictors/2 +
        ' 10, (20 - predictors)/2).
        centerIndex = CInt(errorDf * effect / (2 * (1 - effect)))
        shapeA = (groups - 1) / 2 + centerIndex
        shapeB = (errorDf - groups + 1) / 2
        betaUpper = IncompleteBeta(value, shapeA, shapeB)
        betaLower = betaUpper
        ' densityUp starts as the jump I_value(shapeA - 1, shapeB) - I_value(shapeA, shapeB),
        ' formed in log space. Its first update in the loop turns it into the jump from shapeA to
        ' shapeA + 1.
        logDensity = (shapeA - 1) * Math.Log(value) + shapeB * Math.Log(1 - value)
        lgArg = shapeA + shapeB - 1
        densityUp = Math.Exp(logDensity + MathHelper.LogGamma(lgArg) - MathHelper.LogGamma(shapeA) - MathHelper.LogGamma(shapeB))
        ' densityDown starts one step higher, so the first downward update divides it back to the
        ' jump from shapeA - 1 to shapeA.
        densityDown = densityUp * (shapeA + shapeB - 1) * value / shapeA
        lgArg = errorDf / 2 + centerIndex
        weightUp = Math.Exp(MathHelper.LogGamma(lgArg) - MathHelper.LogGamma(centerIndex + 1) - MathHelper.LogGamma(errorDf / 2) + centerIndex * Math.Log(effect) + errorDf / 2 * Math.Log(1 - effect))
        weightDown = weightUp
        ' remaining is 1 minus the weight already summed. Since each beta value lies in [0, 1], it
        ' bounds everything not yet added.
        remaining = 1 - weightUp
        total = weightUp * betaUpper
        term = 1
        Do
            ' On an upward step, raising the first shape by one lowers the beta value by the
            ' current jump. The factor (errorDf/2 + k)·effect/(k + 1) moves the weight from index
            ' k to k + 1.
            densityUp = densityUp * (shapeA + shapeB + term - 2) * value / (shapeA + term - 1)
            betaUpper = betaUpper - densityUp
            weightUp = weightUp * (errorDf / 2 + centerIndex + term - 1) * effect / (centerIndex + term)
            total = total + weightUp * betaUpper
            ' Upward beta values keep shrinking, so remaining times the current betaUpper bounds
            ' the rest of the sum once the downward side is exhausted.
            bound = remaining * betaUpper
            remaining = remaining - weightUp
            ' With centerIndex 0 there is no downward side, so every term takes the upward
            ' branch.
            If term > centerIndex Then
                If (bound <= errorBound) Or (term > maxTerms) Then Exit Do
            Else
                ' The downward step mirrors the upward one: the beta value grows by the next jump
                ' and the weight is divided by the same ratio. It reaches index 0 after
                ' centerIndex steps.
                densityDown = densityDown * (shapeA - term + 1) / (value * (shapeA + shapeB - term))
                betaLower = betaLower + densityDown
                weightDown = weightDown * (centerIndex - term + 1) / (effect * (errorDf / 2 + centerIndex - term))
                total = total + weightDown * betaLower
                remaining = remaining - weightDown
                ' While the downward side is still open, its beta values approach 1, so remaining
                ' alone serves as the stopping bound.
                If (remaining <= errorBound) Or (term > maxTerms) Then Exit Do
            End If
            term = term + 1
        Loop
        ComputeBinomialSeriesSum = total
    End Function

    ''' <summary>
    ''' Bisects ComputeBinomialSeriesSum over value in [0, 1] for a point whose cumulative
    ''' probability is within Globals.Tolerance of target. The function's own return variable holds
    ''' the running midpoint.
    ''' </summary>
    Public Function NoncentralHypergeometricQuantile( _
        ByRef target As Double, _
        ByVal sampleSize As Integer, _
        ByVal predictors As Integer, _
        ByVal rhoSquared As Double, _
        ByVal errorBound As Double, _
        ByVal maxTerms As Integer) As Double
        Dim iterations As Integer
        Dim maxIterations As Integer
        Dim prob As Double
        Dim upper As Double
        Dim lower As Double

        iterations = 0
        prob = 1.0#
        maxIterations = 1000

        ' Every early exit returns 0 except target >= 1, which returns 1. Because prob starts at
        ' 1, a target within Globals.Tolerance of 1 also skips the loop and returns 0.
        NoncentralHypergeometricQuantile = 0.0#
        If target <= 0 Then Exit Function
        If target >= 1 Then
            NoncentralHypergeometricQuantile = 1.0#
            Exit Function
        End If
        If rhoSquared > 1 Then Exit Function
        If sampleSize < predictors Then Exit Function

        lower = 0.0#
        upper = 1.0#
        ' Runs up to maxIterations + 1 passes and narrows by the same three cases as
        ' CorrelationQuantile.
        Do While (Math.Abs(target - prob) > Globals.Tolerance) And (iterations <= maxIterations)
            NoncentralHypergeometricQuantile = (upper + lower) / 2.0#
            prob = ComputeBinomialSeriesSum(sampleSize, predictors, NoncentralHypergeometricQuantile, rhoSquared, errorBound, maxTerms)
            iterations = iterations + 1
            If prob < target Then
                lower = NoncentralHypergeometricQuantile
            Else
                If prob > target Then
                    upper = NoncentralHypergeometricQuantile
                Else
                    lower = NoncentralHypergeometricQuantile
                    upper = NoncentralHypergeometricQuantile
                End If
            End If
        Loop
    End Function


    ''' <summary>
    ''' Returns 1 minus the probability that a random monotone lattice path from (0, 0) to (sizeA,
    ''' sizeB) keeps |sizeB*row - sizeA*col| within limit. Only one row of the grid is stored:
    ''' paths(col + 1) holds column col, and index 0 is unused.
    ''' </summary>
    Function ExactBinomialTail( _
        ByRef sizeA As Double, _
        ByRef sizeB As Double, _
        ByRef distance As Double) As Double
        Dim row, col As Integer
        Dim limit, result, ratio As Double
        Dim paths() As Double
        result = -1.7E+308
        ' Either size below 1 leaves the sentinel -1.7E+308 as the result.
        If sizeA < 1 Or sizeB < 1 Then
        Else
            ReDim paths(CInt(sizeB + 1))
            ' limit is one less than the rounded scaled distance, so a gap equal to that rounded
            ' value counts as reaching it. For sizeA = sizeB = 1 and distance 1, limit is 0, both
            ' off-diagonal cells are cut, and the result is 1.
            limit = Int(sizeA * sizeB * distance + 0.5) - 1
            paths(1) = 1
            For col = 1 To CInt(sizeB)
                paths(col + 1) = 1.0#
                If sizeA * col > limit Then paths(col + 1) = 0.0#
            Next col
            For row = 1 To CInt(sizeA)
                ' Multiplying by row/(row + sizeB) on each row normalizes the running counts. The
                ' last cell therefore holds a probability rather than a path count that could
                ' overflow.
                ratio = row / (row + sizeB)
                If sizeB * row > limit Then
                    paths(1) = 0.0#
                Else
                    paths(1) = ratio * paths(1)
                End If
                For col = 1 To CInt(sizeB)
                    If Math.Abs(sizeB * row - sizeA * col) > limit Then
                        paths(col + 1) = 0.0#
                    Else
                        ' A cell inside the band adds its left neighbour, already updated for this
                        ' row, to its own previous-row value scaled by ratio.
                        paths(col + 1) = paths(col) + paths(col + 1) * ratio
                    End If
                Next col
            Next row
            result = 1.0# - paths(CInt(sizeB + 1))
            System.Array.Clear(paths, 0, paths.Length) ' erases the contents of the array
        End If
        ExactBinomialTail = result
    End Function

    ''' <summary>
    ''' Grows an interval of success counts outward from the mean, one count at a time, until its
    ''' binomial probability exceeds 1 - alpha. It then tries to raise lower by one if coverage
    ''' still holds. Throughout the loop upper is exclusive: coverage holds P(lower &lt;= X &lt;=
    ''' upper - 1).
    ''' </summary>
    Sub ComputeBinomialBounds( _
                     ByRef trials As Double, _
                     ByRef p As Double, _
                     ByRef alpha As Double, _
                     ByRef lower As Double, _
                     ByRef upper As Double, _
                     ByRef coverage As Double)

        'This routine finds lower and upper limits of the binomial distribution with given values of
        '       trials - total number of trials
        '       p - probability of success
        '       alpha - nominal significance level
        'the limits are returned in lower and upper, the probability they cover in coverage
        'if the routine is unable to calculate the limits, all three will be set to 0

        Dim confidence As Double
        Dim lowerTail As Double
        Dim failed As Integer
        Dim upperTail As Double
        Dim iterations As Integer
        Dim mean As Double
        Dim ratio As Double
        Dim lowerTerm As Double
        Dim withUpper As Double
        Dim withLower, withBoth, upperTerm As Double
        Dim q As Double

        coverage = 0#
        mean = trials * p
        confidence = 1# - alpha

        q = 1# - p
        ' If P(X = 0), which is q^trials, already exceeds alpha, the search is abandoned.
        If q ^ trials > alpha Then
            failed = -1
        Else
            failed = 0
        End If
        ' Fix and Int of -mean give the floor and ceiling of a positive mean. Mean 3.4 starts at
        ' lower 3 and upper 4; an integer mean of 3 starts at 2 and 4.
        lower = Math.Abs(Fix(-mean))
        upper = Math.Abs(Int(-mean))

        If lower = upper Then
            lower = lower - 1
            upper = upper + 1
        End If
        iterations = 0

        If lower < 1.0# Then lower = 1.0#
        If upper > trials Then upper = trials

        If (lower >= trials) Or (upper <= 1.0#) Or (mean < 1.0#) Or (failed = -1) Then
            failed = -1
            lower = 0.0#
            upper = 0.0#
            coverage = 0.0#
            Exit Sub
        End If

        Dim shapeA, shapeB, betaHigh, betaLow, term, inverseRatio As Double
        Dim canExtendDown, canExtendUp As Integer
        Dim count As Double

        ' betaHigh and betaLow are the binomial cumulative values at lower and at lower - 1,
        ' written as incomplete beta integrals in q. Their difference, the starting coverage, is
        ' P(X = lower).
        shapeA = trials - lower
        shapeB = lower + 1.0#
        betaHigh = IncompleteBeta(q, shapeA, shapeB)
        shapeB = trials - lower + 1.0#
        betaLow = IncompleteBeta(q, shapeB, lower)
        coverage = betaHigh - betaLow
        term = coverage
        lowerTerm = term
        ratio = p / q
        inverseRatio = q / p
        upperTerm = term
        For count = lower + 1.0# To upper - 1.0#
            ' Each step multiplies by (p/q)(trials - count + 1)/count, turning P(X = count - 1)
            ' into P(X = count). upperTerm keeps the last of these, P(X = upper - 1).
            term = term * ratio * (trials - (count - 1.0#)) / count
            coverage = coverage + term
            If count = upper - 1.0# Then upperTerm = term
        Next count
        Do
            If upper < trials Then
                ' Advances upperTerm to the next count above and lowerTerm to the next count
                ' below. The flags use -1 for true, matching CInt(True).
                upperTerm = upperTerm * ratio * (trials - upper + 1.0#) / upper
                canExtendUp = -1
            Else
                canExtendUp = 0
            End If
            If lower > 1.0# Then
                lowerTerm = lowerTerm * inverseRatio * lower / (trials - lower + 1.0#)
                canExtendDown = -1
            Else
                canExtendDown = 0
            End If
            withUpper = coverage + upperTerm
            withLower = coverage + lowerTerm
            withBoth = withLower + upperTerm
            ' When both sides can grow and adding both stays under the confidence level, both are
            ' taken. If either side alone reaches it, only the larger single term is taken, giving
            ' a narrower interval. Otherwise both are taken. With one side blocked the other
            ' grows; with neither, the search fails.
            If canExtendUp = -1 Then
                If canExtendDown = -1 Then
                    If withBoth < confidence Then
                        upper = upper + 1.0#
                        lower = lower - 1.0#
                        coverage = withBoth
                    ElseIf (withUpper >= confidence) Or (withLower >= confidence) Then
                        If withUpper > withLower Then
                            coverage = withUpper
                            upper = upper + 1.0#
                        Else
                            coverage = withLower
                            lower = lower - 1.0#
                        End If
                    Else
                        upper = upper + 1.0#
                        lower = lower - 1.0#
                        coverage = withBoth
                    End If
                Else
                    upper = upper + 1.0#
                    coverage = withUpper
                End If
            Else
                If canExtendDown = -1 Then
                    lower = lower - 1.0#
                    coverage = withLower
                Else
                    failed = -1
                End If
            End If
            iterations = iterations + 1
            ' Passing Globals.MaxIterations marks failure, and failure clears every output after
            ' the loop.
            If iterations > Globals.MaxIterations Then
                failed = -1
            End If
        Loop Until (coverage > confidence) Or (failed = -1)

        ' 1 - IncompleteBeta(p, k, trials - k + 1) is P(X <= k - 1), so withUpper is the coverage
        ' with lower raised by one. The raise is kept only if that coverage still exceeds the
        ' confidence level.
        If lower < upper - 1 Then
            lower = lower + 1.0#
            shapeB = trials - lower + 1.0#
            lowerTail = 1.0# - IncompleteBeta(p, lower, shapeB)

            shapeB = trials - upper + 1.0#
            upperTail = 1.0# - IncompleteBeta(p, upper, shapeB)
            withUpper = upperTail - lowerTail
            If withUpper > confidence Then
                coverage = withUpper
            Else
                lower = lower - 1.0#
            End If
        End If
        If failed = -1 Then
            lower = 0.0#
            upper = 0.0#
            coverage = 0.0#
        End If
    End Sub



    ''' <summary>
    ''' z comes from InverseNormalNewtonRefined at 0.5 + 0.5*probability. Below 120 degrees of
    ''' freedom, z gains z^4/(4 df) and the slope v gains two df-dependent corrections. The result
    ''' scales z by v*ln(groups - 1) + kF.
    ''' </summary>
    Public Function StudentTQuantileApprox( _
        ByRef probability As Double, _
        ByRef groups As Integer, _
        ByRef df As Double) As Double
        '********************************************************************
        ' Approximate quantile, given
        '       probability - probability
        '       groups - number of groups
        '       df - degrees of freedom
        '********************************************************************
        Dim z As Double
        Dim kI, kB, kC, kD, kE, kF, v, u As Double
        '
        kI = 120.0#
        kB = 0.8843
        kC = 0.2368
        kD = 1.214
        kE = 1.208
        kF = 1.4142

        z = InverseNormalNewtonRefined(0.5 + (0.5 * probability))
        If df < kI Then z = z + (z ^ 4 / df / 4.0#)

        v = kB - (kC * z)
        If df < kI Then v = v - kD / df + (kE * z / df)

        ' With groups = 2 the logarithm is 0 and the result is kF*z. Groups of 1 or less make
        ' Math.Log return a nonfinite value.
        u = z * (v * Math.Log(groups - 1.0#) + kF)
        StudentTQuantileApprox = u
    End Function

    ''' <summary>
    ''' Starts from a pair of terms (termPrev, termCurr) plus powerTerm and extra, and advances them
    ''' with a recurrence in index. Only terms whose index parity matches df are summed. Even df
    ''' adds sqrt2Pi times the sum to NormalCdf2(-delta). Odd df starts from NormalCdf2(limit) and
    ''' three ComputeOwensT values, then adds twice the sum. df at or below 1, or a nonpositive
    ''' limit, returns 0.
    ''' </summary>
    Public Function ComputeNoncentralTCdf(ByRef df As Double, ByRef t As Double, ByRef delta As Double, ByRef limit As Double) As Double
        ' This function calculates the noncentral Student's t cumulative
        ' probability function.
        '   df - degrees of freedom
        '   t - t value
        '   delta - noncentrality parameter
        '   limit - upper integration limit

        Dim coef, extra As Double
        Dim ratio, scale, ratioLimit, offset, weight, deltaRatio, scaled, shift, shiftRoot, mRoot, deltaRoot As Double
        Dim valueA, valueB, valueC, owenC, densityLimit As Double
        Dim mode As Integer
        Dim baseTerm, powerTerm, index, factor, nextTerm, termCurr, termPrev As Double
        Dim parity As Integer
        Dim result, normalPart, sqrt2Pi As Double
        Dim invSqrt2Pi As Double
        Dim rootWeight, sum As Double
        invSqrt2Pi = 0.398942280401433
        sqrt2Pi = 2.506628274631001

        If df <= 1 Then
            result = 0
        ElseIf limit <= 0 Then
            result = 0
        Else
            sqrt2Pi = 2.506628274631001
            invSqrt2Pi = 0.398942280401433
            ' ratio is t/sqrt(df) and weight is df/(df + t^2). The names ending in Root are
            ' products with sqrt(weight), used as arguments to NormalCdf2 and to the exponential
            ' densities.
            ratio = t / Math.Sqrt(df)
            weight = df / (df + (t * t))
            rootWeight = Math.Sqrt(weight)
            deltaRoot = delta * rootWeight
            deltaRatio = delta * ratio
            scaled = deltaRatio * weight
            shift = scaled - limit
            mRoot = deltaRatio * rootWeight
            ratioLimit = ratio * limit
            offset = ratioLimit - delta
            densityLimit = invSqrt2Pi * Math.Exp(-0.5 * limit * limit)
            valueA = NormalCdf2(mRoot)
            shiftRoot = shift / rootWeight
            valueC = NormalCdf2(shiftRoot)
            termPrev = ratio * rootWeight * invSqrt2Pi * Math.Exp(-0.5 * deltaRoot * deltaRoot) * (valueA - valueC)
            valueA = invSqrt2Pi * Math.Exp(-0.5 * shiftRoot * shiftRoot)
            valueB = invSqrt2Pi * Math.Exp(-0.5 * mRoot * mRoot)
            valueC = invSqrt2Pi * Math.Exp(-0.5 * deltaRoot * deltaRoot)
            termCurr = weight * ((deltaRatio * termPrev) + (ratio * valueC * (valueB - valueA)))
            baseTerm = -densityLimit * NormalCdf2(offset)
            powerTerm = limit * baseTerm
            ' Mod works on the Double df, so a non-integer df leaves a nonzero remainder and takes
            ' the odd branch.
            If df Mod 2 = 0 Then
                valueA = -delta
                normalPart = NormalCdf2(valueA)
                sum = baseTerm + termPrev
                parity = 0
                mode = 1
            Else
                normalPart = NormalCdf2(limit)
                valueA = offset / limit
                valueB = ComputeOwensT(limit, valueA)
                valueA = shift / (weight * delta)
                valueC = ComputeOwensT(deltaRoot, valueA)
                owenC = ComputeOwensT(deltaRoot, ratio)
                normalPart = normalPart - (2 * (valueB + valueC - owenC))
                If delta >= 0 Then
                    normalPart = normalPart - 1
                End If
                sum = powerTerm + termCurr
                parity = 1
                mode = 2
            End If
            index = 1
            ' The loop tests index <= df - 2 and increments first, so for integer df it visits
            ' index 2 through df - 1. For df = 5 it visits 2, 3 and 4 and adds only at 3 (parity
            ' 1). For df = 4 it visits 2 and 3 and adds at 2.
            Do While index <= df - 2
                index = index + 1
                factor = (index - 1) / index
                ' coef is 1 at indices 2 and 3, then follows coef(k) = 1/((k - 2)·coef(k - 1)).
                ' extra is seeded at index 2 and afterwards scaled by the same factor as
                ' powerTerm.
                If index <= 3 Then
                    coef = 1
                Else
                    coef = 1 / ((index - 2) * coef)
                End If
                scale = coef * factor
                powerTerm = scale * limit * powerTerm
                If index > 2 Then
                    extra = scale * limit * extra
                Else
                    extra = 0.5 * ratioLimit * weight * densityLimit * invSqrt2Pi * Math.Exp(-0.5 * offset * offset)
                End If
                ' nextTerm mixes the current and previous terms and subtracts extra; the pair then
                ' shifts down one place for the next index.
                nextTerm = factor * weight * (coef * deltaRatio * termCurr + termPrev) - extra
                termPrev = termCurr
                termCurr = nextTerm
                If index Mod 2 = parity Then
                    sum = sum + powerTerm + nextTerm
                End If
            Loop
            If mode = 1 Then
                result = normalPart + sqrt2Pi * sum
            Else
                result = normalPart + 2 * sum
            End If
        End If
        ComputeNoncentralTCdf = result

    End Function

    Public Function BiasCorrectionFactor(ByRef n As Double) As Double
        'Returns the bias correction factor of the standard deviation for a sample of size n
        Dim product, i As Double, half, root, result As Double

        If n = 2 Then
            result = Math.Sqrt(0.636619772367582)
        ElseIf n < 2 Then
            result = 0
        Else
            ' root seeds a running product. An integer half multiplies by i/(i - 0.5) from 2 up; a
            ' non-integer half multiplies by (i + 0.5)/i from 1 up. n = 4 gives
            ' sqrt(2/3)/0.886226925452758 ≈ 0.9213, and n = 5 gives
            ' sqrt(1/2)·0.886226925452758·1.5 ≈ 0.9400.
            half = (n - 2) / 2
            root = 0.886226925452758
            If half = CInt(half) Then
                product = 1 / root
                For i = 2 To half
                    product *= i / (i - 0.5)
                Next
            Else
                product = root
                ' The For loop has a Double bound, so half = 1.5 runs only i = 1.
                For i = 1 To half
                    product *= (i + 0.5) / i
                Next i
            End If
            result = Math.Sqrt(2 / (n - 1)) * product
        End If
        BiasCorrectionFactor = result
    End Function


    ''' <summary>
    ''' n from 2 to 25 reads table(n) directly, so table needs at least 26 slots with indices 2 to
    ''' 25 filled. Larger n uses a cubic in ln n, and n below 2 returns 0.
    ''' </summary>
    Public Function TableOrLogPolynomial(ByRef n As Integer, ByRef table() As Double) As Double
        Dim result As Double
        If (n <= 25) And (n > 1) Then
            result = table(n)
        ElseIf (n > 25) Then
            Dim logN As Double
            logN = Math.Log(n)
            result = 0.05857215 + (1.672633 * logN) + (-0.1843744 * logN * logN) + (0.01195142 * logN * logN * logN)
        Else
            result = 0
        End If
        TableOrLogPolynomial = result
    End Function
    Public Function TableOrExpLogFit(ByRef n As Integer, ByRef table() As Double) As Double
        Dim result As Double
        If (n <= 25) And (n > 1) Then
            result = table(n)
        ElseIf (n > 25) Then
            ' This is the power law e^0.05352445 · n^-0.1231331.
            result = Math.Exp(0.05352445 - 0.1231331 * Math.Log(n))
        Else
            result = 0
        End If
        TableOrExpLogFit = result
    End Function
    Public Function SqrtOneMinusSquare(ByRef mode As Integer, ByRef value As Double) As Double
        'Returns the square root of 1 - value^2, or 0 when 1 - value^2 is negative
        Dim root As Double
        root = 1 - (value * value)
        ' A NaN input fails both comparisons and is returned as NaN.
        If root > 0 Then
            root = Math.Sqrt(root)
        ElseIf root < 0 Then
            root = 0
        End If


        SqrtOneMinusSquare = root

    End Function

    Public Function ApplyVarianceTransform( _
        ByRef method As Integer, _
        ByRef value As Double, _
        ByRef parameter As Double) As Double
        'Returns value transformed by the transformation selected by method

        Dim half, result As Double
        ' Any method outside 1 to 7 returns value unchanged, the same as method 3.
        Select Case method
            Case 1
                result = InverseNormalNewtonRefined(value)
            Case 2
                result = ComplementaryLogLog(value)
            Case 3
                result = value
            Case 4
                ' Method 4 caps value >= 1 at -ln(1E-8), about 18.42, instead of producing an
                ' infinite result.
                If value = 0 Then
                    result = 0
                ElseIf value < 1 Then
                    result = -Math.Log(1 - value)
                Else
                    result = -Math.Log(0.00000001)
                End If
            Case 5
                ' Methods 5 and 6 take a cube root via Math.Pow, which returns NaN for a negative
                ' base; method 6 doubles the quantile first.
                result = InverseRegularizedGammaP(value, parameter)
                result = Math.Pow(result, 0.333333333333333)
            Case 6
                result = InverseRegularizedGammaP(value, parameter)
                result = result + result
                result = Math.Pow(result, 0.333333333333333)
            Case 7
                ' Method 7 maps value from [-1, 1] onto [0, 1] before the inverse; for example,
                ' value 0.9 becomes 0.95.
                half = value / 2 + 0.5
                result = InverseNormalNewtonRefined(half)
            Case Else
                result = value

        End Select

        ApplyVarianceTransform = result
    End Function

    ''' <summary>
    ''' Integrates exp(-h^2(1 + x^2)/2)/(1 + x^2) for x from 0 to a with a ten-point Gauss rule,
    ''' then scales by a·twoPiInverse. Before that, a &gt; 1 is mapped to 1/a, and small, far-out
    ''' and steep cases are handled separately. The sign of aValue is applied at the end.
    ''' </summary>
    Public Function ComputeOwensT( _
        ByRef hValue As Double, _
        ByRef aValue As Double) As Double
        'Returns the Owen's T function of h and a
        Dim valuePlus, valueMinus, atanValue, aOriginal, product, aWork, aSquared, exponentPlus, exponentMinus As Double
        Dim point As Integer
        Dim pointCount As Integer = 5
        Dim weights() As Double
        Dim factorPlus, factorMinus, total As Double
        Dim noSwap As Integer
        Dim answer, twoPiInverse, epsilon, hLimit, expLimit, rootTolerance, expMin As Double
        Dim abscissas() As Double
        Dim abscissa, hWork, hSquared, exponentFactor, previousA As Double
        Dim cdfH, cdfAH As Double

        ReDim abscissas(pointCount)
        ReDim weights(pointCount)
        ' Each abscissa in (0, 0.5) is used as 0.5 ± abscissa, giving ten points in (0, 1). The
        ' weights sum to 0.5, so both halves together weigh 1.
        abscissas(1) = 0.0744371694908155
        abscissas(2) = 0.216697697064624
        abscissas(3) = 0.339704784149512
        abscissas(4) = 0.432531683344493
        abscissas(5) = 0.486953264258586
        weights(1) = 0.147762112357377
        weights(2) = 0.134633359654998
        weights(3) = 0.109543181257991
        weights(4) = 0.0747256745752905
        weights(5) = 0.033335672154344

        twoPiInverse = 0.159154943091895
        epsilon = 1.0E-19
        hLimit = 13.0#
        expLimit = 15.0#
        rootTolerance = 0.00001
        expMin = -84.5

        hWork = hValue
        aWork = Math.Abs(aValue)
        ' CInt(True) is -1, so noSwap is -1 when |a| <= 1. Otherwise h becomes a·h and a becomes
        ' 1/a, keeping the integration range within [0, 1].
        noSwap = CInt(aWork <= 1.0#)
        If noSwap <> -1 Then
            hWork = aWork * hWork
            aWork = 1.0# / aWork
        End If
        aSquared = aWork * aWork
        aOriginal = aWork
        hSquared = hWork * hWork
        ' For small h^2(1 + a^2), a short series around the arctangent of a replaces the
        ' quadrature.
        If Not (hSquared * (1.0# + aSquared) > 0.01) Then
            atanValue = MathHelper.ArcTangent(aWork, 1.0#)
            total = twoPiInverse * (atanValue - 0.5 * aWork * hSquared * (1.0# - hSquared * (1.0# + aSquared / 3.0#) / 4.0#))
        ElseIf Math.Abs(hWork) > hLimit OrElse Not (Math.Abs(aWork) >= epsilon) Then
            total = 0.0#
        Else
            exponentFactor = -0.5 * hSquared
            ' When ln(1 + a^2) + h^2·a^2/2 reaches 15, the integrand has already fallen by e^-15
            ' before x = a. Newton steps from a/2 then find the a where that sum equals 15,
            ' stopping at a relative change under 1E-5, and the quadrature covers only that
            ' shorter range.
            If Not (Math.Log(1.0# + aSquared) - exponentFactor * aSquared < expLimit) Then
                previousA = 0.5 * aWork
                aSquared = 0.25 * aSquared
                Do
                    total = aSquared + 1.0#
                    aWork = previousA + (exponentFactor * aSquared + expLimit - Math.Log(total)) / (2.0# * previousA * (1.0# / total - exponentFactor))
                    aSquared = aWork * aWork
                    If Math.Abs(aWork - previousA) < rootTolerance * aWork Then Exit Do
                    previousA = aWork
                Loop
            End If
            total = 0.0#
            For point = 1 To pointCount
                abscissa = abscissas(point)
                factorPlus = 1.0# + (aSquared * (0.5 + abscissa) * (0.5 + abscissa))
                factorMinus = 1.0# + (aSquared * (0.5 - abscissa) * (0.5 - abscissa))
                exponentPlus = exponentFactor * factorPlus
                exponentMinus = exponentFactor * factorMinus
                valuePlus = 0.0#
                ' Exponents below -84.5 contribute 0 instead of being passed to Math.Exp.
                If exponentPlus >= expMin Then valuePlus = Math.Exp(exponentPlus) / factorPlus
                valueMinus = 0.0#
                If exponentMinus >= expMin Then valueMinus = Math.Exp(exponentMinus) / factorMinus
                total = total + (weights(point) * (valuePlus + valueMinus))
            Next point
            total = total * aWork * twoPiInverse
        End If

        ' For swapped inputs, the integral was computed at (a·h, 1/a), and the result is rebuilt
        ' from the two NormalCdf2 values minus that integral. cdfAH is NormalCdf2 of the original
        ' h, because aOriginal times the swapped h undoes the swap.
        If noSwap <> -1 Then
            cdfH = NormalCdf2(hWork)
            product = aOriginal * hWork
            cdfAH = NormalCdf2(product)
            total = 0.5 * (cdfH + cdfAH) - (cdfH * cdfAH) - total
        End If
        ' The integral is odd in a, so the sign of aValue is restored last.
        If aValue < 0.0# Then
            answer = -total
        Else
            answer = total
        End If
        ComputeOwensT = answer

    End Function

End Module
