' Computes statistical power, or the sample size needed for a target power, when two groups each
' follow a straight-line time trend on the logit scale of a binary outcome and are compared on the
' difference in their slopes. Both compute routines use the same steps. They turn start and end
' probabilities into per-time probabilities, have the detail's Rhoo filled with a correlation
' matrix, and call BuildQMatrix to fill Qs with per-time and pairwise weights. They then form a
' variance factor per group and apply a normal-approximation formula. All results are written back
' into the ByRef detail record, and arrays are used from index 1.
Option Strict Off
Option Explicit On
Imports System.Math
Partial Module PowerCalculator17

    Private Sub ComputeBinaryPower(ByRef detail As StatisticsModule.GEEBinDetailType)
        Dim lft As Double
        Dim ZNm1mAlpha As Double
        Dim NExact As Double
        Dim ZBeta, a1, a2, rc1, rc2, rs1, rs2, Denom As Double
        Dim Numerat, sqrtn As Double
        Dim B1 As Double
        Dim B2 As Double
        Dim TBari() As Double
        Dim t, i, k As Integer
        Dim C12 As Double
        Dim C1bar As Double
        Dim C22 As Double
        Dim C2bar As Double
        Dim Tim1, TimM As Double
        Dim Pi1j, Pi2j As Double
        Dim Pi1k, Pi2k As Double
        Dim C121, C122 As Double
        ' The critical value comes from InverseNormalNewtonRefined at 1 - Alpha/(AltHypo+1). With
        ' Alpha 0.05 that is 0.975 when AltHypo is 1 and 0.95 when AltHypo is 0.
        ZNm1mAlpha = DistributionFunctions.InverseNormalNewtonRefined(1 - detail.Alpha / (detail.AltHypo + 1))
        NExact = detail.N
        ' The logits of each group's probability at the first and last time give the two points of
        ' that group's straight line. P10 and P20 are the first-time values, and P11 and P21 are
        ' the last-time values.
        a1 = Logit(detail.P10)
        a2 = Logit(detail.P20)
        rc1 = Logit(detail.P11)
        rc2 = Logit(detail.P21)
        Tim1 = detail.Tm.Times(1)
        TimM = detail.Tm.Times(detail.Tm.M)
        ' A single time point or a non-increasing time list would give a zero or negative span. In
        ' that case the span is widened by i10 so the slope division below has a nonzero divisor
        ' whenever i10 is nonzero.
        If (Tim1 >= TimM) Then
            TimM = Tim1 + detail.i10
        End If
        ' Slope is the change in logit over the time span. For example, with times 0 to 4, P10 0.5
        ' (logit 0) and P11 about 0.731 (logit 1), Slope1 = (1 - 0)/4 = 0.25 and Intercept1 = 0.
        detail.Slope1 = (rc1 - a1) / (TimM - Tim1)
        detail.Slope2 = (rc2 - a2) / (TimM - Tim1)
        detail.Intercept1 = a1 - detail.Slope1 * Tim1
        detail.Intercept2 = a2 - detail.Slope2 * Tim1
        detail.DiffSlope = detail.Slope1 - detail.Slope2
        ' ReDim to M gives indices 0..M. Only 1..M are filled and read.
        ReDim detail.P1(detail.Tm.M)
        ReDim detail.P2(detail.Tm.M)
        For t = 1 To detail.Tm.M
            detail.P1(t) = detail.Intercept1 + detail.Slope1 * detail.Tm.Times(t)
            detail.P2(t) = detail.Intercept2 + detail.Slope2 * detail.Tm.Times(t)
            ' The exp then p/(1+p) steps invert the logit, turning each time's linear predictor
            ' back into a probability strictly between 0 and 1.
            detail.P1(t) = Exp(detail.P1(t))
            detail.P2(t) = Exp(detail.P2(t))
            detail.P1(t) = detail.P1(t) / (1 + detail.P1(t))
            detail.P2(t) = detail.P2(t) / (1 + detail.P2(t))
        Next t
        ' If the correlation build reports an error, its flag and message are copied to detail and
        ' the routine stops. Q, Power and ActualPower are then left as they were.
        CorrelationMatrixBuilder.BuildCorrelationMatrix(detail.Tm, detail.Rhoo)
        If (detail.Rhoo.ErrFlag = 1) Then
            detail.ErrFlag = 1
            detail.ErrMsg = detail.Rhoo.ErrMsg
            Exit Sub
        End If
        BuildQMatrix(detail.Tm.M, detail.Tm.Times, detail.Qs)
        ReDim TBari(2)
        C12 = 0
        C1bar = 0
        C2bar = 0
        C22 = 0
        ' Each time point is weighted by P(1-P) times its Qi. C12 and C2bar collect weighted
        ' times, while C1bar and C22 collect the weights, so TBari below is each group's weighted
        ' mean time.
        For i = 1 To detail.Tm.M
            Pi1j = detail.P1(i) * (1 - detail.P1(i)) * detail.Qs.Qi(i)
            Pi2j = detail.P2(i) * (1 - detail.P2(i)) * detail.Qs.Qi(i)
            C12 = C12 + Pi1j * detail.Tm.Times(i)
            C1bar = C1bar + Pi1j
            C2bar = C2bar + Pi2j * detail.Tm.Times(i)
            C22 = C22 + Pi2j
        Next i
        ' When all weights are zero, the mean time falls back to 0 instead of dividing by zero.
        If (C1bar <> 0) Then
            TBari(1) = C12 / C1bar
        Else
            TBari(1) = 0
        End If
        If (C22 <> 0) Then
            TBari(2) = C2bar / C22
        Else
            TBari(2) = 0
        End If
        C121 = 0
        C122 = 0
        ' C121 and C122 are the weighted sums of squared deviations of time from each group's
        ' weighted mean. They act as the diagonal part of the variance calculation.
        For i = 1 To detail.Tm.M
            C121 = C121 + detail.Qs.Qi(i) * detail.P1(i) * (1 - detail.P1(i)) * (detail.Tm.Times(i) - TBari(1)) * (detail.Tm.Times(i) - TBari(1))
            C122 = C122 + detail.Qs.Qi(i) * detail.P2(i) * (1 - detail.P2(i)) * (detail.Tm.Times(i) - TBari(2)) * (detail.Tm.Times(i) - TBari(2))
        Next i
        ' C12 and C22 are reset and reused here for the off-diagonal part. Each i≠k pair
        ' contributes Qij times the two sqrt(P(1-P))-scaled deviations times the correlation
        ' RhoMat(i,k).
        C12 = 0
        C22 = 0
        For i = 1 To detail.Tm.M
            Pi1j = Sqrt(detail.P1(i) * (1 - detail.P1(i))) * (detail.Tm.Times(i) - TBari(1))
            Pi2j = Sqrt(detail.P2(i) * (1 - detail.P2(i))) * (detail.Tm.Times(i) - TBari(2))
            For k = 1 To detail.Tm.M
                If (i <> k) Then
                    Pi1k = Sqrt(detail.P1(k) * (1 - detail.P1(k))) * (detail.Tm.Times(k) - TBari(1))
                    Pi2k = Sqrt(detail.P2(k) * (1 - detail.P2(k))) * (detail.Tm.Times(k) - TBari(2))
                    C12 = C12 + detail.Qs.Qij(i, k) * Pi1j * Pi1k * detail.Rhoo.RhoMat(i, k)
                    C22 = C22 + detail.Qs.Qij(i, k) * Pi2j * Pi2k * detail.Rhoo.RhoMat(i, k)
                End If
            Next k
        Next i
        ' Squaring the diagonal sums gives the denominators below. Requiring them to be positive
        ' excludes cases where every time equals the weighted mean or every weight is zero.
        B1 = C121 * C121
        B2 = C122 * C122
        ' This large negative value stays as the result whenever any guard below fails, so callers
        ' can tell that no power was computed.
        detail.ActualPower = -1.7E+308
        If (B1 > 0 And B2 > 0) Then
            ' ZBeta and lft are reused to hold each group's variance factor, (diagonal +
            ' off-diagonal)/diagonal².
            ZBeta = (C121 + C12) / B1
            lft = (C122 + C22) / B2
            ' Rbar is the share of subjects in group 1, and group 2 gets the rest. Both shares
            ' must be strictly between 0 and 1, or the division below would be by zero.
            rs1 = detail.Rbar
            rs2 = 1 - rs1
            If (rs1 > 0 And rs2 > 0) Then
                ' The power is Φ-like NormalCdf2(sqrt(N·DiffSlope² / (V1/r + V2/(1-r))) - z). For
                ' example, N 100, DiffSlope 0.5 and a factor sum of 10 give sqrt(2.5) ≈ 1.58
                ' before the critical value is subtracted.
                Denom = NExact * detail.DiffSlope * detail.DiffSlope
                Numerat = ZBeta / rs1 + lft / rs2
                If (Numerat > 0) Then
                    sqrtn = Sqrt(Abs(Denom / Numerat))
                    detail.ActualPower = DistributionFunctions.NormalCdf2(sqrtn - ZNm1mAlpha)
                End If
            End If
        End If
        ' Power mirrors ActualPower, including the sentinel when nothing was computed.
        detail.Power = detail.ActualPower
    End Sub

    ''' <summary>
    ''' The logit is log(p/(1-p)). For example, p = 0.2 gives log(0.25) ≈ -1.386, and p = 0.5 gives
    ''' 0.
    ''' </summary>
    Private Function Logit(ByVal p As Double) As Double
        Dim result As Double
        result = 0
        ' Inputs at or outside 0 and 1 are clamped to 0.0001 or 0.9999, so the log is always
        ' finite.
        If (p <= 0) Then
            result = Logit(0.0001)
        ElseIf (p >= 1) Then
            result = Logit(0.9999)
        Else
            result = p / (1 - p)
            result = Log(result)
        End If
        Logit = result
    End Function

    ''' <summary>
    ''' Uses the same trend, correlation, Q and variance steps as ComputeBinaryPower. It then solves
    ''' the power formula for N, with detail.Power as the target.
    ''' </summary>
    Private Sub ComputeBinarySampleSize(ByRef detail As StatisticsModule.GEEBinDetailType)
        Dim lft As Double
        Dim ZNm1mAlpha As Double
        Dim ZBeta, a1, a2, rc1, rc2, rs1, rs2, Denom As Double
        Dim Numerat, numerat1, denom1, sqrtn As Double
        Dim B1 As Double
        Dim B2 As Double
        Dim TBari() As Double
        Dim t, i, k As Integer
        Dim C12 As Double
        Dim C1bar As Double
        Dim C22 As Double
        Dim C2bar As Double
        Dim Tim1, TimM As Double
        Dim Pi1j, Pi2j As Double
        Dim Pi1k, Pi2k As Double
        Dim C121, C122 As Double
        Dim ZNm1mPower As Double
        ' Here detail.Power is an input: the requested power fed to the same inverse routine used
        ' for the critical value.
        ZNm1mAlpha = DistributionFunctions.InverseNormalNewtonRefined(1 - detail.Alpha / (detail.AltHypo + 1))
        ZNm1mPower = DistributionFunctions.InverseNormalNewtonRefined(detail.Power)
        a1 = Logit(detail.P10)
        a2 = Logit(detail.P20)
        rc1 = Logit(detail.P11)
        rc2 = Logit(detail.P21)
        Tim1 = detail.Tm.Times(1)
        TimM = detail.Tm.Times(detail.Tm.M)
        If (Tim1 >= TimM) Then
            TimM = Tim1 + detail.i10
        End If
        detail.Slope1 = (rc1 - a1) / (TimM - Tim1)
        detail.Slope2 = (rc2 - a2) / (TimM - Tim1)
        detail.Intercept1 = a1 - detail.Slope1 * Tim1
        detail.Intercept2 = a2 - detail.Slope2 * Tim1
        detail.DiffSlope = detail.Slope1 - detail.Slope2
        ReDim detail.P1(detail.Tm.M)
        ReDim detail.P2(detail.Tm.M)
        For t = 1 To detail.Tm.M
            detail.P1(t) = detail.Intercept1 + detail.Slope1 * detail.Tm.Times(t)
            detail.P2(t) = detail.Intercept2 + detail.Slope2 * detail.Tm.Times(t)
            detail.P1(t) = Exp(detail.P1(t))
            detail.P2(t) = Exp(detail.P2(t))
            detail.P1(t) = detail.P1(t) / (1 + detail.P1(t))
            detail.P2(t) = detail.P2(t) / (1 + detail.P2(t))
        Next t
        ' On a correlation error the routine exits with N, NExact and ActualPower untouched.
        CorrelationMatrixBuilder.BuildCorrelationMatrix(detail.Tm, detail.Rhoo)
        If (detail.Rhoo.ErrFlag = 1) Then
            detail.ErrFlag = 1
            detail.ErrMsg = detail.Rhoo.ErrMsg
            Exit Sub
        End If
        BuildQMatrix(detail.Tm.M, detail.Tm.Times, detail.Qs)
        ReDim TBari(2)
        C12 = 0
        C1bar = 0
        C2bar = 0
        C22 = 0
        For i = 1 To detail.Tm.M
            Pi1j = detail.P1(i) * (1 - detail.P1(i)) * detail.Qs.Qi(i)
            Pi2j = detail.P2(i) * (1 - detail.P2(i)) * detail.Qs.Qi(i)
            C12 = C12 + Pi1j * detail.Tm.Times(i)
            C1bar = C1bar + Pi1j
            C2bar = C2bar + Pi2j * detail.Tm.Times(i)
            C22 = C22 + Pi2j
        Next i
        If (C1bar <> 0) Then
            TBari(1) = C12 / C1bar
        Else
            TBari(1) = 0
        End If
        If (C22 <> 0) Then
            TBari(2) = C2bar / C22
        Else
            TBari(2) = 0
        End If
        C121 = 0
        C122 = 0
        For i = 1 To detail.Tm.M
            C121 = C121 + detail.Qs.Qi(i) * detail.P1(i) * (1 - detail.P1(i)) * (detail.Tm.Times(i) - TBari(1)) * (detail.Tm.Times(i) - TBari(1))
            C122 = C122 + detail.Qs.Qi(i) * detail.P2(i) * (1 - detail.P2(i)) * (detail.Tm.Times(i) - TBari(2)) * (detail.Tm.Times(i) - TBari(2))
        Next i
        C12 = 0
        C22 = 0
        For i = 1 To detail.Tm.M
            Pi1j = Sqrt(detail.P1(i) * (1 - detail.P1(i))) * (detail.Tm.Times(i) - TBari(1))
            Pi2j = Sqrt(detail.P2(i) * (1 - detail.P2(i))) * (detail.Tm.Times(i) - TBari(2))
            For k = 1 To detail.Tm.M
                If (i <> k) Then
                    Pi1k = Sqrt(detail.P1(k) * (1 - detail.P1(k))) * (detail.Tm.Times(k) - TBari(1))
                    Pi2k = Sqrt(detail.P2(k) * (1 - detail.P2(k))) * (detail.Tm.Times(k) - TBari(2))
                    C12 = C12 + detail.Qs.Qij(i, k) * Pi1j * Pi1k * detail.Rhoo.RhoMat(i, k)
                    C22 = C22 + detail.Qs.Qij(i, k) * Pi2j * Pi2k * detail.Rhoo.RhoMat(i, k)
                End If
            Next k
        Next i
        B1 = C121 * C121
        B2 = C122 * C122
        If (B1 > 0 And B2 > 0) Then
            ZBeta = (C121 + C12) / B1
            lft = (C122 + C22) / B2
            rs1 = detail.Rbar
            rs2 = 1 - rs1
            If (rs1 > 0 And rs2 > 0) Then
                ' The formula is N = (zα + zβ)² · (V1/r + V2/(1-r)) / DiffSlope². For example, a z
                ' sum of 2.8, a factor sum of 10 and DiffSlope 0.5 give 7.84·10/0.25 = 313.6.
                Denom = (ZNm1mAlpha + ZNm1mPower) * (ZNm1mAlpha + ZNm1mPower) * (ZBeta / rs1 + lft / rs2)
                Numerat = (detail.DiffSlope * detail.DiffSlope)
                ' A zero slope difference leaves N and ActualPower unchanged, because no finite
                ' sample size exists.
                If (Numerat > 0) Then
                    detail.NExact = Denom / Numerat
                    ' N is rounded up to a whole number, so 313.6 becomes 314.
                    detail.N = System.Math.Ceiling(detail.NExact)
                    ' Power is recomputed at the rounded N with the power formula, so ActualPower
                    ' reflects the whole-number sample size rather than the requested power.
                    numerat1 = detail.N * detail.DiffSlope * detail.DiffSlope
                    denom1 = ZBeta / rs1 + lft / rs2
                    If (denom1 > 0) Then
                        sqrtn = Sqrt(Abs(numerat1 / denom1))
                        detail.ActualPower = DistributionFunctions.NormalCdf2(sqrtn - ZNm1mAlpha)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills q's per-time observation weights Qi and pairwise weights Qij. PMi is the matching
    ''' per-time complement 1 - Qi, except where noted. InType chooses the pattern. For most
    ''' patterns, IM_MM then picks the IM inputs (0), the MM inputs (1), or a W-weighted blend of
    ''' both (2). Unlisted InType or IM_MM values leave q as it was.
    ''' </summary>
    Private Sub BuildQMatrix(ByVal nTimes As Integer, ByRef times As Double(), ByRef q As StatisticsModule.GeeQType)
        Dim i, j, k As Integer
        Select Case q.InType
            ' This case means no loss: every weight is 1 and PMi is 0. IM_MM is also set to 1 as a
            ' side effect, as in case 1.
            Case 0
                ReDim q.Qij(nTimes, nTimes)
                ReDim q.PMi(nTimes)
                ReDim q.Qi(nTimes)
                q.IM_MM = 1
                For i = 1 To nTimes
                    q.PMi(i) = 0
                    q.Qi(i) = 1
                    For j = 1 To nTimes
                        q.Qij(i, j) = 1
                    Next j
                Next i
            ' One constant QValue is used for all times. Every Qij, including the off-diagonal
            ' entries, equals Qi itself rather than Qi·Qi. For example, a QValue of 0.2 gives 0.8
            ' everywhere.
            Case 1
                ReDim q.Qij(nTimes, nTimes)
                ReDim q.PMi(nTimes)
                ReDim q.Qi(nTimes)
                q.IM_MM = 1
                For i = 1 To nTimes
                    q.PMi(i) = q.QValue
                    q.Qi(i) = 1 - q.QValue / (1)
                    For j = 1 To nTimes
                        q.Qij(i, j) = q.Qi(i)
                    Next j
                Next i
            Case 2
                ' The IM side uses BuildLinearQ with FirstIM and LastIM, and the MM side uses
                ' BuildTransitionMatrix.
                Select Case q.IM_MM
                    Case 0
                        BuildLinearQ(nTimes, times, q.FirstIM, q.LastIM, q.PMi_IM, q.PMi, q.Qi, q.Qij)
                    Case 1
                        BuildTransitionMatrix(nTimes, times, q.FirstMM, q.LastMM, q.PMi_MM, q.PMi, q.Qi, q.Qij)
                    Case 2
                        Dim QiIM(), QiMM() As Double
                        Dim QijIM(,), QijMM(,) As Double
                        Dim PMiIM(), PMiMM() As Double
                        BuildLinearQ(nTimes, times, q.FirstIM, q.LastIM, q.PMi_IM, PMiIM, QiIM, QijIM)
                        BuildTransitionMatrix(nTimes, times, q.FirstMM, q.LastMM, q.PMi_MM, PMiMM, QiMM, QijMM)
                        ReDim q.Qi(nTimes)
                        ReDim q.PMi(nTimes)
                        ' The blend is w·IM + (1-w)·MM. For example, w 0.3, QiIM 0.9 and QiMM 0.8
                        ' give Qi 0.27 + 0.56 = 0.83 and PMi 0.17. Qij is blended the same way
                        ' entry by entry.
                        Dim w, ws As Double
                        ws = q.W
                        w = ws / 1
                        For j = 1 To nTimes
                            q.Qi(j) = w * QiIM(j) + (1 - w) * QiMM(j)
                            q.PMi(j) = (1 - q.Qi(j)) * 1
                        Next j
                        ReDim q.Qij(nTimes, nTimes)
                        For j = 1 To nTimes
                            For k = 1 To nTimes
                                q.Qij(j, k) = w * QijIM(j, k) + (1 - w) * QijMM(j, k)
                            Next k
                        Next j
                End Select
            ' Step-function probabilities are read from the CMP and CTm columns for each side.
            Case 3
                Select Case q.IM_MM
                    Case 0
                        BuildStepQ(nTimes, q.CMP_IM, q.CTm_IM, times, q.PMi_IM, q.PMi, q.Qi, q.Qij)
                    Case 1
                        BuildStepQ(nTimes, q.CMP_MM, q.CTm_MM, times, q.PMi_MM, q.PMi, q.Qi, q.Qij)
                    Case 2
                        Dim QiIM(), QiMM() As Double
                        Dim QijIM(,), QijMM(,) As Double
                        Dim PMiIM(), PMiMM() As Double
                        BuildStepQ(nTimes, q.CMP_IM, q.CTm_IM, times, q.PMi_IM, PMiIM, QiIM, QijIM)
                        BuildStepQ(nTimes, q.CMP_MM, q.CTm_MM, times, q.PMi_MM, PMiMM, QiMM, QijMM)
                        ReDim q.Qi(nTimes)
                        ReDim q.PMi(nTimes)
                        Dim w, ws As Double
                        ws = q.W
                        w = ws / 1
                        For j = 1 To nTimes
                            q.Qi(j) = w * QiIM(j) + (1 - w) * QiMM(j)
                            q.PMi(j) = (1 - q.Qi(j)) * 1
                        Next j
                        ReDim q.Qij(nTimes, nTimes)
                        For j = 1 To nTimes
                            For k = 1 To nTimes
                                q.Qij(j, k) = w * QijIM(j, k) + (1 - w) * QijMM(j, k)
                            Next k
                        Next j
                End Select
            ' Probabilities are linearly interpolated between the CMP and CTm column points for
            ' each side.
            Case 4
                Select Case q.IM_MM
                    Case 0
                        BuildInterpolatedQ(nTimes, q.CMP_IM, q.CTm_IM, times, q.PMi_IM, q.PMi, q.Qi, q.Qij)
                    Case 1
                        BuildInterpolatedQ(nTimes, q.CMP_MM, q.CTm_MM, times, q.PMi_MM, q.PMi, q.Qi, q.Qij)
                    Case 2
                        Dim QiIM(), QiMM() As Double
                        Dim QijIM(,), QijMM(,) As Double
                        Dim PMiIM(), PMiMM() As Double
                        BuildInterpolatedQ(nTimes, q.CMP_IM, q.CTm_IM, times, q.PMi_IM, PMiIM, QiIM, QijIM)
                        BuildInterpolatedQ(nTimes, q.CMP_MM, q.CTm_MM, times, q.PMi_MM, PMiMM, QiMM, QijMM)
                        ReDim q.Qi(nTimes)
                        ReDim q.PMi(nTimes)
                        Dim w, ws As Double
                        ws = q.W
                        w = ws / 1
                        For j = 1 To nTimes
                            q.Qi(j) = w * QiIM(j) + (1 - w) * QiMM(j)
                            q.PMi(j) = (1 - q.Qi(j)) * 1
                        Next j
                        ReDim q.Qij(nTimes, nTimes)
                        For j = 1 To nTimes
                            For k = 1 To nTimes
                                q.Qij(j, k) = w * QijIM(j, k) + (1 - w) * QijMM(j, k)
                            Next k
                        Next j
                End Select
            ' The IM side uses BuildTruncatedQ and the MM side uses BuildPairwiseQ, each with its
            ' own count of supplied values. Case 6 below runs exactly the same steps.
            Case 5
                Select Case q.IM_MM
                    Case 0
                        BuildTruncatedQ(nTimes, q.NQiIMs, q.PMi_IM, q.PMi, q.Qi, q.Qij)
                    Case 1
                        BuildPairwiseQ(nTimes, q.NQiMMs, q.PMi_MM, q.PMi, q.Qi, q.Qij)
                    Case 2
                        Dim QiIM(), QiMM() As Double
                        Dim QijIM(,), QijMM(,) As Double
                        Dim PMiIM(), PMiMM() As Double
                        BuildTruncatedQ(nTimes, q.NQiIMs, q.PMi_IM, PMiIM, QiIM, QijIM)
                        BuildPairwiseQ(nTimes, q.NQiMMs, q.PMi_MM, PMiMM, QiMM, QijMM)
                        ReDim q.Qi(nTimes)
                        ReDim q.PMi(nTimes)
                        Dim w, ws As Double
                        ws = q.W
                        w = ws / 1
                        For j = 1 To nTimes
                            q.Qi(j) = w * QiIM(j) + (1 - w) * QiMM(j)
                            q.PMi(j) = (1 - q.Qi(j)) * 1
                        Next j
                        ReDim q.Qij(nTimes, nTimes)
                        For j = 1 To nTimes
                            For k = 1 To nTimes
                                q.Qij(j, k) = w * QijIM(j, k) + (1 - w) * QijMM(j, k)
                            Next k
                        Next j
                End Select
            Case 6
                Select Case q.IM_MM
                    Case 0
                        BuildTruncatedQ(nTimes, q.NQiIMs, q.PMi_IM, q.PMi, q.Qi, q.Qij)
                    Case 1
                        BuildPairwiseQ(nTimes, q.NQiMMs, q.PMi_MM, q.PMi, q.Qi, q.Qij)
                    Case 2
                        Dim QiIM(), QiMM() As Double
                        Dim QijIM(,), QijMM(,) As Double
                        Dim PMiIM(), PMiMM() As Double
                        BuildTruncatedQ(nTimes, q.NQiIMs, q.PMi_IM, PMiIM, QiIM, QijIM)
                        BuildPairwiseQ(nTimes, q.NQiMMs, q.PMi_MM, PMiMM, QiMM, QijMM)
                        ReDim q.Qi(nTimes)
                        ReDim q.PMi(nTimes)
                        Dim w, ws As Double
                        ws = q.W
                        w = ws / 1
                        For j = 1 To nTimes
                            q.Qi(j) = w * QiIM(j) + (1 - w) * QiMM(j)
                            q.PMi(j) = (1 - q.Qi(j)) * 1
                        Next j
                        ReDim q.Qij(nTimes, nTimes)
                        For j = 1 To nTimes
                            For k = 1 To nTimes
                                q.Qij(j, k) = w * QijIM(j, k) + (1 - w) * QijMM(j, k)
                            Next k
                        Next j
                End Select
            ' Qij is taken as already filled by the caller. Only Qi is read from its diagonal, and
            ' PMi is derived from that.
            Case 7
                ReDim q.Qi(nTimes)
                ReDim q.PMi(nTimes)
                For j = 1 To nTimes
                    q.Qi(j) = q.Qij(j, j)
                    q.PMi(j) = (1 - q.Qi(j)) * 1
                Next j
        End Select
    End Sub

    ''' <summary>
    ''' Builds weights from a list of per-time probabilities of at least nValues entries, where
    ''' nValues must be at least 1. Times past the list reuse its last value. Off-diagonal Qij is
    ''' the product of the two Qi values.
    ''' </summary>
    Private Sub BuildTruncatedQ(ByVal nTimes As Integer, ByRef nValues As Integer, ByRef pMiIn() As Double, ByRef pMiOut() As Double, ByRef qiOut() As Double, ByRef qijOut(,) As Double)
        Dim i, j, k As Integer
        ReDim qiOut(nTimes)
        ReDim qijOut(nTimes, nTimes)
        ReDim pMiOut(nTimes)
        For i = 1 To nTimes
            ' For example, with nValues 2, pMiIn 0.1 and 0.2, and 4 times, pMiOut is 0.1, 0.2,
            ' 0.2, 0.2 and Qi is 0.9, 0.8, 0.8, 0.8, so Qij(1,3) = 0.72.
            If (i <= nValues) Then
                pMiOut(i) = pMiIn(i)
            Else
                pMiOut(i) = pMiIn(nValues)
            End If
            qiOut(i) = (1 - pMiOut(i)) / (1)
        Next i
        For j = 1 To nTimes
            For k = 1 To nTimes
                If (j = k) Then
                    qijOut(j, k) = qiOut(j)
                Else
                    qijOut(j, k) = qiOut(j) * qiOut(k)
                End If
            Next k
        Next j
    End Sub

    ''' <summary>
    ''' Extends the per-time list the same way as BuildTruncatedQ. The pairwise weight, however, is
    ''' Qi at the index returned by MathHelper.Max2 for the two time indices, not a product.
    ''' </summary>
    Private Sub BuildPairwiseQ(ByVal nTimes As Integer, ByRef nValues As Integer, ByRef pMiIn() As Double, ByRef pMiOut() As Double, ByRef qiOut() As Double, ByRef qijOut(,) As Double)
        Dim i, j, k, ns As Integer
        ReDim qiOut(nTimes)
        ReDim qijOut(nTimes, nTimes)
        ReDim pMiOut(nTimes)
        For i = 1 To nTimes
            If (i <= nValues) Then
                pMiOut(i) = pMiIn(i)
            Else
                pMiOut(i) = pMiIn(nValues)
            End If
            qiOut(i) = 1 - pMiOut(i)
        Next i
        For j = 1 To nTimes
            For k = 1 To nTimes
                ' If Max2 returns the larger index, then Qi values of 0.9, 0.8, 0.8 give Qij(1,3)
                ' = Qi(3) = 0.8.
                ns = MathHelper.Max2(j, k)
                qijOut(j, k) = qiOut(ns)
            Next k
        Next j
    End Sub

    ''' <summary>
    ''' Linearly interpolates a probability for each analysis time from the (timePoints, probs)
    ''' column pairs. Off-diagonal Qij is the product of the two Qi values. pMiIn is ReDimmed and
    ''' overwritten, so the caller's array passed ByRef receives the interpolated values.
    ''' </summary>
    Private Sub BuildInterpolatedQ(ByVal nTimes As Integer, ByRef probs As StatisticsModule.GEEColumnOfDataType, ByRef timePoints As StatisticsModule.GEEColumnOfDataType, ByRef times() As Double, ByRef pMiIn() As Double, ByRef pMiOut() As Double, ByRef qiOut() As Double, ByRef qijOut(,) As Double)
        Dim i, j As Integer
        Dim intercept As Double
        ReDim pMiIn(nTimes)
        ReDim qiOut(nTimes)
        ReDim qijOut(nTimes, nTimes)
        ReDim pMiOut(nTimes)
        For i = 1 To nTimes
            For j = 1 To timePoints.NumValues - 1
                ' The first interval that contains the time is used, ends included. For example,
                ' points 0 and 2 with probabilities 0.1 and 0.3 give slope 0.1, intercept 0.1 and,
                ' at time 1, a probability of 0.2.
                If (timePoints.Values(j) <= times(i) AndAlso times(i) <= (timePoints.Values(j + 1))) Then
                    Dim Vy, Vx, m As Double
                    Vy = probs.Values(j + 1) - probs.Values(j)
                    Vx = timePoints.Values(j + 1) - timePoints.Values(j)
                    ' Two equal time points give a flat segment at the first point's probability,
                    ' which avoids a zero division.
                    If (Vx = 0) Then
                        m = 0
                    Else
                        m = Vy / Vx
                    End If
                    intercept = probs.Values(j) - m * timePoints.Values(j)
                    pMiOut(i) = intercept + m * times(i)
                    pMiIn(i) = pMiOut(i)
                    Exit For
                End If
            Next j
        Next i
        ' Times outside every interval keep the ReDim value 0, so their Qi is 1.
        For i = 1 To nTimes
            qiOut(i) = 1 - pMiOut(i)
        Next i
        For i = 1 To nTimes
            For j = 1 To nTimes
                If (i = j) Then
                    qijOut(i, j) = qiOut(i)
                Else
                    qijOut(i, j) = qiOut(i) * qiOut(j)
                End If
            Next j
        Next i
    End Sub

    ''' <summary>
    ''' Assigns each analysis time the probability of the first column time point at or after it,
    ''' which makes a step function. Off-diagonal Qij is the product of the two Qi values, and pMiIn
    ''' is replaced the same way as in BuildInterpolatedQ.
    ''' </summary>
    Private Sub BuildStepQ(ByVal nTimes As Integer, ByRef probs As StatisticsModule.GEEColumnOfDataType, ByRef timePoints As StatisticsModule.GEEColumnOfDataType, ByRef times() As Double, ByRef pMiIn() As Double, ByRef pMiOut() As Double, ByRef qiOut() As Double, ByRef qijOut(,) As Double)
        Dim i, j As Integer
        ReDim pMiIn(nTimes)
        ReDim qiOut(nTimes)
        ReDim qijOut(nTimes, nTimes)
        ReDim pMiOut(nTimes)
        For i = 1 To nTimes
            For j = 1 To timePoints.NumValues
                ' For example, points 1 and 3 with probabilities 0.1 and 0.2 give 0.1 at time 0.5
                ' and 0.2 at time 2. Time 4 matches no point and keeps 0, giving Qi 1.
                If (times(i) <= timePoints.Values(j)) Then
                    pMiOut(i) = probs.Values(j)
                    pMiIn(i) = pMiOut(i)
                    Exit For
                End If
            Next j
        Next i
        For i = 1 To nTimes
            qiOut(i) = 1 - pMiOut(i)
        Next i
        For i = 1 To nTimes
            For j = 1 To nTimes
                If (i = j) Then
                    qijOut(i, j) = qiOut(i)
                Else
                    qijOut(i, j) = qiOut(i) * qiOut(j)
                End If
            Next j
        Next i
    End Sub

    ''' <summary>
    ''' Builds a straight-line probability over time from firstValue and lastValue. Off-diagonal Qij
    ''' is the product of the two Qi values, and the caller's pMiIn array is replaced with the
    ''' computed values.
    ''' </summary>
    Private Sub BuildLinearQ(ByVal nTimes As Integer, ByRef times() As Double, ByRef firstValue As Double, ByRef lastValue As Double, ByRef pMiIn() As Double, ByRef pMiOut() As Double, ByRef qiOut() As Double, ByRef qijOut(,) As Double)
        Dim i, j As Integer
        Dim intercept, slope As Double
        ReDim pMiIn(nTimes)
        ReDim qiOut(nTimes)
        ReDim qijOut(nTimes, nTimes)
        ReDim pMiOut(nTimes)
        ' Equal end values give a constant probability for every time and skip the line.
        If (lastValue <> firstValue) Then
            slope = (lastValue - firstValue) / (1)
            ' The intercept works out to firstValue, so the line gives firstValue at time 0 and
            ' lastValue at time 1. For example, 0.1 and 0.3 give 0.2 at time 0.5.
            intercept = lastValue - slope * ((1))
            For j = 1 To nTimes
                pMiIn(j) = intercept + slope * times(j)
                pMiOut(j) = pMiIn(j)
            Next j
        Else
            For j = 1 To nTimes
                pMiIn(j) = lastValue
                pMiOut(j) = lastValue
            Next j
        End If
        For i = 1 To nTimes
            qiOut(i) = (1 - pMiOut(i)) / (1)
        Next i
        For i = 1 To nTimes
            For j = 1 To nTimes
                If (i = j) Then
                    qijOut(i, j) = qiOut(i)
                Else
                    qijOut(i, j) = qiOut(i) * qiOut(j)
                End If
            Next j
        Next i
    End Sub

End Module
