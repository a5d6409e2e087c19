' Supplies numeric helpers for circular statistics: approximations of the modified Bessel
' functions I0, I1 and higher orders, the I1/I0 ratio, the von Mises cumulative distribution,
' angle wrapping, and a p-value looked up from a table of critical values. VonMisesCdf relies on
' WrapRemainder to bring the phase into [0, 2π). For large concentration it hands a corrected
' normal variate to NormalCdf2; otherwise it sums a Bessel-ratio series. ModifiedBesselI computes
' orders above 1 by downward recurrence scaled by its own order-0 result. SolveForAngle packs its
' three arguments into slots 1 to 3 of an array for BrentSolver.BrentRoot over the interval from
' -π to π.
Partial Module DistributionFunctions
    ''' <summary>
    ''' Uses the same coefficients as ModifiedBesselI for orders 0 and 1, so the ratio agrees with
    ''' ModifiedBesselI(1,x)/ModifiedBesselI(0,x) for |x| up to 700 without ever forming exp(x); x
    ''' is only read.
    ''' </summary>
    Public Function BesselI1Ratio(ByRef x As Double) As Double
        'Evaluates the ratio I1(x)/I0(x) of the modified Bessel functions of the first kind.
        Dim p As Double, y As Double, y2 As Double, y3 As Double, y4 As Double, y5 As Double, y6 As Double, y7 As Double
        Dim y8 As Double, y10 As Double, y12 As Double, p1 As Double, q1 As Double

        ' Both branches work in the scaled variable |x|/3.75. The small branch uses even powers of
        ' it; the large branch uses inverse powers.
        y = Math.Abs(x) / 3.75
        If (Math.Abs(x) <= 3.75) Then
            y2 = y * y
            y4 = y2 * y2
            y6 = y4 * y2
            y8 = y6 * y2
            y10 = y8 * y2
            y12 = y10 * y2
            p1 = 1.0 + 3.5156229 * y2 + 3.0899424 * y4 + 1.2067592 * y6
            p1 = p1 + 0.2659732 * y8 + 0.0360768 * y10 + 0.0045813 * y12
            q1 = 0.5 + 0.87890594 * y2 + 0.51498869 * y4 + 0.15084934 * y6
            q1 = q1 + 0.02658733 * y8 + 0.00301532 * y10 + 0.00032411 * y12
            ' I0 is approximated by p1 and I1 by x*q1; the ratio is odd in x, so negative x of
            ' magnitude up to 3.75 also takes this branch, and x = 0 gives 0.
            p = q1 / p1 * x
        Else
            y2 = y * y
            y3 = y2 * y
            y4 = y2 * y2
            y5 = y2 * y3
            y6 = y4 * y2
            y7 = y4 * y3
            y8 = y6 * y2
            p1 = 0.39894228 + 0.01328592 / y
            p1 = p1 + 0.00225319 / y2 - 0.00157565 / y3
            p1 = p1 + 0.00916281 / y4 - 0.02057706 / y5
            p1 = p1 + 0.02635537 / y6 - 0.01647633 / y7
            p1 = p1 + 0.00392377 / y8
            q1 = 0.39894228 - 0.03988024 / y
            q1 = q1 - 0.00362018 / y2 + 0.00163801 / y3
            q1 = q1 - 0.01031555 / y4 + 0.02282967 / y5
            q1 = q1 - 0.02895312 / y6 + 0.01787654 / y7
            q1 = q1 - 0.00420059 / y8
            ' Above 3.75, both I0 and I1 carry the factor exp(|x|)/sqrt(|x|), which cancels in the
            ' ratio, so large x cannot overflow. Math.Sign restores oddness: x = -5 gives the same
            ' magnitude as x = 5, but negative.
            p = q1 / p1 * Math.Sign(x)
        End If
        BesselI1Ratio = p
    End Function
    Public Function ScaledExponential(ByRef x As Double) As Double
        Dim y As Double
        If (x > 5.0) Then
            y = 0.0
        ElseIf (x <= 1.0) Then
            y = 1.0
        Else
            ' Math.Exp(1.692...*Log(x)) is x^1.692..., so y = exp(-1.994 * (ln x)^0.9216 *
            ' x^1.6925). For x = 2 this is about exp(-4.6) ≈ 0.010. Near x = 1 it tends to 1,
            ' matching the branch above. At x = 5 it is about exp(-47), so the cut to 0 above 5 is
            ' nearly continuous.
            y = -1.99444034711576 * Math.Log(x) ^ 0.921608917602672 * Math.Exp(1.69246025695334 * (Math.Log(x)))
            y = Math.Exp(y)
        End If
        ScaledExponential = y
    End Function
    Public Function VonMisesCdf(ByRef iTestMode As Integer, ByRef dX As Double, ByRef dMu As Double, ByRef dKappa As Double) As Double
        'Returns the cumulative probability of the von Mises distribution with mean dMu and concentration dKappa.
        'Angles are in radians when iTestMode is 0, otherwise in degrees.
        Dim PIx2 As Double = 6.28318530717958
        Dim dLP_phase As Double
        ' A nonzero iTestMode means dX and dMu are in degrees, so only their difference is
        ' converted to radians.
        If (iTestMode = 0) Then
            dLP_phase = dX - dMu
        Else
            dLP_phase = (dX - dMu) / 360.0 * PIx2
        End If
        Dim dTheta0 As Double
        Dim OMEGA As Double
        If (dKappa <= 0.0) Then
            ' With no concentration the distribution is uniform; the phase is shifted by pi and
            ' wrapped as in the branch below, and the clamp below keeps the result in [0, 1].
            OMEGA = WrapRemainder(dLP_phase + 3.14159265358979, PIx2)
            ' WrapRemainder truncates toward zero, so negative arguments give negative remainders;
            ' adding 2π moves OMEGA into [0, 2π). For example, a phase of -4 gives -0.858, then
            ' 5.425, so the probability is 0.863.
            If (OMEGA < 0.0) Then OMEGA = OMEGA + PIx2
            dTheta0 = OMEGA / PIx2
        Else
            Dim x As Double = dLP_phase
            Dim PIo4 As Double = 12.0
            Dim P2o5 As Double = 0.8
            Dim PI_Ph2 As Double = 8.0
            Dim PIm7 As Double = 1.0
            Dim Pim11o2 As Double = 10.5
            Dim PI93o2 As Double = 56.0
            Dim y As Double = dKappa
            Dim dSUM_s As Double
            Dim SQI_D As Double
            Dim PHI_X As Double
            Dim XBAR As Double
            Dim PHI93 As Double
            Dim G_xbar As Double
            Dim dArg As Double = x + 3.14159265358979
            OMEGA = WrapRemainder(dArg, PIx2)
            If (OMEGA < 0.0) Then OMEGA = OMEGA + PIx2
            ' Omega_t is the phase wrapped into [-π, π). The distribution function is measured
            ' from μ-π, so a phase of 0 yields 0.5.
            Dim Omega_t As Double = OMEGA - 3.14159265358979
            ' Above a concentration of 10.5, a normal approximation is used instead of the series.
            If (y > Pim11o2) Then
                SQI_D = 24.0 * y
                PHI_X = SQI_D - PI93o2
                ' XBAR depends only on κ. For κ = 20: SQI_D = 480 and PHI_X = 424, which gives
                ' XBAR ≈ 8.89, close to 2√κ ≈ 8.94.
                XBAR = Math.Sqrt((54.0 / (347.0 / PHI_X + 26.0 - SQI_D) - 6.0 + SQI_D) / 6.0)
                y = Math.Sin(Omega_t * 0.5) * XBAR
                G_xbar = y * y
                PHI93 = PHI_X - G_xbar + 3.0
                Omega_t = (SQI_D - G_xbar - G_xbar - 16.0) / 3.0
                Omega_t = ((G_xbar + 1.75) * G_xbar + 83.5) / PHI93 - Omega_t
                ' The normal variate is y scaled down by the factor 1 - G/Omega_t², where G is y²
                ' and Omega_t now holds the correction denominator computed just above.
                dArg = y - G_xbar / (Omega_t * Omega_t) * y
                dSUM_s = NormalCdf2(dArg)
            Else
                PHI93 = 0.0
                If (y > 0.0) Then
                    ' Number of series terms, rounded by CInt. For κ = 2 this is 0.8*2 - 8/3 + 12
                    ' ≈ 10.93, giving 11. For κ = 10.5 it gives 20.
                    Dim G_i As Integer = CInt(y * P2o5 - PI_Ph2 / (y + PIm7) + PIo4)
                    Dim dPIRk As Double = G_i
                    Dim b1 As Double
                    Dim xr5 As Double
                    Dim iTerm As Integer
                    ' b1 and SQI_D hold sin t and cos t. xr5 and PHI_X start at sin and cos of
                    ' G_i·t, and each loop pass steps the multiple down by one using the
                    ' angle-subtraction formulas.
                    b1 = Math.Sin(Omega_t)
                    SQI_D = Math.Cos(Omega_t)
                    Omega_t = dPIRk * Omega_t
                    xr5 = Math.Sin(Omega_t)
                    PHI_X = Math.Cos(Omega_t)
                    XBAR = 0.0
                    ' With y = 2/κ, XBAR = 1/(2k/κ + XBAR) is the backward continued fraction for
                    ' I_k/I_(k-1). The loop starts with nothing beyond the last term.
                    y = 2.0 / y
                    For iTerm = 2 To G_i
                        dPIRk = dPIRk - 1.0
                        Omega_t = xr5
                        xr5 = xr5 * SQI_D - PHI_X * b1
                        PHI_X = PHI_X * SQI_D + Omega_t * b1
                        ' dPIRk has already been lowered, so the pass handles k = dPIRk, from
                        ' G_i-1 down to 1. Nesting the multiplication by XBAR turns the successive
                        ' ratios into I_k/I_0.
                        XBAR = 1.0 / (dPIRk * y + XBAR)
                        PHI93 = (xr5 / dPIRk + PHI93) * XBAR
                    Next
                End If
                ' Evaluates F = ω/(2π) + (1/π)·Σ (I_k/I_0)·sin(k t)/k, the series form of the von
                ' Mises distribution function measured from μ-π.
                dSUM_s = (OMEGA * 0.5 + PHI93) / 3.14159265358979
            End If
            dTheta0 = dSUM_s
        End If
        'Make sure roundoff errors don't cause failure.
        If (dTheta0 < 0.0) Then dTheta0 = 0.0
        If (dTheta0 > 1.0) Then dTheta0 = 1.0
        VonMisesCdf = dTheta0
    End Function
    Public Function SolveForAngle(ByRef dK As Double, ByRef dD As Double, ByRef dE As Double) As Double
        ' Only slots 1 to 3 of the eleven-element array are filled: dD, dE, then dK.
        Dim p(10) As Double
        p(1) = dD
        p(2) = dE
        p(3) = dK
        SolveForAngle = BrentSolver.BrentRoot(21, 0, -3.14159265358979, 3.14159265358979, 0.0000000000001, p, 100)
    End Function
    Public Function InterpolatePValue(ByRef diRandom As Double, ByRef dkStat As Double) As Double
        'Returns the probability for the statistic diRandom, interpolated on a log scale
        'between tabulated critical values that depend on dkStat.
        Dim iNum As Integer
        Dim dStat As Double
        Dim dTable(8) As Double
        Dim db_upper As Double
        Dim iterm, iterm2, iterm3, iterm4 As Double
        Dim ivalue_upper(8), ivalue_lower(8) As Double
        Dim P As Double
        Dim dLow As Double
        Dim dHigh As Double

        Dim iMaxDims As Integer = 8
        ReDim dTable(iMaxDims)
        ReDim ivalue_lower(iMaxDims)
        ReDim ivalue_upper(iMaxDims)

        dStat = Math.Abs(dkStat)

        ' dTable holds the tail probabilities that go with each tabulated critical value, from 0.5
        ' down to 0.005.
        dTable(1) = 0.5
        dTable(2) = 0.25
        dTable(3) = 0.15
        dTable(4) = 0.1
        dTable(5) = 0.05
        dTable(6) = 0.025
        dTable(7) = 0.01
        dTable(8) = 0.005

        ' CInt(True) is -1 in Visual Basic, so Math.Abs gives 1 or 0. Each term is therefore
        ' max(0, dStat - knot), a hinge at the knots 0.5, 1, 1.5 and 2.
        iterm = (dStat - 0.5) * Math.Abs(CInt(dStat >= 0.5))
        iterm2 = (dStat - 1.0) * Math.Abs(CInt(dStat >= 1.0))
        iterm3 = (dStat - 1.5) * Math.Abs(CInt(dStat >= 1.5))
        iterm4 = (dStat - 2.0) * Math.Abs(CInt(dStat >= 2.0))

        ivalue_lower(1) = 0.047
        ivalue_lower(2) = 0.067
        ivalue_lower(3) = 0.082
        ivalue_lower(4) = 0.093
        ivalue_lower(5) = 0.113
        ivalue_lower(6) = 0.132
        ivalue_lower(7) = 0.158
        ivalue_lower(8) = 0.178

        ivalue_upper(1) = 0.048
        ivalue_upper(2) = 0.069
        ivalue_upper(3) = 0.084
        ivalue_upper(4) = 0.096
        ivalue_upper(5) = 0.117
        ivalue_upper(6) = 0.137
        ivalue_upper(7) = 0.164
        ivalue_upper(8) = 0.184

        ' Up to dStat = 4, each critical value is piecewise linear in dStat; at dStat = 0 they run
        ' from 0.03 to 0.09. Beyond 4 they blend from ivalue_lower toward ivalue_upper with weight
        ' 1 - 4/dStat. For dStat = 8 the weight is 0.5, so entry 1 becomes 0.0475.
        If (dStat <= 4.0) Then
            ivalue_upper(1) = 0.03 + 0.002 * dStat + 0.006 * iterm - 0.006 * iterm4
            ivalue_upper(2) = 0.04 + 0.004 * dStat + 0.01 * iterm - 0.004 * iterm3 - 0.007 * iterm4
            ivalue_upper(3) = 0.046 + 0.008 * dStat + 0.01 * iterm - 0.002 * iterm2 - 0.002 * iterm3 - 0.01 * iterm4
            ivalue_upper(4) = 0.052 + 0.008 * dStat + 0.012 * iterm + 0.002 * iterm2 - 0.008 * iterm3 - 0.0095 * iterm4
            ivalue_upper(5) = 0.061 + 0.01 * dStat + 0.016 * iterm - 0.008 * iterm3 - 0.012 * iterm4
            ivalue_upper(6) = 0.069 + 0.016 * dStat + 0.014 * iterm + 0.002 * iterm2 - 0.01 * iterm3 - 0.0155 * iterm4
            ivalue_upper(7) = 0.081 + 0.018 * dStat + 0.022 * iterm - 0.004 * iterm2 - 0.008 * iterm3 - 0.02 * iterm4
            ivalue_upper(8) = 0.09 + 0.02 * dStat + 0.024 * iterm - 0.014 * iterm3 - 0.0205 * iterm4
        Else
            For iNum = 1 To iMaxDims
                ivalue_upper(iNum) = ivalue_lower(iNum) + (ivalue_upper(iNum) - ivalue_lower(iNum)) * (1.0 - (4.0 / dStat))
            Next
        End If

        ' Statistics below the first critical value report 0.5, and those above the last report
        ' 0.005.
        If (diRandom < ivalue_upper(1)) Then
            P = 0.5
        ElseIf (diRandom > ivalue_upper(iMaxDims)) Then
            P = 0.005
        Else
            ' Because diRandom is at least ivalue_upper(1) here, only the equality test can
            ' succeed at iNum = 1, so index iNum-1 stays at 1 or above on the interpolation path.
            For iNum = 1 To iMaxDims
                If (diRandom = ivalue_upper(iNum)) Then
                    P = dTable(iNum)
                    Exit For
                ElseIf (diRandom < ivalue_upper(iNum)) Then
                    dLow = dTable(iNum - 1)
                    dHigh = dTable(iNum)
                    ' ln P is linear in diRandom between neighbouring critical values. With dStat
                    ' = 0 and diRandom = 0.035, midway between 0.03 (0.5) and 0.04 (0.25), P =
                    ' exp(-1.040) ≈ 0.354, the geometric mean of 0.5 and 0.25.
                    db_upper = (MathHelper.NaturalLog(dHigh) - MathHelper.NaturalLog(dLow)) / (ivalue_upper(iNum) - ivalue_upper(iNum - 1))
                    P = MathHelper.NaturalLog(dLow) + db_upper * (diRandom - ivalue_upper(iNum - 1))
                    If (P > 1.0) Then P = 1.0
                    P = Math.Exp(P)
                    If Not (P > 1.0) Then Exit For
                    P = 1.0
                    Exit For
                End If
            Next iNum
        End If
        If (P > 1.0) Then P = 1.0
        If (P < 0.0) Then P = 0.0
        InterpolatePValue = P
    End Function
    Public Function WrapRemainder(ByRef daDivded As Double, ByRef daDivisor As Double) As Double
        'Calculates a - N*b where N is an integer; the result "a modulo b".
        Dim TempI As Integer
        Dim DINC As Double
        If (daDivisor = 0.0) Then
            'Avoid divide by zero error.
            WrapRemainder = 0.0
        Else
            ' Truncation gives the remainder the sign of the dividend. For example, -7 with
            ' divisor 2π gives N = -1 and a result of -0.717, which is why callers add the divisor
            ' to negative results.
            DINC = Fix(daDivded / daDivisor) 'Fix returns integer truncation of number.
            ' Converting through CInt only below 1e7 keeps the conversion well within Integer
            ' range. Larger quotients use the Double value directly.
            If (Math.Abs(DINC) < 10000000.0) Then
                'If calculated number is not HUGE, when N is truncated to an integer, then return result; a - N*b.
                TempI = CInt(DINC)
                WrapRemainder = daDivded - TempI * daDivisor
            Else
                'Else calculate result using N "as is".
                WrapRemainder = daDivded - DINC * daDivisor
            End If
        End If
    End Function
    Public Function NormalizeAngle(ByRef alpha As Double) As Double
        Dim piby2par As Double

        piby2par = 6.28318530717958
        ' Results fall in [0, 2π]. Negative inputs gain 2π until they are nonnegative, and an
        ' input of exactly 2π is returned unchanged. For example, -7 becomes 5.566. The loop count
        ' grows with the input's magnitude.
        NormalizeAngle = alpha
        If (alpha < 0.0) Then
            While (NormalizeAngle < 0.0)
                NormalizeAngle = NormalizeAngle + piby2par
            End While
        Else
            If (alpha > piby2par) Then
                While (NormalizeAngle > piby2par)
                    NormalizeAngle = NormalizeAngle - piby2par
                End While
            End If
        End If
    End Function
    Public Function ModifiedBesselI(ByRef N As Integer, ByRef x As Double) As Double
        Dim iNum As Integer
        Dim dBi As Double
        Dim y As Double
        Dim y2 As Double
        Dim y3 As Double
        Dim y4 As Double
        Dim y5 As Double
        Dim y6 As Double
        Dim y7 As Double
        Dim y8 As Double
        Dim y10 As Double
        Dim y12 As Double
        Dim z As Double
        Dim z4 As Double
        Dim z6 As Double
        Dim z8 As Double
        Dim z10 As Double
        Dim z12 As Double
        Dim iStart_here As Integer
        Dim TEST As Double
        Dim deErr As Double
        Dim DS As Double
        Dim dfac As Double
        Dim dozy As Double
        Dim dNext As Double

        ' Orders 0 and 1 use a polynomial up to 3.75 and an asymptotic series times exp(x)/√x
        ' above it. Past x = 700 the result is held at exp(700), which keeps Math.Exp finite.
        Select Case (N)
            Case 0
                ' I0 is even, so negative arguments reuse the positive case.
                If (x < 0.0) Then
                    dBi = ModifiedBesselI(0, -x)
                ElseIf (x = 0.0) Then
                    dBi = 1.0
                Else
                    y = x / 3.75
                    If (x <= 3.75) Then
                        y2 = y * y
                        y4 = y2 * y2
                        y6 = y4 * y2
                        y8 = y6 * y2
                        y10 = y8 * y2
                        y12 = y10 * y2
                        dBi = 1.0 + 3.5156229 * y2 + 3.0899424 * y4 + 1.2067592 * y6
                        dBi = dBi + 0.2659732 * y8 + 0.0360768 * y10 + 0.0045813 * y12
                    Else
                        If (x <= 700.0) Then
                            y2 = y * y
                            y3 = y2 * y
                            y4 = y2 * y2
                            y5 = y2 * y3
                            y6 = y4 * y2
                            y7 = y4 * y3
                            y8 = y6 * y2
                            dBi = 0.39894228 + 0.01328592 / y
                            dBi = dBi + 0.00225319 / y2 - 0.00157565 / y3
                            dBi = dBi + 0.00916281 / y4 - 0.02057706 / y5
                            dBi = dBi + 0.02635537 / y6 - 0.01647633 / y7
                            dBi = dBi + 0.00392377 / y8
                            dBi = dBi / Math.Sqrt(x) * Math.Exp(x)
                        Else
                            dBi = Math.Exp(700.0)
                        End If
                    End If
                End If
            Case 1
                If (x < 0.0) Then
                    ' I1 is odd, so the sign is carried outside.
                    dBi = -ModifiedBesselI(1, -x)
                ElseIf (x = 0.0) Then
                    dBi = 0.0
                Else
                    y = x / 3.75
                    If (x <= 3.75) Then
                        z = y * y
                        z4 = z * z
                        z6 = z4 * z
                        z8 = z6 * z
                        z10 = z8 * z
                        z12 = z10 * z
                        dBi = 0.5 + 0.87890594 * z + 0.51498869 * z4 + 0.15084934 * z6
                        dBi = dBi + 0.02658733 * z8 + 0.00301532 * z10 + 0.00032411 * z12
                        dBi = dBi * x
                    Else
                        If (x <= 700.0) Then
                            y2 = y * y
                            y3 = y * y2
                            y4 = y2 * y2
                            y5 = y2 * y3
                            y6 = y4 * y2
                            y7 = y4 * y3
                            y8 = y6 * y2
                            dBi = 0.39894228 - 0.03988024 / y
                            dBi = dBi - 0.00362018 / y2 + 0.00163801 / y3
                            dBi = dBi - 0.01031555 / y4 + 0.02282967 / y5
                            dBi = dBi - 0.02895312 / y6 + 0.01787654 / y7
                            dBi = dBi - 0.00420059 / y8
                            ' Dividing by exp(-x) is the same as multiplying by exp(x).
                            dBi = dBi / Math.Sqrt(x) / Math.Exp(-x)
                        Else
                            dBi = Math.Exp(700.0)
                        End If
                    End If
                End If
            Case Else
                If (x = 0.0) Then
                    dBi = 0.0
                Else
                    iStart_here = 40
                    TEST = 10000000000.0
                    deErr = 0.0000000001
                    DS = 2.0 / x
                    dfac = 0.0
                    dozy = 1.0
                    dBi = 0.0
                    ' Downward recurrence I_(k-1) = I_(k+1) + (2k/x)·I_k, seeded with 0 and 1
                    ' above the wanted order. For N = 2 it starts at 2*(2 + Int(√80)) = 20.
                    For iNum = 2 * (N + Int(Math.Sqrt(iStart_here * N))) To 1 Step -1
                        dNext = dfac + iNum * DS * dozy
                        dfac = dozy
                        dozy = dNext
                        ' When values exceed 1e10, all three running values are scaled by 1e-10,
                        ' so their ratios, and hence the final result, are unchanged.
                        If (Math.Abs(dozy) > TEST) Then
                            dBi = dBi * deErr
                            dozy = dozy * deErr
                            dfac = dfac * deErr
                        End If
                        ' After the shift, dfac holds the unnormalised I_N.
                        If (iNum = N) Then
                            dBi = dfac
                        End If
                    Next
                    ' At the end of the loop dozy holds the unnormalised I_0, so dividing by it
                    ' and multiplying by the true ModifiedBesselI(0, x) gives the normalised I_N.
                    dBi = dBi * ModifiedBesselI(0, x) / dozy
                End If
        End Select
        ModifiedBesselI = dBi
    End Function
End Module
