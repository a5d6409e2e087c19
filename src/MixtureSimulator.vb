' Draws random values from mixtures of distributions described by a text specification, and works
' out their means. ParseSpec turns the text into a SimDataType: weighted components, each holding
' one or more distributions with a coefficient (Coef), an operator code (opt) and a numeric
' DistType, whose parameters are numbers or one-letter names. NormalizeWeights turns the weights
' into the selection probabilities (Prob) that SampleMixture and ComputeMixtureMean read, so it
' must run once the weights hold numbers. SampleMixture picks one component per draw, samples its
' distributions through SampleDistribution, combines them by opt and applies the Force transforms.
' ComputeMixtureMean stores the mixture mean in data.Mean, which AdjustMeanToTarget then uses as
' its target. Shared state is SharedCauchy, filled once by InitCauchyConstants, and the cached
' second value inside NextNormal.
Option Strict Off
Option Explicit On

Module MixtureSimulator
    ''' <summary>
    ''' Constants read by SampleBinomial and shared by every caller in the process. They stay zero
    ''' until InitCauchyConstants runs, which ParseSpec does whenever it creates a DistType 5 entry.
    ''' </summary>
    Public SharedCauchy As PairwiseComparison.CauchyType


    ''' <summary>
    ''' Returns one draw for a single distribution by dispatching on DistType to the samplers below.
    ''' The layout of Parms(1..4) for each code is the one ParseSpec creates. A DistType without a
    ''' Case leaves value at 0. Many cases pass the absolute value of Parms(2), so a negative spread
    ''' or count acts as its magnitude. The draw is not multiplied by Coef here; SampleMixture does
    ''' that.
    ''' </summary>
    Function SampleDistribution(ByRef dist As PairwiseComparison.SimDistType) As Double
        Dim lower, upper, result, halfWidth As Double
        Dim k As Integer
        Dim weights() As Double
        Dim value As Double = 0
        Dim center, spread As Double

        Select Case dist.DistType
            Case 8
                ' Parms are (target, spread, lower, upper); SampleBoundedShape turns the spread
                ' into beta shapes.
                value = SampleBoundedShape(dist.Parms(1).D, dist.Parms(2).D, dist.Parms(3).D, dist.Parms(4).D)
            Case 17
                value = SampleBetaRange(dist.Parms(1).D, dist.Parms(2).D, dist.Parms(3).D, dist.Parms(4).D)
            Case 6
                value = SampleBetaCdfInverse(dist.Parms(1).D, System.Math.Abs(dist.Parms(2).D))
            Case 26
                value = SampleBetaInverseScaled(dist.Parms(1).D, System.Math.Abs(dist.Parms(2).D))
            Case 5
                value = SampleBinomial(dist.Parms(1).D, System.Math.Abs(dist.Parms(2).D))
            Case 1
                ' A constant: returns Parms(1) and consumes no random number.
                value = dist.Parms(1).D
            Case 9
                ' The shift argument is 0, so the scale is |Parms(1)| and the draws average
                ' |Parms(1)|.
                value = SampleExponentialShift(dist.Parms(1).D, 0)
            Case 10
                value = SampleGammaVariate(dist.Parms(1).D, System.Math.Abs(dist.Parms(2).D))
            Case 18
                value = SampleGammaScaled(dist.Parms(1).D, System.Math.Abs(dist.Parms(2).D), 0)
            Case 24
                value = SampleLaplace(dist.Parms(1).D, System.Math.Abs(dist.Parms(2).D))
            Case 25
                value = SampleLaplaceShift(dist.Parms(1).D, System.Math.Abs(dist.Parms(2).D))
            Case 14
                value = SampleGumbel(dist.Parms(1).D, System.Math.Abs(dist.Parms(2).D))
            Case 23
                value = SampleGumbelScaled(dist.Parms(1).D, System.Math.Abs(dist.Parms(2).D))
            Case 15
                value = SampleLogistic(dist.Parms(1).D, dist.Parms(2).D)
            Case 20
                value = SampleLogisticShift(dist.Parms(1).D, dist.Parms(2).D)
            Case 16
                value = SampleLognormal(dist.Parms(1).D, dist.Parms(2).D)
            Case 19
                value = SampleLognormalShift(dist.Parms(1).D, dist.Parms(2).D)
            Case 2
                ' Scales a standard value from NextNormal's method 1 by Parms(2) and shifts it by
                ' Parms(1). That value may be the cached second value from the previous call. A
                ' standard value of 0.5 with Parms (10, 2) gives 11.
                value = NextNormal(1) * dist.Parms(2).D + dist.Parms(1).D
            Case 7
                value = SampleChiSquared(dist.Parms(1).D)
            Case 0
                value = SampleLognormalMoments(dist.Parms(1).D, dist.Parms(2).D, dist.Parms(3).D, dist.Parms(4).D)
            Case 3
                center = dist.Parms(1).D
                spread = dist.Parms(2).D
                ' The half-width spread*sqrt(3) makes the standard deviation of the uniform equal
                ' to spread, because a width of 2*sqrt(3)*spread divided by sqrt(12) is spread.
                ' Parms (10, 1) give the interval from about 8.268 to 11.732.
                halfWidth = spread * Math.Sqrt(3)
                lower = center - halfWidth
                upper = center + halfWidth
                value = RandomSource.NextUniform()
                value = lower + value * (upper - lower)
            Case 21
                lower = dist.Parms(1).D
                upper = dist.Parms(2).D
                ' Bounds given in either order are put in ascending order before the linear map.
                If (lower > upper) Then Call MathHelper.Swap(lower, upper)
                value = RandomSource.NextUniform()
                value = lower + value * (upper - lower)
            Case 4
                value = SampleWeibull(dist.Parms(1).D, dist.Parms(2).D)
            Case 22
                value = SampleWeibullSimple(dist.Parms(1).D, dist.Parms(2).D)
            Case 11
                value = SampleNormalScaled(dist.Parms(1).D, System.Math.Abs(dist.Parms(2).D))
            Case 12
                value = SampleTruncatedShape(dist.Parms(1).D, System.Math.Abs(dist.Parms(2).D))
            Case 13
                ' A fresh array is built because SampleCategoryIndex normalizes its weights in
                ' place; passing the parameters directly would overwrite them. The result is a
                ' 1-based category index, not a parameter value.
                ReDim weights(dist.NParms)
                For k = 1 To dist.NParms
                    weights(k) = System.Math.Abs(dist.Parms(k).D)
                Next k
                value = SampleCategoryIndex(dist.NParms, weights)
        End Select
        result = value
        Return (result)
    End Function


    ''' <summary>
    ''' Fills SharedCauchy once. The Init flag makes later calls return at once, so repeated calls
    ''' from ParseSpec never overwrite the values. SampleBinomial reads all eight of these fields,
    ''' so this must have run before any DistType 5 draw.
    ''' </summary>
    Sub InitCauchyConstants()
        '       Initialize globals for this class

        If (SharedCauchy.Init = 1) Then Exit Sub
        SharedCauchy.A = 0.63806313660778
        SharedCauchy.B = 0.595948606052907
        SharedCauchy.C = 0.933996295760366
        SharedCauchy.W = 0.248870228008384
        SharedCauchy.Ac = 0.636619772367581
        SharedCauchy.BC = 0.597299759353996
        SharedCauchy.H = 0.0214949004570452
        SharedCauchy.P = 4.91250139530332
        SharedCauchy.Init = 1
    End Sub


    ''' <summary>
    ''' Returns the mixture mean and also stores it in data.Mean, which AdjustMeanToTarget later
    ''' uses as its target. When any Force flag or UseMult is set, the mean is not worked out
    ''' analytically; 10,000 draws are averaged through ComputeMeanData instead. Otherwise each
    ''' distribution's mean, scaled by Coef, is combined with the same opt rules SampleMixture
    ''' applies to draws. The component results are then weighted by Prob, so NormalizeWeights must
    ''' have run first.
    ''' </summary>
    Function ComputeMixtureMean(ByRef data As PairwiseComparison.SimDataType) As Double
        Dim result As Double
        Dim p, nDist As Integer
        Dim prob, sumAbs As Double
        Dim terms() As Double
        Dim mean As Double = 0
        Dim componentMean As Double
        Dim values() As Double
        Dim i, j, k, t As Integer

        ' Any set Force flag or UseMult sends the calculation to simulation. The sample array that
        ' ComputeMeanData fills is local here and is discarded.
        If ((data.ForceInteger Or data.ForcePositive Or data.ForceLog Or data.ForceSQR Or data.ForceExp Or data.UseMult)) Then
            Call ComputeMeanData(10000, data, values)
            mean = data.MeanData
        Else
            For i = 1 To data.NComps
                prob = data.Comp(i).Prob
                nDist = data.Comp(i).NDist
                ReDim values(nDist)
                ReDim terms(nDist)
                For j = 1 To nDist
                    With data.Comp(i).Dist(j)
                        ' DistType 13 draws category index k with probability |Parms(k)| / sum, so
                        ' its mean is the weighted average of the indexes. Weights (1, 1, 2) give
                        ' (1*1 + 1*2 + 2*3) / 4 = 2.25.
                        If (.DistType = 13) Then
                            values(j) = 0
                            sumAbs = 0
                            For k = 1 To .NParms
                                sumAbs = sumAbs + Math.Abs(.Parms(k).D)
                            Next k
                            ' All-zero weights would divide by zero; using 1 instead makes this
                            ' mean 0.
                            If (sumAbs = 0) Then
                                sumAbs = 1
                            End If
                            For k = 1 To .NParms
                                values(j) = values(j) + System.Math.Abs(.Parms(k).D) * k / sumAbs
                            Next k
                            values(j) = .Coef * values(j)
                        Else
                            values(j) = DistributionMean(data.Comp(i).Dist(j))
                            values(j) = .Coef * values(j)
                        End If
                    End With
                Next j

                ' Builds a sum of terms from the scaled means. Opt 3 multiplies the current term,
                ' opt 4 divides it, opt 2 starts a new negated term and any other opt starts a new
                ' term. Means (2, 3, 5) with opts 3 and 2 on the second and third give terms 6 and
                ' -5, so the component mean is 1. The opt of the first distribution is never read.
                p = 1
                terms(p) = values(1)
                For j = 2 To nDist
                    Select Case data.Comp(i).Dist(j).opt
                        Case 3
                            terms(p) = terms(p) * values(j)
                        Case 4
                            ' A zero divisor leaves the term unchanged instead of producing
                            ' infinity, matching SampleMixture.
                            If values(j) = 0 Then
                            Else
                                terms(p) = terms(p) / values(j)
                            End If
                        Case 2
                            p = p + 1
                            terms(p) = -values(j)
                        Case Else
                            p = p + 1
                            terms(p) = values(j)
                    End Select
                Next j

                componentMean = 0
                For t = 1 To p
                    componentMean = componentMean + terms(t)
                Next t
                ' Weighting by the selection probability makes the sum the mean over the whole
                ' mixture.
                mean = mean + prob * componentMean
            Next i
        End If
        data.Mean = mean
        result = mean
        Return (result)
    End Function


    ''' <summary>
    ''' Returns the mean of one distribution from its parameters, without sampling, for
    ''' ComputeMixtureMean. For many DistType codes the first parameter already is the mean, because
    ''' the matching sampler is built around it. The remaining cases compute the mean from the
    ''' parameters. Codes without a Case return 0.
    ''' </summary>
    Function DistributionMean(ByRef dist As PairwiseComparison.SimDistType) As Double
        Dim result As Double
        Dim shape1 As Double
        Dim shape2 As Double
        Dim lower As Double
        Dim upper As Double

        Select Case dist.DistType

            Case 8
                Return dist.Parms(1).D

            Case 17
                shape1 = dist.Parms(1).D
                shape2 = dist.Parms(2).D
                lower = dist.Parms(3).D
                upper = dist.Parms(4).D
                ' Mean of a beta draw spread onto [lower, upper]. Shapes 2 and 3 on [0, 10] give
                ' 10 * 2/5 = 4, matching SampleBetaRange.
                Return ((upper - lower) * (shape1 / (shape1 + shape2))) + lower

            Case 6
                ' The product of the two parameters given to SampleBetaCdfInverse, taken before
                ' SampleDistribution applies the absolute value to the second.
                Return (dist.Parms(1).D * dist.Parms(2).D)

            Case 26
                Return (dist.Parms(1).D)
            Case 5
                Return (dist.Parms(1).D)
            Case 1
                Return (dist.Parms(1).D)
            Case 9
                Return (dist.Parms(1).D)
            Case 10
                Return (dist.Parms(1).D)
            Case 18
                ' Shape times scale, matching SampleGammaScaled with zero shift; shape 2 and scale
                ' 3 give 6.
                Return (dist.Parms(1).D * dist.Parms(2).D)
            Case 24
                Return (dist.Parms(1).D)
            Case 25
                Return (dist.Parms(1).D)
            Case 23
                ' Location plus scale times 0.5772156649015329, the same offset SampleGumbel
                ' subtracts when it turns a mean into a location.
                Return (dist.Parms(1).D + dist.Parms(2).D * 0.5772156649015329)
            Case 14
                Return (dist.Parms(1).D)
            Case 15
                Return (dist.Parms(1).D)
            Case 20
                Return (dist.Parms(1).D)
            Case 16
                Return (dist.Parms(1).D)
            Case 19
                ' exp(mu + sigma^2/2) for the log-scale parameters that SampleLognormalShift
                ' takes; mu 0 and sigma 1 give exp(0.5), about 1.6487.
                Dim expectedValue As Double = dist.Parms(1).D + dist.Parms(2).D * dist.Parms(2).D / 2
                Return Math.Exp(expectedValue)
            Case 2
                Return (dist.Parms(1).D)
            Case 7
                Return (dist.Parms(1).D)
            Case 0
                Return (dist.Parms(1).D)
            Case 3
                Return (dist.Parms(1).D)
            Case 21
                ' Midpoint of the two bounds, which holds whatever their order.
                Return ((dist.Parms(1).D + dist.Parms(2).D) / 2)
            Case 4
                Return (dist.Parms(1).D)
            Case 22
                Dim shape As Double = dist.Parms(1).D
                Dim theta As Double = dist.Parms(2).D

                ' The mean is theta times exp(MathHelper.LogGamma(1 + 1/shape)), the known mean of
                ' the draw SampleWeibullSimple makes. A zero shape, or a log value of 100 or more,
                ' returns the fixed value 100000, so Exp is never called on a large argument. The
                ' computed result falls through to the Return after End Select.
                If shape <> 0 Then
                    Dim logGam As Double
                    Dim arg As Double = (1 + 1 / shape)
                    logGam = MathHelper.LogGamma(arg)
                    If logGam < 100 Then
                        result = Math.Exp(logGam) * theta
                    Else
                        Return 100000
                    End If
                Else
                    Return 100000
                End If
            Case 11
                Return (dist.Parms(1).D)
            Case 12
                Return (dist.Parms(1).D)
        End Select

        Return (result)
    End Function


    ''' <summary>
    ''' Draws NGen values with SampleMixture into samples(1..NGen) and stores their average in
    ''' data.MeanData. The samples array is reallocated, so any earlier contents are lost. For NGen
    ''' below 1 it returns at once and leaves both samples and MeanData unchanged.
    ''' </summary>
    Sub ComputeMeanData(ByRef NGen As Integer, ByRef data As PairwiseComparison.SimDataType, ByRef samples() As Double)
        '       calculate the mean by evaluating the distribution n times
        Dim i As Integer
        Dim total As Double

        If (NGen < 1) Then Exit Sub

        ReDim samples(NGen)
        total = 0
        For i = 1 To NGen
            samples(i) = SampleMixture(data)
            total = total + samples(i)
        Next i
        ' Dividing by NGen cannot fail, because the guard above ensures it is at least 1.
        total = total / NGen

        data.MeanData = total
    End Sub


    ''' <summary>
    ''' Draws a sample as ComputeMeanData does and then nudges it toward data.Mean, so
    ''' ComputeMixtureMean or another setter of Mean must have run first. It stops when the sample
    ''' mean is within 0.0001 of the target, measured relative to the target (absolute when the
    ''' target is 0), or after 10,000 replacement attempts, whichever comes first. The samples array
    ''' is left holding the adjusted values.
    ''' </summary>
    Sub AdjustMeanToTarget(ByRef NGen As Integer, ByRef data As PairwiseComparison.SimDataType, ByRef samples() As Double)
        '       calculate the mean by evaluating the distribution n times
        '       change one element at a time to bring the mean closer to the target

        Dim newMean, newSum As Double
        Dim tries As Integer
        Dim i, j As Integer
        Dim total, currentMean, relError, newError, target, tolerance, candidate As Double

        If (NGen < 1) Then Exit Sub

        ReDim samples(NGen)
        tolerance = 0.0001
        target = data.Mean
        total = 0

        For i = 1 To NGen
            samples(i) = SampleMixture(data)
            total = total + samples(i)
        Next i

        currentMean = total / NGen

        tries = 0
        ' A zero target would divide by zero, so absolute error is used only in that case.
        If (target = 0) Then
            relError = System.Math.Abs(currentMean - target)
        Else
            relError = System.Math.Abs((currentMean - target) / target)
        End If

        ' A greedy search: each try draws one new value and a random slot, and keeps the swap only
        ' when it lowers the error, so the error never rises. With NGen 100, target 10 and mean
        ' 10.01, replacing a sample of 12 by 11 lowers the total by 1 and gives mean 10.00. That
        ' swap is kept.
        Do While (relError > tolerance And tries < 10000)
            tries = tries + 1
            '   change one value at random
            candidate = SampleMixture(data)
            j = RandomSource.NextIndex(1, NGen)
            ' The running total is updated incrementally instead of re-summing the array, so each
            ' try costs constant time.
            newSum = total + candidate - samples(j)
            newMean = newSum / NGen
            If (target = 0) Then
                newError = System.Math.Abs(target - newMean)
            Else
                newError = System.Math.Abs((newMean - target) / target)
            End If
            If (newError < relError) Then
                samples(j) = candidate
                total = newSum
                currentMean = newMean
                relError = newError
            End If
        Loop

        '       update data
        data.MeanData = currentMean
    End Sub


    ''' <summary>
    ''' Returns a beta draw stretched onto [lower, upper] whose mean is the first argument and whose
    ''' standard deviation is spread. Equal bounds return the first argument, and a value on or
    ''' outside a bound returns that bound with no draw. For lower 0, upper 10, value 4 and spread
    ''' 2, the code gives ratio 1.5, scaleSq 0.04, alpha 2 and beta 3. That is a beta with mean 0.4
    ''' and standard deviation 0.2.
    ''' </summary>
    Function SampleBoundedShape(ByVal mode As Double, ByVal spread As Double, ByVal lower As Double, ByVal upper As Double) As Double
        Dim result As Double
        Dim alpha As Double
        Dim scaleSq As Double
        Dim ratio As Double
        Dim beta As Double

        If (lower = upper) Then
            result = mode
        Else
            If (lower > upper) Then Call MathHelper.Swap(lower, upper)

            If (mode <= lower) Then
                result = lower
            ElseIf (mode >= upper) Then
                result = upper
            Else
                ' ratio is beta/alpha, so alpha/(alpha + beta) = (mode - lower)/(upper - lower),
                ' the relative position of the requested mean.
                ratio = (upper - mode) / (mode - lower)
                scaleSq = (spread / (upper - lower)) ^ 2
                ' Solves the beta variance r/((1+r)^2 (alpha(1+r) + 1)) = scaleSq for alpha. A
                ' spread too large for the interval makes alpha zero or negative, and
                ' SampleBetaRejection then returns the target unchanged.
                alpha = (ratio / (scaleSq * (ratio + 1) ^ 2)) - 1
                alpha = alpha / (ratio + 1)
                beta = alpha * ratio

                ' With target mode and offset lower, SampleBetaRejection multiplies its unit draw
                ' by (mode - lower)*(alpha + beta)/alpha. That equals (mode - lower)(1 + ratio) =
                ' upper - lower, so the result lands in [lower, upper].
                result = SampleBetaRejection(mode, alpha, beta, lower)
            End If
        End If
        Return (result)
    End Function


    ''' <summary>
    ''' Draws a beta(alpha, beta) value B by rejection and returns offset + B*(target -
    ''' offset)*(alpha + beta)/alpha. The beta mean is alpha/(alpha + beta), so the result's mean is
    ''' target. With offset 0 and target alpha/(alpha + beta), the factor is 1 and B is returned as
    ''' is. Non-positive shapes skip sampling and return target.
    ''' </summary>
    Function SampleBetaRejection(ByRef target As Double, ByRef alpha As Double, ByRef beta As Double, ByRef offset As Double) As Double
        Dim total As Double = alpha + beta
        Dim scaled, result As Double
        Dim p As Integer
        Dim lam, gam, u1, u2, v As Double
        Dim w As Double = 0
        Dim ratio, rx As Double

        If (alpha <= 0 Or beta <= 0) Then
            rx = target
        Else
            ' lam is the smaller shape when that is at most 1; otherwise it is sqrt((2ab - a -
            ' b)/(a + b - 2)). Alpha 2 and beta 3 give sqrt(7/3), about 1.528. gam = alpha + lam
            ' is the factor on v in the acceptance test.
            lam = MathHelper.Min(alpha, beta)
            If (lam > 1) Then
                lam = System.Math.Sqrt(System.Math.Abs((2 * alpha * beta - total) / (total - 2)))
            End If
            gam = alpha + lam

            Do
                p = 0

                u1 = RandomSource.NextUniform()
                u2 = RandomSource.NextUniform()
                ' v is the log-odds of u1 divided by lam, and w = alpha*exp(v) makes the candidate
                ' w/(beta + w), which lies in (0, 1).
                v = System.Math.Log(u1 / (1 - u1)) / lam

                ' Candidates with v above 300 are rejected before Exp is called, which keeps w
                ' finite.
                If (v > 300) Then
                    p = 1
                Else
                    w = alpha * System.Math.Exp(v)
                    Dim test As Double
                    Dim threshold As Double = System.Math.Log(u1 * u1 * u2)
                    ' The candidate is accepted when this test is at least log(u1^2 * u2) and
                    ' drawn again otherwise; p = 1 means reject.
                    test = total * System.Math.Log(total / (beta + w)) + gam * v - System.Math.Log(4)

                    If (test < threshold) Then p = 1
                End If

            Loop While (p = 1)

            ' Uses w from the final pass. The loop can only end on a pass that computed w, so the
            ' initial 0 is never used here.
            ratio = w / (beta + w)
            scaled = (target - offset) * total / alpha + offset
            rx = ratio * (scaled - offset) + offset
        End If

        result = rx
        Return (result)
    End Function


    ''' <summary>
    ''' Uses the same rejection sampler as SampleBetaRejection, but maps the unit draw straight onto
    ''' [lower, upper], so the shapes are given directly. Non-positive shapes return the midpoint.
    ''' The bounds are not reordered; reversed bounds still give a value between them.
    ''' </summary>
    Function SampleBetaRange(ByRef alpha As Double, ByRef beta As Double, ByRef lower As Double, ByRef upper As Double) As Double
        Dim result As Double
        Dim p As Integer
        Dim w As Double = 0
        Dim rx As Double

        If (alpha <= 0 Or beta <= 0) Then
            rx = (lower + upper) / 2
        Else
            Dim total As Double = alpha + beta
            Dim lam As Double = MathHelper.Min(alpha, beta)
            If (lam > 1) Then
                lam = System.Math.Sqrt(System.Math.Abs((2 * alpha * beta - total) / (total - 2)))
            End If
            Dim gam As Double = alpha + lam
            Dim ratio As Double

            Do
                p = 0

                Dim u1 As Double = RandomSource.NextUniform()
                Dim u2 As Double = RandomSource.NextUniform()
                Dim v As Double = System.Math.Log(u1 / (1 - u1)) / lam

                If (v > 300) Then
                    p = 1
                Else
                    w = alpha * System.Math.Exp(v)
                    Dim test As Double
                    Dim threshold As Double = System.Math.Log(u1 * u1 * u2)
                    test = total * System.Math.Log(total / (beta + w)) + gam * v - System.Math.Log(4)

                    If (test < threshold) Then p = 1
                End If

            Loop While (p = 1)

            ratio = w / (beta + w)
            ' Shapes 2 and 3 on [0, 10] give draws averaging 4, as DistributionMean case 17
            ' reports.
            rx = ratio * (upper - lower) + lower
        End If

        result = rx
        Return (result)
    End Function


    ''' <summary>
    ''' Passes one uniform draw, the count and the shape to RecurrenceSolver.InverseCdf. The call is
    ''' made only for a count of at least 1 and a shape strictly between 0 and 1; otherwise the
    ''' result is 0. The uniform is drawn in both cases, so the random stream advances the same way.
    ''' </summary>
    Function SampleBetaCdfInverse(ByRef shape As Double, ByRef count As Double) As Double
        Dim u As Double = RandomSource.NextUniform()
        Dim value As Double = 0

        If (count >= 1 And shape > 0 And shape < 1) Then
            value = RecurrenceSolver.InverseCdf(0, u, count, shape)
        End If

        Return value
    End Function


    ''' <summary>
    ''' Converts a mean into the ratio mean/count before calling RecurrenceSolver.InverseCdf; mean 3
    ''' and count 10 give 0.3. A count below 1, or below the mean, returns 0 while still consuming
    ''' one uniform.
    ''' </summary>
    Function SampleBetaInverseScaled(ByRef mean As Double, ByRef count As Double) As Double
        Dim result, ratio As Double
        Dim u As Double = RandomSource.NextUniform()
        Dim value As Double = 0

        If (count >= 1 And count >= mean) Then
            ratio = mean / count
            value = RecurrenceSolver.InverseCdf(0, u, count, ratio)
        End If

        result = value
        Return (result)
    End Function


    ''' <summary>
    ''' Builds a standard value x from uniform draws and the SharedCauchy constants. When e = W -
    ''' d^2 is positive, the first uniform gives x directly. Otherwise the loop draws fresh pairs
    ''' until the acceptance value is at most 0.5. x is then scaled by scale and shifted by
    ''' location. CInt rounds the result to the nearest Integer, with halves going to the even
    ''' neighbour, and throws an OverflowException beyond the Integer range.
    ''' </summary>
    Function SampleBinomial(ByRef location As Double, ByRef scale As Double) As Integer
        Dim accept As Double
        Dim result As Integer
        Dim e, d As Double
        Dim u As Double = RandomSource.NextUniform()
        d = u - 0.5
        ' InitCauchyConstants must have run; while its Init flag is still 0, every constant read
        ' here is zero.
        e = SharedCauchy.W - d * d
        Dim v, x As Double

        If (e > 0) Then
            x = d * ((SharedCauchy.Ac / e) + SharedCauchy.BC)
        Else
            Do
                u = RandomSource.NextUniform()
                d = u - 0.5
                e = 0.25 - d * d
                x = d * ((SharedCauchy.A / e) + SharedCauchy.B)
                v = RandomSource.NextUniform()
                accept = e * e * ((1 + x * x) * (SharedCauchy.H * v + SharedCauchy.P) - SharedCauchy.C) + e
            Loop While (accept > 0.5)
        End If

        x = location + (scale * x)
        result = CInt(x)
        Return (result)
    End Function


    ''' <summary>
    ''' Fills differences(1..NVar) with x1(pick) - x2(pick). Each pick is an index from
    ''' RandomSource.NextIndex over 1..data.NMaster, so the same pair may be used more than once.
    ''' differences is reallocated before the NMaster check, so a non-positive NMaster returns NVar
    ''' zeros. x1 and x2 must hold at least NMaster entries.
    ''' </summary>
    Sub ComputeMasterDifferences(ByRef NVar As Integer, ByRef data As PairwiseComparison.SimDataType, ByRef master As PairwiseComparison.SimDataType, ByRef x1() As Double, ByRef x2() As Double, ByRef differences() As Double)
        Dim k, pick As Integer

        ReDim differences(NVar)
        Dim NMaster As Integer = data.NMaster
        If (NMaster <= 0) Then Exit Sub

        For k = 1 To NVar
            pick = RandomSource.NextIndex(1, NMaster)
            differences(k) = x1(pick) - x2(pick)
        Next k

    End Sub


    ''' <summary>
    ''' An inverse-transform draw: -log(u) averages 1, so the result averages |mean - shift| +
    ''' shift. Mean 5 and shift 0 give draws averaging 5. The absolute value makes a mean below the
    ''' shift behave like one equally far above it.
    ''' </summary>
    Function SampleExponentialShift(ByRef mean As Double, ByRef shift As Double) As Double
        Dim scale, result As Double
        Dim expValue As Double = -System.Math.Log(RandomSource.NextUniform())

        scale = System.Math.Abs(mean - shift)
        Dim value As Double = expValue * scale + shift

        result = value
        Return (result)
    End Function


    ''' <summary>
    ''' For value above 1 and spread of at least 1, draws B from a beta with shapes spread/2 and
    ''' scaleFactor/2 and returns (scaleFactor/spread) * B/(1 - B). Otherwise it returns value with
    ''' no draw. scaleFactor = 2v/(v - 1) is the number d with d/(d - 2) = v, which is the mean of
    ''' that ratio. Value 3 gives scaleFactor 3, and 3/(3 - 2) = 3.
    ''' </summary>
    Function SampleTruncatedShape(ByRef value As Double, ByRef spread As Double) As Double
        Dim half1, half2, result, ratio, scaleFactor, betaValue, u As Double

        If (value > 1 And spread >= 1) Then
            scaleFactor = (value + value) / (value - 1)
            half1 = spread / 2
            half2 = scaleFactor / 2
            ratio = half1 / (half1 + half2)
            ' A target of half1/(half1 + half2) with offset 0 makes SampleBetaRejection's scale
            ' factor 1, so betaValue is the plain beta draw in (0, 1).
            betaValue = SampleBetaRejection(ratio, half1, half2, 0)
            u = betaValue * scaleFactor / (spread * (1 - betaValue))
        Else
            u = value
        End If
        result = u
        Return (result)
    End Function


    ''' <summary>
    ''' A gamma draw parameterized by mean and standard deviation: scale = sd^2/mean and shape =
    ''' mean/scale. Mean 4 and sd 2 give scale 1 and shape 4. Shape 1 uses -log(u); shapes below and
    ''' above 1 use the two rejection loops, and the standard draw x is multiplied by scale. A
    ''' non-positive sd, or a negative mean making scale negative, leaves x at 0, so the result is
    ''' the shift, 0.
    ''' </summary>
    Function SampleGammaVariate(ByVal mean As Double, ByVal sd As Double) As Double
        Dim shape As Double
        Dim accept As Integer
        Dim scale As Double = 0
        Dim g As Double
        Dim shift As Double = 0
        Dim invShape, bound, e2, result, u1, u2, q As Double
        Dim x As Double = 0
        Dim y As Double = 0

        If (sd > 0) Then
            scale = sd * sd / mean
            shape = mean / scale
            If (scale > 0) Then
                If (shape = 1) Then
                    x = -System.Math.Log(RandomSource.NextUniform())
                Else
                    Dim test As Double
                    If (shape < 1) Then
                        ' Shape below 1: x = E1^(1/shape) from one exponential E1, accepted once
                        ' E1 + E2 >= bound + x for a second exponential E2. bound is (1 -
                        ' shape)*shape^(shape/(1 - shape)), which is 0.25 for shape 0.5.
                        invShape = 1 / shape
                        bound = (1 - shape) * shape ^ (shape / (1 - shape))
                        Do
                            test = -System.Math.Log(RandomSource.NextUniform())
                            e2 = -System.Math.Log(RandomSource.NextUniform())
                            x = test ^ invShape
                        Loop Until (test + e2 >= bound + x)
                    Else
                        ' Shape above 1: g = shape - 1, and invShape holds 3*shape - 0.75 here,
                        ' not a reciprocal. The candidate is x = g + y with y =
                        ' sqrt(invShape/q)*(u1 - 0.5). Shape 4 gives g 3 and invShape 11.25, and a
                        ' negative x is rejected at once.
                        g = shape - 1
                        invShape = 3 * shape - 0.75
                        Do
                            u1 = RandomSource.NextUniform()
                            u2 = RandomSource.NextUniform()
                            q = u1 * (1 - u1)
                            y = System.Math.Sqrt(System.Math.Abs(invShape / q)) * (u1 - 0.5)
                            x = g + y
                            If (x < 0) Then
                                accept = 0
                            Else
                                test = 64 * q * q * q * u2 * u2
                                ' CInt of True is -1, so accept is -1 or 0, and Not accept is
                                ' nonzero only when the quick test failed. The log test then
                                ' decides, and 0 repeats the loop.
                                accept = CInt(test <= 1 - 2 * y * y / x)
                                If (Not accept) Then
                                    accept = CInt(System.Math.Log(test) <= 2 * (g * System.Math.Log(x / g) - y))
                                End If
                            End If
                        Loop While (accept = 0)
                    End If
                End If
            End If
        End If

        y = x * scale + shift
        result = y
        Return (result)
    End Function


    ''' <summary>
    ''' The same gamma generator, with shape and scale given directly instead of derived from a mean
    ''' and sd. The draw is x*scale + shift, so shape 2, scale 3 and shift 0 average 6. A
    ''' non-positive shape or scale returns shift.
    ''' </summary>
    Function SampleGammaScaled(ByRef shape As Double, ByRef scale As Double, ByRef shift As Double) As Double
        Dim accept As Integer
        Dim g, invShape, bound, e2, result, u1, u2, q As Double
        Dim x As Double = 0
        Dim y As Double = 0

        If (shape > 0) Then
            If (scale > 0) Then
                If (shape = 1) Then
                    x = -System.Math.Log(RandomSource.NextUniform())
                Else
                    Dim test As Double
                    If (shape < 1) Then
                        invShape = 1 / shape
                        bound = (1 - shape) * shape ^ (shape / (1 - shape))
                        Do
                            test = -System.Math.Log(RandomSource.NextUniform())
                            e2 = -System.Math.Log(RandomSource.NextUniform())
                            x = test ^ invShape
                        Loop Until (test + e2 >= bound + x)
                    Else
                        g = shape - 1
                        invShape = 3 * shape - 0.75
                        Do
                            u1 = RandomSource.NextUniform()
                            u2 = RandomSource.NextUniform()
                            q = u1 * (1 - u1)
                            y = System.Math.Sqrt(System.Math.Abs(invShape / q)) * (u1 - 0.5)
                            x = g + y
                            If (x < 0) Then
                                accept = 0
                            Else
                                test = 64 * q * q * q * u2 * u2
                                accept = CInt(test <= 1 - 2 * y * y / x)
                                If (Not accept) Then
                                    accept = CInt(System.Math.Log(test) <= 2 * (g * System.Math.Log(x / g) - y))
                                End If
                            End If
                        Loop While (accept = 0)
                    End If
                End If
            End If
        End If

        y = x * scale + shift
        result = y
        Return (result)
    End Function


    ''' <summary>
    ''' The same gamma generator, with scale set to (mean - shift)/shape so the draws average mean.
    ''' Mean 10, shift 4 and shape 2 give scale 3 and an average of 4 + 2*3 = 10. A mean at or below
    ''' the shift, or a non-positive shape, returns shift.
    ''' </summary>
    Function SampleShiftedGamma(ByRef mean As Double, ByRef shape As Double, ByRef shift As Double) As Double
        Dim accept As Integer
        Dim scale As Double = 0
        Dim g, invShape, bound, e2, result, u1, u2, q As Double
        Dim x As Double = 0
        Dim y As Double = 0

        If (shape > 0) Then
            scale = (mean - shift) / shape
            If (scale > 0) Then
                If (shape = 1) Then
                    x = -System.Math.Log(RandomSource.NextUniform())
                Else
                    Dim test As Double
                    If (shape < 1) Then
                        invShape = 1 / shape
                        bound = (1 - shape) * shape ^ (shape / (1 - shape))
                        Do
                            test = -System.Math.Log(RandomSource.NextUniform())
                            e2 = -System.Math.Log(RandomSource.NextUniform())
                            x = test ^ invShape
                        Loop Until (test + e2 >= bound + x)
                    Else
                        g = shape - 1
                        invShape = 3 * shape - 0.75
                        Do
                            u1 = RandomSource.NextUniform()
                            u2 = RandomSource.NextUniform()
                            q = u1 * (1 - u1)
                            y = System.Math.Sqrt(System.Math.Abs(invShape / q)) * (u1 - 0.5)
                            x = g + y
                            If (x < 0) Then
                                accept = 0
                            Else
                                test = 64 * q * q * q * u2 * u2
                                accept = CInt(test <= 1 - 2 * y * y / x)
                                If (Not accept) Then
                                    accept = CInt(System.Math.Log(test) <= 2 * (g * System.Math.Log(x / g) - y))
                                End If
                            End If
                        Loop While (accept = 0)
                    End If
                End If
            End If
        End If

        y = x * scale + shift
        result = y
        Return (result)
    End Function


    ''' <summary>
    ''' An inverse-transform draw location - scale*log(-log u). The scale is sd times
    ''' 0.77969801233676, and the location is moved down by 0.5772156649015329*scale. As a result,
    ''' location + 0.5772156649015329*scale, the quantity DistributionMean case 23 uses, equals the
    ''' given mean.
    ''' </summary>
    Function SampleGumbel(ByRef mean As Double, ByRef sd As Double) As Double
        Dim location As Double
        Dim scale As Double = sd * 0.77969801233676
        location = mean - 0.5772156649015329 * scale
        Dim u As Double = RandomSource.NextUniform()
        Return location - scale * System.Math.Log(-System.Math.Log(u))
    End Function


    ''' <summary>
    ''' The same inverse transform with location and scale given directly. u = 0.5 gives location -
    ''' scale*log(log 2), about location + 0.3665*scale.
    ''' </summary>
    Function SampleGumbelScaled(ByRef location As Double, ByRef scale As Double) As Double
        Dim u As Double = RandomSource.NextUniform()
        Return location - scale * System.Math.Log(-System.Math.Log(u))
    End Function


    ''' <summary>
    ''' Turns a standard deviation into the scale for SampleLaplaceShift by dividing it by
    ''' Globals.SqrtOfTwo.
    ''' </summary>
    Function SampleLaplace(ByRef location As Double, ByRef sd As Double) As Double
        Dim scale As Double = sd / Globals.SqrtOfTwo
        Return SampleLaplaceShift(location, scale)
    End Function


    ''' <summary>
    ''' An inverse-transform draw: u is centred on 0, its sign picks the side of location, and
    ''' -log(1 - 2|u|) gives the distance in units of scale. A raw uniform of 0.75 gives u 0.25 and
    ''' -log 0.5, about 0.693, so the result is location + 0.693*scale. A raw 0.5 returns location.
    ''' </summary>
    Function SampleLaplaceShift(ByRef location As Double, ByRef scale As Double) As Double
        Dim result, sign As Double
        Dim u As Double = RandomSource.NextUniform() - 0.5
        sign = 1
        If (u < 0) Then
            sign = -1
        End If
        Dim value As Double = location - scale * sign * System.Math.Log(1 - 2 * System.Math.Abs(u))
        result = value
        Return (result)
    End Function


    ''' <summary>
    ''' Transforms one standard normal z by a skew parameter g and a tail parameter h. It then
    ''' standardizes with offset and spreadT so the result equals location + scale*(y -
    ''' offset)/spreadT. h is clamped: values of 0 or less become 0, and values of 0.5 or more
    ''' become 0.49. With g 0 and h 0 the result is location + scale*z, which is 11 for location 10,
    ''' scale 2 and z 0.5.
    ''' </summary>
    Function SampleLognormalMoments(ByRef location As Double, ByRef scale As Double, ByRef skewParm As Double, ByRef tailParm As Double) As Double
        Dim result, factor, shift, gSq, expA, expB, expC As Double
        Dim h As Double = tailParm
        If (tailParm <= 0) Then
            h = 0
        End If
        If (tailParm >= 0.5) Then
            h = 0.49
        End If
        Dim hAdj, offset, spreadT, y, z As Double
        z = NextNormal(1)

        If (skewParm = 0) Then
            If (h = 0) Then
                offset = 0
                spreadT = 1
                y = z
            Else
                offset = 0
                ' Skew 0 with h above 0: y = z*exp(h z^2/2) and spreadT = |1 - 2h|^(-3/4), about
                ' 1.182 for h = 0.1.
                spreadT = System.Math.Abs(1 - h - h) ^ 1.5
                spreadT = System.Math.Sqrt(1 / spreadT)
                y = z * System.Math.Exp(h * z * z / 2)
            End If
        Else
            gSq = skewParm * skewParm
            If (h = 0) Then
                ' Skew only: y = (exp(g z) - 1)/g, offset = (exp(g^2/2) - 1)/g and spreadT =
                ' sqrt(exp(g^2)(exp(g^2) - 1))/|g|. g = 1 gives offset about 0.6487 and spreadT
                ' about 2.1612.
                offset = (System.Math.Exp(gSq / 2) - 1) / skewParm
                spreadT = System.Math.Exp(gSq)
                spreadT = spreadT * (spreadT - 1) / gSq
                spreadT = System.Math.Sqrt(System.Math.Abs(spreadT))
                y = (System.Math.Exp(skewParm * z) - 1) / skewParm
            Else
                ' Skew and tail together: the same y multiplied by exp(h z^2/2), with offset and
                ' spreadT built from hAdj = 1 - 2h. Abs keeps the square-root arguments
                ' non-negative.
                hAdj = 1 - h - h
                expA = System.Math.Exp(gSq / (1 + hAdj))
                expB = System.Math.Exp(2 * gSq / hAdj)
                expC = System.Math.Exp(gSq / (2 * hAdj))
                offset = (expA - 1) / (skewParm * System.Math.Sqrt(1 - h))
                spreadT = (expB - 2 * expC + 1) / gSq
                spreadT = spreadT / System.Math.Sqrt(System.Math.Abs(hAdj)) - offset * offset
                spreadT = System.Math.Sqrt(System.Math.Abs(spreadT))
                y = (System.Math.Exp(skewParm * z) - 1) / skewParm * System.Math.Exp(h * z * z / 2)
            End If
        End If

        ' factor and shift fold the standardization into one linear map: shift + factor*y equals
        ' location + scale*(y - offset)/spreadT.
        factor = scale / spreadT
        shift = location - factor * offset
        y = shift + factor * y

        result = y
        Return (result)
    End Function


    ''' <summary>
    ''' Takes the mean and standard deviation of the result itself and converts them to log-scale
    ''' values. logSd = sqrt(log(sd^2 + mean^2) - 2 log mean) and mu = log mean - logSd^2/2. Mean 1
    ''' and sd 1 give logSd = sqrt(log 2), about 0.8326, and mu about -0.3466. A non-positive mean
    ''' or sd returns 1 without a draw.
    ''' </summary>
    Function SampleLognormal(ByRef mean As Double, ByRef sd As Double) As Double
        Dim result As Double

        If (mean <= 0 Or sd <= 0) Then
            result = 1
        Else
            Dim logMean As Double = System.Math.Log(mean)
            Dim mu As Double
            Dim logSd As Double = System.Math.Sqrt(System.Math.Abs(System.Math.Log(sd * sd + mean * mean) - 2 * logMean))
            mu = logMean - logSd * logSd / 2
            Dim value As Double
            value = mu + logSd * NextNormal(1)
            ' Exponents of 70 or more are capped at exp(70), as in SampleLognormalShift and the
            ' ForceExp transform.
            If (value < 70) Then
                result = System.Math.Exp(value)
            Else
                result = System.Math.Exp(70)
            End If
        End If
        Return (result)
    End Function


    ''' <summary>
    ''' Takes mu and sigma on the log scale directly, so the result is exp(mu + sigma*z). A
    ''' non-positive sigma returns 1 without a draw.
    ''' </summary>
    Function SampleLognormalShift(ByRef logMean As Double, ByRef logSd As Double) As Double
        Dim result As Double

        If (logSd <= 0) Then
            result = 1
        Else
            Dim mu As Double = logMean
            Dim sigma As Double = logSd
            Dim value As Double
            value = mu + sigma * NextNormal(1)
            If (value < 70) Then
                result = System.Math.Exp(value)
            Else
                result = System.Math.Exp(70)
            End If
        End If
        Return (result)
    End Function


    ''' <summary>
    ''' An inverse-transform draw location + scale*log(u/(1 - u)) with scale = sd*0.551328895421792.
    ''' u = 0.5 returns location exactly, and the draws are symmetric about it.
    ''' </summary>
    Function SampleLogistic(ByRef location As Double, ByRef sd As Double) As Double
        Dim scale As Double = sd * 0.551328895421792
        Dim u As Double = RandomSource.NextUniform()
        Return location + scale * System.Math.Log(u / (1 - u))
    End Function


    ''' <summary>
    ''' The same inverse transform with the scale given directly. u = 0.75 gives location +
    ''' scale*log 3, about location + 1.0986*scale.
    ''' </summary>
    Function SampleLogisticShift(ByRef location As Double, ByRef scale As Double) As Double
        Dim u As Double = RandomSource.NextUniform()
        Return location + scale * System.Math.Log(u / (1 - u))
    End Function


    ''' <summary>
    ''' Returns a 1-based index chosen with probability |weights(i)|/sum. The weights are made
    ''' absolute and normalized in place, so the caller's array is changed. Weights (1, 3) become
    ''' (0.25, 0.75); u = 0.3 passes 0.25 and stops at 1.0, giving 2. If every weight is zero the
    ''' running sum stays 0, and unless u is 0 the default, count, is returned.
    ''' </summary>
    Function SampleCategoryIndex(ByRef count As Integer, ByRef weights() As Double) As Double
        Dim i As Integer
        Dim cumulative As Double
        Dim total As Double = 0
        Dim u, selected As Double

        For i = 1 To count
            weights(i) = System.Math.Abs(weights(i))
            total = total + weights(i)
        Next i

        ' Prevents a division by zero; with total set to 1, the zero weights stay zero.
        If (total <= 0) Then total = 1

        u = RandomSource.NextUniform()
        cumulative = 0
        ' Defaulting to the last index covers rounding that leaves the final running sum just
        ' below u.
        selected = count

        For i = 1 To count
            weights(i) = weights(i) / total
            cumulative = cumulative + weights(i)
            If (cumulative >= u) Then
                selected = i
                Exit For
            End If
        Next i
        Return (selected)
    End Function


    ''' <summary>
    ''' Returns one draw of the whole mixture. The chosen component's distributions are sampled,
    ''' scaled by Coef and combined with the opt rules described in ComputeMixtureMean. The sum then
    ''' passes through the enabled transforms in a fixed order: log of the absolute value, square
    ''' root of the absolute value, capped exp, absolute value, then rounding. With no components
    ''' the loop never runs, and the function returns 0.
    ''' </summary>
    Function SampleMixture(ByRef data As PairwiseComparison.SimDataType) As Double
        '       one random number selects the component to sample
        '       and each distribution of that component is then sampled

        Dim NDist As Integer
        Dim i, p, NParms As Integer
        Dim cumulative, u As Double
        Dim terms() As Double
        Dim values() As Double
        Dim total As Double

        total = 0

        u = RandomSource.NextUniform()
        '       first select the component
        '       evaluate the components cumulative distribution until the cdf >= u
        cumulative = 0
        ' The component is the first whose running sum of Prob exceeds u, so Prob must already
        ' be set by NormalizeWeights. If the sum never exceeds u, the last component is
        ' sampled.
        For NDist = 1 To data.NComps
            ' Because the test is strictly greater than u, a component with Prob 0 is picked only
            ' as the last one.
            cumulative = cumulative + data.Comp(NDist).Prob
            If ((cumulative > u Or NDist = data.NComps)) Then
                NParms = data.Comp(NDist).NDist
                ReDim values(NParms)
                ReDim terms(NParms)
                For i = 1 To NParms
                    values(i) = SampleDistribution(data.Comp(NDist).Dist(i))
                    values(i) = data.Comp(NDist).Dist(i).Coef * values(i)
                Next i
                p = 1
                terms(p) = values(1)
                For i = 2 To NParms
                    Select Case data.Comp(NDist).Dist(i).opt
                        Case 3
                            terms(p) = terms(p) * values(i)
                        Case 4
                            If (values(i) <> 0) Then terms(p) = terms(p) / values(i)
                        Case 2
                            p = p + 1
                            terms(p) = -values(i)
                        Case Else
                            p = p + 1
                            terms(p) = values(i)
                    End Select
                Next i

                total = 0
                For i = 1 To p
                    total = total + terms(i)
                Next i

                ' A zero sum would make Log return negative infinity, so log(1e-20), about -46.05,
                ' is used instead.
                If (data.ForceLog) Then
                    If (total = 0) Then
                        total = Math.Log(1.0E-20)
                    Else
                        total = Math.Log(System.Math.Abs(total))
                    End If
                End If
                If (data.ForceSQR) Then total = System.Math.Sqrt(System.Math.Abs(total))
                If (data.ForceExp) Then
                    If (total < 70) Then
                        total = System.Math.Exp(total)
                    Else
                        total = System.Math.Exp(70)
                    End If
                End If
                If (data.ForcePositive) Then total = System.Math.Abs(total)
                ' Rounds half away from zero: 2.5 gives 3, -2.5 gives -3 and -2.3 gives -2. Int
                ' floors, so negative values are rounded on their magnitude and the sign is
                ' restored.
                If (data.ForceInteger) Then
                    If (total > 0) Then
                        total = Int(total + 0.5)
                    Else
                        total = -Int(System.Math.Abs(total) + 0.5)
                    End If
                End If
                SampleMixture = total
                Exit Function
            End If
        Next NDist
    End Function

    ''' <summary>
    ''' Returns a standard normal value by one of three methods chosen by gen; any other gen returns
    ''' 0. The Static pair keeps the unused second value of method 1 between calls and is shared by
    ''' every caller. Setting Globals.CheckGen clears that cache once, so the next method 1 call
    ''' starts a fresh pair.
    ''' </summary>
    Function NextNormal(ByRef gen As Integer) As Double
        '       gen selects the method used to generate a standard normal value
        Dim result, sel, tailStart, bound, envelope, radius, angle, u1, u2, value, firstValue, density As Double
        Static DoSecondNumber As Integer
        Static SecondValue As Double

        If (Globals.CheckGen) Then
            DoSecondNumber = 0
            Globals.CheckGen = False
        End If
        value = 0
        Select Case gen
            Case 0
                ' Method 0 also clears any cached method 1 value.
                DoSecondNumber = 0
                Dim u As Double = RandomSource.NextUniform()
                value = DistributionFunctions.InverseNormalNewtonRefined(u)

            Case 1
                '       Box-Muller transformation, the second value is kept for the next call
                If (DoSecondNumber = 0) Then
                    ' radius = sqrt(2|log u|). The cosine and sine of one angle give two values
                    ' from one pair of uniforms, so every second call draws no random number.
                    radius = System.Math.Abs(System.Math.Log(RandomSource.NextUniform()))
                    radius = System.Math.Sqrt(radius + radius)
                    angle = 6.28318530717958 * RandomSource.NextUniform()
                    firstValue = radius * System.Math.Cos(angle)
                    SecondValue = radius * System.Math.Sin(angle)
                    value = firstValue
                    DoSecondNumber = 1
                Else
                    value = SecondValue
                    DoSecondNumber = 0
                End If

            Case 2
                ' Method 2 splits on sel into four regions with fixed thresholds. Only the third
                ' and fourth regions loop; the first uses two extra uniforms and the second uses
                ' one.
                sel = RandomSource.NextUniform()
                tailStart = 4.5
                bound = 1.5
                If (sel <= 0.8638) Then
                    u1 = RandomSource.NextUniform() * 2 - 1
                    u2 = RandomSource.NextUniform() * 2 - 1
                    value = 2.31535088888889 * sel - 1 + u1 + u2
                ElseIf (sel <= 0.9745) Then
                    u1 = RandomSource.NextUniform()
                    value = bound * (u1 - 1 + 9.0334237777777 * (sel - 0.8638))
                ElseIf (sel < 0.9973002) Then
                    '                   middle of the distribution
                    Do
                        value = RandomSource.NextUniform() * 6 - 3
                        sel = RandomSource.NextUniform()
                        u1 = System.Math.Abs(value)
                        u2 = 6.63133333333333 * (2 - u1) ^ 2
                        envelope = 0
                        If (u1 < bound) Then
                            envelope = 6.04328099999999 * (bound - u1)
                        End If
                        If (u1 < 1) Then
                            envelope = envelope + 13.2626678888889 * (3 - u1 * u1) - u2
                        End If
                        density = 49.0024445555555 * System.Math.Exp(-u1 * u1 / 2) - envelope - u2
                    Loop Until (sel <= density)
                Else
                    '       tails of the distribution
                    Do
                        u1 = RandomSource.NextUniform()
                        u2 = RandomSource.NextUniform()
                        ' value is at least 4.5 and is accepted when value*u1^2 < 4.5. The output
                        ' sqrt(2*value) is therefore at least 3, with its sign set by which side
                        ' of 0.998650111111111 sel fell.
                        value = tailStart - System.Math.Log(u2)
                        density = value * u1 * u1
                    Loop Until (density < tailStart)
                    value = System.Math.Sqrt(System.Math.Abs(2 * value)) * System.Math.Sign(sel - 0.998650111111111)
                End If
        End Select

        result = value
        Return (result)
    End Function


    ''' <summary>
    ''' Passes one uniform and df to DistributionFunctions.PoissonQuantile. A df of 0 or less
    ''' returns 0, though the uniform is still consumed.
    ''' </summary>
    Function SampleChiSquared(ByRef df As Double) As Double
        Dim u As Double = RandomSource.NextUniform()
        Dim value As Double = 0
        If (df > 0) Then value = DistributionFunctions.PoissonQuantile(0, u, df)

        Return value
    End Function

    ''' <summary>
    ''' Fills target(1..size) by taking each entry from source(1..count) at an index from
    ''' RandomSource.NextIndex, independently. Values can therefore repeat and some can be left out.
    ''' target is reallocated, and source is not changed.
    ''' </summary>
    Sub ReorderByIndex(ByRef count As Integer, ByRef size As Integer, ByRef source As Double(), ByRef target As Double())
        '       select size values from the first count values
        Dim i, j As Integer

        ReDim target(size)
        For j = 1 To size
            i = RandomSource.NextIndex(1, count)
            target(j) = source(i)
        Next j

    End Sub


    ''' <summary>
    ''' Builds a draw from a symmetric beta B with both shapes degrees/2 as sqrt(degrees)*(B -
    ''' 0.5)/sqrt(B(1 - B)), then adds location. Degrees 4 and B 0.75 give 2*0.25/0.433, about
    ''' 1.155. Non-positive degrees, or B equal to 0 or 1, return location.
    ''' </summary>
    Function SampleNormalScaled(ByRef location As Double, ByRef degrees As Double) As Double
        Dim halfDf, half, result, betaValue, w As Double

        If (degrees <= 0) Then
            w = 0
        Else
            halfDf = degrees / 2
            half = 0.5
            ' Target 0.5 with equal shapes makes SampleBetaRejection's scale factor 1, so
            ' betaValue is the raw beta draw.
            betaValue = SampleBetaRejection(half, halfDf, halfDf, 0)
            w = System.Math.Sqrt(System.Math.Abs(betaValue * (1 - betaValue)))
            If (w <= 0) Then
                w = 0
            Else
                w = System.Math.Sqrt(degrees) * (betaValue - 0.5) / w
            End If
        End If
        result = w + location

        Return result

    End Function


    ''' <summary>
    ''' Finds the exponent with BrentSolver.SolveConfidenceLimit, passing coefs (0, scale, shape), a
    ''' search range of 0 to 100 with 0.00001 tolerances, and the iteration limits. The draw
    ''' adjScale*(-log(1 - u))^(1/root) averages adjScale times gamma(1 + 1/root), so scale is
    ''' divided by exp(LogGamma(1 + 1/root)). A zero root, or a log value of 100 or more, leaves the
    ''' raw uniform u as the result.
    ''' </summary>
    Function SampleWeibull(ByRef scale As Double, ByRef shape As Double) As Double
        Dim coefs() As Double
        Dim root, adjScale, logGam, result As Double
        Dim u As Double = RandomSource.NextUniform()
        Dim value As Double = u
        Dim maxIt, lowerBound As Integer
        Dim lowTol, upperBound, upTol As Double
        Dim maxIter As Integer

        ReDim coefs(2)
        coefs(0) = 0
        coefs(1) = scale
        coefs(2) = shape

        maxIt = 33
        lowerBound = 0
        lowTol = 0.00001
        upperBound = 100
        upTol = 0.00001
        maxIter = 100

        root = BrentSolver.SolveConfidenceLimit(maxIt, lowerBound, lowTol, upperBound, upTol, coefs, maxIter)
        ' Option Strict Off lets the Double root be tested as a Boolean, so any nonzero root
        ' passes.
        If (root) Then
            ' upTol is reused here as the argument 1 + 1/root, since its tolerance value is no
            ' longer needed after the solver call.
            upTol = 1 + (1 / root)
            logGam = MathHelper.LogGamma(upTol)
            If (logGam < 100) Then
                logGam = System.Math.Exp(logGam)
                adjScale = scale / logGam
                value = adjScale * System.Math.Pow(-System.Math.Log(1 - u), 1 / root)
            End If
        End If
        result = value
        Return (result)

    End Function


    ''' <summary>
    ''' A draw with the exponent given directly and a location: location + adjScale*(-log(1 -
    ''' u))^(1/shape), with adjScale = (scale - location)/exp(LogGamma(1 + 1/shape)). Shape 1 and
    ''' location 0 reduce this to scale times an exponential. A zero shape, tested as a Boolean, or
    ''' a log value of 100 or more returns u unchanged.
    ''' </summary>
    Function SampleWeibullShifted(ByRef scale As Double, ByRef shape As Double, ByRef location As Double) As Double
        Dim adjScale, logGam, result As Double
        Dim u As Double = RandomSource.NextUniform()
        Dim value As Double = u

        If (shape) Then
            Dim arg As Double = 1 + (1 / shape)
            logGam = MathHelper.LogGamma(arg)

            If (logGam < 100) Then
                logGam = System.Math.Exp(logGam)
                adjScale = (scale - location) / logGam
                value = location + adjScale * System.Math.Pow(-System.Math.Log(1 - u), 1 / shape)
            End If
        End If

        result = value
        Return (result)

    End Function


    ''' <summary>
    ''' A plain inverse-transform draw scale*(-log u)^(1/shape), whose mean is the one
    ''' DistributionMean case 22 computes. A non-positive shape or scale returns 1 without a draw.
    ''' Shape 1 and scale 2 give draws averaging 2.
    ''' </summary>
    Function SampleWeibullSimple(ByRef shape As Double, ByRef scale As Double) As Double
        Dim result As Double

        If (shape > 0 And scale > 0) Then
            Dim u As Double = RandomSource.NextUniform()
            result = scale * System.Math.Pow(-System.Math.Log(u), (1 / shape))
        Else
            result = 1
        End If
        Return (result)
    End Function


    ''' <summary>
    ''' Numeric text is stored as a literal: DType 0, with D from MathHelper.ToNumber. Otherwise the
    ''' trimmed text is compared with each single character of parms.Parms. A match records its
    ''' 1-based position in DType and sets P(position) = 1, which ParseSpec later collects into
    ''' Used. With Parms "ABC", text "B" gives DType 2. Text matching neither leaves value
    ''' unchanged, and text longer than one character can never match.
    ''' </summary>
    Sub ParseParameter(ByRef parms As PairwiseComparison.SimParmsType, ByRef parmText As String, ByRef value As PairwiseComparison.TextNumberType)
        '       convert the parameter text into the parameter index
        Dim i As Integer
        Dim text As String

        text = Trim(parmText)
        If (IsNumeric(text)) Then
            value.DType = 0
            value.D = MathHelper.ToNumber(text)
            Exit Sub
        End If
        For i = 1 To parms.LenParms
            If (text = Mid(parms.Parms, i, 1)) Then
                value.DType = i
                parms.P(i) = 1
                Exit Sub
            End If
        Next i
    End Sub


    ''' <summary>
    ''' Parses the upper-cased specification in four passes: component weights, coefficient-prefixed
    ''' pieces, the distribution and parameters of each piece, and the list of parameter names used.
    ''' errorCode 2 means an empty specification; 3 means a non-numeric coefficient or a piece with
    ''' no parameters; 1 means a piece without the expected delimiter. On any error the routine
    ''' exits at once, leaving data partly filled. data.P.Parms must hold the one-character
    ''' parameter names before the call.
    ''' </summary>
    Sub ParseSpec(ByRef ImpVrbl As String, ByRef data As PairwiseComparison.SimDataType, ByRef errorCode As Integer, ByRef etext As String)
        Dim components(), pieces() As String
        Dim coefText As String
        Dim optType As Integer
        Dim p, compText, ch, prefix, firstChar, distText, weightText As String
        Dim compIdx, idx, parmIdx, distCount, inBracket, charIdx, mPos, specLen, textLen, prefixLen, nParts, pieceCount, flag As Integer

        p = UCase(Trim(ImpVrbl))
        errorCode = 0

        If (Len(p) = 0) Then
            errorCode = 2
            etext = StringTable.GetResourceString(328413)
            Exit Sub
        End If

        ' Fixed text substitutions from the string table normalize the text before parsing. They
        ' run in order, so a later replacement can act on text produced by an earlier one.
        p = NumberFormatter.ReplaceText(p, StringTable.GetResourceString(271815), StringTable.GetResourceString(71756))
        p = NumberFormatter.ReplaceText(p, StringTable.GetResourceString(327906), StringTable.GetResourceString(39634))
        p = NumberFormatter.ReplaceText(p, StringTable.GetResourceString(304762), StringTable.GetResourceString(39297))
        p = NumberFormatter.ReplaceText(p, StringTable.GetResourceString(328476), StringTable.GetResourceString(39634))
        p = NumberFormatter.ReplaceText(p, StringTable.GetResourceString(71072), StringTable.GetResourceString(39634))
        p = NumberFormatter.ReplaceText(p, StringTable.GetResourceString(328481), StringTable.GetResourceString(39297))
        p = NumberFormatter.ReplaceText(p, StringTable.GetResourceString(39297), StringTable.GetResourceString(328486))
        p = NumberFormatter.ReplaceText(p, StringTable.GetResourceString(304762), StringTable.GetResourceString(39297))
        p = NumberFormatter.ReplaceText(p, StringTable.GetResourceString(271815), StringTable.GetResourceString(71756))
        p = Trim(p)
        ' UseMult is set when either of two string-table characters appears anywhere in the text;
        ' ComputeMixtureMean then estimates the mean by simulation.
        If (InStr(p, StringTable.GetResourceString(81221)) Or InStr(p, StringTable.GetResourceString(117095))) Then
            data.UseMult = 1
        Else
            data.UseMult = 0
        End If

        '       Create array where each element is a component
        SplitComponents(p, data.NComps, components)

        ' LenParms and P are sized from the name string, so ParseParameter can flag names by
        ' position.
        data.P.LenParms = Len(data.P.Parms)
        ReDim data.P.P(data.P.LenParms)

        ReDim data.Comp(data.NComps)

        distCount = 0

        For compIdx = 1 To data.NComps
            compText = components(compIdx)
            '           determine the component weight
            data.Comp(compIdx).V = ""
            weightText = ""
            textLen = Len(compText)

            ' Characters between the two string-table delimiters form the weight text, and
            ' everything else stays in V; the delimiters themselves are dropped. A missing weight
            ' falls back to a default text from the string table before ParseParameter reads it.
            inBracket = 0
            For idx = 1 To textLen
                ch = Mid(compText, idx, 1)
                If (ch = StringTable.GetResourceString(328491)) Then
                    inBracket = 1
                    flag = 1
                ElseIf (ch = StringTable.GetResourceString(154170)) Then
                    inBracket = 0
                    flag = 1
                Else
                    flag = 0
                End If

                If (flag = 0) Then
                    If (inBracket = 1) Then
                        weightText = weightText + ch
                    Else
                        data.Comp(compIdx).V = data.Comp(compIdx).V + ch
                    End If
                End If
            Next idx
            weightText = Trim(weightText)
            If (Len(weightText) = 0) Then
                weightText = StringTable.GetResourceString(21503)
            End If
            ParseParameter(data.P, weightText, data.Comp(compIdx).Weight)
            data.Comp(compIdx).V = Trim(data.Comp(compIdx).V)
        Next compIdx

        For compIdx = 1 To data.NComps
            compText = data.Comp(compIdx).V
            textLen = Len(compText)
            If (textLen > 0) Then
                ReDim pieces(textLen)

                ' Splits V into pieces, ending a piece after each string-table separator character
                ' unless it is the last character; the separator stays at the end of its piece.
                ' pieces is sized to the text length, the largest number of pieces possible.
                pieceCount = 1
                pieces(pieceCount) = ""
                flag = 0

                For idx = 1 To textLen
                    ch = Mid(compText, idx, 1)
                    pieces(pieceCount) = pieces(pieceCount) + ch
                    If (ch = StringTable.GetResourceString(39297) AndAlso idx < textLen) Then
                        pieceCount = pieceCount + 1
                        pieces(pieceCount) = ""
                    End If
                Next idx
                ' NDist and Dist are sized from the piece count, so each piece becomes one
                ' distribution, in order.
                data.Comp(compIdx).NDist = pieceCount
                ReDim data.Comp(compIdx).Dist(pieceCount)
                For idx = 1 To pieceCount
                    pieces(idx) = Trim(pieces(idx))
                    data.Comp(compIdx).Dist(idx).V = pieces(idx)
                    textLen = Len(pieces(idx))
                    prefix = ""
                    distText = ""
                    flag = 0
                    If (textLen > 0) Then
                        ' Characters before the first one found in the two Case lists form the
                        ' prefix. flag is not reset inside the loop, so that character and
                        ' everything after it go to distText.
                        For charIdx = 1 To textLen
                            ch = Mid(pieces(idx), charIdx, 1)
                            Select Case ch
                                Case StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465),
                                     StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833),
                                     StringTable.GetResourceString(276833), StringTable.GetResourceString(271088), StringTable.GetResourceString(178762),
                                     StringTable.GetResourceString(74384), StringTable.GetResourceString(86682), StringTable.GetResourceString(247314),
                                     StringTable.GetResourceString(323506), StringTable.GetResourceString(124827), StringTable.GetResourceString(65268),
                                     StringTable.GetResourceString(276839), StringTable.GetResourceString(276842)
                                    flag = 1
                                Case StringTable.GetResourceString(3428), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094),
                                     StringTable.GetResourceString(276830), StringTable.GetResourceString(276836), StringTable.GetResourceString(271078),
                                     StringTable.GetResourceString(276845), StringTable.GetResourceString(328494), StringTable.GetResourceString(328497),
                                     StringTable.GetResourceString(276848)
                                    flag = 1
                            End Select
                            If (flag = 0) Then
                                prefix = prefix + ch
                            Else
                                distText = distText + ch
                            End If
                        Next charIdx
                        prefix = Trim(prefix)
                        distText = Trim(distText)
                        '               number coef
                        If (prefix = "") Then prefix = StringTable.GetResourceString(21503)
                        ' The first character of the prefix selects the opt code, and the rest of
                        ' the prefix, or a default text, becomes the coefficient. An empty prefix
                        ' has already been given a default from the string table. A first
                        ' character matching none of the cases gives opt 3, with the whole prefix
                        ' as the coefficient.
                        prefixLen = Len(prefix)
                        If (prefixLen > 0) Then
                            ch = Left(prefix, 1)
                            coefText = ""
                            Select Case ch
                                Case StringTable.GetResourceString(168505)
                                    If (prefixLen = 1) Then
                                        optType = 1
                                        coefText = StringTable.GetResourceString(328500)
                                    Else
                                        optType = 1
                                        coefText = prefix
                                    End If
                                Case StringTable.GetResourceString(81221)
                                    optType = 3
                                    If (prefixLen = 1) Then
                                        coefText = StringTable.GetResourceString(21503)
                                    Else
                                        coefText = Right(prefix, prefixLen - 1)
                                    End If

                                Case StringTable.GetResourceString(117095)
                                    optType = 4
                                    If (prefixLen = 1) Then
                                        coefText = StringTable.GetResourceString(21503)
                                    Else
                                        coefText = Right(prefix, prefixLen - 1)
                                    End If

                                Case StringTable.GetResourceString(268915)
                                    optType = 1
                                    If (prefixLen = 1) Then
                                        coefText = StringTable.GetResourceString(21503)
                                    Else
                                        coefText = Right(prefix, prefixLen - 1)
                                    End If
                                Case Else
                                    optType = 3
                                    coefText = prefix
                            End Select

                        Else
                            optType = 3
                            coefText = StringTable.GetResourceString(21503)
                        End If
                    End If

                    '   coefficients, variables and option type for each distribution in component
                    With data.Comp(compIdx).Dist(idx)
                        ' The coefficient must be numeric; otherwise errorCode 3 is set and
                        ' parsing stops.
                        If (IsNumeric(coefText)) Then
                            .Coef = CDbl(coefText)
                        Else
                            errorCode = 3
                            etext = StringTable.GetResourceString(315409) & coefText
                            Exit Sub
                        End If

                        .V = distText
                        .opt = optType
                    End With
                Next idx
            End If
        Next compIdx


        For compIdx = 1 To data.NComps

            For idx = 1 To data.Comp(compIdx).NDist

                compText = data.Comp(compIdx).Dist(idx).V
                compText = NumberFormatter.ReplaceText(compText, StringTable.GetResourceString(271815), StringTable.GetResourceString(71756))
                compText = Trim(compText)

                ' A piece with no distribution text becomes DistType 1 with the constant 1, so the
                ' piece's value is just its coefficient.
                If (Len(compText) = 0) Then
                    data.Comp(compIdx).Dist(idx).DistType = 1
                    data.Comp(compIdx).Dist(idx).NParms = 1
                    ReDim data.Comp(compIdx).Dist(idx).Parms(1)
                    data.Comp(compIdx).Dist(idx).Parms(1).D = 1
                Else
                    ' mPos is the number of characters before the first string-table delimiter.
                    ' The piece is rejected with errorCode 1 if that delimiter is missing or comes
                    ' first, or if fewer than three characters follow the prefix.
                    mPos = InStr(compText, StringTable.GetResourceString(39634)) - 1
                    specLen = Len(compText)

                    If (mPos <= 0 Or (specLen - mPos) < 3) Then
                        errorCode = 1
                        etext = StringTable.GetResourceString(315409) & compText
                        Exit Sub
                    End If

                    prefix = Left(compText, mPos)
                    firstChar = Left(compText, 1)
                    distText = Right(compText, specLen - mPos)

                    ' Both delimiters are removed before SplitParameters breaks the remaining text
                    ' into parts, reusing the pieces array for the parameter texts.
                    NumberFormatter.RemoveText(distText, StringTable.GetResourceString(39634))
                    NumberFormatter.RemoveText(distText, StringTable.GetResourceString(39297))

                    distText = Trim(distText)
                    nParts = SeriesSpecParser.SplitParameters(distText, pieces)

                    ' The first character picks the DistType and the parameter count, and Parms is
                    ' reallocated to that count so unparsed entries stay 0. Parameters are read
                    ' only when at least that many parts were found, so a short list leaves every
                    ' parameter at 0. DistType 13 takes as many parameters as there are parts.
                    Select Case firstChar
                        Case StringTable.GetResourceString(328494)
                            distCount = distCount + 1
                            data.Comp(compIdx).Dist(idx).NParms = 2
                            ReDim data.Comp(compIdx).Dist(idx).Parms(2)
                            data.Comp(compIdx).Dist(idx).DistType = 25
                            If (nParts >= 2) Then
                                ParseParameter(data.P, pieces(1), data.Comp(compIdx).Dist(idx).Parms(1))
                                ParseParameter(data.P, pieces(2), data.Comp(compIdx).Dist(idx).Parms(2))
                            End If
                        Case StringTable.GetResourceString(328497)
                            distCount = distCount + 1
                            data.Comp(compIdx).Dist(idx).NParms = 2
                            ReDim data.Comp(compIdx).Dist(idx).Parms(2)
                            data.Comp(compIdx).Dist(idx).DistType = 24
                            If (nParts >= 2) Then
                                ParseParameter(data.P, pieces(1), data.Comp(compIdx).Dist(idx).Parms(1))
                                ParseParameter(data.P, pieces(2), data.Comp(compIdx).Dist(idx).Parms(2))
                            End If
                        Case StringTable.GetResourceString(3505)
                            distCount = distCount + 1
                            data.Comp(compIdx).Dist(idx).NParms = 4
                            ReDim data.Comp(compIdx).Dist(idx).Parms(4)
                            data.Comp(compIdx).Dist(idx).DistType = 8
                            If (nParts >= 4) Then
                                ParseParameter(data.P, pieces(1), data.Comp(compIdx).Dist(idx).Parms(1))
                                ParseParameter(data.P, pieces(2), data.Comp(compIdx).Dist(idx).Parms(2))
                                ParseParameter(data.P, pieces(3), data.Comp(compIdx).Dist(idx).Parms(3))
                                ParseParameter(data.P, pieces(4), data.Comp(compIdx).Dist(idx).Parms(4))
                            End If
                        Case StringTable.GetResourceString(3428)
                            distCount = distCount + 1
                            data.Comp(compIdx).Dist(idx).NParms = 4
                            ReDim data.Comp(compIdx).Dist(idx).Parms(4)
                            data.Comp(compIdx).Dist(idx).DistType = 17
                            If (nParts >= 4) Then
                                ParseParameter(data.P, pieces(1), data.Comp(compIdx).Dist(idx).Parms(1))
                                ParseParameter(data.P, pieces(2), data.Comp(compIdx).Dist(idx).Parms(2))
                                ParseParameter(data.P, pieces(3), data.Comp(compIdx).Dist(idx).Parms(3))
                                ParseParameter(data.P, pieces(4), data.Comp(compIdx).Dist(idx).Parms(4))
                            End If
                        Case StringTable.GetResourceString(3485)
                            distCount = distCount + 1
                            data.Comp(compIdx).Dist(idx).NParms = 2
                            ReDim data.Comp(compIdx).Dist(idx).Parms(2)
                            data.Comp(compIdx).Dist(idx).DistType = 6
                            If (nParts >= 2) Then
                                ParseParameter(data.P, pieces(1), data.Comp(compIdx).Dist(idx).Parms(1))
                                ParseParameter(data.P, pieces(2), data.Comp(compIdx).Dist(idx).Parms(2))
                            End If
                        Case StringTable.GetResourceString(276848)
                            distCount = distCount + 1
                            data.Comp(compIdx).Dist(idx).NParms = 2
                            ReDim data.Comp(compIdx).Dist(idx).Parms(2)
                            data.Comp(compIdx).Dist(idx).DistType = 26
                            If (nParts >= 2) Then
                                ParseParameter(data.P, pieces(1), data.Comp(compIdx).Dist(idx).Parms(1))
                                ParseParameter(data.P, pieces(2), data.Comp(compIdx).Dist(idx).Parms(2))
                            End If
                        Case StringTable.GetResourceString(3465)
                            ' DistType 5 draws need SharedCauchy, so its constants are filled here
                            ' before any sampling.
                            InitCauchyConstants()

                            distCount = distCount + 1
                            data.Comp(compIdx).Dist(idx).NParms = 2
                            ReDim data.Comp(compIdx).Dist(idx).Parms(2)
                            data.Comp(compIdx).Dist(idx).DistType = 5
                            If (nParts >= 2) Then
                                ParseParameter(data.P, pieces(1), data.Comp(compIdx).Dist(idx).Parms(1))
                                ParseParameter(data.P, pieces(2), data.Comp(compIdx).Dist(idx).Parms(2))
                            End If
                        Case StringTable.GetResourceString(264510)
                            distCount = distCount + 1
                            data.Comp(compIdx).Dist(idx).NParms = 1
                            ReDim data.Comp(compIdx).Dist(idx).Parms(1)
                            data.Comp(compIdx).Dist(idx).DistType = 9
                            If (nParts >= 1) Then ParseParameter(data.P, pieces(1), data.Comp(compIdx).Dist(idx).Parms(1))
                        Case StringTable.GetResourceString(124839)
                            distCount = distCount + 1
                            data.Comp(compIdx).Dist(idx).NParms = 2
                            ReDim data.Comp(compIdx).Dist(idx).Parms(2)
                            data.Comp(compIdx).Dist(idx).DistType = 12
                            If (nParts >= 2) Then
                                ParseParameter(data.P, pieces(1), data.Comp(compIdx).Dist(idx).Parms(1))
                                ParseParameter(data.P, pieces(2), data.Comp(compIdx).Dist(idx).Parms(2))
                            End If
                        Case StringTable.GetResourceString(124833)
                            distCount = distCount + 1
                            data.Comp(compIdx).Dist(idx).NParms = 2
                            ReDim data.Comp(compIdx).Dist(idx).Parms(2)
                            data.Comp(compIdx).Dist(idx).DistType = 10
                            If (nParts >= 2) Then
                                ParseParameter(data.P, pieces(1), data.Comp(compIdx).Dist(idx).Parms(1))
                                ParseParameter(data.P, pieces(2), data.Comp(compIdx).Dist(idx).Parms(2))
                            End If
                        Case StringTable.GetResourceString(276827)
                            distCount = distCount + 1
                            data.Comp(compIdx).Dist(idx).NParms = 2
                            ReDim data.Comp(compIdx).Dist(idx).Parms(2)
                            data.Comp(compIdx).Dist(idx).DistType = 18
                            If (nParts >= 2) Then
                                ParseParameter(data.P, pieces(1), data.Comp(compIdx).Dist(idx).Parms(1))
                                ParseParameter(data.P, pieces(2), data.Comp(compIdx).Dist(idx).Parms(2))
                            End If
                        Case StringTable.GetResourceString(276833)
                            distCount = distCount + 1
                            data.Comp(compIdx).Dist(idx).NParms = 1
                            ReDim data.Comp(compIdx).Dist(idx).Parms(1)
                            data.Comp(compIdx).Dist(idx).DistType = 1
                            If (nParts >= 1) Then ParseParameter(data.P, pieces(1), data.Comp(compIdx).Dist(idx).Parms(1))
                        Case StringTable.GetResourceString(271088)
                            distCount = distCount + 1
                            data.Comp(compIdx).Dist(idx).NParms = 4
                            ReDim data.Comp(compIdx).Dist(idx).Parms(4)
                            data.Comp(compIdx).Dist(idx).DistType = 0
                            If (nParts >= 4) Then
                                ParseParameter(data.P, pieces(1), data.Comp(compIdx).Dist(idx).Parms(1))
                                ParseParameter(data.P, pieces(2), data.Comp(compIdx).Dist(idx).Parms(2))
                                ParseParameter(data.P, pieces(3), data.Comp(compIdx).Dist(idx).Parms(3))
                                ParseParameter(data.P, pieces(4), data.Comp(compIdx).Dist(idx).Parms(4))
                            End If
                        Case StringTable.GetResourceString(178762)
                            distCount = distCount + 1
                            data.Comp(compIdx).Dist(idx).NParms = nParts
                            ReDim data.Comp(compIdx).Dist(idx).Parms(nParts)
                            data.Comp(compIdx).Dist(idx).DistType = 13
                            For parmIdx = 1 To nParts
                                ParseParameter(data.P, pieces(parmIdx), data.Comp(compIdx).Dist(idx).Parms(parmIdx))
                            Next parmIdx
                        Case StringTable.GetResourceString(74384)
                            distCount = distCount + 1
                            data.Comp(compIdx).Dist(idx).NParms = 2
                            ReDim data.Comp(compIdx).Dist(idx).Parms(2)
                            data.Comp(compIdx).Dist(idx).DistType = 2
                            If (nParts >= 2) Then
                                ParseParameter(data.P, pieces(1), data.Comp(compIdx).Dist(idx).Parms(1))
                                ParseParameter(data.P, pieces(2), data.Comp(compIdx).Dist(idx).Parms(2))
                            End If
                        Case StringTable.GetResourceString(86682)
                            distCount = distCount + 1
                            data.Comp(compIdx).Dist(idx).NParms = 1
                            ReDim data.Comp(compIdx).Dist(idx).Parms(1)
                            data.Comp(compIdx).Dist(idx).DistType = 7
                            If (nParts >= 1) Then ParseParameter(data.P, pieces(1), data.Comp(compIdx).Dist(idx).Parms(1))
                        Case StringTable.GetResourceString(247314)
                            distCount = distCount + 1
                            data.Comp(compIdx).Dist(idx).NParms = 2
                            ReDim data.Comp(compIdx).Dist(idx).Parms(2)
                            data.Comp(compIdx).Dist(idx).DistType = 16
                            If (nParts >= 2) Then
                                ParseParameter(data.P, pieces(1), data.Comp(compIdx).Dist(idx).Parms(1))
                                ParseParameter(data.P, pieces(2), data.Comp(compIdx).Dist(idx).Parms(2))
                            End If
                        Case StringTable.GetResourceString(271094)
                            distCount = distCount + 1
                            data.Comp(compIdx).Dist(idx).NParms = 2
                            ReDim data.Comp(compIdx).Dist(idx).Parms(2)
                            data.Comp(compIdx).Dist(idx).DistType = 19
                            If (nParts >= 2) Then
                                ParseParameter(data.P, pieces(1), data.Comp(compIdx).Dist(idx).Parms(1))
                                ParseParameter(data.P, pieces(2), data.Comp(compIdx).Dist(idx).Parms(2))
                            End If
                        Case StringTable.GetResourceString(323506)
                            distCount = distCount + 1
                            data.Comp(compIdx).Dist(idx).NParms = 2
                            ReDim data.Comp(compIdx).Dist(idx).Parms(2)
                            data.Comp(compIdx).Dist(idx).DistType = 15
                            If (nParts >= 2) Then
                                ParseParameter(data.P, pieces(1), data.Comp(compIdx).Dist(idx).Parms(1))
                                ParseParameter(data.P, pieces(2), data.Comp(compIdx).Dist(idx).Parms(2))
                            End If
                        Case StringTable.GetResourceString(276830)
                            distCount = distCount + 1
                            data.Comp(compIdx).Dist(idx).NParms = 2
                            ReDim data.Comp(compIdx).Dist(idx).Parms(2)
                            data.Comp(compIdx).Dist(idx).DistType = 20
                            If (nParts >= 2) Then
                                ParseParameter(data.P, pieces(1), data.Comp(compIdx).Dist(idx).Parms(1))
                                ParseParameter(data.P, pieces(2), data.Comp(compIdx).Dist(idx).Parms(2))
                            End If
                        Case StringTable.GetResourceString(124827)
                            distCount = distCount + 1
                            data.Comp(compIdx).Dist(idx).NParms = 2
                            ReDim data.Comp(compIdx).Dist(idx).Parms(2)
                            data.Comp(compIdx).Dist(idx).DistType = 11
                            If (nParts >= 2) Then
                                ParseParameter(data.P, pieces(1), data.Comp(compIdx).Dist(idx).Parms(1))
                                ParseParameter(data.P, pieces(2), data.Comp(compIdx).Dist(idx).Parms(2))
                            End If
                        Case StringTable.GetResourceString(65268)
                            distCount = distCount + 1
                            data.Comp(compIdx).Dist(idx).NParms = 2
                            ReDim data.Comp(compIdx).Dist(idx).Parms(2)
                            data.Comp(compIdx).Dist(idx).DistType = 3
                            If (nParts >= 2) Then
                                ParseParameter(data.P, pieces(1), data.Comp(compIdx).Dist(idx).Parms(1))
                                ParseParameter(data.P, pieces(2), data.Comp(compIdx).Dist(idx).Parms(2))
                            End If
                        Case StringTable.GetResourceString(276836)
                            distCount = distCount + 1
                            data.Comp(compIdx).Dist(idx).NParms = 2
                            ReDim data.Comp(compIdx).Dist(idx).Parms(2)
                            data.Comp(compIdx).Dist(idx).DistType = 21
                            If (nParts >= 2) Then
                                ParseParameter(data.P, pieces(1), data.Comp(compIdx).Dist(idx).Parms(1))
                                ParseParameter(data.P, pieces(2), data.Comp(compIdx).Dist(idx).Parms(2))
                            End If
                        Case StringTable.GetResourceString(276839)
                            distCount = distCount + 1
                            data.Comp(compIdx).Dist(idx).NParms = 2
                            ReDim data.Comp(compIdx).Dist(idx).Parms(2)
                            data.Comp(compIdx).Dist(idx).DistType = 14
                            If (nParts >= 2) Then
                                ParseParameter(data.P, pieces(1), data.Comp(compIdx).Dist(idx).Parms(1))
                                ParseParameter(data.P, pieces(2), data.Comp(compIdx).Dist(idx).Parms(2))
                            End If
                        Case StringTable.GetResourceString(276845)
                            distCount = distCount + 1
                            data.Comp(compIdx).Dist(idx).NParms = 2
                            ReDim data.Comp(compIdx).Dist(idx).Parms(2)
                            data.Comp(compIdx).Dist(idx).DistType = 23
                            If (nParts >= 2) Then
                                ParseParameter(data.P, pieces(1), data.Comp(compIdx).Dist(idx).Parms(1))
                                ParseParameter(data.P, pieces(2), data.Comp(compIdx).Dist(idx).Parms(2))
                            End If
                        Case StringTable.GetResourceString(276842)
                            distCount = distCount + 1
                            data.Comp(compIdx).Dist(idx).NParms = 2
                            ReDim data.Comp(compIdx).Dist(idx).Parms(2)
                            data.Comp(compIdx).Dist(idx).DistType = 4
                            If (nParts >= 2) Then
                                ParseParameter(data.P, pieces(1), data.Comp(compIdx).Dist(idx).Parms(1))
                                ParseParameter(data.P, pieces(2), data.Comp(compIdx).Dist(idx).Parms(2))
                            End If
                        Case StringTable.GetResourceString(271078)
                            distCount = distCount + 1
                            data.Comp(compIdx).Dist(idx).NParms = 2
                            ReDim data.Comp(compIdx).Dist(idx).Parms(2)
                            data.Comp(compIdx).Dist(idx).DistType = 22
                            If (nParts >= 2) Then
                                ParseParameter(data.P, pieces(1), data.Comp(compIdx).Dist(idx).Parms(1))
                                ParseParameter(data.P, pieces(2), data.Comp(compIdx).Dist(idx).Parms(2))
                            End If
                        Case Else
                            ' An unrecognized first character with parameters gives a constant
                            ' equal to the coefficient; with no parameters it is errorCode 3.
                            Select Case nParts
                                Case 0
                                    errorCode = 3
                                    etext = StringTable.GetResourceString(315409) & compText
                                    Exit Sub
                                Case Else
                                    distCount = distCount + 1
                                    data.Comp(compIdx).Dist(idx).NParms = 1
                                    ReDim data.Comp(compIdx).Dist(idx).Parms(1)
                                    data.Comp(compIdx).Dist(idx).DistType = 1
                                    data.Comp(compIdx).Dist(idx).Parms(1).D = data.Comp(compIdx).Dist(idx).Coef
                            End Select
                    End Select
                End If
            Next idx
        Next compIdx

        ' Collects the positions flagged by ParseParameter into Used(1..NUsed) in ascending order,
        ' then trims the array to that count.
        data.P.NUsed = 0
        ReDim data.P.Used(data.P.LenParms)
        For idx = 1 To data.P.LenParms
            If (data.P.P(idx) = 1) Then
                data.P.NUsed = data.P.NUsed + 1
                data.P.Used(data.P.NUsed) = idx
            End If
        Next idx
        ReDim Preserve data.P.Used(data.P.NUsed)
    End Sub


    ''' <summary>
    ''' Sets each Prob to |Weight.D| divided by the sum of absolute weights, so the Prob values add
    ''' up to 1 and a negative weight counts like a positive one. Weights 2 and -6 give 0.25 and
    ''' 0.75. If every weight is 0, the Prob values are left as they were. ParseParameter sets
    ''' Weight.D only for numeric weights, so weights named by a letter need their numbers before
    ''' this call.
    ''' </summary>
    Sub NormalizeWeights(ByRef data As PairwiseComparison.SimDataType)
        '       get prob of each component being selected
        Dim NComp As Integer
        Dim total As Double

        total = 0
        For NComp = 1 To data.NComps
            total = total + Math.Abs(data.Comp(NComp).Weight.D)
        Next NComp

        If (total > 0) Then
            For NComp = 1 To data.NComps
                data.Comp(NComp).Prob = Math.Abs(data.Comp(NComp).Weight.D) / total
            Next NComp
        End If
    End Sub


    ''' <summary>
    ''' Splits the specification into top-level components, returning their count and a 1-based
    ''' array; without the separator, the whole text is one component. When ConfigValues.Separator
    ''' differs from that separator, SeriesSpecParser.SplitList splits on every occurrence. When
    ''' they are equal, a depth count skips separators between the two nesting characters. Only
    ''' top-level separators are then replaced by another token, which is split on.
    ''' </summary>
    Private Sub SplitComponents(ByVal spec As String, ByRef count As Integer, ByRef parts() As String)
        '       create array parts(.) of components
        Dim ch As String
        Dim length, i As Integer
        Dim depth As Integer = 0
        Dim rebuilt As String = Nothing

        If (InStr(spec, StringTable.GetResourceString(86663)) > 0) Then
            If (ConfigValues.Separator <> StringTable.GetResourceString(86663)) Then
                '               return an array of each component
                count = SeriesSpecParser.SplitList(spec, StringTable.GetResourceString(86663), parts)
            Else
                length = spec.Length
                For i = 1 To length
                    ch = Mid(spec, i, 1)

                    If (ch = StringTable.GetResourceString(39634)) Then
                        depth = depth + 1
                        rebuilt = rebuilt & ch
                    ElseIf (ch = StringTable.GetResourceString(39297)) Then
                        depth = depth - 1
                        rebuilt = rebuilt & ch
                    ElseIf (ch = StringTable.GetResourceString(86663)) Then
                        ' A depth above 0 means the separator sits inside a nested group, so it is
                        ' kept as part of that component.
                        If (depth > 0) Then
                            rebuilt = rebuilt & ch
                        Else
                            rebuilt = rebuilt & StringTable.GetResourceString(279602)
                        End If
                    Else
                        rebuilt = rebuilt & ch
                    End If
                Next i
                If (InStr(rebuilt, StringTable.GetResourceString(279602)) > 0) Then
                    count = SeriesSpecParser.SplitList(rebuilt, StringTable.GetResourceString(279602), parts)
                Else
                    count = 1
                    ReDim parts(count)
                    parts(1) = rebuilt
                End If
            End If
        Else
            count = 1
            ReDim parts(count)
            parts(1) = spec
        End If
    End Sub


    ''' <summary>
    ''' Fills flags(1..count) with one fresh uniform per element: 1 when the draw is at most prob, 0
    ''' otherwise. prob is used as given, without clamping, and flags is reallocated.
    ''' </summary>
    Sub SampleBernoulliVector(ByRef count As Integer, ByRef prob As Double, ByRef flags() As Integer)
        '       Returns an array of 1s and 0s where each element is 1 with probability prob

        Dim i As Integer
        Dim u As Double

        ReDim flags(count)
        For i = 1 To count
            u = RandomSource.NextUniform()

            If (u <= prob) Then
                flags(i) = 1
            Else
                flags(i) = 0
            End If
        Next i
    End Sub


    ''' <summary>
    ''' Single-trial form with the same at-most-prob test, returning 1 or 0 as an Integer boxed in
    ''' Object.
    ''' </summary>
    Function SampleBernoulliObject(ByRef prob As Double) As Object
        Dim u As Double

        u = RandomSource.NextUniform()
        If (u <= prob) Then SampleBernoulliObject = 1 Else SampleBernoulliObject = 0

    End Function


    ''' <summary>
    ''' A thin wrapper returning one draw of RandomSource.NextUniform.
    ''' </summary>
    Function SampleUniform() As Double

        SampleUniform = RandomSource.NextUniform()

    End Function


    ''' <summary>
    ''' Chooses a name text and a parameter text from the string table by distribution kind, and
    ''' joins them into label. It then replaces every occurrence of two placeholder tokens in label
    ''' with firstValue and secondValue. namePart is returned as well. For a kind not listed,
    ''' namePart keeps the value passed in and p2 stays Nothing, so the label is namePart with the
    ''' replacements applied.
    ''' </summary>
    Sub BuildDistributionLabels(ByVal distType As Pass2023.Enums._SimDist, ByVal firstValue As String, ByVal secondValue As String, ByRef namePart As String, ByRef label As String)

        Dim p2 As String = Nothing

        Select Case distType
            Case Pass2023.Enums._SimDist.Beta
                namePart = StringTable.GetResourceString(180515)
                p2 = StringTable.GetResourceString(328505)
            Case Pass2023.Enums._SimDist.Exponential
                namePart = StringTable.GetResourceString(328536)
                p2 = StringTable.GetResourceString(328559)
            Case Pass2023.Enums._SimDist.Gamma
                namePart = StringTable.GetResourceString(181023)
                p2 = StringTable.GetResourceString(328570)
            Case Pass2023.Enums._SimDist.Gumbel
                namePart = StringTable.GetResourceString(328593)
                p2 = StringTable.GetResourceString(328570)
            Case Pass2023.Enums._SimDist.Laplace
                namePart = StringTable.GetResourceString(328606)
                p2 = StringTable.GetResourceString(328570)
            Case Pass2023.Enums._SimDist.Logistic
                namePart = StringTable.GetResourceString(328621)
                p2 = StringTable.GetResourceString(328570)
            Case Pass2023.Enums._SimDist.Lognormal
                namePart = StringTable.GetResourceString(328638)
                p2 = StringTable.GetResourceString(328570)
            Case Pass2023.Enums._SimDist.Normal
                namePart = StringTable.GetResourceString(95607)
                p2 = StringTable.GetResourceString(328657)
            Case Pass2023.Enums._SimDist.Poisson
                namePart = StringTable.GetResourceString(180700)
                p2 = StringTable.GetResourceString(328559)
            Case Pass2023.Enums._SimDist.TukeyGH
                namePart = StringTable.GetResourceString(328676)
                p2 = StringTable.GetResourceString(328691)
            Case Pass2023.Enums._SimDist.Uniform
                namePart = StringTable.GetResourceString(328718)
                p2 = StringTable.GetResourceString(328570)
            Case Pass2023.Enums._SimDist.Weibull
                namePart = StringTable.GetResourceString(180860)
                p2 = StringTable.GetResourceString(328570)
        End Select

        label = namePart + p2

        label = Replace(label, StringTable.GetResourceString(265235), firstValue, 1, -1)
        label = Replace(label, StringTable.GetResourceString(265329), secondValue, 1, -1)

    End Sub
End Module
