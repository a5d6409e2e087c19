Imports System.Math

' This part of the module contains additional distribution routines.

Partial Module DistributionFunctions

    Function StudentizedRangeCdf( _
             ByRef a As Double, _
             ByRef b As Double, _
             ByRef d As Double _
             ) As Double
        '-------------------------------------------------------------------------------------------
        '  This routine computes the cdf of the studentized range distribution by Simpson's
        '  rule integration.
        '
        '  Input Variables:
        '   a    value of the studentized range
        '   b    number of means
        '   d    degrees of freedom
        '
        '  Returns the cumulative probability, limited to the range 0 to 1.
        '-------------------------------------------------------------------------------------------
        Dim vf, vst, vc, va, vf2, vb, vsum, ven, vti As Double
        Dim vlow, vhigh, vstep, vd, vw, vlogd, vacum, vratio, vlogsum As Double
        Dim vilow, vihigh, vistep, viwt, vy, vcdf, vdiff, vlogt, vterm, vlogb As Double
        Dim vk, i, vlimit, vslimit As Integer
        '-------------------------------------------------------------------------------------------


        If d <= 4 And b > 20 Then
            ' vslimit and vlimit must stay odd so that the Simpson weights end on 1. The inner
            ' node count rises to 33 only when d is at most 4 and b is above 20.
            vslimit = 33
            vlimit = 33
        Else
            vslimit = 33
            vlimit = 17
        End If

        If a <= 0 Then
            StudentizedRangeCdf = 1
        Else
            vst = -0.918938533204672
            ' vc = 90: a log term is exponentiated only when it is above -90, and smaller terms
            ' count as zero.
            vc = 8 * 11.25
            va = Log(2) + d * Log(Sqrt(3.14159265358979 * d) / 4)
            ' vf is the log of the constant factor. It is added back only after the outer sum, so
            ' the whole product stays in log space.
            vf = va - MathHelper.LogGamma(d / 2)
            vf2 = Log(a + 1) * 100
            If d <= vf2 Then
                vb = d
            Else
                vb = vf2
            End If
            ' vb is the half-width of the outer integration window around a. For example, a = 4
            ' and d = 10 give vb = 5.2 + 2 - Log(10) - 0.5 = 4.397, so the window is 0 to 8.397
            ' and vstep = 8.397 / 32 = 0.262.
            vb = 5.2 + a * 0.5 - Log(vb) - 1 / Sqrt(a)
            ' A negative width, or a below 1, hands the work to WithinRangeProbability.
            If vb < 0 Or a < 1 Then
                StudentizedRangeCdf = 1 - WithinRangeProbability(a, b, d)
            Else
                If vb < 0.15 Then
                    vb = 0.15
                End If
                vlow = a - vb
                If vlow < 0 Then
                    vlow = 0
                End If
                vhigh = a + vb
                vstep = (vhigh - vlow) / (vslimit - 1)
                vti = 0
                vsum = 0
                For vk = 2 To vslimit
                    vd = vlow + vstep * (vk - 1)
                    vw = vd / a
                    vlogd = (vst - vw * vw / 2 + Log(4 * vw)) * d
                    ven = 0
                    vilow = vd / 2
                    ' The inner integral covers vd/2 to vd/2 + 8, which gives a step of 0.5 with
                    ' 17 nodes or 0.25 with 33.
                    vihigh = vilow + 8
                    vistep = (vihigh - vilow) / (vlimit - 1)
                    viwt = 0
                    vlogb = Log(b + b)
                    For i = 1 To vlimit
                        vy = (i - 1) * vistep + vilow
                        vterm = 0
                        vcdf = NormalCdfValue(vy)
                        vdiff = vcdf - NormalCdfValue(vy - vd)
                        ' A nonpositive normal difference has no logarithm, so that node adds
                        ' nothing.
                        If vdiff > 0 Then
                            vlogt = vst - vy * vy / 2 + Log(vdiff) * (b - 1) + vlogb
                            If vlogt + vc > 0 Then
                                vterm = Exp(vlogt)
                            End If
                        End If
                        ' The weights come out as 1, 4, 2, 4, ..., 4, 1. Each weight after the
                        ' second is chosen from the previous one.
                        If i = 1 Or i = vlimit Then
                            viwt = 1
                        ElseIf i = 2 Or viwt = 2 Then
                            viwt = 4
                        Else
                            viwt = 2
                        End If
                        If vdiff > 0 Then
                            ven = ven + viwt * vterm
                        End If
                    Next
                    ' Simpson's rule: step / 3 times the weighted sum.
                    ven = vistep * ven / 3
                    ven = ven + (2 * (NormalCdfValue(vd / 2) - 0.5)) ^ b
                    vacum = 0
                    ' A nonpositive ratio cannot be logged, so that outer node contributes zero.
                    vratio = (1 - ven) / vd
                    If vratio > 0 Then
                        vlogd = vlogd + Log(vratio)
                        If vlogd + vc > 0 Then
                            vacum = Exp(vlogd)
                        End If
                    End If
                    If vk = 1 Or vk = vslimit Then
                        vti = 1
                    ElseIf vk = 2 Or vti = 2 Then
                        vti = 4
                    Else
                        vti = 2
                    End If
                    vsum = vsum + vti * vacum
                Next
                If vsum > 0 And vstep > 0 Then
                    ' Computes vstep / 3 * vsum * Exp(vf) in logs to avoid overflow.
                    vlogsum = Log(vstep) + Log(vsum) - Log(3) + vf
                    vsum = Exp(vlogsum)
                Else
                    vsum = 0
                End If
                If vsum < 0 Then
                    vsum = 0
                End If
                If vsum > 1 Then
                    vsum = 1
                End If
                StudentizedRangeCdf = vsum
            End If
        End If
    End Function
    Function WithinRangeProbability( _
             ByRef a As Double, _
             ByRef b As Double, _
             ByRef d As Double _
             ) As Double
        '-------------------------------------------------------------------------------------------
        '  This function computes a cumulative probability for the range value a of b
        '  normal means with d degrees of freedom by summing normal integrals.
        '
        '  Input Variables:
        '   a    range value at which the cdf is computed
        '   b    number of means
        '   d    degrees of freedom
        '
        '  Returns the cumulative probability, limited to the range 0 to 1.
        '-------------------------------------------------------------------------------------------
        Dim beta, dsum, erfcc, errbd, errcon, fktail, s, sgntrm, shalf, tailip As Double
        Dim tailpr, tracon, prevbeta, xlog, xtail, bcrit, hdf, fixpar, errbnd, ll, ex As Double
        Dim i, k, kj, temp, kmax, ns, illim, shallim As Integer
        Dim termln(), termp(), pv As Double
        ReDim termln(30)
        ReDim termp(30)
        '-----------------------------------------------------------------------------------------


        errcon = 0.000001
        errbd = 0.0000003
        xtail = 0.45
        bcrit = 100000
        kmax = 15
        ns = 3
        illim = 15
        shallim = 7
        WithinRangeProbability = 0
        pv = 0
        If Not (d < 1 Or b < 2 Or a <= 0) Then
            tailpr = xtail * b ^ (-0.2)
            shalf = Log(b) / 2
            dsum = b - 1
            xlog = Log(b * tailpr * 0.39894228)
            ' For d above 100000 the scale-variable sum is skipped and only the single beta term
            ' per node is kept.
            If d <= bcrit Then
                fktail = xtail * d ^ (-0.5)
                hdf = d * 0.5
                If d = 1 Then
                    xlog = 0.193064705
                ElseIf d = 2 Then
                    xlog = 0.293525326
                Else
                    xlog = Sqrt(hdf) * 0.318309886 / (1 + ((-0.00268132716 / hdf + 0.00347222222) / hdf + 0.0833333333) / hdf)
                End If
                xlog = Log(xlog * b * tailpr * fktail)
            End If
            erfcc = tailpr
            termp(1) = -1
            termp(kmax + 1) = -1
            prevbeta = 1
            tracon = 1
            For i = 1 To illim
                ' The s nodes fan out symmetrically around shalf in steps of tailpr. Round 1 gives
                ' s = shalf once; round i gives shalf + (i - 1) * tailpr and then shalf - (i - 1)
                ' * tailpr. For example, b = 5 gives tailpr = 0.326 and shalf = 0.805, so the
                ' nodes are 0.805, 1.131, 0.479, 1.457, 0.153, and so on.
                erfcc = erfcc - tailpr
                Do
                    erfcc = -erfcc
                    s = shalf + erfcc
                    beta = 0
                    ' tracon holds beta from two evaluations earlier. Once the first 7 rounds are
                    ' done and that beta is at or below errcon, the node contributes zero.
                    If tracon > errcon Or i <= shallim Then
                        fixpar = xlog - s * s * 0.5
                        tailip = 1 - NormalCdfValue(s)
                        errbnd = 1 - NormalCdfValue(s - a) - tailip
                        If errbnd > 0 Then
                            beta = Exp(fixpar + dsum * Log(errbnd))
                        End If
                        ' This inner loop runs exactly twice. The first pass fills slots 1 to 15
                        ' with a * Exp(k * fktail); the second pass, after fktail is negated,
                        ' fills slots 16 to 30 with a * Exp(-k * fktail). The second negation
                        ' restores fktail's sign, so the loop exits with it positive again. For
                        ' example, d = 9 gives fktail = 0.15, so slot 2 is a * Exp(0.3) and slot
                        ' 17 is a * Exp(-0.3).
                        If d <= bcrit Then
                            temp = -kmax
                            Do
                                temp = temp + kmax
                                For k = 1 To kmax
                                    kj = k + temp
                                    ' Slots 1 to 30 are a cache that depends only on k and the
                                    ' sign of fktail, so each is computed once across all s nodes.
                                    ' A value of zero or less marks a slot not yet filled. termp
                                    ' and termln are sized 30 because of this, so 2 * kmax must
                                    ' not exceed 30.
                                    If termp(kj) <= 0 Then
                                        ll = fktail * k
                                        If k < kmax Then
                                            ' Marks the next slot as unfilled before this one is
                                            ' used. After an early exit, the next visit computes
                                            ' that slot instead of reading a stale value. Slot
                                            ' kmax + 1 was marked before the loops.
                                            termp(kj + 1) = -1
                                        End If
                                        ex = Exp(ll)
                                        termp(kj) = a * ex
                                        termln(kj) = d * (ll + 0.5 - ex * ex * 0.5)
                                    End If
                                    sgntrm = 0
                                    errbnd = 1 - NormalCdfValue(s - termp(kj)) - tailip
                                    If errbnd > 0 Then
                                        sgntrm = Exp(fixpar + termln(kj) + dsum * Log(errbnd))
                                    End If
                                    beta = beta + sgntrm
                                    ' Terms at or below errbd end the k sweep. However, the first
                                    ' 3 slots are always summed during the first 7 rounds.
                                    If sgntrm <= errbd AndAlso (kj > ns Or i > shallim) Then
                                        Exit For
                                    End If
                                Next
                                fktail = -fktail
                            Loop While fktail < 0
                        End If
                    End If
                    pv = pv + beta
                    ' Stops all rounds only after 7 rounds and two consecutive betas at or below
                    ' errcon. Exit For leaves both the Do and the For.
                    If i > shallim And beta <= errcon And prevbeta <= errcon Then
                        Exit For
                    End If
                    tracon = prevbeta
                    prevbeta = beta
                Loop While erfcc > 0
            Next
            If pv < 0 Then
                pv = 0
            End If
            If pv > 1 Then
                pv = 1
            End If
            WithinRangeProbability = pv
        End If
    End Function
    Function SolveForTrials( _
             ByRef a As Double, _
             ByRef b As Integer, _
             ByRef d As Double _
             ) As Double
        '-------------------------------------------------------------------------------------------
        '  This routine finds the value whose WithinRangeProbability equals a target
        '  probability.
        '
        '  Input Variables:          Name of           Variable Type
        '    Target Cumulative        a              Double
        '    Probability
        '
        '  Input Variables:          Name of           Variable Type
        '   Number of means           b              Integer
        '
        '  Input Variables:          Name of           Variable Type
        '   Degrees of Freedom        d              Double
        '
        '  Uses the secant method started from an approximate t quantile.
        '-------------------------------------------------------------------------------------------

        Const itmax As Integer = 20


        Dim i As Integer
        Dim cdf As Double


        Dim eps As Double = 1.0E-06
        Dim x, ax, bx, fa, fb, fx, fc As Double

        SolveForTrials = 0
        x = 0
        If d < 1 Or b < 2 Then Exit Function
        If a < 0 Or a > 1 Then
            ' A probability outside 0 to 1 returns -1.7E+308; d below 1 or b below 2 return 0.
            SolveForTrials = -1.7E+308

            Exit Function
        End If

        'first get initial value for ax by approx inv t
        ax = StudentTQuantileApprox(a, b, d)
        fa = WithinRangeProbability(ax, b, d)

        x = ax
        SolveForTrials = ax
        If Abs(fa - a) < eps Then Exit Function
        If fa > a Then
            ' Sets the second starting probability. When fa is above a, it moves below a by 0.75
            ' of the miss. For example, a = 0.95 and fa = 0.97 give 0.935.
            bx = 1.75 * a - 0.75 * fa
        End If
        If fa < a Then
            ' When fa is below a, the step is scaled by (1 - a) / (1 - fa) so it stays under 1.
            ' For example, a = 0.95 and fa = 0.9 give 0.969.
            bx = a + (a - fa) * (1 - a) / (1 - fa) * 0.75
        End If

        If bx < 0 Then
            bx = 0
        End If
        If bx > 1 Then
            bx = 0.9999999
        End If
        fb = StudentTQuantileApprox(bx, b, d)

        For i = 2 To itmax
            cdf = WithinRangeProbability(fb, b, d)

            fc = fa - a
            fx = cdf - a
            If fx - fc <> 0 Then
                ' Secant step through (ax, fa) and (fb, cdf). If the residuals are equal, x keeps
                ' its previous value.
                x = (fx * ax - fc * fb) / (fx - fc)
            End If
            SolveForTrials = x
            ' The older point is replaced only when the new residual is no larger.
            If Abs(fc) >= Abs(fx) Then
                ax = fb
                fa = cdf
            End If
            ' Ends once the kept residual is below 5E-06. The last secant x is returned.
            If Abs(fa - a) < eps * 5 Then
                Exit For
            End If

            fb = x

            SolveForTrials = x

        Next
    End Function
    Function RegularizedGammaP( _
             ByRef a As Double, _
             ByRef b As Double _
             ) As Double
        '-------------------------------------------------------------------------------------------
        '  Gamma CDF
        '  This function computes the cumulative gamma distribution.
        '
        '  Input Variables:      Name of         Variable Type
        '   Value at which cdf   a              Double
        '     is computed.
        '  Input Variables:     Name of    Variable type
        '       Shape            b             Double
        '
        '  Returns the cumulative gamma distribution.
        '-------------------------------------------------------------------------------------------

        Const Itmax As Integer = 1000


        Dim x1 As Double
        If a <= 0 Or b = 0 Then
            RegularizedGammaP = 0
            Exit Function
        End If
        ' The series is used below shape + 1, and the upper-tail continued fraction above it. The
        ' helpers take the shape first and the value second.
        If a < b + 1 Then
            x1 = GammaSeriesLowerTail(b, a, Itmax)
        Else
            x1 = 1 - GammaContinuedFraction(b, a, Itmax)
        End If
        If x1 > 1 Then x1 = 1
        If x1 < 0 Then x1 = 0
        RegularizedGammaP = x1
    End Function
    Function InverseRegularizedGammaP( _
             ByRef a As Double, _
             ByRef b As Double _
             ) As Double
        '-------------------------------------------------------------------------------------------
        ' Inverse Gamma
        '   Brackets the answer and then uses bisection on the gamma CDF.

        '  Input Variables:           Name of    Variable Type
        '   Probability Value         a           Double
        '   Shape                     b           Double
        '  Output Variable:           Name of    Variable Type
        '   Gamma Value               v           Double
        '-------------------------------------------------------------------------------------------
        Dim v, lo, hi, cfactor As Double
        Dim cdf As Double
        Dim itmax, iround As Integer

        itmax = 4000

        If b < 100 Then
            cfactor = 15
        Else
            cfactor = b / 6
        End If
        iround = 0
        v = 1
        ' A probability below 0 returns 0, and one above 1 returns 999.
        If a < 0 Then
            InverseRegularizedGammaP = 0
            Exit Function
        End If
        If a > 1 Then
            InverseRegularizedGammaP = 999
            Exit Function
        End If
        ' Bracketing starts at 1 and grows by cfactor, which is 15 below shape 100 and b / 6
        ' otherwise. The downward branch halves the value instead. Bracket and bisection steps
        ' share one count capped at 4000.
        cdf = RegularizedGammaP(v, b)
        iround = iround + 1

        If cdf < a Then
            'Need higher value to bracket answer
            lo = v
            ' The lower end stays at 1, and only the upper end moves.
            hi = v + cfactor

            Do While cdf < a And iround <= itmax
                v = hi + cfactor
                cdf = RegularizedGammaP(v, b)
                iround = iround + 1
                hi = v
            Loop

        ElseIf cdf > a Then
            'Divide v downward until its cdf is less than wanted
            hi = v
            lo = v

            Do While cdf > a And iround <= itmax
                v = lo * 0.5
                cdf = RegularizedGammaP(v, b)
                iround = iround + 1
                lo = v
            Loop
        Else
            hi = v
            lo = v
        End If

        'Now have bracket from lo to hi. Use bisection.
        Do While Abs(a - cdf) > Globals.Tolerance And iround <= itmax
            v = (hi + lo) / 2

            cdf = RegularizedGammaP(v, b)

            iround = iround + 1

            If cdf < a Then
                lo = v
            ElseIf cdf > a Then
                hi = v
            Else
                lo = v
                hi = v
            End If

        Loop
        InverseRegularizedGammaP = v

    End Function
    Function GammaSeriesLowerTail( _
             ByRef a As Double, _
             ByRef b As Double, _
             ByRef d As Integer _
             ) As Double
        '-------------------------------------------------------------------------------------------
        '  /* METHOD:      Series (6.5.29) from Abramowitz & Stegun (see also 6.5.2).
        ' *            Overflow is avoided by working with the logarithm of the
        ' *            coefficient term.
        ' *
        ' * REFERENCE:   Abramowitz, M. and Stegun, I. A. (1972),
        ' *              Handbook of Mathematical Functions, Dover Publications,
        ' *              New York, pp. 260-262.
        ' *
        '-------------------------------------------------------------------------------------------
        Dim gin, term, x, lngx As Double
        Dim i As Integer

        lngx = MathHelper.LogGamma(a)
        x = a
        term = 1 / a
        gin = term
        i = 1
        Do
            ' Sum the series until the relative size of the term
            ' falls below the tolerance.  Because the terms are all positive there is
            ' no possibility of cancellation and we do not have to worry
            ' about convergence criteria.
            i = i + 1
            x = x + 1
            term = term * b / x
            gin = gin + term

        Loop Until (Abs(term) < Abs(gin) * Globals.Tolerance) Or (i > d)

        ' Multiplies by x^a * Exp(-x) / Gamma(a), formed in logs.
        GammaSeriesLowerTail = gin * Exp(-b + a * Log(b) - lngx)

    End Function
    Function GammaContinuedFraction( _
             ByRef a As Double, _
             ByRef b As Double, _
             ByRef d As Integer _
             ) As Double
        '-------------------------------------------------------------------------------------------
        '   /* Series expansion of continued fraction.
        ' * METHOD:      Series (6.5.31) from Abramowitz & Stegun.
        ' *              Overflow is avoided by working with the logarithm of the
        ' *              coefficient term of the continued fraction, and
        ' *              by taking ratios of terms in the series.
        ' *
        ' * REFERENCE:   Abramowitz, M. and Stegun, I. A. (1972),
        ' *              Handbook of Mathematical Functions, Dover Publications,
        ' *              New York, pp. 260-262.
        ' *
        '-------------------------------------------------------------------------------------------
        Dim gin, p0, p1, q0, q1, term, pin, a1, an, lngx As Double
        Dim i As Integer

        lngx = MathHelper.LogGamma(a)
        pin = 0
        p0 = 1
        p1 = b
        q0 = 0
        q1 = 1

        term = 1


        For i = 1 To d
            'Continued fraction summation;
            'Equation 6.5.31 in A & S;
            a1 = i - a
            p0 = (p1 + p0 * a1) * term
            q0 = (q1 + q0 * a1) * term
            an = i * term
            p1 = b * p0 + an * p1
            q1 = b * q0 + an * q1
            If p1 <> 0 Then
                ' Dividing by p1 rescales both recurrences each step, which keeps p and q bounded.
                ' gin is unaffected because it is their ratio.
                term = 1 / p1
                gin = q1 * term
                If gin <> 0 Then
                    If Abs((gin - pin) / gin) < Globals.Tolerance Then
                        Exit For 'check convergence
                    End If
                End If
                'save the old value
                pin = gin
            End If
        Next
        ' compute the complement of gin
        GammaContinuedFraction = Exp(-b + a * Log(b) - lngx) * gin

    End Function
    Function ScaledGammaCdf( _
             ByRef a As Double, _
             ByRef b As Double, _
             ByRef d As Double _
             ) As Double
        '-------------------------------------------------------------------------------------------
        '  This function computes the cumulative gamma distribution with shape b
        '  at the value b * a / d.
        '
        ' variable      TYPE    PURPOSE
        ' --------      ----    -------
        '  a            double  value at which cdf is computed
        '  b            double  shape
        '  d            double  divisor
        '-------------------------------------------------------------------------------------------

        Dim x As Double

        If d <> 0 Then
            ' For example, a = 2, b = 3 and d = 4 evaluate the gamma cdf at 1.5. If d is 0, the
            ' value is b * a.
            x = b * a / d
        Else
            x = b * a
        End If


        ScaledGammaCdf = RegularizedGammaP(x, b)
    End Function

    Function GammaQuantileScaled( _
             ByRef a As Double, _
             ByRef b As Double, _
             ByRef d As Double _
             )
        '-------------------------------------------------------------------------------------------
        '  Returns the gamma quantile of a with shape b, scaled by d / b.
        '
        ' variable      TYPE    PURPOSE
        ' --------      ----    -------
        '  a            double  probability value
        '  b            double  shape
        '  d            double  multiplier
        '-------------------------------------------------------------------------------------------

        Dim x As Double


        x = InverseRegularizedGammaP(a, b)

        If b <> 0 Then
            ' Inverts ScaledGammaCdf for the same b and d: a gamma value x maps back to x * d / b.
            GammaQuantileScaled = x * d / b
        Else
            GammaQuantileScaled = x * d
        End If

    End Function

    Function ExpLinearCapped( _
             ByRef a As Double, _
             ByRef b As Double, _
             ByRef d As Double _
             ) As Double
        '-------------------------------------------------------------------------------------------
        '	Returns Exp(b + d * z), z being the normal quantile of a, capped at Exp(40).
        '
        '-------------------------------------------------------------------------------------------
        Dim z As Double

        z = InverseNormalNewtonRefined(a) * d + b


        ' The cap at Exp(40) keeps the result finite for large quantiles; ExpLinearCappedWithScale
        ' applies the same cap.
        If z < 40 Then
            ExpLinearCapped = Exp(z)
        Else
            ExpLinearCapped = Exp(40)
        End If


    End Function

    Function ExpLinearCappedWithScale( _
             ByRef a As Double, _
             ByRef b As Double, _
             ByRef d As Double, _
             ByRef e As Double _
             ) As Double
        '-------------------------------------------------------------------------------------------
        '	Returns Exp(b + d * t), t being the t quantile of a with e degrees of freedom,
        '   capped at Exp(40).
        '-------------------------------------------------------------------------------------------
        Dim y As Double

        y = InverseStudentTCdf(a, e) * d + b


        If y < 40 Then
            ExpLinearCappedWithScale = Exp(y)
        Else
            ExpLinearCappedWithScale = Exp(40)
        End If

    End Function
    Function Digamma( _
             ByRef a As Double _
             ) As Double
        ' Returns the digamma function. Returns 0 for values of 0 or less.
        Dim z, y, series As Double
        Dim c1 As Double = 0.08333333333333333333  ' 1/12
        Dim c2 As Double = 0.00833333333333333333  ' 1/120
        Dim c3 As Double = 0.00396825396825396825  ' 1/252
        Dim c4 As Double = 0.00416666666666666667  ' 1/240
        Dim c5 As Double = 0.00757575757575757576  ' 1/132
        Dim c6 As Double = 0.0210927960927960928  ' 691/32760
        Dim c7 As Double = 0.08333333333333333333  ' 1/12
        Dim c8 As Double = 0.44325980392156862745  ' 3617/8160
        Dim c9 As Double = 3.05395433027011976471  ' 43867/14364
        Dim n As Double = 0
        z = a

        If z <= 0 Then
            Digamma = 0
            Exit Function
        End If
        ' For a in (0, 1], uses psi(z) = psi(z + 1) - 1/z. For example, a = 0.5 is evaluated
        ' through 1.5.
        If z <= 1 Then
            Digamma = Digamma(z + 1) - 1 / z
            Exit Function
        End If

        ' Raises z to at least 8.5, subtracting 1/z at each step, before the asymptotic series is
        ' applied.
        Do While z < 8.5
            n = n - 1 / z
            z = z + 1
        Loop

        y = 1 / z
        n = n + Log(z) - 0.5 * y

        ' The series is in 1/z^2, evaluated innermost first.
        y = y * y
        series = c7 - y * (c8 - y * c9)
        series = c5 - y * (c6 - y * series)
        series = c3 - y * (c4 - y * series)
        n = n - y * (c1 - y * (c2 - y * series))
        Digamma = n
    End Function
    Function InverseDigamma( _
             ByRef a As Double _
             ) As Double
        ' Inverse Psi (digamma) function by bisection.
        Dim x, y, l, r, ytol, mid, ymid As Double
        Dim mxiter As Integer
        ytol = 1.0E-10
        mxiter = 1000

        r = 0.422784335098467
        ' Digamma is increasing, so bisection applies. Targets below r search 0 to 2; larger
        ' targets search 2 to Exp(a) + 10.
        If (a < r) Then
            l = 0
            y = -1.0E+300
            x = 2
        ElseIf (a < 700) Then
            y = r
            l = 2
            x = Exp(a) + 10
            r = Digamma(x)
        Else
            ' Targets of 700 or more return 1E+300 rather than forming Exp(a), which overflows a
            ' Double just above 709.
            InverseDigamma = 1.0E+300
            Exit Function
        End If


        Dim iter As Integer = 0
        Do
            iter = iter + 1
            mid = (l + x) / 2#
            ymid = Digamma(mid)
            If (ymid < a) Then
                y = ymid
                l = mid
            Else
                r = ymid
                x = mid
            End If

        Loop Until Abs(ymid - a) < ytol Or iter > mxiter
        InverseDigamma = mid
    End Function
    Public Function Trigamma( _
             ByRef a As Double _
             ) As Double
        ' Trigamma of x: Reference: Abramowitz, M. and Stegun, I. A. (1972),
        ' Handbook of Mathematical Functions, Dover Publications, New York, pp. 75-76.
        Dim Z, y, series As Double
        Dim b1, b2, b3, b4, b5, b6, b7, b8, b9 As Double

        b1 = 0.16666666666666666  ' 1/6
        b2 = -0.03333333333333333   ' -1/30
        b3 = 0.023809523809523808  ' 1/42
        b4 = b2
        b5 = 0.07575757575757576  ' 5/66
        b6 = -0.2531135531135531   ' -691/2730
        b7 = 1.1666666666666667    ' 7/6
        b8 = -7.092156862745098    ' -3617/510
        b9 = 54.971177944862156  ' 43867/798

        If a <= 0 Then
            Trigamma = 0
        Else
            Z = a
            ' For a below 1, adds 1/z^2 and recurses at z + 1.
            If Z < 1 Then
                Trigamma = Trigamma(1 + Z) + 1 / (Z * Z)
            Else
                Trigamma = 0
                ' Shifts z to at least 5. For example, 1.5 steps through 2.5, 3.5 and 4.5, adding
                ' 1/z^2 at each value.
                Do While Z < 5
                    Trigamma = Trigamma + 1 / (Z * Z)
                    Z = Z + 1
                Loop
                y = 1 / (Z * Z)
                series = b7 + y * (b8 + y * b9)
                series = b5 + y * (b6 + y * series)
                series = b3 + y * (b4 + y * series)
                series = b1 + y * (b2 + y * series)
                ' Asymptotic tail: 1/(2z^2) + (1 + y * series) / z.
                Trigamma = Trigamma + 0.5 * y + (1 + y * series) / Z
            End If
        End If
    End Function
    Function ComplementaryGammaRatio(ByRef a As Double, ByRef b As Double, ByRef d As Double) As Double
        '-------------------------------------------------------------------------------------------
        '   This function returns the upper tail of the gamma distribution with shape b
        '   at the value d / a.
        '-------------------------------------------------------------------------------------------

        Dim x As Double


        ' a of zero or less gives x = 0, and RegularizedGammaP returns 0 there, so the result is
        ' 1.
        If a > 0 Then x = d / a Else x = 0
        ComplementaryGammaRatio = 1 - RegularizedGammaP(x, b)
    End Function
    Function ReciprocalGammaMultiple(ByRef a As Double, ByRef b As Double, ByRef d As Double) As Double
        '-------------------------------------------------------------------------------------------
        '   This function returns the reciprocal of b times the scaled gamma quantile of 1 - a.
        '-------------------------------------------------------------------------------------------

        Dim pDistFxn As Double
        Dim x, y As Double

        x = 1 - a
        y = 1 / d
        ' Returns d / InverseRegularizedGammaP(1 - a, b), which inverts ComplementaryGammaRatio.
        ' If ComplementaryGammaRatio(v, b, d) = p, then this function returns v for a = p. A
        ' nonpositive quantile yields 0.
        pDistFxn = GammaQuantileScaled(x, b, y) * b
        If pDistFxn > 0 Then
            pDistFxn = 1 / pDistFxn
        Else
            pDistFxn = 0
        End If
        ReciprocalGammaMultiple = pDistFxn
    End Function

    Function ChiSquareCdf(ByRef a As Double, ByRef b As Double) As Double
        '-------------------------------------------------------------------------------------------
        '   This function computes the chi-square cdf of a with b degrees of freedom.
        '-------------------------------------------------------------------------------------------

        Dim a2, b2 As Double

        If a > 0 And b > 0 Then
            ' The chi-square cdf with b degrees of freedom at a equals the gamma cdf with shape
            ' b/2 at a/2. For example, a = 3.84 and b = 1 give about 0.95.
            b2 = b / 2
            a2 = a / 2
            ChiSquareCdf = RegularizedGammaP(a2, b2)
        Else
            ChiSquareCdf = 0
        End If
    End Function
    Function ChiSquareNormalApprox(ByRef a As Double, ByRef b As Double) As Double
        '-------------------------------------------------------------------------------------------
        '   This function computes the Wilson-Hilferty normal approximation to the
        '   chi-square cdf of a with b degrees of freedom.
        '-------------------------------------------------------------------------------------------


        Dim s2, s, r As Double


        ChiSquareNormalApprox = 0
        ' a of zero or less, or b of 1 or less, returns 0.
        If a <= 0 Or b <= 1 Then Exit Function
        s2 = 9 * b / 2
        s = Exp(Log(a / b) / 3)
        ' Wilson-Hilferty uses 1/s2 = 2/(9b). For example, a = b = 10 gives s = 1 and r = Sqrt(45)
        ' / 45 = 0.149.
        r = Sqrt(s2) * (s - 1 + 1 / s2)
        ChiSquareNormalApprox = NormalCdf2(r)

    End Function
    Function ChiSquareCdfDifference(ByRef a As Double, ByRef b As Double, ByRef d As Double) As Double
        '-------------------------------------------------------------------------------------------
        '   This function computes the chi-square probability between a and b
        '   with d degrees of freedom.
        '-------------------------------------------------------------------------------------------

        Dim cdfA, cdfB, U1, U2 As Double

        cdfA = 0
        cdfB = 0

        If a > 0 And d > 0 Then
            U1 = a / 2
            U2 = d / 2

            cdfA = RegularizedGammaP(U1, U2)
        End If
        If b > 0 And d > 0 Then
            U2 = b / 2
            U1 = d / 2

            cdfB = RegularizedGammaP(U2, U1)
        End If
        ' The result is the cdf at the larger bound minus the cdf at the smaller, whichever order
        ' is given. A nonpositive bound counts as cdf 0.
        If a <= b Then
            ChiSquareCdfDifference = cdfB - cdfA
        Else
            ChiSquareCdfDifference = cdfA - cdfB
        End If
    End Function
    Function ChiSquareQuantile(ByRef a As Double, ByRef b As Double) As Double
        '-------------------------------------------------------------------------------------------
        '   This function computes the chi-square quantile of a with b degrees of freedom.
        '-------------------------------------------------------------------------------------------

        Dim d As Double
        Dim pDistFxn As Double

        d = b / 2
        If a <= 0 Then
            ChiSquareQuantile = 0
        ElseIf a >= 1 Then
            ' A probability of 1 or more returns 99999999, and one of 0 or less returns 0.
            ChiSquareQuantile = 99999999
        Else
            pDistFxn = InverseRegularizedGammaP(a, d)
            ChiSquareQuantile = pDistFxn * 2
        End If


    End Function
    Function NoncentralChiSquareCdf(ByRef a As Double, ByRef b As Double, ByRef d As Double) As Double
        '-------------------------------------------------------------------------------------------
        '   This function computes the noncentral chi-square distribution function.
        '-------------------------------------------------------------------------------------------

        Dim e As Integer
        Dim p, c, u, v, w, x, y, z, f, pPrime, q, a1, nmax As Double
        Dim n As Double

        If a <= 0 Or b <= 0 Then
            NoncentralChiSquareCdf = 0
            Exit Function
        End If
        ' A noncentrality of zero or less falls back to the central chi-square cdf.
        If d <= 0 Then
            NoncentralChiSquareCdf = ChiSquareCdf(a, b)
            Exit Function
        End If
        nmax = 30000

        ' Sums the Poisson(d/2) mixture of central chi-square cdfs with b + 2n degrees of freedom.
        p = d / 2
        q = b / 2
        z = -p
        y = Log(p)
        c = Exp(z)


        u = ChiSquareCdf(a, b)
        v = MathHelper.LogGamma(q)
        w = q - 1
        x = Log(a)
        f = w * (x - Log(2)) - a / 2 - v
        pPrime = Exp(f)

        a1 = c * u
        e = 0

        For n = 1 To nmax
            ' z is the log Poisson weight: z = -p + n * Log(p) - Log(n!). For example, d = 2 gives
            ' weights Exp(-1), Exp(-1), Exp(-1)/2, and so on.
            z = y - Log(n) + z
            c = Exp(z)
            ' Uses the step P(x | k + 2n) = P(x | k + 2n - 2) - (x/2)^(k/2 + n - 1) * Exp(-x/2) /
            ' Gamma(k/2 + n). f carries the log of the subtracted term, and Log(x) - Log(b + 2n -
            ' 2) adds Log(x/2) - Log(k/2 + n - 1).
            f = f + x - Log(b + 2 * n - 2)
            pPrime = Exp(f)
            u = -pPrime + u
            a1 = a1 + c * u
            ' When d/2 is large, Exp(-p) underflows to 0, so the first weights are 0. The loop
            ' stops only after a positive weight has been seen and the weights have underflowed
            ' back to 0, or after 30000 terms.
            If e = 0 Then
                If c > 0 Then
                    e = 1
                End If
            ElseIf c = 0 Then
                Exit For
            End If

        Next

        If a1 < 0 Then a1 = 0
        If a1 > 1 Then a1 = 1
        NoncentralChiSquareCdf = a1
    End Function
    Function NoncentralChiSquareQuantile(ByRef a As Double, ByRef b As Double, ByRef d As Double) As Double
        '-------------------------------------------------------------------------------------------
        '   This function computes the inverse of the noncentral chi-square distribution function.
        '-------------------------------------------------------------------------------------------

        Dim cdf, piChck, step1, high, low As Double
        Dim itmaxCdf As Integer
        Dim iRound As Integer

        If a < 0 Or b <= 0 Then
            NoncentralChiSquareQuantile = 0
            Exit Function
        End If
        If a > 1 Then
            NoncentralChiSquareQuantile = 999999
            Exit Function
        End If
        itmaxCdf = 2000
        iRound = 0
        piChck = 1
        cdf = NoncentralChiSquareCdf(piChck, b, d)
        iRound = iRound + 1
        ' Same bracket-then-bisect scheme, starting at 1 with step 8, or (b + d) / 6 when b + d is
        ' 100 or more. The bracket evaluations count against the 2000-step budget for bisection.
        step1 = b + d
        If step1 < 100 Then
            step1 = 8
        Else
            step1 = step1 / 6
        End If

        If cdf < a Then
            low = piChck
            high = piChck + step1
            Do While cdf < a And iRound <= itmaxCdf
                piChck = high + step1
                cdf = NoncentralChiSquareCdf(piChck, b, d)
                iRound = iRound + 1
                high = piChck
            Loop
        ElseIf cdf > a Then
            high = piChck
            low = piChck
            Do While cdf > a
                piChck = low * 0.5
                cdf = NoncentralChiSquareCdf(piChck, b, d)
                iRound = iRound + 1
                low = piChck
            Loop
        Else
            high = piChck
            low = piChck
        End If


        Do While Abs(a - cdf) > Globals.Tolerance And iRound <= itmaxCdf
            piChck = (high + low) / 2
            cdf = NoncentralChiSquareCdf(piChck, b, d)
            iRound = iRound + 1
            If cdf < a Then
                low = piChck
            ElseIf cdf > a Then
                high = piChck
            Else
                low = piChck
                high = piChck
            End If

        Loop

        NoncentralChiSquareQuantile = piChck
    End Function
    Function GammaPdf(ByVal a As Double, ByVal b As Double) As Double
        Dim ans As Double = 0.0
        Dim dfByTwo As Double

        dfByTwo = b / 2
        ' Computed in logs: a^(b/2 - 1) * Exp(-a/2) / (2^(b/2) * Gamma(b/2)). This is the
        ' chi-square density with b degrees of freedom. For example, b = 2 gives Exp(-a/2) / 2.
        ans = (dfByTwo - 1.0) * Log(a)
        ans += -(a) / 2
        ans -= dfByTwo * Log(2.0) + MathHelper.LogGamma(dfByTwo)
        Return Exp(ans)
    End Function
    Function PoissonCdf(ByVal a As Integer, ByVal b As Double, ByVal d As Double) As Double
        Dim nMin, n As Double
        Dim term, logLambda, sum As Double

        If d <= 0 Then
            PoissonCdf = 0
            Exit Function
        End If

        If b < 0 Then
            PoissonCdf = 0
            Exit Function
        End If

        logLambda = Log(d)

        sum = 0.0

        ' With a = 0, sums P(X <= b). Otherwise it returns 1 - P(X <= b - 1) = P(X >= b), and b =
        ' 0 then gives 1. For example, d = 2, b = 1 and a = 0 give Exp(-2) * 3 = 0.406.
        If a = 0 Then nMin = b Else nMin = b - 1
        If nMin >= 0 Then
            ' The log term steps by Log(d) - Log(n), so n! is never formed.
            For n = 0 To nMin

                If n > 0 Then
                    term = term + logLambda - Log(n)
                Else
                    term = -d
                End If
                sum += Exp(term)

            Next
        End If

        If a <> 0 Then sum = 1.0 - sum
        If sum < 0.0 Then sum = 0.0
        If sum > 1.0 Then sum = 1.0
        PoissonCdf = sum
    End Function
    Function PoissonQuantile(ByVal a As Integer, ByVal b As Double, ByVal d As Double) As Double
        'This function computes a quantile of the Poisson distribution with mean d.
        'With a = 0 it returns the smallest count whose cumulative probability exceeds b.
        'Otherwise it returns one more than the first count whose cumulative probability
        'exceeds 1 - b.

        'Input Variables :     Name of    Variable Type
        '    A                  arg1               int
        '    B                  arg2              Double
        '    D                  arg3              Double



        Dim x As Double = 0.0
        Dim newP, logQ, logP, pomp, wx As Double

        Select Case a

            Case 0

                newP = b
                logQ = Log(d)
                logP = -d
                pomp = Exp(logP)
                ' With a = 0, returns the first count whose cumulative probability exceeds b. For
                ' example, d = 2 and b = 0.5 give 2, since P(X <= 1) = 0.406 and P(X <= 2) =
                ' 0.677.
                If pomp > newP Then
                    x = 0.0
                Else
                    x = 1
                    For wx = 1 To Globals.MaxIterations2
                        logP = logP + logQ - Log(wx)
                        pomp += Exp(logP)
                        If pomp > newP Then
                            x = wx
                            Exit For
                        End If
                    Next
                End If

            Case Else


                newP = 1 - b


                For wx = 0 To Globals.MaxIterations2

                    If wx = 0 Then

                        logQ = Log(d)
                        logP = -d
                        pomp = Exp(logP)
                    Else

                        logP = logP + logQ - Log(wx)
                        pomp += Exp(logP)
                    End If
                    x = wx
                    If pomp > newP Then Exit For
                Next
                ' The first count whose cumulative probability exceeds 1 - b, plus one.
                x = x + 1
        End Select

        If x < 0.0 Then x = 0.0

        PoissonQuantile = x
    End Function
    Function WeibullCdf(ByRef a As Double, ByRef b As Double, ByRef d As Double) As Double
        '-------------------------------------------------------------------------------------------
        '  Weibull CDF
        ' Return value is a probability p such that P(x <= X).
        '
        '-------------------------------------------------------------------------------------------

        If b <= 0 Then
            ' Invalid input returns -1.7E+308 instead of raising an error; the quantile and
            ' density use the same value.
            WeibullCdf = -1.7E+308
            Exit Function
        End If

        If d <= 0 Then
            WeibullCdf = -1.7E+308
            Exit Function
        End If

        If a < 0 Then
            WeibullCdf = -1.7E+308
            Exit Function
        End If

        ' b multiplies a as a rate and d is the shape. d = 1 is the exponential case.
        If d = 1.0 Then
            WeibullCdf = 1.0 - Exp(-b * a)
        Else
            WeibullCdf = 1.0 - Exp(-((b * a) ^ d))
        End If

    End Function
    Function WeibullQuantile(ByRef a As Double, ByRef b As Double, ByRef d As Double) As Double
        '-------------------------------------------------------------------------------------------
        '  Inverse Weibull CDF
        ' Returns x such that P(x <= X) = p.
        '
        '-------------------------------------------------------------------------------------------

        If b <= 0 Then
            WeibullQuantile = -1.7E+308
            Exit Function
        End If

        If d <= 0 Then
            WeibullQuantile = -1.7E+308
            Exit Function
        End If

        If a < 0 Or a >= 1 Then
            WeibullQuantile = -1.7E+308
            Exit Function
        End If

        If d = 1.0 Then
            WeibullQuantile = (-Log(1.0 - a)) / b
        Else
            ' For example, a = 1 - Exp(-1) gives 1 / b for any shape.
            WeibullQuantile = ((-Log(1.0 - a)) ^ (1.0 / d)) / b
        End If
    End Function
    Function WeibullPdf(ByRef a As Double, ByRef b As Double, ByRef d As Double) As Double
        '-------------------------------------------------------------------------------------------
        '  Weibull Density
        '
        '-------------------------------------------------------------------------------------------

        If b <= 0 Then
            WeibullPdf = -1.7E+308
            Exit Function
        End If

        If d <= 0 Then
            WeibullPdf = -1.7E+308
            Exit Function
        End If

        If a < 0 Then
            WeibullPdf = -1.7E+308
            Exit Function
        End If

        If d = 1.0 Then
            WeibullPdf = b * Exp(-(b * a))
        Else
            ' At a = 0 with d below 1, 0 raised to a negative power gives infinity.
            WeibullPdf = d * (b ^ d) * (a ^ (d - 1.0)) * Exp(-((b * a) ^ d))
        End If

    End Function
    Function LogisticCdf(ByRef a As Double) As Double
        '----------------------------------------------------------------------------------------
        ' Computes the logistic distribution.
        ' Values beyond -300 and 300 return 0 and 1.

        '  a               Double                  Variable at which logistic cdf is computed.
        '----------------------------------------------------------------------------------------
        If a > 300 Then
            LogisticCdf = 1
        Else

            If a < -300 Then
                LogisticCdf = 0
            Else
                LogisticCdf = 1 / (1 + Exp(-a))
            End If

        End If
    End Function
    Function Logit(ByRef a As Double) As Double
        '--------------------------------------------------------------------------------------
        ' Computes the logit (inverse logistic) cdf.

        '  a               Double   Contains the point to evaluate.
        '--------------------------------------------------------------------------------------
        If a <= 0 Then
            ' Probabilities at or beyond 0 and 1 return -20 and 20 rather than infinities. For
            ' example, Logit(0.75) = Log(3) = 1.099.
            Logit = -20
        Else
            If a >= 1 Then
                Logit = 20
            Else
                Logit = Log(a / (1 - a))
            End If
        End If
    End Function
    Function GumbelCdf(ByRef a As Double) As Double
        ' Smallest extreme value cdf
        ' Values of 300 or more return 1.
        If a < 300 Then
            GumbelCdf = 1 - Exp(-Exp(a))
        Else
            GumbelCdf = 1
        End If
    End Function
    Function ComplementaryLogLog(ByRef a As Double) As Double
        '--------------------------------------------------------------------------------------
        '  Computes the smallest extreme value inverse cumulative distribution.

        '  a              Double   Contains the probability to evaluate.
        '--------------------------------------------------------------------------------------

        If a <= 0 Then
            ComplementaryLogLog = -20
        Else
            If a >= 1 Then
                ComplementaryLogLog = 20
            Else
                ' The inverse of GumbelCdf, with the same -20 and 20 limits. For example, a = 1 -
                ' Exp(-1) gives 0.
                ComplementaryLogLog = Log(-Log(1 - a))
            End If
        End If
    End Function
End Module
