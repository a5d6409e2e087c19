' Turns a longitudinal design into either the smallest detectable difference for a given N
' (ComputeDelta) or the N needed for a given difference (ComputeSampleSize). Both routines follow
' the same path. First they build detail.Rhoo through CorrelationMatrixBuilder, then
' BuildQuantities fills detail.Qs with per-time weights Qi, pairwise weights Qij and their
' complements PMi. BuildQuantities picks its rule by Qs.InType and can blend two patterns by Qs.W.
' The times, Qi and Qij*RhoMat are then reduced to a weighted time variance and a weighted
' quadratic form, which feed one closed-form expression. Everything is read from and written back
' to the ByRef detail record, so its inputs must be set before the call.
Imports System.Math
Imports GroupSequential.StatisticsModule
Partial Module PanelCalc
    Private Enum DesignOption
        'Total of 11 options
        Option0
        Option1
        Option2
        Option3
        Option4
        Option5
        Option6
        Option7
        Option8
        Option9
        Option10
    End Enum
    ''' <summary>
    ''' Uses the same expression as ComputeSampleSize solved for the difference, so feeding the
    ''' returned Delta back into ComputeSampleSize with unchanged inputs reproduces NExact equal to
    ''' this N.
    ''' </summary>
    Private Sub ComputeDelta(ByRef detail As GEEContDetailType)
        'This routine estimates the detectable difference (delta)
        'given the sample size N and the desired power.

        Dim PPM As Double
        Dim NewSS, VERsRbar, VERs, NOM, DENOM As Double
        Dim AR2S, UpponeMinBeta, UpZeroMinAlph As Double
        Dim I, J As Integer
        Dim Ps As Double


        '-----Calculate delta---------------------------------

        PPM = detail.AltHypo + 1 '(M+1)
        ' Alpha is split over AltHypo+1 comparisons. Example: Alpha 0.05 and AltHypo 1 give 0.975,
        ' so AR2S is about 1.96; Power 0.8 gives about 0.8416, and (AR2S+UpponeMinBeta)^2 is about
        ' 7.85.
        UpZeroMinAlph = 1 - (detail.Alpha / PPM)
        AR2S = DistributionFunctions.InverseNormalNewtonRefined(UpZeroMinAlph)
        UpponeMinBeta = DistributionFunctions.InverseNormalNewtonRefined(detail.Power)
        ' If the correlation step fails, the routine exits with Delta still at this 0.
        detail.Delta = 0 'Create a starting value

        'Calculate Rbar*(1-Rbar)
        NewSS = detail.N '(N)
        ' This product is 0.25 at Rbar 0.5 and 0 at Rbar 0 or 1; the zero case makes DENOM zero.
        VERsRbar = detail.Rbar * (1 - detail.Rbar)
        VERs = detail.Sigma * detail.Sigma


        '-----Obtain the Rho matrix---------------------------
        '-----Fill the matrices Qij and Qs.
        '-----Most of the numerical work takes
        '-----  place in this Call to Rho.

        CorrelationMatrixBuilder.BuildCorrelationMatrix(detail.Tm, detail.Rhoo)

        ' On a correlation error the message is copied and the routine stops before
        ' BuildQuantities, so Qs and ActualPower are left as they were.
        If detail.Rhoo.ErrFlag = 1 Then
            detail.ErrFlag = 1
            detail.ErrMsg = detail.Rhoo.ErrMsg
            Exit Sub
        End If

        ' Qs.InType and the fields that case reads must already be set; Qi, Qij and PMi are
        ' rebuilt in place and the sums below read them.
        BuildQuantities(detail.Tm.M, detail.Tm.Times, detail.Qs)

        'Solve the Ps (probability) vector
        Dim themj As Double
        Dim BB, CC, DD, FF As Double
        Ps = 0
        themj = 0
        DD = 0
        ' After the divisions below, themj and DD are Qi-weighted means of t and t^2. Example:
        ' Times (0, 0.5, 1) with every Qi 1 give Ps 3, themj 0.5, DD 0.4167 and SSTtj 0.1667. Ps
        ' of 0 turns these Double divisions into NaN or infinity rather than an error.
        For J = 1 To detail.Tm.M
            Ps += detail.Qs.Qi(J)
            themj += detail.Qs.Qi(J) * detail.Tm.Times(J)
            DD += detail.Qs.Qi(J) * detail.Tm.Times(J) * detail.Tm.Times(J)
        Next J

        themj = themj / Ps
        DD = DD / Ps

        BB = 0
        CC = 0
        FF = 0
        For I = 1 To detail.Tm.M
            For J = 1 To detail.Tm.M
                Dim tpj As Double
                ' Each pair of times is weighted by its Qij entry times its correlation; BB, CC
                ' and FF are the zeroth, first and second moments of that weight.
                tpj = detail.Qs.Qij(I, J) * detail.Rhoo.RhoMat(I, J)
                BB = BB + tpj
                CC = CC + tpj * detail.Tm.Times(I)
                FF = FF + tpj * detail.Tm.Times(I) * detail.Tm.Times(J)
            Next
        Next

        Dim SSTtj As Double
        Dim SSPtj As Double
        Dim VarDen As Double
        Dim VarNUM As Double
        ' SSTtj is the weighted variance of the times; equal times make it zero, DENOM zero and
        ' Delta infinite.
        SSTtj = DD - themj * themj
        ' Expands the sum of tpj*(ti-themj)*(tj-themj), using CC for both cross terms; this
        ' equality needs Qij*RhoMat to be symmetric.
        SSPtj = FF - 2 * themj * CC + themj * themj * BB
        NOM = VERs * SSPtj * ((AR2S + UpponeMinBeta) ^ 2)
        DENOM = NewSS * Ps * Ps * VERsRbar * (SSTtj ^ 2)
        VarNUM = NOM
        VarDen = DENOM

        ' Delta = sqrt(Sigma^2 * SSPtj * (z_alpha + z_power)^2 / (N * Ps^2 * Rbar(1-Rbar) *
        ' SSTtj^2)).
        detail.Delta = Sqrt((VarNUM / VarDen))
        ' N is fixed here, so power is not recomputed and the requested value is reported back.
        detail.ActualPower = detail.Power 'Assume they put in what they want!
    End Sub

    Private Sub ComputeSampleSize(ByRef detail As GEEContDetailType)
        'This module estimates the sample size given the power 1-Beta

        Dim PPM, VarNUM, VarDen As Double
        Dim SR As Double
        Dim VERs As Double
        Dim I, J As Integer
        Dim UpponeMinBeta As Double
        Dim VERsRbar As Double
        Dim pij As Double
        Dim AR2S, UpponeMinAlph, ZPower, ratio As Double
        Dim DD, BB, CC, FF As Double

        '------Specify the Null and Alternative Proportions------
        'Entered prior to Module execution----------------------

        PPM = detail.AltHypo + 1 '(M+1)
        UpponeMinAlph = 1 - (detail.Alpha / PPM)
        AR2S = DistributionFunctions.InverseNormalNewtonRefined(UpponeMinAlph)
        UpponeMinBeta = DistributionFunctions.InverseNormalNewtonRefined(detail.Power)
        ZPower = UpponeMinBeta
        ' A Delta of zero makes VarDen zero, ratio infinite, and the CInt below then raises an
        ' overflow.
        SR = detail.Delta

        'Calculate VERsRbar
        VERsRbar = detail.Rbar * (1 - detail.Rbar)


        VERs = detail.Sigma * detail.Sigma

        '-----Calculate N---------------------------------


        '-----Obtain the Rho matrix---------------------------
        '-----Fill the matrices Qij and Qs.
        '-----Most of the numerical work takes
        '-----  place in this Call to Rho.

        CorrelationMatrixBuilder.BuildCorrelationMatrix(detail.Tm, detail.Rhoo)

        ' On a correlation error, N, NExact and ActualPower keep their previous values.
        If detail.Rhoo.ErrFlag = 1 Then
            detail.ErrFlag = 1
            detail.ErrMsg = detail.Rhoo.ErrMsg
            Exit Sub
        End If

        BuildQuantities(detail.Tm.M, detail.Tm.Times, detail.Qs)

        'Solve the Ps (probability) vector
        Dim themj As Double
        Dim Ps As Double
        Ps = 0
        themj = 0
        DD = 0
        ' Same moment sums as ComputeDelta; see the worked values there.
        For J = 1 To detail.Tm.M
            Ps += detail.Qs.Qi(J)
            themj += detail.Qs.Qi(J) * detail.Tm.Times(J)
            DD += detail.Qs.Qi(J) * detail.Tm.Times(J) * detail.Tm.Times(J)
        Next J
        themj = themj / Ps
        DD = DD / Ps

        BB = 0
        CC = 0
        FF = 0
        For I = 1 To detail.Tm.M
            For J = 1 To detail.Tm.M
                pij = detail.Qs.Qij(I, J) * detail.Rhoo.RhoMat(I, J)
                BB = BB + pij
                CC = CC + pij * detail.Tm.Times(I)
                FF = FF + pij * detail.Tm.Times(I) * detail.Tm.Times(J)
            Next
        Next

        Dim sstj, sspt As Double
        Dim VarNum1 As Double
        sstj = DD - themj * themj
        sspt = FF - 2 * themj * CC + themj * themj * BB
        VarNum1 = VERs * sspt * ((AR2S + ZPower) ^ 2)
        VarDen = SR * SR * Ps * Ps * VERsRbar * (sstj ^ 2)

        VarNUM = VarNum1
        ' Example: Sigma 1, sspt 0.5, z sum 2.8016, Ps 3, Rbar 0.5, sstj 0.1667 and Delta 0.5 give
        ' VarNUM 3.9245, VarDen 0.015625 and NExact about 251.2.
        ratio = VarNUM / VarDen
        detail.NExact = ratio

        ' Rounding up keeps N at or above NExact, so 251.2 becomes 252; CInt raises an overflow
        ' when NExact is not finite or exceeds the Integer range.
        detail.N = CInt(Ceiling(detail.NExact))

        'Estimate Power
        Dim ZP As Object
        Dim NUM, DEN As Double

        ' sqrt(NUM/DEN) equals (AR2S+ZPower)*sqrt(N/NExact), so ZP is at least ZPower. With 252
        ' against 251.2 it is about 2.806-1.96 = 0.846, against 0.8416 requested.
        NUM = detail.N * SR * SR * Ps * Ps * VERsRbar * (sstj ^ 2)
        DEN = VERs * sspt
        ZP = Sqrt(NUM / DEN) - AR2S
        detail.ActualPower = DistributionFunctions.NormalCdf2(ZP)
    End Sub

    ''' <summary>
    ''' Fills Q.Qi, Q.PMi and Q.Qij (indices 1..NumTimes) by the rule chosen in Q.InType; an InType
    ''' outside 0 to 7 leaves Q untouched.
    ''' </summary>
    Private Sub BuildQuantities(ByVal NumTimes As Integer, ByRef Times() As Double, ByRef Q As GeeQType)
        Dim I, J, IL As Integer

        Dim I1M_IM_II() As Double
        Dim I2M_IM_II() As Double
        Dim I4_IM_II(,) As Double

        Dim I1M_MM_II() As Double
        Dim I2M_MM_II() As Double
        Dim I4_MM_II(,) As Double

        Dim Twater As Double

        Select Case Q.InType
            Case 0
                ' Case 0 treats every time and pair as fully weighted: Qi and Qij are 1 and PMi is
                ' 0.
                ReDim Q.Qij(NumTimes, NumTimes)
                ReDim Q.PMi(NumTimes)
                ReDim Q.Qi(NumTimes)
                ' Cases 0 and 1 overwrite IM_MM with 1 whatever it held.
                Q.IM_MM = 1
                For I = 1 To NumTimes
                    Q.PMi(I) = 0
                    Q.Qi(I) = 1
                    For J = 1 To NumTimes
                        Q.Qij(I, J) = 1
                    Next
                Next
            Case 1
                ReDim Q.Qij(NumTimes, NumTimes)
                ReDim Q.PMi(NumTimes)
                ReDim Q.Qi(NumTimes)
                Q.IM_MM = 1
                For I = 1 To NumTimes
                    Q.PMi(I) = Q.QValue
                    Q.Qi(I) = 1 - (Q.QValue / (1 - 0))

                    For J = 1 To NumTimes
                        Q.Qij(I, J) = Q.Qi(I)
                    Next
                Next

            Case 2
                ' IM_MM 0 gives off-diagonal Qij as products of Qi, 1 gives Qi at the later index,
                ' and 2 blends both by W; any other value leaves Q unchanged.
                Select Case Q.IM_MM
                    Case 0
                        BuildLinearQuantities(NumTimes, Times, Q.FirstIM, Q.LastIM, Q.PMi_IM, Q.PMi, Q.Qi, Q.Qij)
                    Case 1
                        BuildLinearMatrixQuantities(NumTimes, Times, Q.FirstMM, Q.LastMM, Q.PMi_MM, Q.PMi, Q.Qi, Q.Qij)
                    Case 2
                        ' These locals start unallocated; the builder ReDims and fills them
                        ' through its ByRef parameters.
                        BuildLinearQuantities(NumTimes, Times, Q.FirstIM, Q.LastIM, Q.PMi_IM, I1M_IM_II, I2M_IM_II, I4_IM_II)
                        BuildLinearMatrixQuantities(NumTimes, Times, Q.FirstMM, Q.LastMM, Q.PMi_MM, I1M_MM_II, I2M_MM_II, I4_MM_II)

                        ReDim Q.Qi(NumTimes)
                        ReDim Q.PMi(NumTimes)
                        ' Twater is W, the share of the first pattern. Example: W 0.3 with Qi
                        ' values 0.8 and 0.6 gives 0.66 and PMi 0.34. W is not range-checked, so
                        ' values outside 0 to 1 extrapolate.
                        Twater = Q.W / (1 - 0)
                        For I = 1 To NumTimes
                            Q.Qi(I) = Twater * I2M_IM_II(I) + (1 - Twater) * I2M_MM_II(I)
                            Q.PMi(I) = (1 - Q.Qi(I)) * (1 - 0)
                        Next
                        ReDim Q.Qij(NumTimes, NumTimes)
                        For I = 1 To NumTimes
                            For J = 1 To NumTimes
                                Q.Qij(I, J) = Twater * I4_IM_II(I, J) + (1 - Twater) * I4_MM_II(I, J)
                            Next
                        Next
                End Select
            ' Step rule: each time takes the probability of the first listed time at or after it;
            ' the IM and MM columns feed the two patterns.
            Case 3
                Select Case Q.IM_MM
                    Case 0
                        BuildStepQuantities(NumTimes, Q.CMP_IM, Q.CTm_IM, Times, Q.PMi_IM, Q.PMi, Q.Qi, Q.Qij)
                    Case 1
                        BuildStepQuantities(NumTimes, Q.CMP_MM, Q.CTm_MM, Times, Q.PMi_MM, Q.PMi, Q.Qi, Q.Qij)
                    Case 2
                        BuildStepQuantities(NumTimes, Q.CMP_IM, Q.CTm_IM, Times, Q.PMi_IM, I1M_IM_II, I2M_IM_II, I4_IM_II)
                        BuildStepQuantities(NumTimes, Q.CMP_MM, Q.CTm_MM, Times, Q.PMi_MM, I1M_MM_II, I2M_MM_II, I4_MM_II)

                        ReDim Q.Qi(NumTimes)
                        ReDim Q.PMi(NumTimes)
                        Twater = Q.W / (1 - 0)
                        For I = 1 To NumTimes
                            Q.Qi(I) = Twater * I2M_IM_II(I) + (1 - Twater) * I2M_MM_II(I)
                            Q.PMi(I) = (1 - Q.Qi(I)) * (1 - 0)
                        Next
                        ReDim Q.Qij(NumTimes, NumTimes)
                        For I = 1 To NumTimes
                            For J = 1 To NumTimes
                                Q.Qij(I, J) = Twater * I4_IM_II(I, J) + (1 - Twater) * I4_MM_II(I, J)
                            Next
                        Next
                End Select
            ' Interpolated rule: probabilities are read off straight lines between the listed time
            ' and probability pairs.
            Case 4
                Select Case Q.IM_MM
                    Case 0
                        BuildInterpolatedQuantities(NumTimes, Q.CMP_IM, Q.CTm_IM, Times, Q.PMi_IM, Q.PMi, Q.Qi, Q.Qij)
                    Case 1
                        BuildInterpolatedQuantities(NumTimes, Q.CMP_MM, Q.CTm_MM, Times, Q.PMi_MM, Q.PMi, Q.Qi, Q.Qij)
                    Case 2

                        BuildInterpolatedQuantities(NumTimes, Q.CMP_IM, Q.CTm_IM, Times, Q.PMi_IM, I1M_IM_II, I2M_IM_II, I4_IM_II)
                        BuildInterpolatedQuantities(NumTimes, Q.CMP_MM, Q.CTm_MM, Times, Q.PMi_MM, I1M_MM_II, I2M_MM_II, I4_MM_II)

                        ReDim Q.Qi(NumTimes)
                        ReDim Q.PMi(NumTimes)
                        Twater = Q.W / (1 - 0)
                        For I = 1 To NumTimes
                            Q.Qi(I) = Twater * I2M_IM_II(I) + (1 - Twater) * I2M_MM_II(I)
                            Q.PMi(I) = (1 - Q.Qi(I)) * (1 - 0)
                        Next
                        ReDim Q.Qij(NumTimes, NumTimes)
                        For I = 1 To NumTimes
                            For J = 1 To NumTimes
                                Q.Qij(I, J) = Twater * I4_IM_II(I, J) + (1 - Twater) * I4_MM_II(I, J)
                            Next
                        Next
                End Select
            ' Per-time lists: NQiIMs and NQiMMs entries are used, with the last one carried
            ' forward.
            Case 5
                Select Case Q.IM_MM
                    Case 0
                        BuildIndependentQuantities(NumTimes, Q.NQiIMs, Q.PMi_IM, Q.PMi, Q.Qi, Q.Qij)
                    Case 1
                        BuildPairwiseQuantities(NumTimes, Q.NQiMMs, Q.PMi_MM, Q.PMi, Q.Qi, Q.Qij)
                    Case 2
                        BuildIndependentQuantities(NumTimes, Q.NQiIMs, Q.PMi_IM, I1M_IM_II, I2M_IM_II, I4_IM_II)
                        BuildPairwiseQuantities(NumTimes, Q.NQiMMs, Q.PMi_MM, I1M_MM_II, I2M_MM_II, I4_MM_II)
                        ReDim Q.Qi(NumTimes)
                        ReDim Q.PMi(NumTimes)
                        Twater = Q.W / (1 - 0)
                        For I = 1 To NumTimes
                            Q.Qi(I) = Twater * I2M_IM_II(I) + (1 - Twater) * I2M_MM_II(I)
                            Q.PMi(I) = (1 - Q.Qi(I)) * (1 - 0)
                        Next
                        ReDim Q.Qij(NumTimes, NumTimes)
                        For I = 1 To NumTimes
                            For J = 1 To NumTimes
                                Q.Qij(I, J) = Twater * I4_IM_II(I, J) + (1 - Twater) * I4_MM_II(I, J)
                            Next
                        Next
                End Select
            ' Same handling as case 5.
            Case 6
                Select Case Q.IM_MM
                    Case 0
                        BuildIndependentQuantities(NumTimes, Q.NQiIMs, Q.PMi_IM, Q.PMi, Q.Qi, Q.Qij)
                    Case 1
                        BuildPairwiseQuantities(NumTimes, Q.NQiMMs, Q.PMi_MM, Q.PMi, Q.Qi, Q.Qij)
                    Case 2

                        BuildIndependentQuantities(NumTimes, Q.NQiIMs, Q.PMi_IM, I1M_IM_II, I2M_IM_II, I4_IM_II)
                        BuildPairwiseQuantities(NumTimes, Q.NQiMMs, Q.PMi_MM, I1M_MM_II, I2M_MM_II, I4_MM_II)
                        ReDim Q.Qi(NumTimes)
                        ReDim Q.PMi(NumTimes)
                        Twater = Q.W / (1 - 0)
                        For I = 1 To NumTimes
                            Q.Qi(I) = Twater * I2M_IM_II(I) + (1 - Twater) * I2M_MM_II(I)
                            Q.PMi(I) = (1 - Q.Qi(I)) * (1 - 0)
                        Next
                        ReDim Q.Qij(NumTimes, NumTimes)
                        For I = 1 To NumTimes
                            For J = 1 To NumTimes
                                Q.Qij(I, J) = Twater * I4_IM_II(I, J) + (1 - Twater) * I4_MM_II(I, J)
                            Next
                        Next

                End Select
            ' Case 7 expects Q.Qij already filled by the caller with at least NumTimes rows and
            ' columns; Qi is its diagonal.
            Case 7
                ReDim Q.Qi(NumTimes)
                ReDim Q.PMi(NumTimes)
                For IL = 1 To NumTimes
                    Q.Qi(IL) = Q.Qij(IL, IL)
                    Q.PMi(IL) = (1 - Q.Qi(IL)) * (1 - 0)
                Next
        End Select
    End Sub
    ''' <summary>
    ''' Qij off the diagonal is the product of the two Qi values and on the diagonal is Qi itself.
    ''' GivenPMi is only read and not resized.
    ''' </summary>
    Private Sub BuildIndependentQuantities(ByVal NumTimes As Integer, ByRef NumGiven As Integer, ByRef GivenPMi() As Double, ByRef PMiOut() As Double, ByRef QiOut() As Double, ByRef QijOut(,) As Double)
        ReDim QiOut(NumTimes)
        ReDim QijOut(NumTimes, NumTimes)
        ReDim PMiOut(NumTimes)
        Dim I, J As Integer

        For I = 1 To NumTimes
            ' Times past NumGiven reuse the last given value. Example: NumGiven 2, GivenPMi (0.1,
            ' 0.2) and NumTimes 4 give PMi 0.1, 0.2, 0.2, 0.2 and Qi 0.9, 0.8, 0.8, 0.8.
            If I <= NumGiven Then
                PMiOut(I) = GivenPMi(I)
            Else
                PMiOut(I) = GivenPMi(NumGiven)
            End If
            QiOut(I) = (1 - PMiOut(I)) / (1 - 0)
        Next

        For I = 1 To NumTimes
            For J = 1 To NumTimes
                If I = J Then
                    QijOut(I, J) = QiOut(I)
                Else
                    ' Example: Qi 0.9 and 0.8 give Qij(1,2) = 0.72.
                    QijOut(I, J) = QiOut(I) * QiOut(J)
                End If
            Next

        Next
    End Sub
    ''' <summary>
    ''' Same PMi and Qi as BuildIndependentQuantities, but each pair weight is the Qi of the later
    ''' index.
    ''' </summary>
    Private Sub BuildPairwiseQuantities(ByVal NumTimes As Integer, ByRef NumGiven As Integer, ByRef GivenPMi() As Double, ByRef PMiOut() As Double, ByRef QiOut() As Double, ByRef QijOut(,) As Double)
        ReDim QiOut(NumTimes)
        ReDim QijOut(NumTimes, NumTimes)
        ReDim PMiOut(NumTimes)
        Dim I, J, IL As Integer

        For I = 1 To NumTimes
            If I <= NumGiven Then
                PMiOut(I) = GivenPMi(I)
            Else
                PMiOut(I) = GivenPMi(NumGiven)
            End If
            QiOut(I) = 1 - PMiOut(I)
        Next

        For I = 1 To NumTimes
            For J = 1 To NumTimes
                ' Example: with Qi 0.9, 0.8, 0.8, 0.8, Qij(1,2) and Qij(2,1) both take Qi(2) =
                ' 0.8.
                IL = MathHelper.Max2(I, J)
                QijOut(I, J) = QiOut(IL)
            Next

        Next
    End Sub
    ''' <summary>
    ''' BasePMi is resized and overwritten here, so the caller's PMi_IM or PMi_MM receives the
    ''' interpolated values.
    ''' </summary>
    Private Sub BuildInterpolatedQuantities(ByVal NumTimes As Integer, ByRef ProbColumn As GEEColumnOfDataType, ByRef TimeColumn As GEEColumnOfDataType, ByRef Times() As Double, ByRef BasePMi() As Double, ByRef PMiOut() As Double, ByRef QiOut() As Double, ByRef QijOut(,) As Double)
        ReDim BasePMi(NumTimes)
        ReDim QiOut(NumTimes)
        ReDim QijOut(NumTimes, NumTimes)
        ReDim PMiOut(NumTimes)
        Dim JX, K, J, I As Integer

        Dim X, Z, Yhat, Slope As Double

        For K = 1 To NumTimes
            For J = 1 To TimeColumn.NumValues - 1
                ' The first segment that contains the time is used. A time outside every segment
                ' matches none and keeps the PMi of 0 from ReDim, giving Qi 1.
                If TimeColumn.Values(J) <= Times(K) AndAlso Times(K) <= TimeColumn.Values(J + 1) Then
                    Yhat = ProbColumn.Values(J + 1) - ProbColumn.Values(J)
                    Z = TimeColumn.Values(J + 1) - TimeColumn.Values(J)
                    ' Repeated knot times would divide by zero, so the slope is set to 0 and the
                    ' value at knot J is used.
                    If Z = 0 Then
                        Slope = 0
                    Else
                        Slope = Yhat / Z
                    End If
                    ' Example: knots t (0, 1) and p (0.1, 0.3) give slope 0.2 and intercept 0.1,
                    ' so a time of 0.5 gets PMi 0.2.
                    X = ProbColumn.Values(J) - (Slope * TimeColumn.Values(J))
                    PMiOut(K) = X + (Slope * Times(K))
                    BasePMi(K) = PMiOut(K)
                    Exit For
                End If
            Next
        Next
        For JX = 1 To NumTimes
            QiOut(JX) = 1 - PMiOut(JX)
        Next

        For I = 1 To NumTimes
            For J = 1 To NumTimes
                If I = J Then
                    QijOut(I, J) = QiOut(I)
                Else
                    QijOut(I, J) = QiOut(I) * QiOut(J)
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' With ascending knot times, each time takes the probability of the nearest knot at or after
    ''' it.
    ''' </summary>
    Private Sub BuildStepQuantities(ByVal NumTimes As Integer, ByRef ProbColumn As GEEColumnOfDataType, ByRef TimeColumn As GEEColumnOfDataType, ByRef Times() As Double, ByRef BasePMi() As Double, ByRef PMiOut() As Double, ByRef QiOut() As Double, ByRef QijOut(,) As Double)
        ReDim BasePMi(NumTimes)
        ReDim QiOut(NumTimes)
        ReDim QijOut(NumTimes, NumTimes)
        ReDim PMiOut(NumTimes)
        Dim J, K As Integer
        Dim Y As Integer
        Dim I As Integer

        For J = 1 To NumTimes
            For K = 1 To TimeColumn.NumValues
                ' Example: knots (0.5, 1.0) with probabilities (0.1, 0.3) give 0.1 at time 0.3 and
                ' 0.3 at time 0.7. A time beyond the last knot keeps PMi 0.
                If Times(J) <= TimeColumn.Values(K) Then
                    PMiOut(J) = ProbColumn.Values(K)
                    BasePMi(J) = PMiOut(J)
                    Exit For
                End If
            Next
        Next
        For Y = 1 To NumTimes
            QiOut(Y) = 1 - PMiOut(Y)
        Next

        For I = 1 To NumTimes
            For J = 1 To NumTimes
                If I = J Then
                    QijOut(I, J) = QiOut(I)
                Else
                    QijOut(I, J) = QiOut(I) * QiOut(J)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' PMi runs linearly from FirstP at time 0 to LastP at time 1, and Qij uses the product rule.
    ''' </summary>
    Private Sub BuildLinearQuantities(ByVal NumTimes As Integer, ByRef Times() As Double, ByRef FirstP As Double, ByRef LastP As Double, ByRef BasePMi() As Double, ByRef PMiOut() As Double, ByRef QiOut() As Double, ByRef QijOut(,) As Double)
        ReDim BasePMi(NumTimes)
        ReDim QiOut(NumTimes)
        ReDim QijOut(NumTimes, NumTimes)
        ReDim PMiOut(NumTimes)
        Dim Intercept, Slope As Double
        Dim I, J As Integer

        ' The equal case gives the same constant the line would give with slope 0.
        If LastP <> FirstP Then
            Slope = (LastP - FirstP) / (1 - 0)
            ' Intercept equals FirstP. Example: FirstP 0.1 and LastP 0.3 give PMi 0.2 at time 0.5.
            Intercept = LastP - Slope * 1
            For I = 1 To NumTimes
                BasePMi(I) = Intercept + Slope * Times(I)
                PMiOut(I) = BasePMi(I)
            Next
        Else
            For I = 1 To NumTimes
                BasePMi(I) = LastP
                PMiOut(I) = LastP
            Next
        End If

        For I = 1 To NumTimes
            QiOut(I) = (1 - PMiOut(I)) / (1 - 0)
        Next

        For I = 1 To NumTimes
            For J = 1 To NumTimes
                If I = J Then
                    QijOut(I, J) = QiOut(I)
                Else
                    QijOut(I, J) = QiOut(I) * QiOut(J)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Same straight-line PMi as BuildLinearQuantities, but each pair weight is the Qi of the later
    ''' index, as in BuildPairwiseQuantities.
    ''' </summary>
    Private Sub BuildLinearMatrixQuantities(ByVal NumTimes As Integer, ByRef Times() As Double, ByRef FirstP As Double, ByRef LastP As Double, ByRef BasePMi() As Double, ByRef PMiOut() As Double, ByRef QiOut() As Double, ByRef QijOut(,) As Double)
        ReDim BasePMi(NumTimes)
        ReDim QiOut(NumTimes)
        ReDim QijOut(NumTimes, NumTimes)
        ReDim PMiOut(NumTimes)
        Dim Intercept, Slope As Double
        Dim I, J, IL As Integer

        If LastP <> FirstP Then
            Slope = (LastP - FirstP) / (1 - 0)
            Intercept = LastP - Slope * 1
            For I = 1 To NumTimes
                BasePMi(I) = Intercept + Slope * Times(I)
                PMiOut(I) = BasePMi(I)
            Next
        Else
            For I = 1 To NumTimes
                BasePMi(I) = LastP
                PMiOut(I) = LastP
            Next
        End If

        For I = 1 To NumTimes
            QiOut(I) = (1 - PMiOut(I)) / (1 - 0)
        Next

        For I = 1 To NumTimes
            For J = 1 To NumTimes
                ' Example: Qi (0.9, 0.8) gives 0.8 at (1,2), at (2,1) and at (2,2).
                IL = MathHelper.Max2(I, J)
                QijOut(I, J) = QiOut(IL)
            Next
        Next
    End Sub

End Module
