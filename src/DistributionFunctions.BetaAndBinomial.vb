' Computes cumulative probabilities, densities and inverses for discrete and beta-type
' distributions over Double arguments, plus parameter-estimation helpers that hand the hard part
' to BrentSolver root searches. InverseBeta and InverseSeriesCumulative bisect on IncompleteBeta
' and TruncatedSeriesCumulative, and BinomialDensityScaled undoes the rescaling that
' BinomialPmfScaled applies. SelectCumulative chooses between TruncatedBinomialCdf and
' NormalApproximation. SolveParameterEstimate inverts NormalApproximation's standardised ratio,
' either in closed form or with a Brent search seeded by that closed form. Many out-of-range
' inputs return 0, 1 or the sentinel -1.7E+308 instead of raising, and several routines test for
' that sentinel on input. Every parameter is ByRef, so assignments to arguments reach the caller:
' the clamp of a in ApproximateBinomialTail, the root in SolveRootWithForm and the outputs of the
' two estimation subs.
Partial Module DistributionFunctions

    ''' <summary>
    ''' Sums one term for each count from 0 to the largest whole number not above a. The first term
    ''' is d^b, and each later term is the previous one times (i+b−1)/i·(1−d), carried as a log and
    ''' exponentiated at every step. Example a=2, b=1, d=0.5: the terms are 0.5, 0.25 and 0.125, so
    ''' the result is 0.875.
    ''' </summary>
    Public Function NegativeBinomialCumulative(ByRef a As Double,
                                               ByRef b As Double,
                                               ByRef d As Double) As Double
        Dim i As Double
        Dim term As Double
        Dim logfb As Double
        Dim ex As Double
        Dim EI As Double

        ' b below 1 or d at or below 0 gives 0. d at or above 1 gives 1, and it is tested before
        ' a, so d=1 with a negative a still returns 1.
        If b < 1.0# Then
            EI = 0.0#
        ElseIf d <= 0.0# Then
            EI = 0.0#
        ElseIf d >= 1.0# Then
            EI = 1.0#
        ElseIf a < 0.0# Then
            EI = 0.0#
        Else
            logfb = Math.Log(1.0# - d)
            term = Math.Log(d) * b
            ex = Math.Exp(term)
            EI = ex
            ' With a equal to 0, only the d^b term is returned.
            If a > 0 Then
                For i = 1.0# To a
                    term = term + Math.Log(i + b - 1.0#) - Math.Log(i) + logfb
                    ex = Math.Exp(term)
                    EI = EI + ex
                Next i
            End If
        End If

        NegativeBinomialCumulative = EI
    End Function

    ''' <summary>
    ''' Each of the two factors is LogCombination(n, x) + x·log p + (n−x)·log(1−p), with (n, x, p)
    ''' equal to (Int(d), Int(a), f) and (Int(e), Int(b), g). The two logs are summed and
    ''' exponentiated once. Counts are truncated by Int, but they are not checked against their
    ''' totals.
    ''' </summary>
    Public Function BivariateIntegerDensity(ByRef a As Double,
                                            ByRef b As Double,
                                            ByRef d As Double,
                                            ByRef e As Double,
                                            ByRef f As Double,
                                            ByRef g As Double) As Double
        Dim c As Double
        Dim z As Double
        Dim n1 As Double
        Dim n2 As Double
        Dim d1 As Double
        Dim d2 As Double
        Dim lp1 As Double
        Dim lp2 As Double
        Dim llg As Double
        Dim llg1 As Double
        Dim lc As Double
        Dim x As Double
        Dim pr As Double


        ' Rejecting non-positive totals and probabilities outside the open interval (0,1) means
        ' each Math.Log below gets a positive argument.
        If (d <= 0.0#) Or (e <= 0.0#) Or (f <= 0.0#) Or (f >= 1.0#) Or (g <= 0.0#) Or (g >= 1.0#) Then
            BivariateIntegerDensity = 0.0#
        Else

            ' Work out x1, y1, x2, and y2

            x = Int(a)
            c = Int(b)
            n1 = Int(d)
            n2 = Int(e)

            ' Compute logs

            lp1 = Math.Log(f)
            lp2 = Math.Log(1.0# - f)
            llg = Math.Log(g)
            llg1 = Math.Log(1.0# - g)

            ' Calculate combinations

            d1 = BrentSolver.LogCombination(n1, x)
            d2 = BrentSolver.LogCombination(n2, c)

            ' Calculate the log density

            z = x * lp1 + c * llg + (n1 - x) * lp2 + (n2 - c) * llg1
            lc = d1 + d2 + z
            ' A log value of 0 or more is reported as exactly 1, so the result never exceeds 1.
            If lc < 0.0# Then
                pr = Math.Exp(lc)
            Else
                pr = 1.0#
            End If

            BivariateIntegerDensity = pr

        End If

    End Function

    ''' <summary>
    ''' Population b, sample size d, marked count e and count a. The loop sums
    ''' C(e,i)·C(b−e,d−i)/C(b,d) for i from the smallest feasible count up to a, building each
    ''' coefficient as a sum of ln(k−j+1)−ln j. Example b=10, e=4, d=3, a=1: c1=0, the terms are
    ''' 20/120 and 60/120, and the result is about 0.667.
    ''' </summary>
    Public Function HypergeometricCumulative(ByRef a As Double,
                                             ByRef b As Double,
                                             ByRef d As Double,
                                             ByRef e As Double) As Double
        Dim i As Double
        Dim j As Double
        Dim k As Double
        Dim term As Double
        Dim x As Double
        Dim c1 As Double
        Dim c2 As Double
        Dim denom As Double
        Dim nx As Double
        Dim n12 As Double
        Dim nd As Double

        ' The result starts at 0, so each early Exit Function below returns 0, and so does a
        ' non-positive population through the empty If branch.
        HypergeometricCumulative = 0.0#
        x = a
        nx = b
        n12 = e
        nd = d
        If nx <= 0.0# Then
        Else
            If nd <= 0.0# Then Exit Function
            ' Sample size and marked count are clipped to the population, and a is clipped to the
            ' smaller of the two, because no larger count can occur.
            If nd > nx Then nd = nx
            If n12 <= 0.0# Then Exit Function
            If n12 > nx Then n12 = nx
            If x < 0.0# Then Exit Function
            If x > n12 Then x = n12
            If x > nd Then x = nd

            ' Work out the appropriate prob.
            ' Using a loop from the lowest possible value
            ' to x.
            denom = 0.0#
            ' c1 is the fewest marked items a sample must contain. For example, nx=10, n12=7 and
            ' nd=5 force at least 2.
            If nd + n12 - nx > 0.0# Then
                c1 = nd + n12 - nx
            Else
                c1 = 0.0#
            End If
            For i = c1 To x
                ' First the log of the combinations
                ' for the first group
                k = n12
                term = 0.0#
                If i > 0.0# Then
                    For j = 1.0# To i
                        term = term + Math.Log(k - j + 1.0#) - Math.Log(j)
                    Next j
                End If
                c2 = term
                ' Then for the second group
                k = nx - n12
                term = 0.0#
                If nd - i > 0.0# Then
                    For j = 1.0# To nd - i
                        term = term + Math.Log(k - j + 1.0#) - Math.Log(j)
                    Next j
                End If
                c2 = c2 + term
                ' Now get the denominator and subtract
                k = nx
                term = 0.0#
                If nd > 0.0# Then
                    For j = 1.0# To nd
                        term = term + Math.Log(k - j + 1.0#) - Math.Log(j)
                    Next j
                End If
                c2 = c2 - term
                ' c2 is now the log of the single-term probability. Only this ratio is taken back
                ' to linear scale, so the large coefficients stay in log form.
                denom = Math.Exp(c2)
                ' Sum
                HypergeometricCumulative = HypergeometricCumulative + denom
            Next i
            ' When a lies below the smallest feasible count, the loop never ran and the result is
            ' forced to 0.
            If x < c1 Then
                denom = 0.0#
                HypergeometricCumulative = 0.0#
            End If
        End If

    End Function

    ''' <summary>
    ''' Standardises a against mean d·e and variance (b−d)·d·e·(1−e)/d, where the d cancels to leave
    ''' (b−d)·e·(1−e). The z value is passed to NormalCdf2. Example a=3, b=20, d=10, e=0.5:
    ''' num=−1.5, variance 2.5, z≈−0.949.
    ''' </summary>
    Public Function ApproximateBinomialTail(ByRef a As Double,
                                            ByRef b As Double,
                                            ByRef d As Double,
                                            ByRef e As Double) As Double
        Dim z As Double
        Dim num As Double
        Dim denom As Double


        ' Non-positive b or d, a negative a, or e outside (0,1) skips all work and leaves the
        ' Double default of 0.
        If (b <= 0.0#) Then
        ElseIf (d <= 0.0#) Then
        ElseIf (a < 0.0#) Then
        ElseIf (e <= 0.0#) Then
        ElseIf (e >= 1.0#) Then
        Else

            ' Estimate the cumulative probability by a normal
            ' approximation with continuity correction.

            If a > d Then a = d
            ' The cap of a at d just above writes through ByRef to the caller's variable. When d
            ' is at least b, the variance factor b−d is not positive and the result stays 0.
            If d >= b Then
            Else
                num = a - d * e + 0.5
                denom = (b - d) * d * e * (1.0# - e) / d
                z = num / Math.Sqrt(denom)
                ApproximateBinomialTail = NormalCdf2(z)
            End If

        End If

    End Function

    ''' <summary>
    ''' Evaluates exp((b−1)·ln a + (d−1)·ln(1−a) − p1), where p1 = LogGamma(b) + LogGamma(d) −
    ''' LogGamma(b+d). Example a=0.5, b=d=2: the two power terms add to ln 0.25, so the result is
    ''' 0.25·exp(−p1).
    ''' </summary>
    Public Function BetaDensity(ByRef a As Double,
                                ByRef b As Double,
                                ByRef d As Double) As Double
        Dim g As Double
        Dim beta As Double
        Dim p1 As Double
        Dim p2 As Double
        Dim fact As Double

        ' Any a outside the open interval (0,1), or a non-positive shape, returns 0 before any log
        ' is taken.
        If (a <= 0.0#) Then
            BetaDensity = 0.0#
        ElseIf (a >= 1.0#) Then
            BetaDensity = 0.0#
        ElseIf (b <= 0.0# Or d <= 0.0#) Then
            BetaDensity = 0.0#
        Else
            beta = b + d
            p1 = MathHelper.LogGamma(b) + MathHelper.LogGamma(d) - MathHelper.LogGamma(beta)
            p2 = Math.Log(a)
            fact = (b - 1.0#) * p2
            p2 = Math.Log(1.0# - a)
            g = (d - 1.0#) * p2
            g = fact + g - p1
            ' Log values at or below −80 return 0 instead of being exponentiated.
            If g > -80.0# Then
                BetaDensity = Math.Exp(g)
            Else
                BetaDensity = 0.0#
            End If
        End If

    End Function

    ''' <summary>
    ''' Sums a series for (xx, pp, qq), then multiplies it by exp(pp·ln xx + (qq−1)·ln cx −
    ''' beta)/pp. The triple is (a, b, d) normally, or the swapped (1−a, d, b) when b &lt; (b+d)·a,
    ''' in which case the final value is 1 minus the sum.
    ''' </summary>
    Public Function IncompleteBeta(ByRef a As Double,
                                   ByRef b As Double,
                                   ByRef d As Double) As Double
        Dim acu As Double
        Dim beta As Double
        Dim psq As Double
        Dim cx As Double
        Dim xx As Double
        Dim pp As Double
        Dim qq As Double
        Dim indx As Integer
        Dim term As Double
        Dim ai As Double
        Dim psum As Double
        Dim ns As Double
        Dim rx As Double
        Dim temp As Double
        Dim ifault As Integer
        Dim restart As Boolean

        ' Set the absolute accuracy
        acu = Globals.Tolerance / 100.0#

        ' a at or below 0 gives 0 and a at or above 1 gives 1. Inside (0,1), a non-positive shape
        ' gives 0. acu, a hundredth of Globals.Tolerance, is the bound on the last series term.
        If (a <= 0.0#) Then
            IncompleteBeta = 0.0#
        ElseIf (a >= 1.0#) Then
            IncompleteBeta = 1.0#
        Else
            IncompleteBeta = a
            If (b <= 0.0# Or d <= 0.0#) Then
                IncompleteBeta = 0.0#
            Else
                psq = b + d
                beta = MathHelper.LogGamma(b) + MathHelper.LogGamma(d) - MathHelper.LogGamma(psq)
                cx = 1.0# - a
                ' The swap happens when a lies above b/(b+d), and indx=−1 records that psum must
                ' be complemented at the end. Example a=0.8, b=d=2: since 2 < 3.2, xx=0.2 and
                ' pp=qq=2.
                If (b < psq * a) Then
                    xx = cx
                    cx = a
                    pp = d
                    qq = b
                    indx = -1
                Else
                    xx = a
                    pp = b
                    qq = d
                    indx = 0
                End If
                term = 1.0#
                ai = 1.0#
                psum = 1.0#
                ' For the first ns = Int(qq + cx·psq) terms the factor is qq − ai. When ns reaches
                ' 0, rx drops from xx/cx to xx. Once ns is negative, the factor becomes psq, which
                ' grows by 1 per term.
                ns = Int(qq + cx * psq)
                rx = xx / cx
                Do
                    restart = False
                    temp = qq - ai
                    If ns = 0.0# Then
                        rx = xx
                    End If
                    Do
                        term = term * temp * rx / (pp + ai)
                        psum = psum + term
                        temp = Math.Abs(term)
                        ' Stops when the latest term is within acu both absolutely and relative to
                        ' psum. Example xx=0.2, cx=0.8, pp=qq=2: the first term is 0.25/3 ≈
                        ' 0.0833, the factor qq − ai is then 0, and psum stops at about 1.0833.
                        If temp <= acu And temp <= acu * psum Then Exit Do
                        ai = ai + 1.0#
                        ns = ns - 1.0#
                        ' While ns is non-negative, the outer loop restarts so that temp is
                        ' reloaded with qq − ai. ifault counts these restarts and ends both loops
                        ' at 2000. After ns turns negative, only the convergence test ends the
                        ' loop.
                        If ns >= 0.0# Then
                            ifault = ifault + 1
                            If ifault >= 2000 Then Exit Do
                            restart = True
                            Exit Do
                        End If
                        temp = psq
                        psq = psq + 1.0#
                    Loop
                Loop While restart
                ' If this log factor is at or below −80, psum becomes 0; in the swapped case the
                ' result is then 1.
                temp = pp * Math.Log(xx) + (qq - 1.0#) * Math.Log(cx) - beta
                If (temp > -80.0#) Then
                    temp = Math.Exp(temp)
                Else
                    temp = 0.0#
                End If
                psum = psum * temp / pp
                If (indx = -1) Then
                    psum = 1.0# - psum
                End If
                IncompleteBeta = psum

            End If
        End If

    End Function

    ''' <summary>
    ''' Bisects on (0,1) for th with IncompleteBeta(th, b, d) = a, assuming IncompleteBeta rises
    ''' with its first argument. The value returned is the last midpoint evaluated, not the centre
    ''' of the final interval.
    ''' </summary>
    Public Function InverseBeta(ByRef a As Double,
                                ByRef b As Double,
                                ByRef d As Double) As Double
        Dim p As Double
        Dim th As Double
        Dim lo As Double
        Dim hi As Double
        Dim flo As Double
        Dim fhi As Double
        Dim dum1 As Double
        Dim dum2 As Double
        Dim j As Integer

        Dim itmax = 200
        Dim eps As Double

        If (a <= 0.0#) Then
            InverseBeta = 0.0#
        ElseIf (a >= 1.0#) Then
            InverseBeta = 1.0#
        ElseIf (b <= 0.0# Or d <= 0.0#) Then
            InverseBeta = 0.0#
        Else
            ' eps is a hundredth of Globals.Tolerance but never above 1e-30. The stop test
            ' therefore needs both the interval width and the residual within that bound;
            ' otherwise the loop ends after itmax = 200 halvings.
            eps = Globals.Tolerance / 100.0#
            If (eps > 0.000000000000000000000000000001) Then
                eps = 0.000000000000000000000000000001
            End If

            j = 0

            ' Bracket the solution
            lo = 0.0#
            hi = 1.0#
            ' The residual f(θ) = IncompleteBeta(θ) − a is taken as −a at 0 and 1−a at 1, without
            ' evaluating IncompleteBeta at the ends.
            flo = -a
            fhi = 1.0# - a
            If (flo * fhi > 0.0#) Then
                InverseBeta = 0.0#
                Exit Function
            End If

            Do While j < itmax

                ' Increment the number of iterations
                j = j + 1

                ' Bisect the interval
                th = (lo + hi) / 2.0#
                p = IncompleteBeta(th, b, d)

                ' ftheta
                dum1 = p - a

                ' A residual with the same sign as flo means IncompleteBeta(th) is still below a,
                ' so the lower end moves up. Otherwise, including an exact hit, the upper end
                ' moves down. Example: if IncompleteBeta(0.5, b, d) < a, lo becomes 0.5 and the
                ' next midpoint is 0.75.
                If dum1 * flo > 0.0# Then
                    lo = th
                    flo = dum1
                Else
                    hi = th
                    fhi = dum1
                End If

                ' Check for convergence
                dum2 = hi - lo
                If (dum2 <= eps And Math.Abs(dum1) <= eps) Then
                    Exit Do
                End If

            Loop

            InverseBeta = th

        End If
    End Function

    ''' <summary>
    ''' Returns Σ exp(−e/2)(e/2)^n/n!·I_n, where I_0 = IncompleteBeta(a, b, d) and each later I_n is
    ''' the previous one minus a step term g. The loop stops once the next I_n times the weight not
    ''' yet used is at or below Globals.Tolerance, or after 1,000,000 terms. The sum is then capped
    ''' at 1.
    ''' </summary>
    Public Function TruncatedSeriesCumulative(ByRef a As Double,
                                              ByRef b As Double,
                                              ByRef d As Double,
                                              ByRef e As Double) As Double
        Dim acu As Double
        Dim sum As Double
        Dim c As Double
        Dim beta As Double
        Dim log2 As Double
        Dim direct As Double
        Dim alga As Double
        Dim sumdel As Double
        Dim eold As Double
        Dim elast As Double
        Dim p As Double
        Dim psum As Double
        Dim xlnbt As Double
        Dim xlnc As Double
        Dim g As Double
        Dim test1 As Double
        Dim n As Double
        Dim nx As Double
        Dim gammp As Double

        Dim maxit As Double
        maxit = 1000000.0#

        ' Set the absolute accuracy

        acu = Globals.Tolerance

        ' A negative e, or a non-positive or NaN shape, gives 0. An a outside (0,1) gives 0 or 1.
        If (e < 0.0# Or b <= 0.0# Or d <= 0.0# Or Double.IsNaN(b) Or Double.IsNaN(d)) Then
            TruncatedSeriesCumulative = 0.0#
        ElseIf (a <= 0.0#) Then
            TruncatedSeriesCumulative = 0.0#
        ElseIf (a >= 1.0#) Then
            TruncatedSeriesCumulative = 1.0#
        Else

            ' Calculate logs of constants
            log2 = e * 0.5
            ' direct = ln(e/2) is used only when e > 0, where it advances the log weight. With e =
            ' 0 it is never set, and the weight updates below are skipped.
            If e > 0.0# Then direct = Math.Log(log2)
            alga = Math.Log(a)

            ' Initialise other quantities

            nx = b + d
            xlnbt = MathHelper.LogGamma(b)
            xlnc = MathHelper.LogGamma(d)
            beta = MathHelper.LogGamma(nx)
            c = xlnbt + xlnc - beta
            gammp = IncompleteBeta(a, b, d)

            ' p is the log of the first step term a^b·(1−a)^d·exp(−c)/b. Each pass adds ln a +
            ' ln((b+d+n−1)/(b+n)), so each g is the previous one times a·(b+d+n−1)/(b+n).
            p = b * Math.Log(a) + d * Math.Log(1.0# - a) - c - Math.Log(b)
            g = Math.Exp(p)
            ' eold is the log of the current weight and starts at −e/2 for n=0. elast is the
            ' weight not yet added, 1 − exp(−e/2) after the first term.
            eold = -log2
            sumdel = Math.Exp(-log2)
            n = 0.0#

            psum = sumdel * gammp
            elast = 1.0# - sumdel

            ' reset the initial sum

            sum = psum

            nx = b + d

            Do
                n = n + 1.0#

                ' add in next term

                gammp = gammp - g
                p = p + alga + Math.Log((nx + n - 1.0#) / (b + n))
                g = Math.Exp(p)
                ' Adding ln(e/2) − ln n makes the n-th weight exp(−e/2)(e/2)^n/n!. That weight is
                ' taken off elast, and weight·gammp is added to the sum through logs. Example e=2:
                ' the weights run 0.368, 0.368, 0.184 and so on.
                If e > 0.0# Then

                    ' first increment the weight

                    eold = eold + direct - Math.Log(n)

                    ' now the new terms to the added

                    elast = elast - Math.Exp(eold)
                    sumdel = Math.Log(gammp) + eold
                    sum = sum + Math.Exp(sumdel)

                End If

                ' test1 bounds what the remaining terms can still add. With e = 0, elast is
                ' already 0, so one pass ends the loop and the result is IncompleteBeta(a, b, d).
                test1 = (gammp - g) * elast

            Loop Until n >= maxit Or test1 <= acu

            sum = Math.Min(sum, 1.0#)
            TruncatedSeriesCumulative = sum

        End If

    End Function

    ''' <summary>
    ''' Bisects on (0,1) until TruncatedSeriesCumulative at the midpoint is within Globals.Tolerance
    ''' of a, or the counter passes 1000. The last midpoint is returned whether or not the tolerance
    ''' was met.
    ''' </summary>
    Public Function InverseSeriesCumulative(ByRef a As Double,
                                            ByRef b As Double,
                                            ByRef d As Double,
                                            ByRef e As Double) As Double
        Dim top As Double
        Dim bottom As Double
        Dim it As Integer
        Dim itmax = 1000
        Dim pr As Double
        Dim newp = 0.5

        If (a <= 0.0#) Then
            InverseSeriesCumulative = 0.0#
        ElseIf (a >= 1.0#) Then
            InverseSeriesCumulative = 1.0#
        ElseIf (b <= 0.0# Or d <= 0.0# Or e < 0.0#) Then
            InverseSeriesCumulative = 0.0#
        Else
            ' Set the initial bracket
            it = 0

            ' Calculate the integral at .5

            pr = TruncatedSeriesCumulative(newp, b, d, e)
            it = it + 1

            ' As the integral is monotonic
            ' check the values
            If (pr < a) Then

                ' A value below a at 0.5 places the target in (0.5, 1).
                bottom = newp
                top = 1.0#

            ElseIf (pr > a) Then

                top = newp
                bottom = 0.0#

            Else

                ' An exact hit at 0.5 makes the loop condition false at once, so 0.5 is returned.
                top = newp
                bottom = newp

            End If

            ' OK: so both upper and lower values now set

            Do While (Math.Abs(a - pr) > Globals.Tolerance And it <= itmax)
                ' Example a=0.3 with 0.6 found at 0.5: bottom=0 and top=0.5, so the next try is
                ' 0.25. An exact hit collapses both ends onto newp.
                newp = (top + bottom) / 2.0#
                pr = TruncatedSeriesCumulative(newp, b, d, e)
                it = it + 1
                If (pr < a) Then
                    bottom = newp
                ElseIf (pr > a) Then
                    top = newp
                Else
                    bottom = newp
                    top = newp

                End If
            Loop

            InverseSeriesCumulative = newp
        End If
    End Function

    ''' <summary>
    ''' Rescales a to x = a·n2/(d·b), with n2 = d − b + 1, and returns FDistributionCdf(x, b, n2).
    ''' Example a=2, b=2, d=5: n2=4 and x=0.8. Non-positive a, d below 1, b below 1, or b at least
    ''' d+1 give 0.
    ''' </summary>
    Public Function BinomialPmfScaled(ByRef a As Double,
                                      ByRef b As Integer,
                                      ByRef d As Double) As Double
        Dim n1 As Double
        Dim x As Double
        Dim n2 As Double
        Dim fact As Double

        If (a <= 0.0# Or d < 1.0# Or b < 1) Then
            BinomialPmfScaled = 0.0#
        Else

            n1 = b
            n2 = d - b + 1.0#
            If n2 <= 0.0# Then
                BinomialPmfScaled = 0.0#
            Else
                ' BinomialDensityScaled multiplies by d·b/n2 to reverse this scaling.
                x = n2 / d / b * a
                fact = FDistributionCdf(x, n1, n2)
                BinomialPmfScaled = fact
            End If
        End If

    End Function

    ''' <summary>
    ''' Takes x = InverseBetaToF(a, b, n2) and returns x·d·b/n2. Example b=2, d=5, so n2=4: an x of
    ''' 0.8 gives 0.8·10/4 = 2, which BinomialPmfScaled rescales back to 0.8.
    ''' </summary>
    Public Function BinomialDensityScaled(ByRef a As Double,
                                          ByRef b As Integer,
                                          ByRef d As Double) As Double
        Dim n1 As Double
        Dim x As Double
        Dim n2 As Double

        If (a <= 0.0# Or d < 1.0# Or b < 1) Then
            BinomialDensityScaled = 0.0#
        ElseIf (a >= 1.0#) Then
            ' An a at or above 1 returns the positive value 1.7E+308, not the negative sentinel.
            BinomialDensityScaled = Math.Abs(-1.7E+308)
        Else
            n1 = b
            n2 = d - b + 1.0#
            If n2 <= 0.0# Then
                BinomialDensityScaled = 0.0#
            Else
                x = InverseBetaToF(a, n1, n2)
                BinomialDensityScaled = x * d * b / n2
            End If
        End If
    End Function

    ''' <summary>
    ''' Packs b, d, e, f and a into Param(1..5) and scans a fixed grid for function 22 with
    ''' BrentSolver.BracketRootInArray. It then refines with BrentRootWithContext, starting from ans
    ''' and ans2, with tolerance 1e-10 and 500 iterations. The grid is 0 to 0.5 when a &lt; b and
    ''' 0.5 to 0.99999999 when a &gt; b; a = b returns 0.5 with no search, and e ≥ f returns
    ''' -1.7E+308.
    ''' </summary>
    Public Function SolveRootWithForm(ByRef a As Double,
                                      ByRef b As Double,
                                      ByRef d As Double,
                                      ByRef e As Double,
                                      ByRef f As Double,
                                      ByRef g As Form) As Double
        Dim ErrEstimate As Double
        Dim iterMax As Integer
        Dim ans As Double
        Dim ans2 As Double
        Dim ifault As Integer
        Dim maxit As Integer
        Dim Param(6) As Double
        Dim jtw() As Double

        If (e >= f) Then
            SolveRootWithForm = -1.7E+308
        Else

            Param(1) = b
            Param(2) = d
            Param(3) = e
            Param(4) = f
            Param(5) = a

            ' Set up estimates
            If (a < b) Then

                maxit = 6

                ReDim jtw(maxit)
                jtw(1) = 0.0#
                jtw(2) = 0.1
                jtw(3) = 0.2
                jtw(4) = 0.3
                jtw(5) = 0.4
                jtw(6) = 0.5

                ' Work out the probabilities
                Call BrentSolver.BracketRootInArray(22, maxit, jtw, ans, ans2, Param, ifault, g)

            ElseIf (a > b) Then

                maxit = 11

                ReDim jtw(maxit)
                jtw(1) = 0.5
                jtw(2) = 0.6
                jtw(3) = 0.7
                jtw(4) = 0.8
                jtw(5) = 0.9
                jtw(6) = 0.99
                jtw(7) = 0.9999
                jtw(8) = 0.99999
                jtw(9) = 0.999999
                jtw(10) = 0.9999999
                jtw(11) = 0.99999999

                ' Work out the probabilities
                Call BrentSolver.BracketRootInArray(22, maxit, jtw, ans, ans2, Param, ifault, g)

            Else

                SolveRootWithForm = 0.5
                Exit Function

            End If

            iterMax = 500
            ErrEstimate = 0.0000000001
            ' The root is stored into the ByRef a, so the caller's first argument is replaced by
            ' the returned value.
            a = BrentSolver.BrentRootWithContext(22, 0, ans, ans2, ErrEstimate, Param, iterMax, g)
            SolveRootWithForm = a

        End If
    End Function

    ''' <summary>
    ''' With m = 1 − e and q = f − e, returns b + [G(p) − G(0.5)]/(d·m). Here G(x) = x^m·(1 +
    ''' m·x^q/q·S(x^q)), and S(y) = PowerSeriesSum(y, 1 + m/q) = Σ y^r/(1 + m/q + r). The
    ''' probability a is first clamped to [0, 0.99999].
    ''' </summary>
    Public Function SkewedPowerMean(ByRef a As Double,
                                    ByRef b As Double,
                                    ByRef d As Double,
                                    ByRef e As Double,
                                    ByRef f As Double) As Double
        Dim p As Double


        p = a
        If p < 0.0# Then p = 0.0#
        If p > 0.99999 Then p = 0.99999

        ' Requiring e < f makes q positive, so p^q and 0.5^q stay in [0,1), inside
        ' PowerSeriesSum's |a| ≤ 1 range.
        If (e >= f) Then
            SkewedPowerMean = -1.7E+308
        Else

            Dim incmax As Integer
            incmax = 100000000
            Dim Tol As Double
            Tol = 0.0000000001

            Dim m As Double
            Dim q As Double
            Dim tp As Double
            Dim q1 As Double
            Dim t1 As Double
            Dim q2 As Double
            Dim t2 As Double
            Dim flogp As Double
            Dim fprimeint1 As Double
            Dim fprimeint2 As Double

            m = 1.0# - e
            ' When e = 1, m would be 0, a divisor in m/q and 1/(d·m), so it is replaced by Tol.
            If m = 0.0# Then m = Tol

            q = f - e
            tp = 0.5

            ' When p = 0, q1 is set to 0 directly rather than computed as 0^m.
            If p > 0.0# Then
                q1 = p ^ m
            Else
                q1 = 0.0#
            End If
            t1 = tp ^ m
            t2 = p ^ q
            q2 = tp ^ q

            flogp = 1.0# + m / q

            fprimeint1 = PowerSeriesSum(t2, flogp, Tol, incmax)
            fprimeint2 = PowerSeriesSum(q2, flogp, Tol, incmax)
            ' Example p = 0.5: q1 equals t1 and t2 equals q2, so the two bracketed terms cancel
            ' and the result is exactly b.
            SkewedPowerMean = b + q1 / (d * m) * (1.0# + m * t2 / q * fprimeint1) - t1 / (d * m) * (1.0# + m * q2 / q * fprimeint2)

        End If
    End Function

    ''' <summary>
    ''' Sets i, j, k and m from e groups, where f(r) is a group value, g(r) a second value and h(r)
    ''' its weight, and from a raw values b with weights d. clam, the root of BrentSolver function
    ''' 23 over a grid from 1.00000001 to 50.1, gives k and m. Weighted log sums then give j, and
    ''' PercentileCalculator.Percentile at 0.5 over b gives i. The incoming i and k are read into
    ''' ipar before they are overwritten.
    ''' </summary>
    Public Sub EstimateParameters(ByRef a As Integer,
                                  ByRef b() As Double,
                                  ByRef d() As Double,
                                  ByRef e As Integer,
                                  ByRef f() As Double,
                                  ByRef g() As Double,
                                  ByRef h() As Double,
                                  ByRef i As Double,
                                  ByRef j As Double,
                                  ByRef k As Double,
                                  ByRef m As Double,
                                  ByRef n As Pass2023.PanelFrm)
        Dim p As Double
        Dim pd2 As Double
        Dim py2 As Double
        Dim kop As Double
        Dim lx1 As Double
        Dim ly1 As Double
        Dim cp1 As Double
        Dim clam As Double
        Dim r As Integer
        Dim s1 As Double
        Dim s2 As Double
        Dim FirstEstimate As Double

        ' Get the initial parameter estimates

        If (e <= 1) Then
            ' With one group or none, no search is run: i takes b(1), j and m are 1, and k is 0.
            i = b(1)
            j = 1.0#
            m = 1.0#
            k = 0.0#
            Exit Sub
        End If

        ' ipar layout handed to the solver: ipar(1)=e, ipar(2)=incoming i, ipar(3)=p (still 0),
        ' ipar(4)=incoming k, and ipar(6)=10 and ipar(7)=10+e as offsets. f fills ipar(11..10+e)
        ' and h fills ipar(11+e..10+2e), so a size of e·2+10 is just enough.
        Dim ipar(e * 2 + 10) As Double
        Dim maxit As Integer
        Dim iObs As Integer
        Dim iLinear As Integer
        Dim errest As Double
        Dim answ As Double
        Dim ks2 As Double
        Dim jtw() As Double
        Dim ranks() As Integer
        Dim w() As Double
        Dim sxlog As Double
        Dim w1 As Double

        ipar(1) = e
        ipar(2) = i
        ipar(3) = p
        ipar(4) = k

        iObs = 10
        ipar(6) = iObs
        For r = 1 To e
            iObs = iObs + 1
            ipar(iObs) = f(r)
        Next
        ipar(7) = iObs
        For r = 1 To e
            iObs = iObs + 1
            ipar(iObs) = h(r)
        Next

        maxit = 7
        ReDim jtw(maxit)
        jtw(1) = 1.00000001
        jtw(2) = 1.001
        jtw(3) = 1.01
        jtw(4) = 1.999
        jtw(5) = 5
        jtw(6) = 10.1
        jtw(7) = 50.1
        iLinear = 500


        ' FirstEstimate and errest come back from the grid scan and become the starting pair for
        ' the Brent search, which uses tolerance 1e-13.
        Call BrentSolver.BracketRootInArray(23, maxit, jtw, FirstEstimate, errest, ipar, iLinear, n)
        ks2 = 0.0000000000001
        answ = BrentSolver.BrentRootWithContext(23, 0, FirstEstimate, errest, ks2, ipar, iLinear, n)
        clam = answ
        ' A sentinel root is copied to all four outputs so the caller can detect the failure.
        If clam = -1.7E+308 Then
            k = -1.7E+308
            m = -1.7E+308
            i = -1.7E+308
            j = -1.7E+308
            Exit Sub
        End If
        ' cp1 is read back from ipar(4) after the solver calls. Then k = clam²·cp1/(1 − clam·cp1)
        ' − 1 and m = clam + k. Example clam=2, cp1=0.25: k = 1/0.5 − 1 = 1 and m = 3.
        cp1 = ipar(4)
        k = (clam * clam * cp1) / (1.0# - clam * cp1) - 1.0#
        m = clam + k

        kop = 0.0#
        pd2 = 0.0#
        py2 = 0.0#
        sxlog = 0.0#
        ' Builds weighted sums: kop of h·ln g, pd2 of h·ln f and py2 of h·ln(1 − f^clam). Each
        ' term is skipped when its log argument is not positive, and sxlog totals h.
        For r = 1 To e
            sxlog = sxlog + h(r)
            If g(r) > 0.0# Then
                kop = kop + Math.Log(g(r)) * h(r)
            End If
            If f(r) > 0.0# Then
                pd2 = pd2 + Math.Log(f(r)) * h(r)
            End If
            w1 = 1.0# - f(r) ^ clam
            If (w1 > 0.0#) Then py2 = py2 + Math.Log(w1) * h(r)
        Next r

        ' j = exp((kop − k·pd2 − py2)/sxlog), except that an exponent of 200 or more gives
        ' 1,000,000 without exponentiating.
        j = (kop - k * pd2 - py2) / sxlog
        If j < 200.0# Then
            j = Math.Exp(j)
        Else
            j = 1000000
        End If

        ' get the second set of derivatives
        kop = 0.0#
        sxlog = sxlog / 2.0#
        pd2 = Int(sxlog)

        ' w(r) is the running total of d(1..r), with w(0) left at 0, and ranks is the identity
        ' order. Both go with b to PercentileCalculator.Percentile to produce i.
        ReDim w(a)
        ReDim ranks(a)
        For r = 1 To a
            ranks(r) = r
            w(r) = d(r) + w(r - 1)
        Next
        i = PercentileCalculator.Percentile(1, 0.5, a, b, ranks, 1, w)

        cp1 = 0.0#
        pd2 = 0.0#
        sxlog = 0.0#
        For r = 1 To e
            sxlog = sxlog + h(r)
            lx1 = f(r)
            If lx1 < 1.0# And lx1 > 0.0# Then
                ly1 = Math.Log(lx1)
                pd2 = pd2 + ly1 * h(r)
                ly1 = ly1 / (1.0# - lx1 ^ (-clam))
                cp1 = cp1 + ly1 * h(r)
            End If
        Next
        s1 = sxlog / (k + 1.0#) + sxlog / (clam + k + 1.0#) + pd2
        s2 = -sxlog / clam + sxlog / (clam + k + 1.0#) + cp1

    End Sub

    ''' <summary>
    ''' For values d(s) in (0,1] with weights b(s), accumulates S0, the weighted mean of ln v, and
    ''' g, the weighted mean of ln v/(1 − v^−e). It then sets p = (e²g + e·g − 1)/(1 − e·g) and f =
    ''' 1/(p+1) + 1/(e+p+1) + S0. If 1 − e·g is 0, or p is 0 or −1, f is set to 0 instead.
    ''' </summary>
    Public Sub EstimateMomentParameters(ByRef a As Integer,
                                        ByRef b() As Double,
                                        ByRef d() As Double,
                                        ByRef e As Double,
                                        ByRef f As Double,
                                        ByRef g As Double)
        Dim vobs As Double
        Dim S0 As Double
        Dim s As Integer
        Dim p As Double
        Dim h As Double
        Dim k As Double
        Dim sw As Double

        S0 = 0.0#
        g = 0.0#
        sw = 0.0#
        For s = 1 To a
            ' for each observation
            vobs = d(s)
            sw = sw + b(s)
            ' Values outside (0,1] add nothing to S0 or g, but their weight still counts in sw. A
            ' value of 1 gives 1 − v^−e = 0 and is dropped by the h <> 0 test.
            If (vobs <= 1.0# And vobs > 0.0#) Then
                k = Math.Log(vobs)
                S0 = S0 + k * b(s)
                h = Math.Exp(e * k)
                If (h > 0.0#) Then
                    h = 1.0# - 1.0# / h
                    If (h <> 0.0#) Then
                        h = k / h
                        g = g + h * b(s)
                    End If
                End If
            End If
        Next s
        ' Get average
        If (sw > 0.0#) Then
            g = g / sw
            S0 = S0 / sw
        End If
        ' Example: one value 0.5 with weight 1 and e = 1 gives g ≈ 0.693, S0 ≈ −0.693, p ≈
        ' 0.386/0.307 ≈ 1.259 and f ≈ 0.443 + 0.307 − 0.693 ≈ 0.056.
        p = 1.0# - e * g
        If (p <> 0.0#) Then
            p = (e * e * g + e * g - 1.0#) / p
            If (p <> 0.0#) Then
                If (p <> -1.0#) Then
                    f = 1.0# / (p + 1.0#) + 1.0# / (e + p + 1.0#) + S0
                Else
                    f = 0.0#
                End If
            Else
                f = 0.0#
            End If
        Else
            f = 0.0#
        End If
    End Sub

    ''' <summary>
    ''' Returns Σ a^r/(b+r), starting from 1/b. It stops after e added terms, when a term's size
    ''' falls below d, or when adding a term leaves the sum unchanged. |a| &gt; 1 returns 0
    ''' outright. Example a = 0.5, b = 1: 1 + 0.25 + 0.0833 + … approaches 2·ln 2 ≈ 1.386.
    ''' </summary>
    Public Function PowerSeriesSum(ByRef a As Double,
                                   ByRef b As Double,
                                   ByRef d As Double,
                                   ByRef e As Integer) As Double
        Dim r As Integer
        Dim Ax As Double
        Dim xAx As Double
        Dim Term As Double
        Dim Fct As Double
        Dim VluFct4 As Double


        If Math.Abs(a) > 1.0# Then
            PowerSeriesSum = 0.0#
        Else
            Ax = 0.0#
            Term = 1.0#
            xAx = b
            VluFct4 = 1.0# / b
            For r = 1 To e
                xAx = xAx + 1.0#
                Term = Term * a
                Fct = Term / xAx
                VluFct4 = VluFct4 + Fct
                ' The term that triggers the stop has already been added.
                If (VluFct4 = Ax) Or (Math.Abs(Fct) < d) Then
                    Exit For
                End If
                Ax = VluFct4
            Next r
            PowerSeriesSum = VluFct4
        End If

    End Function

    ''' <summary>
    ''' A sentinel b returns 1, whereas both callees return 0 for that sentinel. Otherwise a = 0
    ''' selects NormalApproximation and any other a selects TruncatedBinomialCdf, with the same (b,
    ''' d, e, f).
    ''' </summary>
    Public Function SelectCumulative(ByRef a As Integer,
                                     ByRef b As Double,
                                     ByRef d As Double,
                                     ByRef e As Double,
                                     ByRef f As Double) As Double

        If (b = -1.7E+308) Then
            SelectCumulative = 1.0#
            Exit Function
        End If


        If a = 0 Then
            SelectCumulative = NormalApproximation(b, d, e, f)
        Else
            SelectCumulative = TruncatedBinomialCdf(b, d, e, f)
        End If

    End Function

    ''' <summary>
    ''' For b below 30, forms a double sum over i = 1..b and s = 0..i of alternating terms. Each
    ''' term is exp(LogCombination(i, s) − e/d·(b−i+s)) times 1 − ChiSquareCdf(2i/d·(a −
    ''' e/i·(b−i+s)), 2i). The inner sums are weighted by exp(LogCombination(b, i)), the total is
    ''' divided by 1 − exp(−b·e/d) and clamped, and one minus it is returned. b at or above 30
    ''' returns NormalApproximation directly, with no complement.
    ''' </summary>
    Public Function TruncatedBinomialCdf(ByRef a As Double,
                                         ByRef b As Double,
                                         ByRef d As Double,
                                         ByRef e As Double) As Double
        Dim i As Double
        Dim s As Double
        Dim arg As Double
        Dim signind As Integer
        Dim term As Double
        Dim sgn As Double
        Dim sum As Double
        Dim j As Double

        If (a = -1.7E+308) Then
            TruncatedBinomialCdf = 0.0#
        ElseIf (b >= 30.0#) Then
            TruncatedBinomialCdf = NormalApproximation(a, b, d, e)
        Else
            sum = 0.0#
            For i = 1.0# To b
                j = i + i
                term = 0.0#
                ' signind starts at −1 and flips before its first use, so the s = 0 term is added
                ' and the signs alternate from there.
                signind = -1
                For s = 0.0# To i
                    arg = b - i + s
                    signind = -signind
                    sgn = Math.Exp(BrentSolver.LogCombination(i, s) - e / d * arg)
                    Dim expterm As Double
                    expterm = j / d * (a - e / i * arg)
                    ' A chi-square argument that is not positive leaves out the 1 − ChiSquareCdf
                    ' factor, so that factor counts as 1.
                    If expterm > 0 Then
                        sgn = sgn * (1.0# - ChiSquareCdf(expterm, j))
                    End If
                    term = term + sgn * signind
                Next s
                sum = sum + Math.Exp(BrentSolver.LogCombination(b, i)) * term
            Next i
            sum = sum / (1.0# - Math.Exp(-b * e / d))
            ' A sum outside [0,1] is replaced by 1 − NormalApproximation. The final complement
            ' then turns it back into NormalApproximation's value, subject to clamping.
            If (sum < 0.0# Or sum > 1.0#) Then
                sum = 1.0# - NormalApproximation(a, b, d, e)
            End If
            If (sum < 0.0#) Then
                sum = 0.0#
            End If
            If (sum > 1.0#) Then
                sum = 1.0#
            End If
            sum = 1.0# - sum
            TruncatedBinomialCdf = sum
        End If

    End Function

    ''' <summary>
    ''' Forms xx = (a − d)/d, cp = exp(−e/d), cl = 1 − cp and numer = xx·√(b·cl), and divides numer
    ''' by g = √|1 − 2·xx·cp·ln cp/cl + cp·xx²|. The ratio goes to NormalCdf2. Example a = d: xx =
    ''' 0, numer = 0 and g = 1, so the result is NormalCdf2(0).
    ''' </summary>
    Public Function NormalApproximation(ByRef a As Double,
                                        ByRef b As Double,
                                        ByRef d As Double,
                                        ByRef e As Double) As Double
        Dim cl As Double
        Dim cp As Double
        Dim g As Double
        Dim tterm As Double
        Dim cterm As Double
        Dim numer As Double
        Dim xx As Double

        If (a = -1.7E+308) Then
            NormalApproximation = 0.0#
        Else

            xx = (a - d) / d
            cp = Math.Abs(Math.Exp(-e / d))
            ' A cp that underflows to 0 is raised to 1e-10 so that Math.Log(cp) stays finite.
            If (cp = 0.0#) Then cp = 0.0000000001
            cl = Math.Abs(1.0# - cp)
            numer = xx * Math.Sqrt(b * cl)
            g = 2.0# * xx * cp * Math.Log(cp) / cl
            g = Math.Sqrt(Math.Abs(1.0# - g + cp * xx * xx))
            tterm = numer / g
            cterm = NormalCdf2(tterm)
            NormalApproximation = cterm

        End If

    End Function

    ''' <summary>
    ''' Finds the x for which NormalApproximation(x, d, e, f)'s ratio numer/g equals
    ''' InverseNormalNewtonRefined(b). It solves a quadratic when a = 0 or d &gt; 50. Otherwise it
    ''' runs a Brent search for function 11 on qq, seeded with the quadratic answers at b ± 0.1.
    ''' </summary>
    Public Function SolveParameterEstimate(ByRef a As Integer,
                                           ByRef b As Double,
                                           ByRef d As Double,
                                           ByRef e As Double,
                                           ByRef f As Double,
                                           ByRef g As Pass2023.PanelFrm) As Double
        Dim qq(4) As Double
        Dim cp1 As Double
        Dim cl1 As Double
        Dim disc As Double

        Dim w1 As Double
        Dim w2 As Double
        Dim x1 As Double
        Dim x2 As Double
        Dim sd2 As Double
        Dim s1 As Double
        Dim s2 As Double
        Dim w As Double
        Dim ksr As Integer
        Dim ErrEstimate As Double
        Dim lx1 As Double
        Dim ly1 As Double
        Dim afi As Double

        If a = 0 Or d > 50.0# Then

            ' Solve a quadratic equation for the
            ' standard deviation

            cp1 = Math.Abs(Math.Exp(-f / e))
            cl1 = Math.Abs(1.0# - cp1)
            w = InverseNormalNewtonRefined(b)
            w2 = w * w
            ' Setting numer/g = w with xx = s, then squaring, gives x1·s² + x2·s + w² = 0. Here x1
            ' = cp1·w² − d·cl1 and x2 = −2·w²·cp1·ln cp1/cl1, and the answer is e·(1+s).
            x1 = cp1 * w2 - d * cl1
            x2 = -2.0# * w2 * cp1 * Math.Log(cp1) / cl1
            sd2 = w2
            disc = x2 * x2 - 4.0# * x1 * sd2
            ' A negative discriminant is treated as 0, giving the single root −x2/(2·x1). An x1 of
            ' 0 makes both roots 0, so the answer is e.
            If (disc >= 0.0#) Then
                disc = Math.Sqrt(disc)
            Else
                disc = 0.0#
            End If
            If (x1 <> 0.0#) Then
                s1 = (-x2 + disc) / (x1 + x1)
                s2 = (-x2 - disc) / (x1 + x1)
            Else
                s1 = 0.0#
                s2 = 0.0#
            End If
            w1 = e * (1.0# + s1)
            w2 = e * (1.0# + s2)
            ' Check to see which one has the right
            ' sign
            s1 = (w1 - e) / e
            s2 = (w2 - e) / e
            ' Squaring lost the sign of s, so the root whose sign matches w is kept. If s1 does
            ' not match, including when w is 0, w2 is returned. Recomputing s1 and s2 from w1 and
            ' w2 gives the same roots up to rounding.
            If (s1 > 0.0# And w > 0.0#) Or (s1 < 0.0# And w < 0.0#) Then
                SolveParameterEstimate = w1
            Else
                SolveParameterEstimate = w2
            End If
        Else
            qq(1) = d
            qq(2) = e
            qq(3) = f
            qq(4) = b


            ErrEstimate = 0.00000001

            ' First estimate
            s1 = b - 0.1
            ' The bracket probabilities are kept inside (0,1). Each recursive call passes 0 as a,
            ' so it takes the quadratic branch and does not recurse again. If the upper estimate
            ' is below the lower one, it becomes five times the lower one.
            If s1 <= 0.0# Then s1 = 0.000000001
            s2 = b + 0.1
            If s2 >= 1.0# Then s2 = 0.9999999999999

            ksr = 500
            lx1 = SolveParameterEstimate(0, s1, d, e, f, g)
            ly1 = SolveParameterEstimate(0, s2, d, e, f, g)
            If (ly1 < lx1) Then ly1 = lx1 * 5.0#

            ' Get answer
            afi = BrentSolver.BrentRootWithContext(11, 0, lx1, ly1, ErrEstimate, qq, ksr, g)
            ' A sentinel from the Brent search falls back to the quadratic estimate at b itself,
            ' and a negative answer is then raised to 0.
            If (afi = -1.7E+308) Then afi = SolveParameterEstimate(0, b, d, e, f, g)

            ' Don't allow negative limits
            If (afi < 0.0#) Then afi = 0.0#
            SolveParameterEstimate = afi
        End If

    End Function

    ''' <summary>
    ''' Returns −ln(1 − a), with a ≤ 0 mapped to −20 and a ≥ 1 mapped to 20. Example a = 0.5 gives
    ''' ln 2 ≈ 0.693.
    ''' </summary>
    Public Function ExponentialQuantile(ByRef a As Double) As Double

        If (a <= 0.0#) Then
            ExponentialQuantile = -20.0#
        Else
            If (a >= 1.0#) Then
                ExponentialQuantile = 20.0#
            Else
                ExponentialQuantile = -Math.Log(1.0# - a)
            End If
        End If

    End Function


    ''' <summary>
    ''' Returns exp(c1), where c1 is a negative multiple of a^1.489…·exp(−1.268…·a). The result is 1
    ''' for a ≤ 0, tends to 1 as a falls toward 0, is about 2.3e-6 at a = 1, and is 0 for any a
    ''' above 1.
    ''' </summary>
    Public Function LambertApproximation(ByRef a As Double) As Double
        Dim c1 As Double

        If (a > 1.0#) Then
            LambertApproximation = 0.0#
        Else
            If (a <= 0.0#) Then
                LambertApproximation = 1.0#
            Else
                c1 = -46.1913029579083 * (a ^ (1.48929742695118)) * (Math.Exp(-1.26869667624556 * a))
                LambertApproximation = Math.Exp(c1)
            End If
        End If
    End Function

    ''' <summary>
    ''' Sets d from b, by formula when b &gt; 0.99999 and otherwise with BrentSolver.BrentRoot. That
    ''' search uses function 22 with w(1) = b over [1e-5, 1e8], tolerance 1e-13 and 100 iterations.
    ''' e is then d, adjusted by a when a ≤ 15.
    ''' </summary>
    Public Sub ComputeCorrectionFactors(ByRef a As Double,
                                        ByRef b As Double,
                                        ByRef d As Double,
                                        ByRef e As Double)
        Dim w(10) As Double
        Dim t As Double
        Dim t2 As Double

        If (b > 0.99999) Then
            If (b < 0.53) Then

                t = b * b
                t2 = t * b
                d = b + b + t2 + (5.0# / 6.0#) * t2 * b * b

            Else

                If (b < 0.85) Then

                    d = -0.04 + 1.39 * b + 0.43 / (1.0# - b)

                Else

                    t = b * b
                    t2 = t * b
                    ' d = 1/(b³ − 4b² + 3b), or 99 when that cubic is exactly 0.
                    d = t2 - 4.0# * t + 3.0# * b
                    If (d <> 0.0#) Then
                        d = 1.0# / d
                    Else
                        d = 99.0#
                    End If

                End If

            End If
        Else

            w(1) = b
            d = BrentSolver.BrentRoot(22, 0, 0.00001, 100000000.0#, 0.0000000000001, w, 100)

        End If

        e = d
        If a <= 15.0# Then

            ' Below 2, e is reduced by 2/(a·e) and floored at 0; for example, a = 10 and d = 1
            ' give 0.8. From 2 up, e is scaled by ((a−1)/a)·((a−1)²/(a²+1)); for example, a = 10
            ' and d = 3 give 0.9·(81/101)·3 ≈ 2.165.
            If (e < 2.0#) Then

                e = e - 2.0# / (a * e)
                If e < 0.0# Then e = 0.0#

            Else

                t = (a - 1.0#) / (a)
                t2 = ((a - 1.0#) / ((a * a) + 1.0#)) * (a - 1.0#)
                e = t * t2 * e

            End If
        End If
    End Sub

End Module
