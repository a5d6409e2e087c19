' Computes study power, or the sample size needed for a target power, for comparing the slopes of
' two groups' mean curves on the log scale across repeated time points. EstimatePower and
' EstimateSampleSize share the same path: fit a log-linear curve per group from its two endpoint
' values, build the correlation matrix through CorrelationMatrixBuilder, then call BuildQMatrices.
' BuildQMatrices dispatches on Qs.InType and Qs.IM_MM to one of the per-scheme builders, which
' return per-time weights Qi and pair weights Qij. These weights and the correlations feed the
' variance sums. All inputs and results travel in the ByRef Detail record, and Detail.Tm must hold
' at least one time before either routine runs. AdjustBoundedValue stands apart and is not called
' here.
Imports System.Math

Partial Module GeeInputReader
    ''' <summary>
    ''' Fills Detail.Power and Detail.ActualPower for the sample size already in Detail.N. It reads
    ''' Alpha, AltHypo, the four U endpoints, Tm, Rbar, i10 and the Qs settings. Along the way it
    ''' also writes the slopes, intercepts, U1, U2, Rhoo and Qs as side results.
    ''' </summary>
    Private Sub EstimatePower(ByRef Detail As GEECntDetailType)

        Dim i As Integer
        Dim k As Integer
        Dim RTDM1 As Double
        Dim RTDM2 As Double
        Dim SumRTDM1 As Double
        Dim SumRTDM2 As Double
        Dim N0 As Double
        Dim TestD As Double
        Dim Zalpha As Double
        Dim U10 As Double
        Dim U20 As Double
        Dim U11 As Double
        Dim U21 As Double
        Dim firstTime As Double
        Dim lastTime As Double
        Dim VarP1 As Double
        Dim VarP2 As Double
        Dim VarD1 As Double
        Dim VarD2 As Double
        Dim TotVarP1 As Double
        Dim TotVarP2 As Double
        Dim TotVarD1 As Double
        Dim TotVarD2 As Double
        Dim DenMNp1 As Double
        Dim DenMNp2 As Double
        Dim Alternatives As Double
        Dim VarP As Double
        Dim VarD As Double
        Dim Sum As Double
        Dim Sum2 As Double
        Dim PR1 As Double
        Dim PR2 As Double
        Dim RVector() As Double
        ' Dividing Alpha by AltHypo + 1 sets where the critical quantile is taken. AltHypo = 0
        ' uses 1 - Alpha, and AltHypo = 1 uses 1 - Alpha/2, so Alpha = 0.05 then gives 0.975.
        Alternatives = Detail.AltHypo + 1
        Zalpha = DistributionFunctions.InverseNormalNewtonRefined(1 - (Detail.Alpha / Alternatives))
        N0 = Detail.N
        ' Endpoints move to the log scale. A zero or negative input becomes Log(0.01) instead of
        ' failing, so the fitted line stays finite.
        U10 = LogSafe(Detail.U10)
        U20 = LogSafe(Detail.U20)
        U11 = LogSafe(Detail.U11)
        U21 = LogSafe(Detail.U21)
        firstTime = Detail.Tm.Times(1)
        lastTime = Detail.Tm.Times(Detail.Tm.M)
        ' Equal or reversed first and last times would make the slope denominator zero or
        ' negative, so the span is then taken as Detail.i10.
        If (firstTime >= lastTime) Then
            lastTime = firstTime + Detail.i10
        End If
        ' Straight line on the log scale through the first and last times. Example: U10 = 2, U11 =
        ' 4 and times 1 to 4 give Slope1 = Log(2)/3 ≈ 0.231 and Intercept1 ≈ 0.462. After Exp
        ' below, U1 runs from 2 at time 1 to 4 at time 4.
        Detail.Slope1 = (U11 - U10) / (lastTime - firstTime)
        Detail.Slope2 = (U21 - U20) / (lastTime - firstTime)
        Detail.Intercept1 = U10 - (Detail.Slope1 * firstTime)
        Detail.Intercept2 = U20 - (Detail.Slope2 * firstTime)
        Detail.DiffSlope = Detail.Slope1 - Detail.Slope2
        ' Arrays are used from index 1; element 0 stays unused, matching Tm.Times.
        ReDim Detail.U1(Detail.Tm.M)
        ReDim Detail.U2(Detail.Tm.M)
        For i = 1 To Detail.Tm.M
            Detail.U1(i) = Detail.Intercept1 + (Detail.Slope1 * Detail.Tm.Times(i))
            Detail.U2(i) = Detail.Intercept2 + (Detail.Slope2 * Detail.Tm.Times(i))
            Detail.U1(i) = Exp(Detail.U1(i))
            Detail.U2(i) = Exp(Detail.U2(i))
        Next i
        ' RhoMat must exist before the cross-term loop reads it. On a correlation error the
        ' message is copied up and the routine stops, so Power and ActualPower keep whatever they
        ' held before the call.
        Call CorrelationMatrixBuilder.BuildCorrelationMatrix(Detail.Tm, Detail.Rhoo)
        If (Detail.Rhoo.ErrFlag = 1) Then
            Detail.ErrFlag = 1
            Detail.ErrMsg = Detail.Rhoo.ErrMsg
            Exit Sub
        End If
        ' Qi(i) weights each time point alone and Qij(i,k) each pair of times in the sums below;
        ' they must be rebuilt here because Tm may differ between calls.
        Call BuildQMatrices(Detail.Tm.M, Detail.Tm.Times, Detail.Qs)
        ReDim RVector(2)
        TotVarP1 = 0
        TotVarD1 = 0
        TotVarP2 = 0
        TotVarD2 = 0
        ' RVector(g) is the time average for group g, weighted by U times Qi. Example: with Qi = 1
        ' and U1 = 2 and 4 at times 1 and 2, it is (2·1 + 4·2)/6 ≈ 1.667. A zero total weight
        ' yields 0 instead of a division error.
        For i = 1 To Detail.Tm.M
            DenMNp1 = Detail.U1(i) * Detail.Qs.Qi(i)
            DenMNp2 = Detail.U2(i) * Detail.Qs.Qi(i)
            TotVarP1 = TotVarP1 + (DenMNp1 * Detail.Tm.Times(i))
            TotVarD1 = TotVarD1 + (DenMNp1)
            TotVarP2 = TotVarP2 + (DenMNp2 * Detail.Tm.Times(i))
            TotVarD2 = TotVarD2 + (DenMNp2)
        Next i
        If (TotVarD1 <> 0) Then
            RVector(1) = TotVarP1 / TotVarD1
        Else
            RVector(1) = 0
        End If
        If (TotVarD2 <> 0) Then
            RVector(2) = TotVarP2 / TotVarD2
        Else
            RVector(2) = 0
        End If
        SumRTDM1 = 0
        SumRTDM2 = 0
        ' SumRTDM is the weighted squared spread of the times around that average, which forms the
        ' diagonal part of each group's slope information.
        For i = 1 To Detail.Tm.M
            SumRTDM1 = SumRTDM1 + (Detail.Qs.Qi(i) * Detail.U1(i) * (Detail.Tm.Times(i) - RVector(1)) * (Detail.Tm.Times(i) - RVector(1)))
            SumRTDM2 = SumRTDM2 + (Detail.Qs.Qi(i) * Detail.U2(i) * (Detail.Tm.Times(i) - RVector(2)) * (Detail.Tm.Times(i) - RVector(2)))
        Next i
        Sum = 0
        Sum2 = 0
        ' Off-diagonal pairs add the products of the centered, square-root-scaled terms, weighted
        ' by Qij and the correlation. The diagonal is skipped because SumRTDM already carries it.
        For i = 1 To Detail.Tm.M
            RTDM1 = (Sqrt(Detail.U1(i)) * (Detail.Tm.Times(i) - RVector(1)))
            RTDM2 = (Sqrt(Detail.U2(i)) * (Detail.Tm.Times(i) - RVector(2)))
            For k = 1 To Detail.Tm.M
                If (i <> k) Then
                    DenMNp1 = (Sqrt(Detail.U1(k)) * (Detail.Tm.Times(k) - RVector(1)))
                    DenMNp2 = (Sqrt(Detail.U2(k)) * (Detail.Tm.Times(k) - RVector(2)))
                    Sum = Sum + (Detail.Qs.Qij(i, k) * RTDM1 * DenMNp1 * Detail.Rhoo.RhoMat(i, k))
                    Sum2 = Sum2 + (Detail.Qs.Qij(i, k) * RTDM2 * DenMNp2 * Detail.Rhoo.RhoMat(i, k))
                End If
            Next k
        Next i
        ' Each group's variance ratio is (diagonal sum + cross terms) divided by the diagonal sum
        ' squared. Squaring makes both checks below fail only when a diagonal sum is exactly zero.
        VarP = SumRTDM1 * SumRTDM1
        VarD = SumRTDM2 * SumRTDM2
        ' ActualPower starts at -1.7E+308 so that any failed guard below leaves it marked. Power
        ' is copied from it at the end either way.
        Detail.ActualPower = -1.7E+308
        If ((VarP > 0) And (VarD > 0)) Then
            VarP1 = (SumRTDM1 + Sum) / VarP
            VarP2 = (SumRTDM2 + Sum2) / VarD
            ' Rbar is used as group 1's share and must lie strictly between 0 and 1, because both
            ' shares divide the variance ratios.
            PR1 = Detail.Rbar
            PR2 = 1 - PR1
            If ((PR1 > 0) And (PR2 > 0)) Then
                ' The statistic is sqrt(N·DiffSlope² / (VarP1/PR1 + VarP2/PR2)) minus the critical
                ' quantile, and NormalCdf2 of it becomes the power. Both parts are already
                ' non-negative here, so Abs does not change the value.
                VarD1 = N0 * Detail.DiffSlope * Detail.DiffSlope
                VarD2 = ((VarP1 / PR1) + (VarP2 / PR2))
                If (VarD2 > 0) Then
                    TestD = Sqrt(Abs(VarD1 / VarD2)) - Zalpha
                    Detail.ActualPower = DistributionFunctions.NormalCdf2(TestD)
                End If
            End If
        End If
        Detail.Power = Detail.ActualPower
    End Sub
    ''' <summary>
    ''' Natural log with a floor: zero or below returns Log(0.01) ≈ -4.605, so inputs of 0, -3 and
    ''' 0.01 all give the same result.
    ''' </summary>
    Private Function LogSafe(ByVal Value As Double) As Double
        Dim Result As Double = 0.0#

        If (Value <= 0) Then
            Result = Log(0.01)
        Else
            Result = Log(Value)
        End If

        Return Result

    End Function
    ''' <summary>
    ''' Solves the power calculation for N. It uses the same curves, correlation and Q weights as
    ''' EstimatePower, keeps the unrounded answer in NExact, stores its ceiling in Detail.N, and
    ''' recomputes ActualPower at that N. Every step up to the variance ratios must stay identical
    ''' to EstimatePower for the two routines to agree.
    ''' </summary>
    Private Sub EstimateSampleSize(ByRef Detail As GEECntDetailType)
        Dim i As Integer
        Dim k As Integer
        Dim RTDM1 As Double
        Dim RTDM2 As Double
        Dim SumRTDM1 As Double
        Dim SumRTDM2 As Double
        Dim TestD As Double
        Dim Zalpha As Double
        Dim U10 As Double
        Dim U20 As Double
        Dim U11 As Double
        Dim U21 As Double
        Dim firstTime As Double
        Dim lastTime As Double
        Dim VarP1 As Double
        Dim VarP2 As Double
        Dim VarD1 As Double
        Dim VarD2 As Double
        Dim TotVarP1 As Double
        Dim TotVarP2 As Double
        Dim TotVarD1 As Double
        Dim TotVarD2 As Double
        Dim DenMNp1 As Double
        Dim DenMNp2 As Double
        Dim CrossTerm1 As Double
        Dim CrossTerm2 As Double
        Dim Alternatives As Double
        Dim VarP As Double
        Dim VarD As Double
        Dim Den As Double
        Dim Sum As Double
        Dim Sum2 As Double
        Dim PR1 As Double
        Dim PR2 As Double
        Dim ZPower As Double
        Dim RVector() As Double

        Alternatives = Detail.AltHypo + 1
        Zalpha = DistributionFunctions.InverseNormalNewtonRefined(1 - (Detail.Alpha / Alternatives))
        ' Detail.Power is an input here, the target probability, and is turned into a quantile
        ' that is added to the critical one.
        ZPower = DistributionFunctions.InverseNormalNewtonRefined(Detail.Power)
        U10 = LogSafe(Detail.U10)
        U20 = LogSafe(Detail.U20)
        U11 = LogSafe(Detail.U11)
        U21 = LogSafe(Detail.U21)
        firstTime = Detail.Tm.Times(1)
        lastTime = Detail.Tm.Times(Detail.Tm.M)
        If (firstTime >= lastTime) Then
            lastTime = firstTime + Detail.i10
        End If
        Detail.Slope1 = (U11 - U10) / (lastTime - firstTime)
        Detail.Slope2 = (U21 - U20) / (lastTime - firstTime)
        Detail.Intercept1 = U10 - (Detail.Slope1 * firstTime)
        Detail.Intercept2 = U20 - (Detail.Slope2 * firstTime)
        Detail.DiffSlope = Detail.Slope1 - Detail.Slope2
        ReDim Detail.U1(Detail.Tm.M)
        ReDim Detail.U2(Detail.Tm.M)
        For i = 1 To Detail.Tm.M
            Detail.U1(i) = Detail.Intercept1 + (Detail.Slope1 * Detail.Tm.Times(i))
            Detail.U2(i) = Detail.Intercept2 + (Detail.Slope2 * Detail.Tm.Times(i))
            Detail.U1(i) = Exp(Detail.U1(i))
            Detail.U2(i) = Exp(Detail.U2(i))
        Next i
        Call CorrelationMatrixBuilder.BuildCorrelationMatrix(Detail.Tm, Detail.Rhoo)
        If (Detail.Rhoo.ErrFlag = 1) Then
            Detail.ErrFlag = 1
            Detail.ErrMsg = Detail.Rhoo.ErrMsg
            Exit Sub
        End If
        Call BuildQMatrices(Detail.Tm.M, Detail.Tm.Times, Detail.Qs)
        ReDim RVector(2)
        TotVarP1 = 0
        TotVarD1 = 0
        TotVarP2 = 0
        TotVarD2 = 0
        For i = 1 To Detail.Tm.M
            DenMNp1 = Detail.U1(i) * Detail.Qs.Qi(i)
            DenMNp2 = Detail.U2(i) * Detail.Qs.Qi(i)
            TotVarP1 = TotVarP1 + (DenMNp1 * Detail.Tm.Times(i))
            TotVarD1 = TotVarD1 + (DenMNp1)
            TotVarP2 = TotVarP2 + (DenMNp2 * Detail.Tm.Times(i))
            TotVarD2 = TotVarD2 + (DenMNp2)
        Next i
        If (TotVarD1 <> 0) Then
            RVector(1) = TotVarP1 / TotVarD1
        Else
            RVector(1) = 0
        End If
        If (TotVarD2 <> 0) Then
            RVector(2) = TotVarP2 / TotVarD2
        Else
            RVector(2) = 0
        End If
        SumRTDM1 = 0
        SumRTDM2 = 0
        For i = 1 To Detail.Tm.M
            SumRTDM1 = SumRTDM1 + (Detail.Qs.Qi(i) * Detail.U1(i) * (Detail.Tm.Times(i) - RVector(1)) * (Detail.Tm.Times(i) - RVector(1)))
            SumRTDM2 = SumRTDM2 + (Detail.Qs.Qi(i) * Detail.U2(i) * (Detail.Tm.Times(i) - RVector(2)) * (Detail.Tm.Times(i) - RVector(2)))
        Next i
        Sum = 0
        Sum2 = 0
        For i = 1 To Detail.Tm.M
            RTDM1 = (Sqrt(Detail.U1(i)) * (Detail.Tm.Times(i) - RVector(1)))
            RTDM2 = (Sqrt(Detail.U2(i)) * (Detail.Tm.Times(i) - RVector(2)))
            For k = 1 To Detail.Tm.M
                If (i <> k) Then
                    DenMNp1 = (Sqrt(Detail.U1(k)) * (Detail.Tm.Times(k) - RVector(1)))
                    DenMNp2 = (Sqrt(Detail.U2(k)) * (Detail.Tm.Times(k) - RVector(2)))
                    CrossTerm1 = Detail.Qs.Qij(i, k) * RTDM1 * DenMNp1 * Detail.Rhoo.RhoMat(i, k)
                    CrossTerm2 = Detail.Qs.Qij(i, k) * RTDM2 * DenMNp2 * Detail.Rhoo.RhoMat(i, k)
                    Sum = Sum + CrossTerm1
                    Sum2 = Sum2 + CrossTerm2
                End If
            Next k
        Next i
        VarP = SumRTDM1 * SumRTDM1
        VarD = SumRTDM2 * SumRTDM2
        ' Same guards as EstimatePower: nonzero diagonal sums for both groups and a share strictly
        ' between 0 and 1. Failing any of them leaves N and NExact unchanged.
        If ((VarP > 0) And (VarD > 0)) Then
            VarP1 = (SumRTDM1 + Sum) / VarP
            VarP2 = (SumRTDM2 + Sum2) / VarD
            PR1 = Detail.Rbar
            PR2 = 1 - PR1
            If ((PR1 > 0) And (PR2 > 0)) Then
                ' Den = (Zalpha + ZPower)² × (VarP1/PR1 + VarP2/PR2). Example: quantiles 1.96 and
                ' 0.8416 sum to 2.8016, which squares to ≈ 7.849. With the bracket at 40, Den ≈
                ' 313.96, and DiffSlope² = 0.1 gives NExact ≈ 3139.6.
                Den = ((Zalpha) + (ZPower)) * ((Zalpha) + (ZPower)) * ((VarP1 / PR1) + (VarP2 / PR2))
                VarD1 = Detail.DiffSlope * Detail.DiffSlope
                ' Equal slopes make DiffSlope zero and give no finite N, so that case writes
                ' nothing.
                If (VarD1 > 0) Then
                    Detail.NExact = Den / VarD1
                    ' Rounding up means the power recomputed below at the whole N is at least the
                    ' requested power, so 3139.6 becomes 3140. A ceiling beyond the Integer range,
                    ' which a DiffSlope near zero can cause, is reported through ErrFlag and
                    ' ErrMsg.
                    If (System.Math.Ceiling(Detail.NExact) > Integer.MaxValue) Then
                        Detail.ErrFlag = 1
                        Detail.ErrMsg = "The required sample size exceeds the largest supported value."
                        Exit Sub
                    End If
                    Detail.N = CInt(System.Math.Ceiling(Detail.NExact))
                    ' VarD2 is the same bracket used inside Den, so this is the EstimatePower
                    ' formula evaluated at the new whole N.
                    VarD1 = Detail.N * Detail.DiffSlope * Detail.DiffSlope
                    VarD2 = ((VarP1 / PR1) + (VarP2 / PR2))
                    If (VarD2 > 0) Then
                        TestD = Sqrt(Abs(VarD1 / VarD2)) - Zalpha
                        Detail.ActualPower = DistributionFunctions.NormalCdf2(TestD)
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fills Qs.Qi, Qs.PMi and Qs.Qij for NumTimes points by the scheme in Qs.InType; PMi is the
    ''' per-time value and Qi = 1 - PMi. Qs.IM_MM picks the _IM inputs (0), the _MM inputs (1) or a
    ''' blend of both (2). An InType or IM_MM outside the listed cases leaves the arrays as they
    ''' were.
    ''' </summary>
    Private Sub BuildQMatrices(ByVal NumTimes As Integer, ByRef Times() As Double, ByRef Qs As GeeQType)
        Dim ValueOfQOne As Double
        Dim i As Integer
        Dim k As Integer
        Select Case Qs.InType
            ' Every weight is 1 and PMi is 0; IM_MM is also forced to 1 here.
            Case 0
                ReDim Qs.Qij(NumTimes, NumTimes)
                ReDim Qs.PMi(NumTimes)
                ReDim Qs.Qi(NumTimes)
                Qs.IM_MM = 1
                For i = 1 To NumTimes
                    Qs.PMi(i) = 0
                    Qs.Qi(i) = 1.0#
                    For k = 1 To NumTimes
                        Qs.Qij(i, k) = 1
                    Next k
                Next i
            ' One constant QValue for all times, and Qij repeats Qi instead of multiplying. QValue
            ' = 0.2 gives Qi = 0.8 and every pair weight 0.8, not 0.64.
            Case 1
                ReDim Qs.Qij(NumTimes, NumTimes)
                ReDim Qs.PMi(NumTimes)
                ReDim Qs.Qi(NumTimes)
                Qs.IM_MM = 1
                For i = 1 To NumTimes
                    Qs.PMi(i) = Qs.QValue
                    Qs.Qi(i) = 1 - (Qs.QValue / 1.0#)
                    For k = 1 To NumTimes
                        Qs.Qij(i, k) = Qs.Qi(i)
                    Next k
                Next i
            Case 2
                Select Case Qs.IM_MM
                    Case 0
                        Call BuildLinearMatrix(NumTimes, Times, Qs.FirstIM, Qs.LastIM, Qs.PMi_IM, Qs.PMi, Qs.Qi, Qs.Qij)
                    Case 1
                        Call BuildSplineBasis(NumTimes, Times, Qs.FirstMM, Qs.LastMM, Qs.PMi_MM, Qs.PMi, Qs.Qi, Qs.Qij)
                    Case 2
                        Dim QiIndependent() As Double
                        Dim PMiIndependent() As Double
                        Dim QijIndependent(,) As Double
                        Dim QiMarkov() As Double
                        Dim QijMarkov(,) As Double
                        Dim PMiMarkov() As Double

                        Call BuildLinearMatrix(NumTimes, Times, Qs.FirstIM, Qs.LastIM, Qs.PMi_IM, PMiIndependent, QiIndependent, QijIndependent)
                        Call BuildSplineBasis(NumTimes, Times, Qs.FirstMM, Qs.LastMM, Qs.PMi_MM, PMiMarkov, QiMarkov, QijMarkov)

                        ReDim Qs.Qi(NumTimes)
                        ReDim Qs.PMi(NumTimes)

                        ' W weights the _IM result and 1 - W weights the _MM result. W = 0.3 with
                        ' values 0.9 and 0.7 gives Qi = 0.27 + 0.49 = 0.76 and PMi = 0.24. Qij is
                        ' blended entry by entry, not rebuilt from the blended Qi.
                        ValueOfQOne = Qs.W / 1.0#
                        For i = 1 To NumTimes
                            Qs.Qi(i) = (ValueOfQOne * QiIndependent(i)) + ((1 - ValueOfQOne) * QiMarkov(i))
                            Qs.PMi(i) = (1 - Qs.Qi(i)) * 1.0#
                        Next i

                        ReDim Qs.Qij(NumTimes, NumTimes)
                        For i = 1 To NumTimes
                            For k = 1 To NumTimes
                                Qs.Qij(i, k) = (ValueOfQOne * QijIndependent(i, k)) + ((1 - ValueOfQOne) * QijMarkov(i, k))
                            Next k
                        Next i
                End Select
            ' Step values come from the CMP and CTm data columns, chosen by the first cut point at
            ' or above each time.
            Case 3
                Select Case Qs.IM_MM
                    Case 0
                        Call BuildStepMatrix(NumTimes, Qs.CMP_IM, Qs.CTm_IM, Times, Qs.PMi_IM, Qs.PMi, Qs.Qi, Qs.Qij)
                    Case 1
                        Call BuildStepMatrix(NumTimes, Qs.CMP_MM, Qs.CTm_MM, Times, Qs.PMi_MM, Qs.PMi, Qs.Qi, Qs.Qij)
                    Case 2
                        Dim QiIndependent() As Double
                        Dim PMiIndependent() As Double
                        Dim QijIndependent(,) As Double
                        Dim QiMarkov() As Double
                        Dim QijMarkov(,) As Double
                        Dim PMiMarkov() As Double

                        Call BuildStepMatrix(NumTimes, Qs.CMP_IM, Qs.CTm_IM, Times, Qs.PMi_IM, PMiIndependent, QiIndependent, QijIndependent)
                        Call BuildStepMatrix(NumTimes, Qs.CMP_MM, Qs.CTm_MM, Times, Qs.PMi_MM, PMiMarkov, QiMarkov, QijMarkov)

                        ReDim Qs.Qi(NumTimes)
                        ReDim Qs.PMi(NumTimes)

                        ValueOfQOne = Qs.W / 1.0#
                        For i = 1 To NumTimes
                            Qs.Qi(i) = (ValueOfQOne * QiIndependent(i)) + ((1 - ValueOfQOne) * QiMarkov(i))
                            Qs.PMi(i) = (1 - Qs.Qi(i)) * 1.0#
                        Next i

                        ReDim Qs.Qij(NumTimes, NumTimes)
                        For i = 1 To NumTimes
                            For k = 1 To NumTimes
                                Qs.Qij(i, k) = (ValueOfQOne * QijIndependent(i, k)) + ((1 - ValueOfQOne) * QijMarkov(i, k))
                            Next k
                        Next i
                End Select
            ' Same structure as case 3, but values are linearly interpolated between the CTm
            ' points instead of stepped.
            Case 4
                Select Case Qs.IM_MM
                    Case 0
                        Call BuildInterpolatedMatrix(NumTimes, Qs.CMP_IM, Qs.CTm_IM, Times, Qs.PMi_IM, Qs.PMi, Qs.Qi, Qs.Qij)
                    Case 1
                        Call BuildInterpolatedMatrix(NumTimes, Qs.CMP_MM, Qs.CTm_MM, Times, Qs.PMi_MM, Qs.PMi, Qs.Qi, Qs.Qij)
                    Case 2
                        Dim QiMarkov() As Double
                        Dim QijMarkov(,) As Double
                        Dim PMiMarkov() As Double
                        Dim QiIndependent() As Double
                        Dim QijIndependent(,) As Double
                        Dim PMiIndependent() As Double

                        Call BuildInterpolatedMatrix(NumTimes, Qs.CMP_IM, Qs.CTm_IM, Times, Qs.PMi_IM, PMiIndependent, QiIndependent, QijIndependent)
                        Call BuildInterpolatedMatrix(NumTimes, Qs.CMP_MM, Qs.CTm_MM, Times, Qs.PMi_MM, PMiMarkov, QiMarkov, QijMarkov)

                        ReDim Qs.Qi(NumTimes)
                        ReDim Qs.PMi(NumTimes)
                        ValueOfQOne = Qs.W / 1.0#
                        For i = 1 To NumTimes
                            Qs.Qi(i) = (ValueOfQOne * QiIndependent(i)) + ((1 - ValueOfQOne) * QiMarkov(i))
                            Qs.PMi(i) = (1 - Qs.Qi(i)) * 1.0#
                        Next i

                        ReDim Qs.Qij(NumTimes, NumTimes)

                        For i = 1 To NumTimes
                            For k = 1 To NumTimes
                                Qs.Qij(i, k) = (ValueOfQOne * QijIndependent(i, k)) + ((1 - ValueOfQOne) * QijMarkov(i, k))
                            Next k
                        Next i
                End Select
            ' Cases 5 and 6 run identical code. The _IM values go to BuildExchangeableMatrix and
            ' the _MM values to BuildAutoregressiveMatrix, each with its own count of supplied
            ' values.
            Case 5
                Dim QiMarkov() As Double
                Dim QijMarkov(,) As Double
                Dim PMiMarkov() As Double
                Dim QiIndependent() As Double
                Dim QijIndependent(,) As Double
                Dim PMiIndependent() As Double

                Select Case Qs.IM_MM
                    Case 0
                        Call BuildExchangeableMatrix(NumTimes, Qs.NQiIMs, Qs.PMi_IM, Qs.PMi, Qs.Qi, Qs.Qij)
                    Case 1
                        Call BuildAutoregressiveMatrix(NumTimes, Qs.NQiMMs, Qs.PMi_MM, Qs.PMi, Qs.Qi, Qs.Qij)
                    Case 2
                        Call BuildExchangeableMatrix(NumTimes, Qs.NQiIMs, Qs.PMi_IM, PMiIndependent, QiIndependent, QijIndependent)
                        Call BuildAutoregressiveMatrix(NumTimes, Qs.NQiMMs, Qs.PMi_MM, PMiMarkov, QiMarkov, QijMarkov)

                        ReDim Qs.Qi(NumTimes)
                        ReDim Qs.PMi(NumTimes)

                        ValueOfQOne = Qs.W / 1.0#
                        For i = 1 To NumTimes
                            Qs.Qi(i) = (ValueOfQOne * QiIndependent(i)) + ((1 - ValueOfQOne) * QiMarkov(i))
                            Qs.PMi(i) = (1 - Qs.Qi(i)) * 1.0#
                        Next i

                        ReDim Qs.Qij(NumTimes, NumTimes)
                        For i = 1 To NumTimes
                            For k = 1 To NumTimes
                                Qs.Qij(i, k) = (ValueOfQOne * QijIndependent(i, k)) + ((1 - ValueOfQOne) * QijMarkov(i, k))
                            Next k
                        Next i

                End Select
            Case 6
                Dim QiMarkov() As Double
                Dim QijMarkov(,) As Double
                Dim PMiMarkov() As Double
                Dim QiIndependent() As Double
                Dim QijIndependent(,) As Double
                Dim PMiIndependent() As Double

                Select Case Qs.IM_MM
                    Case 0
                        Call BuildExchangeableMatrix(NumTimes, Qs.NQiIMs, Qs.PMi_IM, Qs.PMi, Qs.Qi, Qs.Qij)
                    Case 1
                        Call BuildAutoregressiveMatrix(NumTimes, Qs.NQiMMs, Qs.PMi_MM, Qs.PMi, Qs.Qi, Qs.Qij)
                    Case 2
                        Call BuildExchangeableMatrix(NumTimes, Qs.NQiIMs, Qs.PMi_IM, PMiIndependent, QiIndependent, QijIndependent)
                        Call BuildAutoregressiveMatrix(NumTimes, Qs.NQiMMs, Qs.PMi_MM, PMiMarkov, QiMarkov, QijMarkov)

                        ReDim Qs.Qi(NumTimes)
                        ReDim Qs.PMi(NumTimes)

                        ValueOfQOne = Qs.W / 1.0#
                        For i = 1 To NumTimes
                            Qs.Qi(i) = (ValueOfQOne * QiIndependent(i)) + ((1 - ValueOfQOne) * QiMarkov(i))
                            Qs.PMi(i) = (1 - Qs.Qi(i)) * 1.0#
                        Next i

                        ReDim Qs.Qij(NumTimes, NumTimes)
                        For i = 1 To NumTimes
                            For k = 1 To NumTimes
                                Qs.Qij(i, k) = (ValueOfQOne * QijIndependent(i, k)) + ((1 - ValueOfQOne) * QijMarkov(i, k))
                            Next k
                        Next i

                End Select
            ' The Qij already in Qs is kept and Qi is read from its diagonal, so Qij must already
            ' be sized NumTimes by NumTimes before this call.
            Case 7
                ReDim Qs.Qi(NumTimes)
                ReDim Qs.PMi(NumTimes)
                For i = 1 To NumTimes
                    Qs.Qi(i) = Qs.Qij(i, i)
                    Qs.PMi(i) = (1 - Qs.Qi(i)) * 1.0#
                Next i
        End Select
    End Sub
    ''' <summary>
    ''' Uses the first NumValues entries of SourcePMi and repeats the last one for later times.
    ''' NumValues = 3 and NumTimes = 5 give PMi(4) = PMi(5) = SourcePMi(3). Pair weights are the
    ''' product of the two Qi values, with Qi itself on the diagonal, so 0.9 and 0.8 give 0.72. All
    ''' three output arrays are reallocated.
    ''' </summary>
    Private Sub BuildExchangeableMatrix(NumTimes As Integer, ByRef NumValues As Integer, ByRef SourcePMi() As Double, ByRef PMi() As Double, ByRef Qi() As Double, ByRef Qij(,) As Double)
        Dim i As Integer
        Dim k As Integer
        Dim m As Integer

        ReDim Qi(NumTimes)
        ReDim Qij(NumTimes, NumTimes)
        ReDim PMi(NumTimes)

        For i = 1 To NumTimes
            If i <= NumValues Then
                PMi(i) = SourcePMi(i)
            Else
                PMi(i) = SourcePMi(NumValues)
            End If
            Qi(i) = (1 - PMi(i)) / 1.0#
        Next
        For k = 1 To NumTimes
            For m = 1 To NumTimes
                If k = m Then
                    Qij(k, m) = Qi(k)
                Else
                    Qij(k, m) = Qi(k) * Qi(m)
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Extends SourcePMi the same way as BuildExchangeableMatrix, but each pair weight is the Qi of
    ''' the later index. So Qij(2,5) = Qij(5,2) = Qi(5), and the diagonal equals Qi.
    ''' </summary>
    Private Sub BuildAutoregressiveMatrix(NumTimes As Integer, ByRef NumValues As Integer, ByRef SourcePMi() As Double, ByRef PMi() As Double, ByRef Qi() As Double, ByRef Qij(,) As Double)
        Dim i As Integer
        Dim k As Integer
        Dim m As Integer
        Dim MaxIndex As Integer

        ReDim Qi(NumTimes)
        ReDim Qij(NumTimes, NumTimes)
        ReDim PMi(NumTimes)

        For i = 1 To NumTimes
            If i <= NumValues Then
                PMi(i) = SourcePMi(i)
            Else
                PMi(i) = SourcePMi(NumValues)
            End If
            Qi(i) = (1 - PMi(i))
        Next
        For k = 1 To NumTimes
            For m = 1 To NumTimes
                MaxIndex = MathHelper.Max2(k, m)
                Qij(k, m) = Qi(MaxIndex)
            Next
        Next
    End Sub
    ''' <summary>
    ''' For each time, finds the first TimeColumn segment that contains it and interpolates
    ''' ProbColumn linearly. Knots at 0 and 2 with values 0.1 and 0.3 give 0.2 at time 1. A time
    ''' outside every segment keeps the PMi of 0 left by ReDim, so its Qi is 1. SourcePMi is
    ''' reallocated and filled with the results, so the array passed in loses its earlier contents.
    ''' </summary>
    Private Sub BuildInterpolatedMatrix(NumTimes As Integer, ByRef ProbColumn As GEEColumnOfDataType, ByRef TimeColumn As GEEColumnOfDataType, ByRef Times() As Double, ByRef SourcePMi() As Double, ByRef PMi() As Double, ByRef Qi() As Double, ByRef Qij(,) As Double)
        Dim k As Integer
        Dim m As Integer
        Dim Intercept As Double
        Dim Slope As Double
        Dim DiffProb As Double
        Dim DiffTime As Double
        Dim j As Integer
        Dim Row As Integer
        Dim Col As Integer

        ReDim SourcePMi(NumTimes)
        ReDim Qi(NumTimes)
        ReDim Qij(NumTimes, NumTimes)
        ReDim PMi(NumTimes)
        For k = 1 To NumTimes
            ' The search only matches within ascending knots. Exit For takes the first matching
            ' segment, so a time on a shared knot uses the left segment, which gives the same
            ' value there.
            For m = 1 To TimeColumn.NumValues - 1
                If (TimeColumn.Values(m) <= Times(k)) AndAlso (Times(k) <= TimeColumn.Values(m + 1)) Then
                    DiffProb = ProbColumn.Values(m + 1) - ProbColumn.Values(m)
                    DiffTime = TimeColumn.Values(m + 1) - TimeColumn.Values(m)
                    ' Two equal knot times give a flat segment at the left value instead of a
                    ' division by zero.
                    If (DiffTime = 0) Then
                        Slope = 0
                    Else
                        Slope = DiffProb / DiffTime
                    End If
                    Intercept = ProbColumn.Values(m) - (Slope * TimeColumn.Values(m))
                    PMi(k) = Intercept + (Slope * Times(k))
                    SourcePMi(k) = PMi(k)
                    Exit For
                End If
            Next m
        Next k
        For j = 1 To NumTimes
            Qi(j) = 1 - PMi(j)
        Next j
        For Row = 1 To NumTimes
            For Col = 1 To NumTimes
                If (Row = Col) Then
                    Qij(Row, Col) = Qi(Row)
                Else
                    Qij(Row, Col) = Qi(Row) * Qi(Col)
                End If
            Next Col
        Next Row
    End Sub
    ''' <summary>
    ''' Each time takes the probability of the first cut point at or above it. Cut points 1, 3, 5
    ''' with values 0.1, 0.2, 0.4 give 0.1 for time 1 and 0.2 for time 2. A time above the last cut
    ''' point keeps PMi = 0, so its Qi is 1. SourcePMi is replaced as in BuildInterpolatedMatrix,
    ''' and off-diagonal pair weights are products.
    ''' </summary>
    Private Sub BuildStepMatrix(NumTimes As Integer, ByRef ProbColumn As GEEColumnOfDataType, ByRef TimeColumn As GEEColumnOfDataType, ByRef Times() As Double, ByRef SourcePMi() As Double, ByRef PMi() As Double, ByRef Qi() As Double, ByRef Qij(,) As Double)
        Dim k As Integer
        Dim m As Integer
        Dim j As Integer
        Dim Row As Integer
        Dim Col As Integer

        ReDim SourcePMi(NumTimes)
        ReDim Qi(NumTimes)
        ReDim Qij(NumTimes, NumTimes)
        ReDim PMi(NumTimes)
        For k = 1 To NumTimes
            For m = 1 To TimeColumn.NumValues
                If (Times(k) <= TimeColumn.Values(m)) Then
                    PMi(k) = ProbColumn.Values(m)
                    SourcePMi(k) = PMi(k)
                    Exit For
                End If
            Next m
        Next k
        For j = 1 To NumTimes
            Qi(j) = 1 - PMi(j)
        Next j
        For Row = 1 To NumTimes
            For Col = 1 To NumTimes
                If (Row = Col) Then
                    Qij(Row, Col) = Qi(Row)
                Else
                    Qij(Row, Col) = Qi(Row) * Qi(Col)
                End If
            Next Col
        Next Row
    End Sub
    ''' <summary>
    ''' PMi is a line in time with FirstValue at time 0 and LastValue at time 1, since the intercept
    ''' works out to FirstValue. Values 0.1 and 0.3 give 0.2 at time 0.5, and other times
    ''' extrapolate along the same line. Equal endpoints give a constant, and pair weights follow
    ''' the product rule.
    ''' </summary>
    Private Sub BuildLinearMatrix(NumTimes As Integer, ByRef Times() As Double, ByRef FirstValue As Double, ByRef LastValue As Double, ByRef SourcePMi() As Double, ByRef PMi() As Double, ByRef Qi() As Double, ByRef Qij(,) As Double)
        Dim Slope As Double
        Dim Intercept As Double
        Dim m As Integer
        Dim n As Integer
        Dim j As Integer
        Dim Row As Integer
        Dim Col As Integer

        ReDim SourcePMi(NumTimes)
        ReDim Qi(NumTimes)
        ReDim Qij(NumTimes, NumTimes)
        ReDim PMi(NumTimes)

        If (LastValue <> FirstValue) Then
            Slope = (LastValue - FirstValue) / 1.0#
            Intercept = LastValue - (Slope * 1.0#)
            For m = 1 To NumTimes
                SourcePMi(m) = Intercept + (Slope * Times(m))
                PMi(m) = SourcePMi(m)
            Next m
        Else
            For n = 1 To NumTimes
                SourcePMi(n) = LastValue
                PMi(n) = LastValue
            Next n
        End If
        For j = 1 To NumTimes
            Qi(j) = (1 - PMi(j)) / 1.0#
        Next j
        For Row = 1 To NumTimes
            For Col = 1 To NumTimes
                If (Row = Col) Then
                    Qij(Row, Col) = Qi(Row)
                Else
                    Qij(Row, Col) = Qi(Row) * Qi(Col)
                End If
            Next Col
        Next Row
    End Sub
    ''' <summary>
    ''' Maps Value to Result by Mode: 0 copies it, 1 adds Parameter and 2 multiplies by it; any
    ''' other mode leaves Result as it was. A Result at or below zero is raised to 1E-8, Value is
    ''' solved back so the relation still holds, and Flag becomes 1. Example: Mode 1, Value -3,
    ''' Parameter 2 gives Result 1E-8 and Value -1.99999999. The -1.7E+308 marker passes straight
    ''' through with Flag 0.
    ''' </summary>
    Private Sub AdjustBoundedValue(ByRef Mode As Integer, ByRef Value As Double, ByRef Result As Double, ByRef Parameter As Double, ByRef Flag As Integer)
        Flag = 0
        If (Value = -1.7E+308) Then
            Result = -1.7E+308
            Exit Sub
        End If
        Select Case Mode
            Case 0
                Result = Value
            Case 1
                Result = Value + Parameter
                If (Result <= 0) Then
                    Result = 0.00000001
                    Value = Result - Parameter
                    Flag = 1
                End If
            Case 2
                Result = Value * Parameter
                If (Result <= 0) Then
                    Result = 0.00000001
                    Value = Result / Parameter
                    Flag = 1
                End If
        End Select
    End Sub
End Module
