Option Strict Off
Option Explicit On
Module ProportionIntervals
    Sub SolveBoundsQuadratic(ByRef state As Workspaces.IterationState)

        'DESCRIPTION
        '   Finds the fitted cells of a 2x2 table for a given ratio by solving
        '   the quadratic in the first cell

        DataFileUtils.HandleExpiredTrial()
        ' A ratio of exactly 1 leaves all four cells unchanged, because the divisor 2 * (Psi -
        ' 1) would be 0.
        If (state.Psi <> 1.0#) Then
            state.QuadTerm = (state.Psi * (state.RowTotal1 + state.ColTotal1)) + (state.RowTotal2 - state.ColTotal1)
            ' A negative discriminant makes Sqrt return NaN, which then spreads to every cell.
            state.RootTerm = Math.Sqrt(state.QuadTerm * state.QuadTerm - 4.0# * state.RowTotal1 * state.ColTotal1 * state.Psi * (state.Psi - 1.0#))
            ' The root with -RootTerm is taken. The cells then sum to RowTotal1 in row 1,
            ' ColTotal1 in column 1 and ColTotal2 in column 2.
            state.CellA = (state.QuadTerm - state.RootTerm) / (state.Psi + state.Psi - 2.0#)
            state.CellB = state.RowTotal1 - state.CellA
            state.CellC = state.ColTotal1 - state.CellA
            state.CellD = (state.ColTotal2 - state.RowTotal1) + state.CellA
        End If
    End Sub

    Sub SolveQuadratic(ByRef a As Single, ByRef b As Single, ByRef c As Single, ByRef root1 As Single, ByRef root2 As Single)

        'DESCRIPTION
        '   Supplies the roots of the quadratic

        '      a*x*x + b*x + c = 0

        '****************************************************************************
        'ARGUMENTS
        '          a,b,c         quadratic coefficients.
        '          root1,root2   Returned roots.  If no solution is available for
        '                        a root, it is set to negative infinity.

        'LOCAL VARIABLES
        '    twoA          2*a.
        '    disc          Discriminant.

        'METHOD
        '    Standard algorithm.

        '****************************************************************************

        Dim twoA As Single
        Dim disc As Single

        root1 = Single.NegativeInfinity
        root2 = Single.NegativeInfinity

        ' With a = 0 the equation is linear and only root1 is set; with a = b = 0 both roots stay
        ' at negative infinity. root1 is the smaller root when a > 0 and the larger when a < 0.
        If a = 0.0# Then
            If b <> 0.0# Then root1 = -c / b
        Else
            twoA = a + a
            disc = b * b - 4.0# * a * c
            ' A negative discriminant leaves both roots at negative infinity.
            If disc >= 0.0# And a <> 0.0# Then
                disc = Math.Sqrt(disc)
                root1 = (-b - disc) / twoA
                root2 = (-b + disc) / twoA
            End If
        End If
    End Sub

    Sub SolveQuadratic(ByRef a As Double, ByRef b As Double, ByRef c As Double, ByRef root1 As Double, ByRef root2 As Double)

        'DESCRIPTION
        '   Supplies the roots of the quadratic

        '      a*x*x + b*x + c = 0

        'in double precision accuracy.

        '****************************************************************************
        'ARGUMENTS
        '          a,b,c         quadratic coefficients.
        '          root1,root2   Returned roots.  If no solution is available for
        '                        a root, it is set to -1.7E+308.

        'LOCAL VARIABLES
        '    twoA          2*a.
        '    disc          Discriminant.

        'METHOD
        '    Standard algorithm.

        '****************************************************************************

        Dim twoA As Double
        Dim disc As Double

        ' Callers test for exactly -1.7E+308, so the missing-root value here must match that
        ' literal.
        root1 = -1.7E+308
        root2 = -1.7E+308

        ' With a = 0 only root1 is set; with a = b = 0 both roots stay at -1.7E+308. root1 is the
        ' smaller root when a > 0 and the larger when a < 0.
        If a = 0.0# Then
            If b <> 0.0# Then root1 = -c / b
        Else
            twoA = a + a
            disc = b * b - 4.0# * a * c
            If disc >= 0.0# And a <> 0.0# Then
                disc = Math.Sqrt(disc)
                root1 = (-b - disc) / twoA
                root2 = (-b + disc) / twoA
            End If
        End If
    End Sub

    Sub ComputeProportionInterval(ByRef method As Integer, ByRef r As Double, ByRef n As Double, ByRef alpha As Double, ByRef normdev As Double, ByRef cl As ConfidenceLimitTypes.ConLimType)

        'DESCRIPTION
        '   Calculates confidence limits for a binomial proportion

        '****************************************************************************
        'ARGUMENTS
        '    method      estimation method
        '    r           numerator of proportion
        '    n           denominator of proportion
        '    alpha       significance level for confidence statement
        '    normdev     value from normal distribution for confidence statement
        '    cl          confidence limits

        '****************************************************************************

        'default to missing values of confidence limits

        cl.Value = -1.7E+308                         'the proportion estimate

        cl.Lower = -1.7E+308                         'lower confidence limit

        cl.Upper = -1.7E+308                         'upper confidence limit

        ' Invalid input (n not positive, or r outside [0, n]) leaves all three fields at the
        ' -1.7E+308 missing value. SE is set only by the asymptotic methods.
        If (n <= 0.0#) Or (r < 0.0#) Or (r > n) Then
            Exit Sub
        End If


        Dim c_alpha As Double
        Dim uvals As Double
        Dim lvals As Double
        Dim v As Double
        Dim t As Double
        Dim bdenom As Double
        Dim helpval As Double

        Select Case (method)

            Case 0                                'EXACT CONFIDENCE LIMITS

                'Clopper-Pearson limits from the F distribution

                bdenom = n - r

                ' The F-based limits need 0 < r < n. At r = 0 or r = n one of the
                ' degrees-of-freedom arguments would be 0.
                If (r > 0.0#) And (bdenom > 0.0#) Then
                    c_alpha = 1.0# - (alpha / 2.0#)
                    uvals = DistributionFunctions.InverseBetaToF(c_alpha, bdenom + bdenom + 2.0#, r + r)
                    lvals = DistributionFunctions.InverseBetaToF(c_alpha, r + r + 2.0#, bdenom + bdenom)

                    cl.Value = r / n
                    cl.Lower = r / (r + ((bdenom + 1.0#) * uvals))
                    cl.Upper = ((r + 1.0#) * lvals) / (bdenom + ((r + 1.0#) * lvals))

                Else

                    'closed form for a proportion of 0 or 1
                    If n > 0.0# Then
                        ' Worked example: r = 0, n = 10, alpha = 0.05 gives t = ln(0.025) / 10 =
                        ' -0.3689, so the upper limit is 1 - 0.6915 = 0.3085. The case r = n
                        ' mirrors this with a lower limit of 0.6915.
                        If (r = 0.0#) Then
                            t = Math.Log(alpha / 2.0#) / n
                            cl.Value = 0.0#                              'estimate
                            cl.Lower = 0.0#                              'lower
                            cl.Upper = 1.0# - Math.Exp(t)                'upper
                        Else
                            t = Math.Log(alpha / 2.0#) / n
                            cl.Value = 1.0#
                            cl.Lower = Math.Exp(t)
                            cl.Upper = 1.0#
                        End If
                    End If
                End If


            Case 1                                'WILSON SCORE CONFIDENCE LIMITS

                Dim absval As Double
                Dim absval2 As Double

                ' Abs makes the sign of normdev irrelevant for the score limits. The asymptotic
                ' methods below use normdev as given, so it must be positive there.
                absval = Math.Abs(normdev)
                absval2 = absval * absval

                v = r / n

                cl.Value = v                                      'estimate
                ' Worked example: r = 5, n = 10, normdev 1.96 gives t = 13.84, bdenom = 7.29 and a
                ' denominator of 27.68, so the limits are 0.237 and 0.763. v is reused for the
                ' denominator after the estimate is stored.
                t = ((2.0# * n * v) + absval2)
                bdenom = absval * Math.Sqrt(absval2 + (4.0# * n * v * (1.0# - v)))
                v = 2.0# * (n + absval2)
                cl.Lower = (t - bdenom) / v                       'lower
                cl.Upper = (t + bdenom) / v                       'upper
                If cl.Lower < 0 Then cl.Lower = 0
                If cl.Upper > 1.0# Then cl.Upper = 1.0#

            Case 2                                'ASYMPTOTIC LIMITS
                'The limits are capped at 0 and 1
                cl.Value = r / n                                     'estimate
                ' With r = 0 or r = n the SE is 0, and both limits equal the estimate.
                cl.SE = Math.Sqrt(cl.Value * (1.0# - cl.Value) / n)  'se
                cl.Lower = cl.Value - (normdev * cl.SE)              'lower
                If cl.Lower < 0 Then cl.Lower = 0
                cl.Upper = cl.Value + (normdev * cl.SE)              'upper
                If cl.Upper > 1.0# Then cl.Upper = 1.0#

            Case 3                                'ASYMPTOTIC LIMITS WITH CONTINUITY CORRECTION

                'the asymptotic limits widened by 1/(2*N)

                helpval = 1.0# / (n + n)
                ' Worked example: n = 20 widens each side by 1/40 = 0.025 before clipping to [0,
                ' 1].
                cl.Value = r / n                                      'estimate
                cl.SE = Math.Sqrt(cl.Value * (1.0# - cl.Value) / n)   'se
                cl.Lower = (cl.Value - (normdev * cl.SE)) - helpval   'lower
                If cl.Lower < 0 Then cl.Lower = 0
                cl.Upper = (cl.Value + (normdev * cl.SE)) + helpval   'upper
                If cl.Upper > 1.0# Then cl.Upper = 1.0#

        End Select

    End Sub

    Sub ComputeLimitsAuto(ByRef alpha As Double, ByRef n As Integer, ByRef r As Integer, ByRef cl As ConfidenceLimitTypes.ConLimType)

        'DESCRIPTION
        '   Confidence interval for a binomial proportion
        '   uses EXACT confidence limits for N less than 10,000

        '****************************************************************************
        'ARGUMENTS
        '   alpha       significance level for confidence statement
        '   n           denominator of proportion
        '   r           numerator of proportion
        '   cl          confidence limit structure

        'LOCAL VARIABLES
        '   normdev     value from normal distribution for confidence statement
        '   method      method used to calculate confidence limits
        '****************************************************************************

        Dim fn As Double
        Dim fr As Double
        Dim method As Integer
        Dim normdev As Double

        fr = r
        fn = n

        ' Below 10,000 the exact method is used, and normdev stays 0 because that method ignores
        ' it. From 10,000 up, alpha enters only through normdev.
        If n < 10000 Then
            method = 0
            Call ComputeProportionInterval(method, fr, fn, alpha, normdev, cl)
        Else
            'calculation of confidence limits using the score method
            'for values N >= 10,000
            normdev = DistributionFunctions.InverseNormalNewtonRefined(1.0# - (alpha / 2.0#))
            ' normdev is the 1 - alpha/2 point, for example 0.975 for alpha = 0.05.
            method = 1
            Call ComputeProportionInterval(method, fr, fn, alpha, normdev, cl)
        End If

    End Sub

    ''' <summary>
    ''' Maximizes the exact tail probability over the second proportion between lower and upper,
    ''' with the tested difference held at shift. xmax and fmax return the best point and its
    ''' probability.
    ''' </summary>
    Sub MinimizeBrent(ByRef shift As Double, ByRef model As ModelTypes.ProbabilityResult, ByRef lower As Double, ByRef upper As Double, ByRef xmax As Double, ByRef fmax As Double)

        'DESCRIPTION
        '   Use Brent algorithm to maximize the conditional tail probability

        'LOCAL VARIABLES
        '   maxiter         maximum number of iterations
        '   niter           actual number of iterations
        '   ep              relative tolerance
        '   tmin            absolute tolerance
        '   x, w, v         best, second best and previous second best points
        '   fx, fw, fv      negated function values at x, w and v
        '   u, fu           newly evaluated point and its negated function value
        '   ax, cx          lower and upper end of the interval
        '   xm              mid-point of interval
        '   cgold           golden ratio used in the golden-section step
        '   p               current step
        '   eStep           step taken before the previous one
        '   q, cdl, ddl     terms of the parabolic fit

        '****************************************************************************
        'ARGUMENTS
        '   shift           difference stored in the model before each evaluation
        '   model           the observed table
        '   lower, upper    ends of the interval
        '   xmax            point of the maximum
        '   fmax            function value at xmax

        '****************************************************************************
        'SOURCE
        '   A variation based on:  Algorithm from "Numerical Recipes" by
        '                          Press et al (1986).

        '****************************************************************************

        Dim maxiter As Integer
        Dim niter As Integer
        Dim ep As Double
        Dim tmin As Double
        Dim cgold As Double
        Dim x As Double
        Dim w As Double
        Dim v As Double
        Dim u As Double
        Dim fx As Double
        Dim fw As Double
        Dim fv As Double
        Dim fu As Double
        Dim q As Double
        Dim cdl As Double
        Dim ddl As Double
        Dim p As Double
        Dim eStep As Double
        Dim etemp As Double
        Dim xm As Double
        Dim ax As Double
        Dim cx As Double
        Dim tol1 As Double
        Dim tol2 As Double

        'maxiter is the maximum number of iterations
        maxiter = 100
        ' 0.381966 is (3 - sqrt(5)) / 2, the fraction of the larger segment that a golden-section
        ' step covers.
        cgold = 0.381966

        'tmin is a small number which protects against trying to achieve
        'fractional accuracy for a minimum that happens to be exactly zero
        tmin = 0.0000000001
        ep = 1.0E-11

        xm = (lower + upper) / 2.0#
        ax = MathHelper.Min2(lower, upper)
        cx = MathHelper.Max2(lower, upper)

        v = xm
        w = v
        x = v
        ' eStep starts at 0, so the first pass always takes a golden-section step. That step sets
        ' p before the parabolic branch reads it.
        eStep = 0.0#

        ' The search starts from the best grid point of ScanForMaximum rather than from the
        ' midpoint.
        Call ScanForMaximum(shift, model, lower, upper, xmax, fmax)

        'only maximizing - minimize the negative
        model.Difference = shift
        x = xmax
        fx = -fmax
        fv = fx
        fw = fx

        niter = 1
        Do While (niter <= maxiter)

            'test to see if the approximation is acceptable
            xm = 0.5 * (ax + cx)
            ' Worked example: at x = 0.3, tol1 = 1e-11 * 0.3 + 1e-10 = 1.03e-10. The loop ends
            ' once the bracket [ax, cx] has shrunk to about 4 * tol1 around x, or after 100
            ' passes.
            tol1 = (ep * Math.Abs(x)) + tmin
            tol2 = 2.0# * tol1

            If Math.Abs(x - xm) <= (tol2 - (0.5 * (cx - ax))) Then
                Exit Do
            End If

            'test if parabolic approximation or golden step is possible
            If (Math.Abs(eStep) > tol1) Then

                'construct a trial parabolic fit passing thru the three points
                q = (x - w) * (fx - fv)
                cdl = (x - v) * (fx - fw)
                ddl = (x - v) * cdl - (x - w) * q
                cdl = 2.0# * (cdl - q)

                If cdl > 0.0# Then
                    ddl = -ddl
                End If

                cdl = Math.Abs(cdl)
                ' etemp keeps the step before last. The parabolic step below is rejected when it
                ' is not shorter than half of that step, or when it would land outside (ax, cx). A
                ' golden step is taken instead.
                etemp = eStep
                eStep = p

                'is parabola acceptable
                If (Math.Abs(ddl) >= Math.Abs(0.5 * cdl * etemp)) Or (ddl <= cdl * (ax - x)) Or (ddl >= cdl * (cx - x)) Then
                    'a golden-section step
                    If (x >= xm) Then
                        eStep = ax - x
                    Else
                        eStep = cx - x
                    End If
                    p = cgold * eStep
                Else
                    'the parabolic interpolation step
                    p = ddl / cdl

                    'the step must not lead to a value too close to the end points
                    u = x + p

                    ' A parabolic point within tol2 of either end is replaced by a step of tol1
                    ' toward the midpoint.
                    If ((u - ax) < tol2) Or ((cx - u) < tol2) Then
                        If (xm - x) < 0 Then
                            p = -Math.Abs(tol1)
                        Else
                            p = Math.Abs(tol1)
                        End If
                    End If
                End If

            Else
                'a golden-section step
                If (x >= xm) Then
                    eStep = ax - x
                Else
                    eStep = cx - x
                End If
                p = cgold * eStep
            End If

            'the function must not be evaluated too closely to x
            If Math.Abs(p) >= tol1 Then
                ' Steps shorter than tol1 are lengthened to tol1, so each new evaluation lies at
                ' least tol1 away from x.
                u = x + p
            Else
                If p < 0.0# Then
                    u = x - Math.Abs(tol1)
                Else
                    u = x + Math.Abs(tol1)
                End If
            End If

            ' Evaluate the function at the new point u
            model.Difference = shift
            ' The method is always 0 here, so only difference tests are maximized. The tested
            ' difference stays at shift while u varies.
            Call SumConditionalProbabilities(0, u, model)
            fu = -model.TailProbability

            'decide what to do with the current point
            If (fu <= fx) Then

                ' When fu <= fx, u becomes the best point and the bracket end on the far side from
                ' u moves to the old x. Otherwise u replaces the bracket end on its own side.
                If (u >= x) Then
                    ax = x
                Else
                    cx = x
                End If

                v = w
                fv = fw
                w = x
                fw = fx
                x = u
                fx = fu

            Else

                If (u < x) Then
                    ax = u
                Else
                    cx = u
                End If

                ' w and v keep the second and third best points for the next parabola. A point
                ' equal to x is replaced first.
                If (fu <= fw) Or (w = x) Then
                    v = w
                    fv = fw
                    w = u
                    fw = fu

                ElseIf (fu <= fv) Or (v = x) Or (v = w) Then
                    v = u
                    fv = fu

                End If

            End If

            niter = niter + 1
        Loop

        ' The sign is undone so that fmax is a tail probability again.
        xmax = x
        fmax = -fx

    End Sub

    Sub ScanForMaximum(ByRef shift As Double, ByRef model As ModelTypes.ProbabilityResult, ByRef lower As Double, ByRef upper As Double, ByRef xmax As Double, ByRef fmax As Double)

        'DESCRIPTION
        '   Scans the interval on a grid to find a starting point near the maximum

        'LOCAL VARIABLES
        '   ny              number of points to test
        '   counter         counter for loop
        '   range           length of the interval
        '   incr            distance between grid points
        '   y               current grid point

        '****************************************************************************
        'ARGUMENTS
        '   shift           difference stored in the model
        '   model           the observed table
        '   lower, upper    ends of the interval
        '   xmax            point of the largest value found
        '   fmax            largest value found

        '****************************************************************************

        Dim range As Double
        Dim counter As Integer
        Dim incr As Double
        Dim ny As Integer
        Dim y As Double
        Dim ax As Double
        Dim bx As Double

        ax = MathHelper.Min2(lower, upper)
        bx = MathHelper.Max2(lower, upper)
        range = bx - ax

        ' Intervals wider than 1 get 15 grid points, wider than 0.5 get 10, and others get 5.
        If range > 1.0# Then
            ny = 15
        Else
            If range > 0.5 Then
                ny = 10
            Else
                ny = 5
            End If
        End If

        ' Worked example: the interval [0, 1] has range 1, so ny = 10 and incr = 1/9, about 0.111.
        ' The grid starts at ax and ends at bx. A zero-length interval gives incr = 0, and every
        ' point is then ax.
        incr = (bx - ax) / (ny - 1)

        'loop through y searching for max
        y = ax - incr

        'start at the middle of the interval
        model.Difference = shift
        ' The midpoint is evaluated first and kept on ties, because a grid point replaces it only
        ' with a strictly larger tail probability.
        xmax = (lower + upper) / 2.0#
        Call SumConditionalProbabilities(0, xmax, model)
        fmax = model.TailProbability

        For counter = 1 To ny
            y = y + incr
            Call SumConditionalProbabilities(0, y, model)
            If model.TailProbability > fmax Then
                fmax = model.TailProbability
                xmax = y
            End If
        Next

    End Sub

    Sub ComputeOddsRatioStatistic(ByRef model As ModelTypes.ProbabilityResult)

        'DESCRIPTION
        '   Score statistic for the ratio of two proportions, using the restricted
        '   estimates of the proportions under the tested ratio

        Dim x1 As Double
        Dim x2 As Double
        Dim f1 As Double
        Dim f2 As Double
        Dim sumx As Double
        Dim n1 As Double
        Dim n2 As Double
        Dim ntot As Double
        Dim p1hat As Double
        Dim p2hat As Double

        Dim qa As Double
        Dim qb As Double
        Dim qc As Double
        Dim p2c As Double
        Dim p2other As Double
        Dim p1c As Double

        Dim var1 As Double
        Dim var2 As Double
        Dim ratio As Double
        Dim sd As Double
        Dim z0 As Double
        Dim q1 As Double
        Dim q2 As Double
        Dim vsum As Double
        Dim skew As Double

        Dim A1 As Double
        Dim B1 As Double
        Dim C1 As Double
        Dim root1 As Double
        Dim root2 As Double

        x1 = model.Counts.Success1
        x2 = model.Counts.Success2
        f1 = model.Counts.Failure1
        f2 = model.Counts.Failure2

        sumx = x1 + x2
        n1 = x1 + f1
        n2 = x2 + f2
        ntot = n1 + n2

        If n1 > 0.0# Then p1hat = x1 / n1
        If n2 > 0.0# Then p2hat = x2 / n2

        ' Statistic stays 0 when Ratio is the -1.7E+308 missing value, when no root exists, when
        ' ntot is 1 or less, or when StatisticType is not 0, 1 or 2.
        model.Statistic = 0.0#

        If model.Ratio <> -1.7E+308 Then

            'restricted estimate of the second proportion
            qa = ntot * model.Ratio
            ' The restricted p2 solves ntot*Ratio*p^2 - ((x2 + n1)*Ratio + x1 + n2)*p + sumx = 0,
            ' and p2c takes root1. Worked example: 10 of 20 in each group at Ratio 1 gives 40p^2 -
            ' 60p + 20 = 0, with roots 0.5 and 1, so p2c = p1c = 0.5.
            qb = -((x2 + n1) * model.Ratio + x1 + n2)
            qc = sumx

            SolveQuadratic(qa, qb, qc, p2c, p2other)

            If p2c <> -1.7E+308 Then

                'truncates the estimates in the interval [0,1]
                If p2c < 0.0# Then p2c = 0.0#
                If p2c > 1.0# Then p2c = 1.0#

                p1c = model.Ratio * p2c
                If p1c < 0.0# Then p1c = 0.0#
                If p1c > 1.0# Then p1c = 1.0#

                model.ConstrainedP2 = p2c
                model.ConstrainedP1 = p1c

                var1 = model.ConstrainedP1 * (1.0# - model.ConstrainedP1) / n1
                var2 = model.ConstrainedP2 * (1.0# - model.ConstrainedP2) / n2
                ratio = model.Ratio

                ' Requiring ntot above 1 keeps ntot - 1 in the N/(N-1) factor from being 0.
                If ntot > 1.0# Then

                    Select Case (model.StatisticType)

                        Case 0
                            sd = Math.Sqrt(Math.Abs(var1 + ratio * ratio * var2))
                            ' sd comes from Sqrt(Abs(...)), so it is never negative. A zero
                            ' variance is replaced by 1, and the statistic becomes the raw
                            ' difference p1hat - Ratio*p2hat.
                            If sd <= 0.0# Then sd = 1.0#
                            model.Statistic = (p1hat - p2hat * model.Ratio) / sd

                        Case 1 'variance multiplied by N/(N-1)
                            sd = Math.Sqrt(Math.Abs(var1 + ratio * ratio * var2) * (ntot / (ntot - 1.0#)))
                            If sd <= 0.0# Then sd = 1.0#
                            model.Statistic = (p1hat - p2hat * model.Ratio) / sd

                        Case 2 'skewness corrected
                            sd = Math.Sqrt(Math.Abs(var1 + ratio * ratio * var2))
                            If sd <= 0.0# Then sd = 1.0#
                            z0 = (p1hat - p2hat * model.Ratio) / sd

                            q1 = 1.0# - p1c
                            q2 = 1.0# - p2c

                            ' The skewness term divides by p1c, p2c, q1 and q2, so any of them at
                            ' 0 falls back to the uncorrected z0.
                            If (q1 > 0.0#) And (q2 > 0.0#) And (p1c > 0.0#) And (p2c > 0.0#) Then
                                vsum = q1 / p1c / n1 + q2 / p2c / n2
                                skew = q1 * (q1 - p1c) / (n1 * p1c) ^ 2.0#
                                skew -= q2 * (q2 - p2c) / (n2 * p2c) ^ 2.0#
                                ' ^ binds tighter than / and *, so this line computes (skew / 6) *
                                ' vsum^-1.5.
                                skew = skew / 6.0# * vsum ^ -1.5

                                ' The corrected statistic solves -skew*z^2 - z + z0 + skew = 0 and
                                ' takes the root nearer z0. With skew = 0 the equation is linear,
                                ' root1 = z0, and z0 is returned. With no real root both roots are
                                ' -1.7E+308, and root2 is returned.
                                A1 = -skew
                                B1 = -1.0#
                                C1 = z0 + skew

                                SolveQuadratic(A1, B1, C1, root1, root2)

                                If Math.Abs(root1 - z0) < Math.Abs(root2 - z0) Then
                                    model.Statistic = root1
                                Else
                                    model.Statistic = root2
                                End If
                            Else
                                model.Statistic = z0
                            End If

                    End Select
                End If
            End If
        End If

    End Sub

    Sub ComputeRelativeRiskStatistic(ByRef model As ModelTypes.ProbabilityResult)

        'DESCRIPTION
        '   Score statistic for the odds ratio of two proportions, using the restricted
        '   estimates of the proportions under the tested odds ratio

        Dim x1 As Double
        Dim x2 As Double
        Dim f1 As Double
        Dim f2 As Double
        Dim sumx As Double
        Dim n1 As Double
        Dim n2 As Double
        Dim ntot As Double
        Dim p1hat As Double
        Dim p2hat As Double

        Dim ad As Double
        Dim bd As Double
        Dim cdd As Double
        Dim root1d As Double
        Dim etahatd As Double
        Dim wtheta As Double

        Dim cip As Double
        Dim cim As Double
        Dim vp1 As Double
        Dim vp2 As Double
        Dim w1dwtheta As Double

        x1 = model.Counts.Success1
        x2 = model.Counts.Success2
        f1 = model.Counts.Failure1
        f2 = model.Counts.Failure2

        sumx = x1 + x2
        n1 = x1 + f1
        n2 = x2 + f2
        ntot = n1 + n2

        If n1 > 0.0# Then p1hat = x1 / n1
        If n2 > 0.0# Then p2hat = x2 / n2

        model.Statistic = 0.0#

        ' Only a positive odds ratio is tested; otherwise Statistic stays 0. StatisticType 2 has
        ' no case here and also gives 0.
        If model.OddsRatio > 0.0# Then

            'converts the quadratic equation to coefficients
            ad = n2 * (model.OddsRatio - 1.0#)
            bd = n1 * model.OddsRatio + n2 - sumx * (model.OddsRatio - 1.0#)
            cdd = -sumx

            ' etahatd takes root2, which is (-bd + sqrt(disc)) / (2 * ad), or the single root
            ' root1 when ad is 0.
            SolveQuadratic(ad, bd, cdd, root1d, etahatd)
            If ad = 0.0# Then etahatd = root1d

            If etahatd = -1.7E+308 Then
                wtheta = -1.7E+308
            Else
                'truncates the root in the interval (0,1)
                If etahatd < 0.0000000001 Then etahatd = 0.0000000001
                If etahatd > 0.9999999999 Then etahatd = 0.9999999999

                ' wtheta is the first proportion whose odds are OddsRatio times the odds of
                ' etahatd. Worked example: etahatd = 0.2 with OddsRatio 3 gives 0.6 / 1.4 =
                ' 0.4286, whose odds of 0.75 are three times 0.25. For OddsRatio > 0 the divisor
                ' (1 - etahatd) + etahatd*OddsRatio is positive.
                wtheta = 1.0# + etahatd * (model.OddsRatio - 1.0#)
                If wtheta <> 0.0# Then
                    wtheta = etahatd * model.OddsRatio / wtheta
                    If wtheta > 0.9999999999 Then wtheta = 0.9999999999
                    If wtheta < 0.0000000001 Then wtheta = 0.0000000001
                Else
                    wtheta = -1.7E+308
                End If
            End If

            If (wtheta > 0.0#) And (etahatd > 0.0#) Then

                model.ConstrainedP2 = etahatd
                model.ConstrainedP1 = wtheta
                cip = 1.0# - wtheta
                cim = 1.0# - etahatd
                vp1 = wtheta * cip
                vp2 = etahatd * cim

                If (vp1 > 0.0#) And (vp2 > 0.0#) Then

                    Select Case (model.StatisticType)

                        Case 0

                            w1dwtheta = (1.0# / (vp1 * n1)) + (1.0# / (vp2 * n2))
                            w1dwtheta = Math.Sqrt(Math.Abs(w1dwtheta))

                            If w1dwtheta > 0.0# Then
                                model.Statistic = ((p1hat - wtheta) / vp1) - ((p2hat - etahatd) / vp2)
                                model.Statistic = model.Statistic / w1dwtheta
                            End If

                        Case 1 'variance multiplied by N/(N-1)

                            w1dwtheta = (1.0# / (vp1 * n1)) + (1.0# / (vp2 * n2))
                            w1dwtheta = w1dwtheta * ntot / (ntot - 1.0#)
                            w1dwtheta = Math.Sqrt(Math.Abs(w1dwtheta))

                            If w1dwtheta > 0.0# Then
                                model.Statistic = ((p1hat - wtheta) / vp1) - ((p2hat - etahatd) / vp2)
                                model.Statistic = model.Statistic / w1dwtheta
                            End If

                    End Select
                End If
            End If
        End If

    End Sub

    Sub ComputeHypergeometricStatistic(ByRef model As ModelTypes.ProbabilityResult)

        'DESCRIPTION
        '   Score statistic for the difference of two proportions, using the restricted
        '   estimates of the proportions under the tested difference (closed-form
        '   solution of the cubic likelihood equation)

        Dim x1 As Double
        Dim x2 As Double
        Dim f1 As Double
        Dim f2 As Double
        Dim sumx As Double
        Dim n1 As Double
        Dim n2 As Double
        Dim ntot As Double
        Dim p1hat As Double
        Dim p2hat As Double

        Dim threeN As Double
        Dim bcoef As Double
        Dim ccoef As Double
        Dim dcoef As Double
        Dim uval As Double
        Dim vval As Double
        Dim cosarg As Double
        Dim angle As Double

        Dim etahatd As Double
        Dim wtheta As Double
        Dim var1 As Double
        Dim var2 As Double
        Dim w1dwtheta As Double
        Dim z0 As Double
        Dim T3 As Double

        Dim A1 As Double
        Dim B1 As Double
        Dim C1 As Double
        Dim root1 As Double
        Dim root2 As Double

        x1 = model.Counts.Success1
        x2 = model.Counts.Success2
        f1 = model.Counts.Failure1
        f2 = model.Counts.Failure2

        sumx = x1 + x2
        n1 = x1 + f1
        n2 = x2 + f2
        ntot = n1 + n2

        ' Both groups must be non-empty. An n1 or n2 of 0 makes these divisions give NaN or
        ' infinity rather than raise an error.
        p1hat = x1 / n1
        p2hat = x2 / n2

        If model.Counts.Initialized = 0 Then
            BrentSolver.NormalizeProbabilities(model.Counts)
        End If

        If ntot > 1.0# Then

            'coefficients of the cubic
            threeN = ntot + ntot + ntot
            ' These are the coefficients of the cubic ntot*x^3 + bcoef*x^2 + ccoef*x + dcoef in
            ' the restricted p2. Worked example: 10 of 20 in each group at Difference 0 gives
            ' bcoef = -60, ccoef = 20 and dcoef = 0, that is 40x^3 - 60x^2 + 20x.
            bcoef = (ntot + n2) * model.Difference - sumx - ntot
            ccoef = (n2 * model.Difference - ntot - x2 - x2) * model.Difference + sumx
            dcoef = model.Difference * (1.0# - model.Difference) * x2

            uval = bcoef / threeN
            vval = uval * uval * uval
            uval = uval * uval - ccoef / threeN
            uval = Math.Sqrt(Math.Abs(uval))
            vval = vval - ccoef * bcoef / 6.0# / ntot / ntot + dcoef / (ntot + ntot)
            ' uval takes the sign of vval, so cosarg = vval / uval^3 is always computed from a
            ' matching sign.
            If vval < 0.0# Then uval = -uval

            ' When uval is 0 the cosine term is multiplied by 0, which leaves etahatd = -bcoef /
            ' (3 * ntot).
            If uval <> 0.0# Then
                cosarg = vval / uval / uval / uval
            Else
                cosarg = 0.0#
            End If
            angle = (1.0# / 3.0#) * (3.14159265358979 + MathHelper.ArcCos(cosarg))

            'restricted estimates truncated in the interval [0,1]
            etahatd = 2.0# * uval * Math.Cos(angle) - bcoef / threeN
            If etahatd > 1.0# Then etahatd = 1.0#
            If etahatd < 0.0# Then etahatd = 0.0#

            ' The restricted p1 is the restricted p2 plus Difference, and each is clipped
            ' separately. After clipping the two may differ by less than Difference.
            wtheta = etahatd + model.Difference
            If wtheta > 1.0# Then wtheta = 1.0#
            If wtheta < 0.0# Then wtheta = 0.0#

            model.ConstrainedP2 = etahatd
            model.ConstrainedP1 = wtheta

            var1 = model.ConstrainedP1 * (1.0# - model.ConstrainedP1) / n1
            var2 = model.ConstrainedP2 * (1.0# - model.ConstrainedP2) / n2

            ' Any other StatisticType leaves Statistic as it was on entry, since this routine sets
            ' it to 0 only when ntot is 1 or less.
            Select Case (model.StatisticType)

                Case 0

                    w1dwtheta = Math.Sqrt(Math.Abs(var1 + var2))
                    If (w1dwtheta <= 0.0#) Then w1dwtheta = 1.0#
                    model.Statistic = (p1hat - p2hat - model.Difference) / w1dwtheta

                Case 1 'variance multiplied by N/(N-1)

                    w1dwtheta = Math.Sqrt(Math.Abs(var1 + var2) * (ntot / (ntot - 1.0#)))
                    If (w1dwtheta <= 0.0#) Then w1dwtheta = 1.0#
                    model.Statistic = (p1hat - p2hat - model.Difference) / w1dwtheta

                Case 2 'skewness corrected

                    w1dwtheta = Math.Sqrt(Math.Abs(var1 + var2))
                    If (w1dwtheta <= 0.0#) Then w1dwtheta = 1.0#

                    z0 = (p1hat - p2hat - model.Difference) / w1dwtheta

                    ' Zero total variance sets the factor to 0, so T3 = 0. The quadratic below
                    ' then becomes linear and returns z0 unchanged.
                    If Math.Abs(var1 + var2) > 0.0# Then
                        w1dwtheta = Math.Abs(var1 + var2) ^ -1.5
                    Else
                        w1dwtheta = 0.0#
                    End If

                    ' expression for the T3
                    T3 = var1 * (1.0# - 2.0# * wtheta) / n1 - var2 * (1.0# - 2.0# * etahatd) / n2
                    T3 = w1dwtheta * T3 / 6.0#

                    A1 = -T3
                    B1 = -1.0#
                    C1 = z0 + T3

                    SolveQuadratic(A1, B1, C1, root1, root2)

                    If Math.Abs(root1 - z0) < Math.Abs(root2 - z0) Then
                        model.Statistic = root1
                    Else
                        model.Statistic = root2
                    End If

            End Select

        Else
            model.Statistic = 0.0#
        End If

    End Sub

    Sub SumConditionalProbabilities(ByRef method As Integer, ByRef value As Double, ByRef model As ModelTypes.ProbabilityResult)

        'DESCRIPTION
        '   Sums the probabilities of all tables whose statistic is at least as
        '   extreme as the observed one

        '****************************************************************************
        'ARGUMENTS
        '   method          0 for a difference, otherwise a ratio
        '   value           second proportion (-2 uses the restricted estimates)
        '   model           the observed table; TailProbability receives the sum
        '****************************************************************************

        model.Counts.Initialized = 0
        ' The observed statistic comes from the model's own cells before the loop, and every
        ' enumerated table is compared against it.
        BrentSolver.NormalizeProbabilities(model.Counts)
        If method = 0 Then
            ComputeHypergeometricStatistic(model)
            model.ObservedStatistic = model.Statistic
            ' A value of -2 uses the restricted estimates of the observed table as the nuisance
            ' proportions. Any other value is taken as the second proportion, and the first is
            ' derived from Difference (or Ratio). Both are clipped to [0, 1].
            If value = -2.0# Then
                model.P1 = model.ConstrainedP1
                model.P2 = model.ConstrainedP2
            Else
                model.P2 = value
                If model.P2 > 1.0# Then model.P2 = 1.0#
                If model.P2 < 0.0# Then model.P2 = 0.0#
                model.P1 = value + model.Difference
                If model.P1 > 1.0# Then model.P1 = 1.0#
                If model.P1 < 0.0# Then model.P1 = 0.0#
            End If
        Else
            ComputeOddsRatioStatistic(model)
            model.ObservedStatistic = model.Statistic
            If value = -2.0# Then
                model.P1 = model.ConstrainedP1
                model.P2 = model.ConstrainedP2
            Else
                model.P2 = value
                If model.P2 > 1.0# Then model.P2 = 1.0#
                If model.P2 < 0.0# Then model.P2 = 0.0#
                model.P1 = value * model.Ratio
                If model.P1 > 1.0# Then model.P1 = 1.0#
                If model.P1 < 0.0# Then model.P1 = 0.0#
            End If
        End If

        'natural log of proportions, with -999999 standing for log(0)
        If model.P1 > 0.0 Then model.LogP1 = Math.Log(model.P1) Else model.LogP1 = -999999.0#
        If model.P2 > 0.0 Then model.LogP2 = Math.Log(model.P2) Else model.LogP2 = -999999.0#
        If model.P1 < 1.0# Then model.LogQ1 = Math.Log(1.0# - model.P1) Else model.LogQ1 = -999999.0#
        If model.P2 < 1.0# Then model.LogQ2 = Math.Log(1.0# - model.P2) Else model.LogQ2 = -999999.0#

        'loops over all tables with the observed group sizes

        Dim lowdim As Integer
        Dim higdim As Integer
        Dim higind
        Dim y As Integer
        Dim maxbrackets As ModelTypes.ProbabilityResult

        lowdim = CInt(model.Counts.Total1)
        higdim = CInt(model.Counts.Total2)
        ' Every call walks through (Total1 + 1) * (Total2 + 1) tables and computes a statistic for
        ' each. For example, groups of 50 and 50 give 2601 tables. The grid scan and the Brent
        ' search call this once per point.
        model.TailProbability = 0.0#

        For y = 0 To lowdim
            For higind = 0 To higdim
                'copies the observed table and replaces the cell counts
                maxbrackets = model
                ' ObservedStatistic, P1, P2 and the four logs reach each enumerated table only
                ' through the assignment from model just above. They must therefore be set on
                ' model before the loop. Only the cells and Initialized are replaced here.
                maxbrackets.Counts.Success1 = y
                maxbrackets.Counts.Success2 = higind
                maxbrackets.Counts.Failure1 = lowdim - y
                maxbrackets.Counts.Failure2 = higdim - higind
                maxbrackets.Counts.Initialized = 0

                Call BrentSolver.NormalizeProbabilities(maxbrackets.Counts)
                If method = 0 Then
                    ComputeHypergeometricStatistic(maxbrackets)
                Else
                    ComputeOddsRatioStatistic(maxbrackets)
                End If
                ' Ties within 1e-10 of the observed absolute statistic count as at least as
                ' extreme, so rounding cannot drop the observed table itself. The comparison uses
                ' Abs on both sides, so the sum covers both tails.
                If Math.Abs(maxbrackets.ObservedStatistic) <= (Math.Abs(maxbrackets.Statistic) + 0.0000000001) Then
                    ComputeLogWeight(maxbrackets)
                    model.TailProbability += maxbrackets.TableProbability
                End If
            Next
        Next

    End Sub

    Sub ComputeLogWeight(ByRef model As ModelTypes.ProbabilityResult)

        'DESCRIPTION
        '   Probability of the table as the product of two binomial probabilities

        Dim sumds As Double
        Dim lowds As Double
        Dim highds As Double
        Dim lowdim As Double
        Dim higdim As Double

        ' Int truncates fractional counts toward negative infinity before they reach the binomial
        ' term.
        lowdim = Int(model.Counts.Total1)
        higdim = Int(model.Counts.Success1)
        lowds = ComputeBinomialTerm(lowdim, model.P1, model.LogP1, model.LogQ1, higdim)

        higdim = Int(model.Counts.Total2)
        lowdim = Int(model.Counts.Success2)
        highds = ComputeBinomialTerm(higdim, model.P2, model.LogP2, model.LogQ2, lowdim)

        sumds = lowds + highds
        ' A sum of 0 or more arises when both terms come from the p = 0 or p = 1 branches with a
        ' possible count; the weight is then 1. A -999999 term makes Exp underflow to 0, so
        ' impossible tables add nothing to the tail.
        If (sumds < 0.0#) Then model.TableProbability = Math.Exp(sumds) Else model.TableProbability = 1.0#
    End Sub

    Sub ComputeTestStatistic(ByRef method As Integer, ByRef x1 As Double, ByRef f1 As Double, ByRef x2 As Double, ByRef f2 As Double, ByRef nullValue As Double, ByRef stat As Double, ByRef skew As Double)

        'DESCRIPTION
        '   Calculates the test statistic of the chosen method for a 2x2 table

        '****************************************************************************
        'ARGUMENTS
        '   method         test statistic to use
        '   x1, f1         successes and failures in group 1
        '   x2, f2         successes and failures in group 2
        '   nullValue      tested difference or ratio
        '   stat           returned statistic
        '   skew           returned skewness term
        '****************************************************************************

        Dim ierr As Integer
        Dim work As ModelTypes.ProbabilityResult
        Dim dist As Double
        Dim coef(4) As Double
        Dim imag(4) As Double
        Dim roots(4) As Double
        Dim idx As Integer
        Dim best As Integer
        Dim bestdist As Double
        Dim degree As Integer

        Dim n1 As Double
        Dim n2 As Double
        Dim ntot As Double
        Dim p1hat As Double
        Dim p2hat As Double
        Dim p1c As Double
        Dim p2c As Double
        Dim q1c As Double
        Dim q2c As Double
        Dim invratio As Double

        Dim diff As Double
        Dim se As Double
        Dim varsum As Double
        Dim info As Double
        Dim sdinfo As Double
        Dim score As Double

        n1 = x1 + f1
        n2 = x2 + f2
        p1hat = x1 / n1
        p2hat = x2 / n2
        ntot = n1 + n2

        ' A method code not listed here leaves stat unchanged, and skew is set only by method 8.
        Select Case (method)

            Case 0
                diff = p1hat - p2hat - nullValue
                ' The Wald forms need at least one success in each group; otherwise stat is
                ' -1.7E+308.
                If (x1 > 0.0#) And (x2 > 0.0#) Then
                    se = Math.Sqrt(p1hat * (1.0# - p1hat) / n1 + p2hat * (1.0# - p2hat) / n2)
                    stat = diff / se
                Else
                    stat = -1.7E+308
                End If

            Case 1 'with continuity correction
                diff = p1hat - p2hat
                If (x1 > 0.0#) And (x2 > 0.0#) Then
                    se = Math.Sqrt(p1hat * (1.0# - p1hat) / n1 + p2hat * (1.0# - p2hat) / n2)
                    ' Worked example: n1 = n2 = 20 gives a correction of 0.5 * (0.05 + 0.05) =
                    ' 0.05. It is added for a positive nullValue and subtracted otherwise.
                    If nullValue > 0.0# Then
                        stat = (diff - nullValue + 0.5 * (1.0# / n1 + 1.0# / n2)) / se
                    Else
                        stat = (diff - nullValue - 0.5 * (1.0# / n1 + 1.0# / n2)) / se
                    End If
                Else
                    stat = -1.7E+308
                End If

            ' The work table receives only the cells, Difference and StatisticType. Codes 3, 103
            ' and 203 select the plain, N/(N-1) and skewness-corrected forms.
            Case 3, 103, 203
                work.Counts.Success1 = x1
                work.Counts.Failure1 = f1
                work.Counts.Success2 = x2
                work.Counts.Failure2 = f2
                work.Difference = nullValue
                If method = 3 Then
                    work.StatisticType = 0
                ElseIf method = 103 Then
                    work.StatisticType = 1
                ElseIf method = 203 Then
                    work.StatisticType = 2
                End If
                ComputeHypergeometricStatistic(work)
                stat = work.Statistic

            Case 7
                ' nullValue must be non-zero, because invratio turns a root p1 into p2 = p1 /
                ' nullValue.
                invratio = 1.0# / nullValue
                degree = 2
                coef(3) = ntot * invratio
                coef(2) = -((x1 + n2) * invratio + x2 + n1)
                coef(1) = x1 + x2
                NumericHelpers.SolvePolynomial(1, degree, 0.0000000001, coef, roots, imag, ierr)

                'the real root in [0,1] closest to the observed proportions
                best = 0
                ' Any admissible root has a distance of at most 2, so the first one found always
                ' beats the starting 100. Roots with an imaginary part under 1e-7 count as real.
                bestdist = 100.0#
                For idx = 1 To degree
                    If (0.0# <= roots(idx)) And (roots(idx) <= 1.0#) And (Math.Abs(imag(idx)) < 0.0000001) Then
                        p2c = roots(idx) * invratio
                        If (0.0# < p2c) And (p2c < 1.0#) Then
                            dist = Math.Abs(p1hat - roots(idx)) + Math.Abs(p2hat - roots(idx) * invratio)
                            If bestdist > dist Then
                                bestdist = dist
                                best = idx
                            End If
                        End If
                    End If
                Next

                ' When no root in [0, 1] gives a p2 in (0, 1), stat is -1.7E+308.
                If best > 0 Then
                    p1c = roots(best)
                    p2c = p1c * invratio
                    q1c = 1.0# - p1c
                    q2c = 1.0# - p2c
                    varsum = q1c / (n1 * p1c) + q2c / (n2 * p2c)
                    info = 1.0# / (invratio * invratio * varsum)
                    sdinfo = Math.Sqrt(Math.Abs(info))
                    score = (x2 - n2 * p2c) / q2c
                    stat = score / sdinfo
                Else
                    stat = -1.7E+308
                End If

            Case 8
                invratio = 1.0# / nullValue
                degree = 2
                coef(3) = ntot * invratio
                coef(2) = -((x1 + n2) * invratio + x2 + n1)
                coef(1) = x1 + x2
                NumericHelpers.SolvePolynomial(1, degree, 0.0000000001, coef, roots, imag, ierr)

                'the real root in [0,1] closest to the observed proportions
                best = 0
                bestdist = 100.0#
                For idx = 1 To degree
                    If (0.0# <= roots(idx)) And (roots(idx) <= 1.0#) And (Math.Abs(imag(idx)) < 0.0000001) Then
                        p2c = roots(idx) * invratio
                        If (0.0# < p2c) And (p2c < 1.0#) Then
                            dist = Math.Abs(p1hat - roots(idx)) + Math.Abs(p2hat - roots(idx) * invratio)
                            If bestdist > dist Then
                                bestdist = dist
                                best = idx
                            End If
                        End If
                    End If
                Next

                If best > 0 Then
                    p1c = roots(best)
                    p2c = p1c * invratio
                    q1c = 1.0# - p1c
                    q2c = 1.0# - p2c
                    varsum = q1c / (n1 * p1c) + q2c / (n2 * p2c)
                    info = 1.0# / (invratio * invratio * varsum)
                    sdinfo = Math.Sqrt(Math.Abs(info))
                    skew = q2c * (q2c - p2c) / (n2 * p2c) ^ 2.0#
                    skew = skew - q1c * (q1c - p1c) / (n1 * p1c) ^ 2.0#
                    skew = skew * varsum ^ -1.5
                    score = (x2 - n2 * p2c) / sdinfo
                    stat = score / Math.Sqrt(info)
                Else
                    stat = -1.7E+308
                End If

            Case 19, 119, 219
                work.Counts.Success1 = x1
                work.Counts.Failure1 = f1
                work.Counts.Success2 = x2
                work.Counts.Failure2 = f2
                work.Ratio = nullValue
                If method = 19 Then
                    work.StatisticType = 0
                ElseIf method = 119 Then
                    work.StatisticType = 1
                ElseIf method = 219 Then
                    work.StatisticType = 2
                End If
                ComputeOddsRatioStatistic(work)
                stat = work.Statistic

            ' OddsRatio must be positive here, or the statistic comes back 0.
            Case 20, 120
                work.Counts.Success1 = x1
                work.Counts.Failure1 = f1
                work.Counts.Success2 = x2
                work.Counts.Failure2 = f2
                work.OddsRatio = nullValue
                If method = 20 Then
                    work.StatisticType = 0
                ElseIf method = 120 Then
                    work.StatisticType = 1
                End If
                ComputeRelativeRiskStatistic(work)
                stat = work.Statistic

        End Select
    End Sub

    Function ComputeBinomialTerm(ByRef n As Double, ByRef p As Double, ByRef lnp As Double, ByRef lnq As Double, ByRef x As Double) As Double

        'DESCRIPTION
        '   Log of the binomial probability of x successes in n trials

        '****************************************************************************
        'ARGUMENTS
        '   n               number of trials
        '   p               probability of success
        '   lnp             log of p (to reduce time for logs)
        '   lnq             log of one minus p
        '   x               number of successes

        '****************************************************************************

        'handle case where p=0 or p=1 within function
        Dim basevalue As Double
        Dim fxs As Double
        Dim returnreal As Double

        ' An empty group returns log 1 = 0, which is a factor of 1 in the table weight.
        If n <= 0.0# Then
            returnreal = 0.0#
        Else
            If p <= 0.0# Then
                'only x = 0 is possible
                If x <= 0.0# Then
                    returnreal = 0.0#
                Else
                    returnreal = -999999.0#
                End If
            ElseIf p >= 1.0# Then
                'only x = n is possible
                If x >= n Then
                    returnreal = 0.0#
                Else
                    returnreal = -999999.0#
                End If
            Else
                basevalue = BrentSolver.LogCombination(n, x)
                fxs = (x * lnp) + ((n - x) * lnq)

                returnreal = basevalue + fxs
            End If
        End If

        ComputeBinomialTerm = returnreal
    End Function

    Sub ComputeProfileLikelihood(ByRef method As Integer, ByRef ratio As Double, ByRef x1 As Double, ByRef f1 As Double, ByRef x2 As Double, ByRef f2 As Double, ByRef stat As Double, ByRef skew As Double)

        'DESCRIPTION
        '   Chi-square statistic for the ratio of two proportions, using the
        '   restricted estimate of the first proportion under the tested ratio

        '****************************************************************************
        'ARGUMENTS
        '   method         1 also returns the skewness term
        '   ratio          tested ratio
        '   x1, f1         successes and failures in group 1
        '   x2, f2         successes and failures in group 2
        '   stat           returned statistic
        '   skew           returned skewness term
        '****************************************************************************

        Dim n1 As Double
        Dim n2 As Double
        Dim sum1 As Double
        Dim sum2 As Double
        Dim ntot As Double
        Dim p1 As Double
        Dim q1 As Double
        Dim e1 As Double
        Dim p2 As Double
        Dim q2 As Double
        Dim varsum As Double
        Dim third As Double

        n1 = x1 + f1
        n2 = x2 + f2
        sum1 = n1 + x2
        sum2 = n2 + x1
        ntot = n1 + n2

        'restricted estimate of the first proportion
        p1 = ratio * sum1 + sum2
        ' p1 is the smaller root of ntot*p^2 - (ratio*sum1 + sum2)*p + ratio*(x1 + x2) = 0. Worked
        ' example: 10 of 20 in each group at ratio 1 gives (60 - 20) / 80 = 0.5, e1 = 10 and stat
        ' 0.
        p1 -= Math.Sqrt(Math.Abs((ratio * sum1 + sum2) ^ 2.0# - 4.0# * ratio * ntot * (x1 + x2)))
        p1 /= 2.0# * ntot

        q1 = 1.0# - p1
        e1 = n1 * p1
        stat = x1 - e1

        ' When e1 or q1 is 0, the squared residual is used without the variance divisor.
        If (e1 > 0.0#) And (q1 > 0.0#) Then
            stat = stat * stat / (e1 * q1)
        Else
            stat = stat * stat
        End If

        ' With q1 = 0 the n2*q1 divisor is dropped from the scaling factor.
        If q1 > 0.0# Then
            stat = stat * (1.0# + n1 * (ratio - p1) / (n2 * q1))
        Else
            stat = stat * (1.0# + n1 * (ratio - p1))
        End If

        ' skew is computed only for method 1 with 0 < p1 < 1; otherwise the caller's value is left
        ' as it was.
        If (method = 1) And (p1 > 0.0#) And (p1 < 1.0#) Then
            p2 = p1 / ratio
            q2 = 1.0# - p2
            varsum = q1 / (n1 * p1) + q2 / (n2 * p2)
            third = q1 * (q1 - p1) / (n1 * p1) ^ 2.0#
            third -= q2 * (q2 - p2) / (n2 * p2) ^ 2.0#
            skew = (1.0# / varsum) ^ 1.5 * third
        End If

    End Sub
End Module
