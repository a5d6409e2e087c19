' Converts study parameters (reference value, difference, ratio or odds ratio) into a pair of
' proportions, and computes exact binomial and normal-approximation power and actual alpha for a
' one-sample proportion test. Both initializers read one column of the input matrix into the work
' record `a`, then call ComputeCriticalValues, which fills R0/R01/R02, T(0).ActAlpha and each
' test's ZCrit. ComputeExactPower and ComputeApproximatePower rely on those fields, so they must
' run after an initializer. The value -1.7E+308 is passed through: when an input holds it, the
' outputs are set to it and the computation is skipped.
Imports Pass2023.Enums

Module ProportionMath

    ''' <summary>
    ''' Only direction 0 does anything; for any other direction dResult is left as the caller passed
    ''' it. The parameter type picks how dParm combines with dRef: 0 uses dParm itself, 1 adds it, 2
    ''' multiplies, and any other value treats dParm as an odds ratio.
    ''' </summary>
    Public Sub ConvertToProbability(ByRef iDirection As Integer, ByRef iParmType As Integer, ByRef dRef As Double, ByRef dParm As Double, ByRef dResult As Double)
        If iDirection = 0 Then
            ' Either input holding -1.7E+308 makes the result that same value, with no clamping.
            If dParm = -1.7E+308 Or dRef = -1.7E+308 Then
                dResult = -1.7E+308
                Exit Sub
            End If

            Select Case iParmType
                Case 0
                    dResult = dParm
                Case 1
                    dResult = dParm + dRef
                Case 2
                    dResult = dParm * dRef
                Case Else
                    ' Odds-ratio path: dRef=0.2 has odds 0.25, and dParm=2 gives odds 0.5, so
                    ' dResult = 0.5/1.5 = 0.3333.
                    dResult = dParm * dRef / (1.0# - dRef)
                    dResult = dResult / (1.0# + dResult)
            End Select

            ' The result is forced strictly inside (0,1), to 1E-8 or 0.99999999, so later square
            ' roots and odds stay finite.
            If dResult <= 0.0# Then dResult = 0.00000001
            If dResult >= 1.0# Then dResult = 0.99999999
        End If
    End Sub

    ''' <summary>
    ''' Builds a two-sided range around dRef from dParm, ordered and clamped into (0,1), using the
    ''' same type codes as ConvertToProbability. Any direction other than 0 leaves both outputs
    ''' untouched.
    ''' </summary>
    Public Sub ComputeProbabilityBounds(ByRef iDirection As Integer, ByRef iParmType As Integer, ByRef dRef As Double, ByRef dParm As Double, ByRef dLower As Double, ByRef dUpper As Double)
        If iDirection = 0 Then
            If dParm = -1.7E+308 Or dRef = -1.7E+308 Then
                dLower = -1.7E+308
                dUpper = -1.7E+308
                Exit Sub
            End If

            Select Case iParmType
                Case 0
                    dUpper = dParm
                    dLower = dRef
                Case 1
                    dLower = dRef - dParm
                    dUpper = dRef + dParm
                Case 2
                    ' Ratio case: dRef=0.3 and dParm=2 give 0.15 and 0.6.
                    dLower = dRef / dParm
                    dUpper = dRef * dParm
                Case Else
                    ' Odds ratio applied both ways: dRef=0.2 (odds 0.25) and dParm=2 give 0.3333
                    ' here and 0.1111 for the upper value, which the swap below then puts in
                    ' order.
                    dLower = dParm * dRef / (1.0# - dRef)
                    dLower = dLower / (1.0# + dLower)
                    dUpper = 1.0# / dParm * dRef / (1.0# - dRef)
                    dUpper = dUpper / (1.0# + dUpper)
            End Select

            ' The swap runs before clamping because type 0, a ratio below 1 or an odds ratio below
            ' 1 can produce reversed ends; the clamp here uses 1E-6, not the 1E-8 used elsewhere.
            If dLower > dUpper Then MathHelper.Swap(dLower, dUpper)
            If dLower <= 0.0# Then dLower = 0.000001
            If dUpper <= 0.0# Then dUpper = 0.000001
            If dLower >= 1.0# Then dLower = 0.999999
            If dUpper >= 1.0# Then dUpper = 0.999999
        End If
    End Sub

    ''' <summary>
    ''' Reads one column of dMatrix into `a` and resets the iteration state. Row 6 is the reference
    ''' value, row 1 yields P0 (via MarginType), row 2 yields P1 (via ParmType), and rows 3-5 hold
    ''' N, alpha and beta.
    ''' </summary>
    Public Sub InitializeFromMatrix(ByRef iCol As Integer, ByRef dMatrix(,) As Double, ByRef a As WinRatioTypes.PASSProp1aType, ByRef s As WinRatioTypes.PassProp1Type)
        a.Finish = 0
        a.iter = 0

        ConvertToProbability(0, s.MarginType, dMatrix(6, iCol), dMatrix(1, iCol), a.P0)
        ConvertToProbability(0, s.ParmType, dMatrix(6, iCol), dMatrix(2, iCol), a.P1)

        a.N = dMatrix(3, iCol)
        ' N is floored at 1 so the later divisions by N and the square roots stay defined.
        If a.N < 1.0# Then a.N = 1.0#
        a.Alpha = dMatrix(4, iCol)
        a.Beta = dMatrix(5, iCol)
        a.Power = 1.0# - a.Beta
        ' Old1 and Old2 start at -1.7E+308 as the reset state for each new column.
        a.Old1 = -1.7E+308
        a.Old2 = -1.7E+308

        ' This must come last because it needs P0, N and Alpha set above.
        ComputeCriticalValues(a, s)
    End Sub

    ''' <summary>
    ''' Relates P0, P1 and the parameter. Direction 0 computes P1 from P0, direction 1 computes P0
    ''' from P1, and any other direction computes the parameter from both. iFlag is set to 1 when a
    ''' proportion is clamped at the low end, to 2 when clamped at the high end, and 0 otherwise.
    ''' </summary>
    Public Sub TransformProportionPair(ByRef iDirection As Integer, ByRef iParmType As Integer, ByRef dParm As Double, ByRef dP0 As Double, ByRef dP1 As Double, ByRef iFlag As Integer)
        iFlag = 0

        If iDirection = 0 Then
            If dParm = -1.7E+308 Then
                dP1 = -1.7E+308
                Exit Sub
            End If

            Select Case iParmType
                Case -1
                    dP1 = dParm
                Case 0
                    dP1 = dParm
                Case 1
                    dP1 = dParm + dP0
                    ' When the difference pushes P1 out of (0,1), dParm is rewritten to the
                    ' difference actually achieved; because it is ByRef, a matrix cell passed in
                    ' is updated too. Example: P0=0.95 and dParm=0.1 give P1=0.99999999,
                    ' dParm=0.04999999, iFlag=2.
                    If dP1 <= 0.0# Then
                        dP1 = 0.00000001
                        dParm = dP1 - dP0
                        iFlag = 1
                    End If
                    If dP1 >= 1.0# Then
                        dP1 = 0.99999999
                        dParm = dP1 - dP0
                        iFlag = 2
                    End If
                Case 2
                    dP1 = dParm * dP0
                    If dP1 <= 0.0# Then
                        dP1 = 0.00000001
                        dParm = dP1 / dP0
                        iFlag = 1
                    End If
                    If dP1 >= 1.0# Then
                        dP1 = 0.99999999
                        dParm = dP1 / dP0
                        iFlag = 2
                    End If
                ' The odds-ratio result always stays inside (0,1) when 0<P0<1, so no clamp or flag
                ' is applied here.
                Case Else
                    dP1 = dParm * dP0 / (1.0# - dP0)
                    dP1 = dP1 / (1.0# + dP1)
            End Select

        ElseIf iDirection = 1 Then
            ' Direction 1 inverts the direction-0 formulas to recover P0 from P1.
            If dParm = -1.7E+308 Then
                dP0 = -1.7E+308
                Exit Sub
            End If

            Select Case iParmType
                Case -1
                    dP0 = dParm
                Case 0
                    dP0 = dParm
                Case 1
                    dP0 = dP1 - dParm
                Case 2
                    ' A zero ratio cannot be inverted, so P0 is set to 1 and is then clamped to
                    ' 0.99999999 with iFlag=2 below.
                    If dParm <> 0.0# Then
                        dP0 = dP1 / dParm
                    Else
                        dP0 = 1.0#
                    End If
                Case Else
                    dP0 = 1.0# / dParm * dP1 / (1.0# - dP1)
                    dP0 = dP0 / (1.0# + dP0)
            End Select

            ' Unlike direction 0, clamping P0 here leaves dParm as it was.
            If dP0 <= 0.0# Then
                dP0 = 0.00000001
                iFlag = 1
            End If
            If dP0 >= 1.0# Then
                dP0 = 0.99999999
                iFlag = 2
            End If

        Else
            ' Any other direction derives the parameter from the two proportions, the inverse of
            ' direction 0.
            If dP0 = -1.7E+308 Or dP1 = -1.7E+308 Then
                dParm = -1.7E+308
                Exit Sub
            End If

            Select Case iParmType
                Case -1
                    dParm = dP1
                Case 0
                    dParm = dP1
                Case 1
                    dParm = dP1 - dP0
                Case 2
                    If dP0 <> 0.0# Then
                        dParm = dP1 / dP0
                    Else
                        dParm = -1.7E+308
                    End If
                Case Else
                    ' The odds ratio is defined only for P1<1 and 0<P0<1; otherwise it becomes
                    ' -1.7E+308. Example: P1=0.3333 and P0=0.2 give 0.5/0.25 = 2.
                    If dP1 < 1.0# And dP0 < 1.0# And dP0 > 0.0# Then
                        dParm = dP1 / (1.0# - dP1)
                        dParm = dParm / (dP0 / (1.0# - dP0))
                    Else
                        dParm = -1.7E+308
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Fills the exact beta, power and actual alpha for the selected test. Test 0 uses the critical
    ''' counts from ComputeCriticalValues. Tests 1 to NumTests are found by enumerating every signal
    ''' count 0..N and applying each z-test's acceptance rule.
    ''' </summary>
    Public Sub ComputeExactPower(ByRef a As WinRatioTypes.PASSProp1aType, ByRef s As WinRatioTypes.PassProp1Type)
        Dim k, sum As Integer
        Dim lsignals0, lN As Integer
        Dim zIncreaseBeta As Integer
        Dim zIncreaseAlpha As Integer
        Dim IncrementBeta As Double
        Dim IncrementAlpha As Double
        Dim sum2 As Integer

        ' Compute Beta or Power, given Alpha
        Select Case s.AltHypo
            ' Right-sided: the solver's value at R0 under P1 is taken as beta. Left-sided, below,
            ' takes the same call as power instead.
            Case _AltHypo.OneSidedRight
                a.BetaTrial = RecurrenceSolver.Prop1BetaOneSided(a.R0, a.N, a.P1, s.PopN)
                a.PowerTrial = 1.0# - a.BetaTrial
                a.T(0).Beta = a.BetaTrial
                a.T(0).Power = 1.0# - a.T(0).Beta
            Case _AltHypo.OneSidedLeft
                a.PowerTrial = RecurrenceSolver.Prop1BetaOneSided(a.R0, a.N, a.P1, s.PopN)
                a.BetaTrial = 1.0# - a.PowerTrial
                a.T(0).Beta = a.BetaTrial
                a.T(0).Power = a.PowerTrial
            Case Else
                ' Two-sided: beta is the solver's value at the upper count R02 minus its value at
                ' the lower count R01.
                Dim Beta1 As Double = RecurrenceSolver.Prop1BetaOneSided(a.R01, a.N, a.P1, s.PopN)
                Dim Beta2 As Double = RecurrenceSolver.Prop1BetaOneSided(a.R02, a.N, a.P1, s.PopN)

                a.BetaTrial = Beta2 - Beta1

                a.PowerTrial = 1.0# - a.BetaTrial
                a.T(0).Beta = a.BetaTrial
                a.T(0).Power = a.PowerTrial
        End Select

        ' N is converted to an Integer count, so a fractional N is rounded before it serves as the
        ' loop bound.
        lN = a.N
        ' The per-count enumeration is skipped when only test 0 is wanted; the selected results
        ' then come from T(0), whose ActAlpha was set in ComputeCriticalValues.
        If s.ComputeAllTests Or s.WhichTest <> 0 Then
            ' Initialize values of Increase in a.Beta
            For k = 1 To a.NumTests
                a.T(k).Beta = 0.0#
                a.T(k).ActAlpha = 0.0#
            Next k

            ' Step on all values of a.Signals
            For lsignals0 = 0 To lN
                ' The z-scores of all five tests are always written, so T must have entries up to
                ' index 5 whatever NumTests is.
                ComputeZScores(lsignals0, a.P0, a.N, a.T(1).ZCalc, a.T(2).ZCalc, a.T(3).ZCalc, a.T(4).ZCalc, a.T(5).ZCalc)

                ' Find out when criteria are met for each test type.
                zIncreaseBeta = 0
                zIncreaseAlpha = 0
                For k = 1 To a.NumTests
                    sum = 0
                    Select Case s.AltHypo
                        Case _AltHypo.OneSidedRight
                            If a.T(k).ZCalc <= a.T(k).ZCrit Then
                                sum = 1
                            End If
                        Case _AltHypo.OneSidedLeft
                            If a.T(k).ZCalc >= a.T(k).ZCrit Then
                                sum = 1
                            End If
                        Case Else
                            If a.T(k).ZCalc >= -a.T(k).ZCrit And a.T(k).ZCalc <= a.T(k).ZCrit Then
                                sum = 1
                            End If
                    End Select

                    ' Compute increase in a.Beta when criteria are met.
                    If sum = 1 Then
                        ' Both binomial probabilities of this count (under P1 and under P0) are
                        ' computed at most once per count and reused for every test that accepts
                        ' it; sum2 is reset before each call.
                        If zIncreaseBeta = 0 Then
                            zIncreaseBeta = 1
                            sum2 = 0
                            IncrementBeta = RecurrenceSolver.ComputeProbability(sum2, lsignals0, lN, a.P1)
                        End If

                        If zIncreaseAlpha = 0 Then
                            zIncreaseAlpha = 1
                            sum2 = 0
                            IncrementAlpha = RecurrenceSolver.ComputeProbability(sum2, lsignals0, lN, a.P0)
                        End If
                        ' Beta sums, under P1, the probability of each count the test accepts.
                        ' ActAlpha sums the same counts under P0 and is turned into rejection
                        ' probability after the loop.
                        a.T(k).Beta = a.T(k).Beta + IncrementBeta
                        a.T(k).ActAlpha = a.T(k).ActAlpha + IncrementAlpha
                    End If
                Next k
            Next lsignals0

            For k = 1 To a.NumTests
                ' Rounding can push the sums past 1, so they are capped before the complements are
                ' taken.
                If a.T(k).Beta > 1 Then a.T(k).Beta = 1.0#
                a.T(k).Power = 1.0# - a.T(k).Beta
                If a.T(k).ActAlpha > 1.0# Then a.T(k).ActAlpha = 1.0#
                a.T(k).ActAlpha = 1 - a.T(k).ActAlpha
            Next k
        End If

        ' WhichTest indexes T directly: 0 gives the exact test above, and 1-5 give the z-tests.
        a.BetaTrial = a.T(s.WhichTest).Beta
        a.PowerTrial = a.T(s.WhichTest).Power
        a.ActAlpha = a.T(s.WhichTest).ActAlpha

    End Sub

    ''' <summary>
    ''' Chooses between the normal approximation and the exact enumeration. The approximation runs
    ''' when CalcApproxPower is 1 or N exceeds MaxNExactPower; otherwise the code repeats
    ''' ComputeExactPower.
    ''' </summary>
    Public Sub ComputeApproximatePower(ByRef a As WinRatioTypes.PASSProp1aType, ByRef s As WinRatioTypes.PassProp1Type)
        Dim k, sum As Integer
        Dim lsignals0, lN As Integer
        Dim zIncreaseBeta As Integer
        Dim zIncreaseAlpha As Integer
        Dim IncrementBeta As Double
        Dim IncrementAlpha As Double
        Dim sum2 As Integer
        Dim dn As Double
        Dim Dif As Double
        Dim dF As Double
        Dim s1 As Double
        Dim s0 As Double
        Dim t1 As Double
        Dim Alpha2 As Double
        Dim zValue As Double
        Dim zz As Double

        If s.CalcApproxPower = 1 Or a.N > s.MaxNExactPower Then

            If a.N > s.MaxNExactPower Then
                ' This flag records that N, not the user's setting, forced the approximation; it
                ' is set here but not cleared.
                s.ApproxUsedForExact = 1
            End If

            ' Compute approximate power using the continuity correction

            Select Case s.AltHypo
                Case _AltHypo.OneSidedRight
                    Alpha2 = a.Alpha
                Case _AltHypo.OneSidedLeft
                    Alpha2 = 1.0# - a.Alpha
                Case _AltHypo.TwoSided
                    Alpha2 = a.Alpha / 2
            End Select
            ' Only the magnitude of the quantile is kept; each formula below applies the sign
            ' itself.
            t1 = DistributionFunctions.InverseNormalNewtonRefined(Alpha2)
            t1 = Math.Abs(t1)

            ' CCON is the continuity correction
            Dim zCCON As Double = 0.5 / Math.Sqrt(a.N)
            ' With N=100 the correction is 0.05 in z units, and it is dropped when |P1-P0| <
            ' 0.005, so it cannot outweigh a very small difference.
            If Math.Abs(a.P1 - a.P0) < 0.5 / a.N Then zCCON = 0.0#

            For k = 0 To a.NumTests
                a.T(k).Beta = 0.0#
                ' The approximation gives no actual alpha, so each test's ActAlpha is set to
                ' -1.7E+308.
                a.T(k).ActAlpha = -1.7E+308
                dn = a.N

                Select Case k
                    Case 0 ' use dP0 - dP1
                        Dif = a.P0 - a.P1
                        s0 = Math.Sqrt(a.P0 * (1.0# - a.P0))
                        s1 = Math.Sqrt(a.P1 * (1.0# - a.P1))
                        dF = 0.0#

                        ' Finite population correction
                        ' Correct by multiplying the variance by (dPopN-dN)/(dPopN-1)
                        If s.PopN > 0 Then
                            ' Only test 0 scales both standard deviations by the finite-population
                            ' factor sqrt((PopN-N)/(PopN-1)), and only when PopN is positive.
                            s0 = s0 * Math.Sqrt((s.PopN - a.N) / (s.PopN - 1))
                            s1 = s1 * Math.Sqrt((s.PopN - a.N) / (s.PopN - 1))
                        End If

                    Case 1 ' use dP0 - dP1
                        Dif = a.P0 - a.P1
                        s0 = Math.Sqrt(a.P0 * (1.0# - a.P0))
                        s1 = Math.Sqrt(a.P1 * (1.0# - a.P1))
                        dF = 0.0#
                    Case 2 ' use dP0 - dP1 with continuity correction
                        Dif = a.P0 - a.P1
                        s0 = Math.Sqrt(a.P0 * (1.0# - a.P0))
                        s1 = Math.Sqrt(a.P1 * (1.0# - a.P1))
                        dF = 1.0#
                    Case 3
                        Dif = a.P0 - a.P1
                        s1 = Math.Sqrt(a.P1 * (1.0# - a.P1))
                        ' Tests 3 and 4 use P1's standard deviation for both the null and
                        ' alternative terms; test 4 also adds the continuity correction.
                        s0 = s1
                        dF = 0.0#
                    Case 4
                        Dif = a.P0 - a.P1
                        s1 = Math.Sqrt(a.P1 * (1.0# - a.P1))
                        s0 = s1
                        dF = 1.0#

                End Select

                Select Case s.AltHypo
                    Case _AltHypo.OneSidedRight
                        ' Example, right-sided test 1: P0=0.5, P1=0.6, N=100, t1=1.645 give z =
                        ' (10*(-0.1) + 1.645*0.5)/0.4899 = -0.362, and its NormalCdf2 value
                        ' becomes beta.
                        zValue = (Math.Sqrt(dn) * Dif + dF * zCCON + t1 * s0) / s1
                        a.T(k).Beta = DistributionFunctions.NormalCdf2(zValue)
                        If a.T(k).Beta < 0.0# Then a.T(k).Beta = 0.0#
                        If a.T(k).Beta > 1.0# Then a.T(k).Beta = 1.0#

                        a.T(k).Power = 1.0# - a.T(k).Beta
                    Case _AltHypo.OneSidedLeft
                        zValue = (Math.Sqrt(dn) * Dif - dF * zCCON - t1 * s0) / s1
                        a.T(k).Power = DistributionFunctions.NormalCdf2(zValue)
                        If a.T(k).Power < 0.0# Then a.T(k).Power = 0.0#
                        If a.T(k).Power > 1.0# Then a.T(k).Power = 1.0#

                        a.T(k).Beta = 1.0# - a.T(k).Power
                    Case _AltHypo.TwoSided
                        zValue = (Math.Sqrt(dn) * Dif - dF * zCCON - t1 * s0) / s1
                        ' Two-sided power is this lower-tail term plus 1, minus the upper-tail
                        ' term computed next, then clamped to [0,1].
                        zz = DistributionFunctions.NormalCdf2(zValue) + 1

                        zValue = (Math.Sqrt(a.N) * Dif + dF * zCCON + t1 * s0) / s1
                        a.T(k).Power = zz - DistributionFunctions.NormalCdf2(zValue)
                        If a.T(k).Power < 0.0# Then a.T(k).Power = 0.0#
                        If a.T(k).Power > 1.0# Then a.T(k).Power = 1.0#

                        a.T(k).Beta = 1.0# - a.T(k).Power
                End Select
            Next k


            a.BetaTrial = a.T(s.WhichTest).Beta
            a.PowerTrial = a.T(s.WhichTest).Power
            ' The chosen test's beta and power are copied out, but actual alpha stays at -1.7E+308
            ' on this path.
            a.ActAlpha = -1.7E+308

        Else     ' N is at most MaxNExactPower

            ' Exact path, matching ComputeExactPower step for step, so changes to one should be
            ' made to the other.
            Select Case s.AltHypo
                Case _AltHypo.OneSidedRight
                    a.BetaTrial = RecurrenceSolver.Prop1BetaOneSided(a.R0, a.N, a.P1, s.PopN)
                    a.PowerTrial = 1.0# - a.BetaTrial
                    a.T(0).Beta = a.BetaTrial
                    a.T(0).Power = 1.0# - a.T(0).Beta
                Case _AltHypo.OneSidedLeft
                    a.PowerTrial = RecurrenceSolver.Prop1BetaOneSided(a.R0, a.N, a.P1, s.PopN)
                    a.BetaTrial = 1.0# - a.PowerTrial
                    a.T(0).Beta = a.BetaTrial
                    a.T(0).Power = a.PowerTrial
                Case _AltHypo.TwoSided
                    Dim Beta1 As Double = RecurrenceSolver.Prop1BetaOneSided(a.R01, a.N, a.P1, s.PopN)
                    Dim Beta2 As Double = RecurrenceSolver.Prop1BetaOneSided(a.R02, a.N, a.P1, s.PopN)

                    a.BetaTrial = Beta2 - Beta1

                    a.PowerTrial = 1.0# - a.BetaTrial
                    a.T(0).Beta = a.BetaTrial
                    a.T(0).Power = a.PowerTrial
            End Select

            lN = a.N

            ' The next section of code "steps" over all values of Signals to compute actual Alpha.
            If s.ComputeAllTests Or s.WhichTest <> 0 Then
                ' Initialize Increases to Alpha and Beta
                For k = 1 To a.NumTests
                    a.T(k).Beta = 0.0#
                    a.T(k).ActAlpha = 0.0#
                Next k

                ' This section of code "steps" over all values of Signals to compute Beta and actual Alpha.
                For lsignals0 = 0 To lN
                    ComputeZScores(lsignals0, a.P0, a.N, a.T(1).ZCalc, a.T(2).ZCalc, a.T(3).ZCalc, a.T(4).ZCalc, a.T(5).ZCalc)
                    ' Find out when criteria are met for each test type.
                    zIncreaseBeta = 0
                    zIncreaseAlpha = 0

                    For k = 1 To a.NumTests
                        sum = 0
                        Select Case s.AltHypo
                            Case _AltHypo.OneSidedRight
                                If a.T(k).ZCalc <= a.T(k).ZCrit Then
                                    sum = 1
                                End If
                            Case _AltHypo.OneSidedLeft
                                If a.T(k).ZCalc >= a.T(k).ZCrit Then
                                    sum = 1
                                End If
                            Case _AltHypo.TwoSided
                                If a.T(k).ZCalc >= -a.T(k).ZCrit And a.T(k).ZCalc <= a.T(k).ZCrit Then
                                    sum = 1
                                End If
                        End Select
                        ' Compute increase in a.Beta when criteria are met.
                        If sum = 1 Then
                            If zIncreaseBeta = 0 Then
                                zIncreaseBeta = 1
                                sum2 = 0
                                IncrementBeta = RecurrenceSolver.ComputeProbability(sum2, lsignals0, lN, a.P1)
                            End If
                            If zIncreaseAlpha = 0 Then
                                zIncreaseAlpha = 1
                                sum2 = 0
                                IncrementAlpha = RecurrenceSolver.ComputeProbability(sum2, lsignals0, lN, a.P0)
                            End If
                            a.T(k).Beta = a.T(k).Beta + IncrementBeta
                            a.T(k).ActAlpha = a.T(k).ActAlpha + IncrementAlpha
                        End If
                    Next k
                Next lsignals0

                For k = 1 To a.NumTests
                    If a.T(k).Beta > 1 Then a.T(k).Beta = 1.0#
                    a.T(k).Power = 1.0# - a.T(k).Beta
                    If a.T(k).ActAlpha > 1.0# Then a.T(k).ActAlpha = 1.0#
                    ' Turns the summed acceptance probability under P0 into the actual rejection
                    ' rate.
                    a.T(k).ActAlpha = 1 - a.T(k).ActAlpha
                Next k
            End If

            a.BetaTrial = a.T(s.WhichTest).Beta
            a.PowerTrial = a.T(s.WhichTest).Power
            a.ActAlpha = a.T(s.WhichTest).ActAlpha
        End If

    End Sub

    ''' <summary>
    ''' Computes exact beta and power for a given P1 and critical counts, using the same hypothesis
    ''' rules as test 0 in ComputeExactPower but on plain values rather than the work record.
    ''' </summary>
    Public Sub ComputeBinomialPowerBounds(ByRef dAlpha As Double, ByRef dP1 As Double, ByRef dN As Double, ByRef dR0 As Double, ByRef dR01 As Double, ByRef dR02 As Double, ByRef dBeta As Double, ByRef dPower As Double, ByRef s As WinRatioTypes.PassProp1Type)
        Select Case s.AltHypo
            Case _AltHypo.OneSidedRight
                ' Right-sided takes the solver value as beta, left-sided takes it as power, and
                ' two-sided takes the difference between the two counts as beta.
                dBeta = RecurrenceSolver.Prop1BetaOneSided(dR0, dN, dP1, s.PopN)
                dPower = 1.0# - dBeta
            Case _AltHypo.OneSidedLeft
                dPower = RecurrenceSolver.Prop1BetaOneSided(dR0, dN, dP1, s.PopN)
                dBeta = 1.0# - dPower
            Case _AltHypo.TwoSided
                Dim Beta1 As Double = RecurrenceSolver.Prop1BetaOneSided(dR01, dN, dP1, s.PopN)
                Dim Beta2 As Double = RecurrenceSolver.Prop1BetaOneSided(dR02, dN, dP1, s.PopN)
                dBeta = Beta2 - Beta1
                dPower = 1.0# - dBeta
        End Select
    End Sub

    ''' <summary>
    ''' Finds the critical counts and actual alpha for proportion dP, on plain values; it mirrors
    ''' the count logic of ComputeCriticalValues.
    ''' </summary>
    Public Sub ComputeCriticalBounds(ByRef dAlpha As Double, ByRef dActAlpha As Double, ByRef dN As Double, ByRef dP As Double, ByRef dR0 As Double, ByRef dR01 As Double, ByRef dR02 As Double, ByRef s As WinRatioTypes.PassProp1Type)
        ' A zero proportion leaves every output as the caller passed it.
        If dP = 0.0# Then Exit Sub

        Dim dProb As Double
        Select Case s.AltHypo
            Case _AltHypo.OneSidedRight
                dProb = 1.0# - dAlpha
                dR0 = CDbl(RecurrenceSolver.ProportionSmallestX(dProb, dN, dP, s.PopN))
                dActAlpha = 1.0# - RecurrenceSolver.Prop1BetaOneSided(dR0, dN, dP, s.PopN)
            Case _AltHypo.OneSidedLeft
                dProb = dAlpha
                dR0 = CDbl(RecurrenceSolver.ProportionSmallestX(dProb, dN, dP, s.PopN))
                ' The lower critical count is one below the solver's result and is floored at 0,
                ' so the lower tail stays at or beneath the nominal level.
                dR0 = dR0 - 1.0#
                If dR0 < 0.0# Then dR0 = 0.0#
                dActAlpha = RecurrenceSolver.Prop1BetaOneSided(dR0, dN, dP, s.PopN)
            Case _AltHypo.TwoSided
                dProb = dAlpha / 2.0#
                dR01 = CDbl(RecurrenceSolver.ProportionSmallestX(dProb, dN, dP, s.PopN))
                dR01 = dR01 - 1.0#
                If dR01 < 0.0# Then dR01 = 0.0#
                dR02 = CDbl(RecurrenceSolver.ProportionSmallestX(1.0# - dProb, dN, dP, s.PopN))
                ' Ordering the counts keeps the difference in the actual-alpha formula
                ' non-negative.
                If dR01 > dR02 Then MathHelper.SwapValues(dR01, dR02)
                dActAlpha = 1.0# - (RecurrenceSolver.Prop1BetaOneSided(dR02, dN, dP, s.PopN) - RecurrenceSolver.Prop1BetaOneSided(dR01, dN, dP, s.PopN))
        End Select
    End Sub

    ''' <summary>
    ''' Sets the exact critical counts and actual alpha for test 0, plus the z critical value for
    ''' every test. Tests 1-4 (and any above 5) get the normal quantile; test 5 gets the Student t
    ''' quantile.
    ''' </summary>
    Public Sub ComputeCriticalValues(ByRef a As WinRatioTypes.PASSProp1aType, ByRef s As WinRatioTypes.PassProp1Type)
        Dim dZNormal, dZT As Double
        Dim dProb As Double
        Dim k As Integer

        ' When P0 is not positive the whole block is skipped, so dZNormal and dZT stay 0 and every
        ' ZCrit becomes 0.
        If a.P0 > 0.0# Then
            Select Case s.AltHypo
                Case _AltHypo.OneSidedRight
                    dProb = 1.0# - a.Alpha
                    a.R0 = CDbl(RecurrenceSolver.ProportionSmallestX(dProb, a.N, a.P0, s.PopN))
                    a.ActAlpha = 1.0# - RecurrenceSolver.Prop1BetaOneSided(a.R0, a.N, a.P0, s.PopN)
                    a.T(0).ActAlpha = a.ActAlpha
                    dZNormal = DistributionFunctions.InverseNormalNewtonRefined(dProb)
                    If a.N >= 2.0# Then
                        ' The t quantile uses N-1 degrees of freedom, with a minimum of 1 when N
                        ' is below 2.
                        dZT = DistributionFunctions.InverseStudentTCdf(dProb, a.N - 1.0#)
                    Else
                        dZT = DistributionFunctions.InverseStudentTCdf(dProb, 1.0#)
                    End If
                Case _AltHypo.OneSidedLeft
                    dProb = a.Alpha
                    a.R0 = CDbl(RecurrenceSolver.ProportionSmallestX(dProb, a.N, a.P0, s.PopN))
                    ' One-sided left: the count from the alpha quantile is lowered by one and
                    ' floored at 0; its solver value is the actual alpha.
                    a.R0 = a.R0 - 1.0#
                    If a.R0 < 0.0# Then a.R0 = 0.0#
                    a.ActAlpha = RecurrenceSolver.Prop1BetaOneSided(a.R0, a.N, a.P0, s.PopN)
                    a.T(0).ActAlpha = a.ActAlpha
                    ' Left-sided keeps the signed quantile at alpha, and the power routines
                    ' compare it with z >= ZCrit.
                    dZNormal = DistributionFunctions.InverseNormalNewtonRefined(dProb)
                    If a.N >= 2.0# Then
                        dZT = DistributionFunctions.InverseStudentTCdf(dProb, a.N - 1.0#)
                    Else
                        dZT = DistributionFunctions.InverseStudentTCdf(dProb, 1.0#)
                    End If
                Case _AltHypo.TwoSided
                    dProb = a.Alpha / 2.0#
                    a.R01 = CDbl(RecurrenceSolver.ProportionSmallestX(dProb, a.N, a.P0, s.PopN))
                    a.R01 = a.R01 - 1.0#
                    If a.R01 < 0.0# Then a.R01 = 0.0#
                    a.R02 = CDbl(RecurrenceSolver.ProportionSmallestX(1.0# - dProb, a.N, a.P0, s.PopN))
                    If a.R01 > a.R02 Then MathHelper.Swap(a.R01, a.R02)
                    a.ActAlpha = 1.0# - (RecurrenceSolver.Prop1BetaOneSided(a.R02, a.N, a.P0, s.PopN) - RecurrenceSolver.Prop1BetaOneSided(a.R01, a.N, a.P0, s.PopN))
                    a.T(0).ActAlpha = a.ActAlpha
                    ' Two-sided uses the magnitude, since acceptance is checked as -ZCrit <= z <=
                    ' ZCrit.
                    dZNormal = Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(dProb))
                    If a.N >= 2.0# Then
                        dZT = Math.Abs(DistributionFunctions.InverseStudentTCdf(dProb, a.N - 1.0#))
                    Else
                        dZT = Math.Abs(DistributionFunctions.InverseStudentTCdf(dProb, 1.0#))
                    End If
            End Select
        End If

        For k = 1 To a.NumTests
            Select Case k
                Case 1, 2, 3, 4
                    a.T(k).ZCrit = dZNormal
                Case 5
                    a.T(k).ZCrit = dZT
                Case Else
                    a.T(k).ZCrit = dZNormal
            End Select
        Next k
    End Sub

    ''' <summary>
    ''' Computes five z statistics for an observed count lSignals out of dN against null proportion
    ''' dP0. They vary in which estimate of p-hat is used, whether the standard error comes from P0
    ''' or from the estimate (with denominator N or N-1), and whether a continuity correction is
    ''' applied.
    ''' </summary>
    Public Sub ComputeZScores(ByRef lSignals As Integer, ByRef dP0 As Double, ByRef dN As Double, ByRef dZ1 As Double, ByRef dZ2 As Double, ByRef dZ3 As Double, ByRef dZ4 As Double, ByRef dZ5 As Double)
        ' Outside N>0 and 0<P0<1 the standard error would be zero or undefined, so every z is set
        ' to 0.
        If dN <= 0.0# Or dP0 <= 0.0# Or dP0 >= 1.0# Then
            dZ1 = 0.0#
            dZ2 = 0.0#
            dZ3 = 0.0#
            dZ4 = 0.0#
            dZ5 = 0.0#
            Exit Sub
        End If

        Dim dCorrection, dPHatAdj As Double
        Dim dPHat As Double = lSignals / dN
        ' Counts of 0 or N are moved half a count inward (N=20: 0.025 or 0.975), so the estimated
        ' variance is never zero.
        If lSignals = 0 Then
            dPHatAdj = 0.5 / dN
        ElseIf lSignals = CInt(dN) Then
            dPHatAdj = 1.0# - 0.5 / dN
        Else
            dPHatAdj = dPHat
        End If

        Dim dVar As Double
        ' dSe0 uses the null variance. dSe1 and dSe2 use the adjusted estimate with denominators N
        ' and N-1; both fall back to dSe0 when N<1.
        Dim dSe0 As Double = Math.Sqrt(dP0 * (1.0# - dP0) / dN)
        Dim dSe1, dSe2 As Double
        If dN >= 1.0# Then
            dVar = dPHatAdj * (1.0# - dPHatAdj)
            dSe1 = Math.Sqrt(dVar / dN)
            If dN > 1.0# Then
                dSe2 = Math.Sqrt(dVar / (dN - 1.0#))
            Else
                dSe2 = dSe1
            End If
        Else
            dSe1 = dSe0
            dSe2 = dSe0
        End If

        ' The correction moves the estimate half a count toward P0.
        If dPHatAdj <= dP0 Then
            dCorrection = 0.5 / dN
        Else
            dCorrection = -0.5 / dN
        End If
        ' The correction is dropped when the estimate lies within half a count of P0, so it cannot
        ' carry the statistic past zero.
        If Math.Abs(dPHatAdj - dP0) < Math.Abs(dCorrection) Then dCorrection = 0.0#

        ' Example: N=20, P0=0.5, 14 signals give p-hat 0.7 and correction -0.025, so Z1=1.789,
        ' Z2=1.565, Z3=1.952, Z4=1.707, Z5=1.902.
        dZ1 = (dPHat - dP0) / dSe0
        dZ2 = (dPHatAdj - dP0 + dCorrection) / dSe0
        dZ3 = (dPHatAdj - dP0) / dSe1
        dZ4 = (dPHatAdj - dP0 + dCorrection) / dSe1
        dZ5 = (dPHatAdj - dP0) / dSe2
    End Sub

    ''' <summary>
    ''' Like InitializeFromMatrix, but supports solving for P0. When SolveFor is 1, P1 is read and a
    ''' starting P0 is chosen and written back to row 1; otherwise P1 is derived from row 1 and the
    ''' parameter in row 2.
    ''' </summary>
    Public Sub InitializeSolvedState(ByRef iCol As Integer, ByRef dMatrix(,) As Double, ByRef a As WinRatioTypes.PASSProp1aType, ByRef s As WinRatioTypes.PassProp1Type)
        a.Finish = 0
        a.iter = 0
        Dim iFlag As Integer

        If s.SolveFor = 1 Then
            a.P1 = dMatrix(2, iCol)
            ' The start is halfway from P1 toward 0 when Search is 0 and toward 1 otherwise:
            ' P1=0.4 gives 0.2 or 0.7.
            If s.Search = 0 Then
                a.P0 = a.P1 / 2.0#
            Else
                a.P0 = (1.0# + a.P1) / 2.0#
            End If
            dMatrix(1, iCol) = a.P0
        Else
            a.P0 = dMatrix(1, iCol)
            ' Row 2 goes in ByRef, so a difference or ratio that had to be clamped is rewritten in
            ' the matrix itself.
            TransformProportionPair(0, s.ParmType, dMatrix(2, iCol), a.P0, a.P1, iFlag)
        End If

        a.N = dMatrix(3, iCol)
        If a.N < 1.0# Then a.N = 1.0#
        a.Alpha = dMatrix(4, iCol)
        a.Beta = dMatrix(5, iCol)
        a.Power = 1.0# - a.Beta
        a.Old1 = -1.7E+308
        a.Old2 = -1.7E+308

        ' This runs after P0, N and Alpha are set, as ComputeCriticalValues requires.
        ComputeCriticalValues(a, s)
    End Sub

End Module
