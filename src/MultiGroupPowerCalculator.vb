' Computes normal-approximation power for comparing each group's proportion against group 1.
' LoadDetailFromMatrix fills a detail record from one column of a parameter matrix. The compute
' routines first expand the per-set proportions into per-group arrays and divide alpha across the
' comparisons. They then derive an absolute critical z. For each comparison they combine the bound
' proportions from PowerCalculator24 into a standardized cut point and pass it to
' DistributionFunctions.NormalCdf2. The value -1.7E+308 marks a result that the approximation did
' not produce, and it appears in detail.PowerCalc whenever the exact-power path applies instead.
Partial Module MultiGroupPowerCalculator
    ''' <summary>
    ''' Unpacks one column of a 1-based parameter matrix into detail. The counts are returned as 0
    ''' and both results as the -1.7E+308 "no value" marker, so the caller starts from a clean
    ''' slate.
    ''' </summary>
    Private Sub LoadDetailFromMatrix(ByRef count1 As Integer, ByRef count2 As Integer, ByRef column As Integer, ByRef result1 As Double, ByRef result2 As Double, ByRef detail As WinRatioTypes.MCcntlPropDetailType, ByRef data As Double(,))
        count1 = 0
        count2 = 0
        result1 = -1.7E+308
        result2 = -1.7E+308
        ' The row layout is fixed: 1 Power, 2 Alpha, 3 N, 4 NBase, 16 R0, and rows 5 through
        ' MaxSets hold the per-set proportions.
        detail.Power = data(1, column)
        detail.Alpha = data(2, column)
        detail.N = data(3, column)
        detail.NBase = data(4, column)
        detail.R0 = data(16, column)
        '
        detail.PSet = New Double(detail.MaxSets) {}
        'This is for the arrays copied all sets of P
        For c As Integer = 5 To detail.MaxSets
            ' PSet keeps the row number as its index, so PSet(0) to PSet(4) stay 0. If MaxSets
            ' reaches 16, PSet(16) receives the same value as R0.
            detail.PSet(c) = data(c, column)
        Next
    End Sub

    ''' <summary>
    ''' Needs detail.PSet and detail.NGroups filled first. It writes P, SetLab, Gcnt, N, AdjAlpha
    ''' and PowerCalc for every group. Each group j from 2 onward is compared with group 1, and the
    ''' approximate result goes into PowerCalc(j).
    ''' </summary>
    Private Sub ComputeGroupPower(ByRef ctrl As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)
        'detail.NumGroups is assigned here because
        'it changes while entering in specific procedure
        Call LayoutBuilder5.ComputeGroupSizes(5, detail)

        ' N is rebuilt as the sum of the group sizes just computed, so any N loaded from the
        ' matrix is replaced.
        detail.N = 0.0
        For i As Integer = 1 To detail.NumGroups
            detail.N = detail.N + detail.Ni(i)
        Next i

        Dim Bsz As Double
        Dim j As Integer
        Dim k As Integer
        Dim a1 As Double
        Dim a2 As Double
        Dim z As Double
        Dim z_adj As Double
        Dim NCutWP As Double
        Dim NCutBP As Double
        Dim CutNo As Double
        Dim VarEpsCon As Double
        Dim NNW As Integer
        Dim MyDelta As Double
        Dim P1 As Double
        Dim P2 As Double
        Dim PB1 As Double
        Dim PB2 As Double
        Dim NN1 As Double
        Dim NN2 As Double

        Dim MVL As Integer
        Dim PMCaptionArray As String() = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        ''
        MVL = 0

        ReDim detail.P(detail.NumGroups)
        ReDim detail.Gcnt(detail.NumGroups)
        ReDim detail.SetLab(detail.NumGroups)

        ' setOffset is j - 5, so set 5 takes caption 1, set 6 caption 2, and so on. A set with more
        ' than one group gets the group number appended, e.g. caption + "1", caption + "2".
        Dim setOffset As Integer = -1
        ' Example: NGroups(5)=1 and NGroups(6)=2 give P(1)=PSet(5) and P(2)=P(3)=PSet(6). The
        ' labels are caption 1, caption 2 & "1" and caption 2 & "2", and Gcnt is 1, 2, 2. The
        ' NGroups total must not exceed NumGroups, and MaxSets must stay at or below 15 or the
        ' caption index runs past the array.
        For j = 5 To detail.MaxSets
            setOffset += 1
            ' The counter is only incremented and never reset here, so its starting value comes
            ' from the caller.
            If (detail.NGroups(j) > 1) Then detail.MultipleTreatmentSets += 1
            For k = 1 To detail.NGroups(j)
                MVL += 1
                detail.P(MVL) = detail.PSet(j)
                detail.SetLab(MVL) = PMCaptionArray(setOffset + 1)
                If detail.NGroups(j) > 1 Then
                    detail.SetLab(MVL) &= k.ToString
                End If
                detail.Gcnt(MVL) = detail.NGroups(j)
            Next k
        Next j

        ReDim detail.PowerCalc(detail.NumGroups)

        ' Option 1 divides alpha by the number of comparisons with group 1. Example: alpha 0.05
        ' with 4 groups gives 0.05/3 ≈ 0.0167. Option 2 divides by a user-supplied count. Any
        ' other option leaves ctrl.AdjAlpha as it was.
        Select Case ctrl.BonferroniOption
            Case 0
                ctrl.AdjAlpha = detail.Alpha
            Case 1
                ctrl.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
            Case 2
                ctrl.AdjAlpha = detail.Alpha / ctrl.BonferroniValue
        End Select

        detail.AdjAlpha = ctrl.AdjAlpha

        a1 = ctrl.AdjAlpha / detail.Sides
        z = DistributionFunctions.InverseNormalNewtonRefined(a1)

        ' Case 2 uses the upper tail area 1 - alpha. After the absolute value, it yields the same
        ' cut as case 1 whenever the inverse is symmetric about 0.5. Case 3 splits alpha across
        ' detail.Sides. An AltHypo outside 1 to 3 leaves a2 at 0.
        Select Case ctrl.AltHypo
            Case 1
                a2 = detail.AdjAlpha
            Case 2
                a2 = 1.0 - detail.AdjAlpha
            Case 3
                a2 = detail.AdjAlpha / detail.Sides
        End Select
        'a2--alpha adjusted for power calculation depending on the type of test
        'Find the cut point for the alternative power equation (z_adj)...
        z_adj = DistributionFunctions.InverseNormalNewtonRefined(a2)
        'Force power to increase as the absolute value of z_adj increases.
        z_adj = Math.Abs(z_adj)
        '-----------------------------------------------------------------------------------
        'LOOP FOR J
        '------------------------------------------------------------------------------------
        For j = 2 To detail.NumGroups

            ' Group 1 is the reference and is never compared with itself, so PowerCalc(1) keeps
            ' the 0 left by ReDim.
            P1 = detail.P(1)
            P2 = detail.P(j)
            MyDelta = detail.R0
            NNW = 0
            NN1 = detail.Ni(1)
            NN2 = detail.Ni(j)
            ' Example: n1=50 and n2=25 give 0.5*(0.04+0.02)=0.03. Bsz is only ever multiplied by
            ' VarEpsCon, which is set to 0.0, so it does not change the result.
            Bsz = 0.5 * (1.0 / NN2 + 1.0 / NN1)

            ' The approximation runs when either group exceeds MaxNExactPower, or when ForceApprox
            ' or CalcApproxPower is nonzero. Otherwise this routine produces no value for group j.
            If (ctrl.MaxNExactPower < NN2 Or ctrl.MaxNExactPower < NN1 Or ctrl.ForceApprox Or ctrl.CalcApproxPower) Then

                If ((ctrl.CalcApproxPower = 0) And (ctrl.MaxNExactPower < NN2 Or ctrl.MaxNExactPower < NN1)) Then
                    ' Records that the approximation was used only because a sample size was too
                    ' large for exact power, not because it was requested.
                    ctrl.ApproxUsedForExact = 1
                End If

                MVL = ctrl.WhichTest

                ' PB1 and PB2 are read only after this call, so their values come from it, with
                ' PB1 paired with group j and PB2 with group 1.
                Call PowerCalculator24.SolveOddsRatioBounds(2, NN2, NN1, P2, P1, MyDelta, PB1, PB2)

                NCutBP = PowerCalculator24.ComputeLogOddsStdError(PB1, PB2, NN2, NN1)
                NCutWP = PowerCalculator24.ComputeLogOddsStdError(P2, P1, NN2, NN1)
                ' Both PB values must lie strictly between 0 and 1 or a denominator is zero.
                ' Example: P2=0.3, P1=0.2, PB1=PB2=0.25 give 0.05/0.1875 + 0.05/0.1875 ≈ 0.533.
                CutNo = ((P2 - PB1) / (PB1 * (1.0 - PB1))) - ((P1 - PB2) / (PB2 * (1.0 - PB2)))
                'Our CutNo is X(n1,n2) from Formula (5) in
                'Zhang & Pradhan
                VarEpsCon = 0.0
                ' Test 6 scales the bound standard error by sqrt(N/(N-1)). Example: n1=n2=50 gives
                ' sqrt(100/99) ≈ 1.005. Abs keeps the root real if the total falls below 1.
                If (ctrl.WhichTest = 6) Then NCutBP = NCutBP * System.Math.Sqrt(Math.Abs((NN1 + NN2) / (NN1 + NN2 - 1.0)))

                Select Case ctrl.AltHypo

                    Case (1)
                        ' Upper alternative: the cut point moves down by z_adj bound standard
                        ' errors and is then scaled by the within-proposal standard error.
                        ' Example: CutNo 0.533, z_adj 1.645, NCutBP=NCutWP=0.2 give
                        ' (0.533-0.329)/0.2 ≈ 1.02.
                        ctrl.T(ctrl.WhichTest).PowerTrial = DistributionFunctions.NormalCdf2((CutNo - (VarEpsCon * Bsz) - z_adj * NCutBP) / NCutWP)

                        ctrl.T(ctrl.WhichTest).BetaTrial = 1.0 - ctrl.T(ctrl.WhichTest).PowerTrial
                    Case (2)

                        ' Lower alternative: the mirror-image argument is computed first as beta,
                        ' and power is taken as its complement.
                        ctrl.T(ctrl.WhichTest).BetaTrial = DistributionFunctions.NormalCdf2((CutNo + (VarEpsCon * Bsz) + z_adj * NCutBP) / NCutWP)

                        ctrl.T(ctrl.WhichTest).PowerTrial = 1.0 - ctrl.T(ctrl.WhichTest).BetaTrial
                    Case Else
                        ' Any other AltHypo adds the two one-sided tail pieces, using the same cut
                        ' in both directions.
                        ctrl.T(ctrl.WhichTest).PowerTrial = DistributionFunctions.NormalCdf2((CutNo - (VarEpsCon * Bsz) - z_adj * NCutBP) / NCutWP) + 1 - DistributionFunctions.NormalCdf2((CutNo + (VarEpsCon * Bsz) + z_adj * NCutBP) / NCutWP)

                        ctrl.T(ctrl.WhichTest).BetaTrial = 1.0 - ctrl.T(ctrl.WhichTest).PowerTrial
                End Select
                ' The approximation yields no actual alpha, so ActAlpha carries the no-value
                ' marker.
                ctrl.T(ctrl.WhichTest).ActAlpha = -1.7E+308
                ' ctrl.T(WhichTest) is overwritten on every pass, so after the loop it holds only
                ' the last group's values, while PowerCalc keeps one value per group.
                detail.PowerCalc(j) = ctrl.T(ctrl.WhichTest).PowerTrial

            Else
                ' Marks group j as not computed here, leaving exact power to be filled elsewhere.
                detail.PowerCalc(j) = -1.7E+308
            End If

        Next j

    End Sub

    ''' <summary>
    ''' Runs exactly the same steps and produces the same outputs as ComputeGroupPower, so any
    ''' change to the formulas has to be made in both.
    ''' </summary>
    Private Sub ComputeGroupPowerLegacy(ByRef ctrl As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)
        'detail.NumGroups is assigned here because
        'it changes while entering in specific procedure
        Call LayoutBuilder5.ComputeGroupSizes(5, detail)

        detail.N = 0.0
        For i As Integer = 1 To detail.NumGroups
            detail.N = detail.N + detail.Ni(i)
        Next i

        Dim Bsz As Double
        Dim j As Integer
        Dim k As Integer
        Dim a1 As Double
        Dim a2 As Double
        Dim z As Double
        Dim z_adj As Double
        Dim NCutWP As Double
        Dim NCutBP As Double
        Dim CutNo As Double
        Dim VarEpsCon As Double
        Dim NNW As Integer
        Dim MyDelta As Double
        Dim P1 As Double
        Dim P2 As Double
        Dim PB1 As Double
        Dim PB2 As Double
        Dim NN1 As Double
        Dim NN2 As Double

        Dim MVL As Integer
        Dim PMCaptionArray As String() = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        ''
        MVL = 0

        ' These arrays are resized on every call, discarding previous contents before the per-set
        ' expansion refills them.
        ReDim detail.P(detail.NumGroups)
        ReDim detail.Gcnt(detail.NumGroups)
        ReDim detail.SetLab(detail.NumGroups)

        Dim setOffset As Integer = -1
        For j = 5 To detail.MaxSets
            setOffset += 1
            If (detail.NGroups(j) > 1) Then detail.MultipleTreatmentSets += 1
            For k = 1 To detail.NGroups(j)
                MVL += 1
                detail.P(MVL) = detail.PSet(j)
                detail.SetLab(MVL) = PMCaptionArray(setOffset + 1)
                If detail.NGroups(j) > 1 Then
                    detail.SetLab(MVL) &= k.ToString
                End If
                detail.Gcnt(MVL) = detail.NGroups(j)
            Next k
        Next j

        ReDim detail.PowerCalc(detail.NumGroups)

        Select Case ctrl.BonferroniOption
            Case 0
                ctrl.AdjAlpha = detail.Alpha
            Case 1
                ctrl.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
            Case 2
                ctrl.AdjAlpha = detail.Alpha / ctrl.BonferroniValue
        End Select

        detail.AdjAlpha = ctrl.AdjAlpha

        a1 = ctrl.AdjAlpha / detail.Sides
        z = DistributionFunctions.InverseNormalNewtonRefined(a1)

        Select Case ctrl.AltHypo
            Case 1
                a2 = detail.AdjAlpha
            Case 2
                a2 = 1.0 - detail.AdjAlpha
            Case 3
                a2 = detail.AdjAlpha / detail.Sides
        End Select
        'a2--alpha adjusted for power calculation depending on the type of test
        'Find the cut point for the alternative power equation (z_adj)...
        z_adj = DistributionFunctions.InverseNormalNewtonRefined(a2)
        'Force power to increase as the absolute value of z_adj increases.
        z_adj = Math.Abs(z_adj)
        '-----------------------------------------------------------------------------------
        'LOOP FOR J
        '------------------------------------------------------------------------------------
        For j = 2 To detail.NumGroups

            P1 = detail.P(1)
            P2 = detail.P(j)
            MyDelta = detail.R0
            NNW = 0
            NN1 = detail.Ni(1)
            NN2 = detail.Ni(j)
            Bsz = 0.5 * (1.0 / NN2 + 1.0 / NN1)

            ' Same approximation-versus-exact rule as above, evaluated separately for each group.
            If (ctrl.MaxNExactPower < NN2 Or ctrl.MaxNExactPower < NN1 Or ctrl.ForceApprox Or ctrl.CalcApproxPower) Then

                If ((ctrl.CalcApproxPower = 0) And (ctrl.MaxNExactPower < NN2 Or ctrl.MaxNExactPower < NN1)) Then
                    ctrl.ApproxUsedForExact = 1
                End If

                MVL = ctrl.WhichTest

                Call PowerCalculator24.SolveOddsRatioBounds(2, NN2, NN1, P2, P1, MyDelta, PB1, PB2)

                NCutBP = PowerCalculator24.ComputeLogOddsStdError(PB1, PB2, NN2, NN1)
                NCutWP = PowerCalculator24.ComputeLogOddsStdError(P2, P1, NN2, NN1)
                CutNo = ((P2 - PB1) / (PB1 * (1.0 - PB1))) - ((P1 - PB2) / (PB2 * (1.0 - PB2)))
                'Our CutNo is X(n1,n2) from Formula (5) in
                'Zhang & Pradhan
                VarEpsCon = 0.0
                If (ctrl.WhichTest = 6) Then NCutBP = NCutBP * System.Math.Sqrt(Math.Abs((NN1 + NN2) / (NN1 + NN2 - 1.0)))

                Select Case ctrl.AltHypo

                    Case (1)
                        ctrl.T(ctrl.WhichTest).PowerTrial = DistributionFunctions.NormalCdf2((CutNo - (VarEpsCon * Bsz) - z_adj * NCutBP) / NCutWP)

                        ctrl.T(ctrl.WhichTest).BetaTrial = 1.0 - ctrl.T(ctrl.WhichTest).PowerTrial
                    Case (2)

                        ctrl.T(ctrl.WhichTest).BetaTrial = DistributionFunctions.NormalCdf2((CutNo + (VarEpsCon * Bsz) + z_adj * NCutBP) / NCutWP)

                        ctrl.T(ctrl.WhichTest).PowerTrial = 1.0 - ctrl.T(ctrl.WhichTest).BetaTrial
                    Case Else
                        ctrl.T(ctrl.WhichTest).PowerTrial = DistributionFunctions.NormalCdf2((CutNo - (VarEpsCon * Bsz) - z_adj * NCutBP) / NCutWP) + 1 - DistributionFunctions.NormalCdf2((CutNo + (VarEpsCon * Bsz) + z_adj * NCutBP) / NCutWP)

                        ctrl.T(ctrl.WhichTest).BetaTrial = 1.0 - ctrl.T(ctrl.WhichTest).PowerTrial
                End Select
                ctrl.T(ctrl.WhichTest).ActAlpha = -1.7E+308
                detail.PowerCalc(j) = ctrl.T(ctrl.WhichTest).PowerTrial

            Else
                ' The no-value marker is stored for group j when the exact path applies.
                detail.PowerCalc(j) = -1.7E+308
            End If

        Next j

    End Sub

    ''' <summary>
    ''' Computes the approximate power for a single comparison, group 1 against groupIndex. It does
    ''' not call ComputeGroupSizes or resize PowerCalc, so NumGroups, Ni and a PowerCalc with at
    ''' least groupIndex entries must already be in place.
    ''' </summary>
    Private Sub ComputePairPower(ByRef groupIndex As Integer, ByRef ctrl As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)
        ' Unlike the all-groups routines, N here is the size of just this pair.
        detail.N = detail.Ni(1) + detail.Ni(groupIndex)
        Dim j As Integer
        Dim s As Integer
        Dim TmpPwr As Double
        Dim TmpR As Double
        Dim a1 As Double
        Dim a2 As Double
        Dim z As Double
        Dim z_adj As Double
        Dim NCutWP As Double
        Dim NCutBP As Double
        Dim CutNo As Double
        Dim Sig As Double
        Dim VarEpsCon As Double
        Dim MyDelta As Double
        Dim P1 As Double
        Dim P2 As Double
        Dim PB1 As Double
        Dim PB2 As Double
        Dim NN1 As Double
        Dim NN2 As Double

        Dim MVL As Integer
        Dim PMCaptionArray As String() = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        ''
        MVL = 0

        ReDim detail.P(detail.NumGroups)
        ReDim detail.Gcnt(detail.NumGroups)
        ReDim detail.SetLab(detail.NumGroups)

        Dim setOffset As Integer = -1
        For j = 5 To detail.MaxSets
            setOffset += 1
            If (detail.NGroups(j) > 1) Then detail.MultipleTreatmentSets += 1
            For s = 1 To detail.NGroups(j)
                MVL += 1
                detail.P(MVL) = detail.PSet(j)
                detail.SetLab(MVL) = PMCaptionArray(setOffset + 1)
                If detail.NGroups(j) > 1 Then
                    detail.SetLab(MVL) &= s.ToString
                End If
                detail.Gcnt(MVL) = detail.NGroups(j)
            Next s
        Next j
        Select Case ctrl.BonferroniOption
            Case 0
                ctrl.AdjAlpha = detail.Alpha
            Case 1
                ctrl.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
            Case 2
                ctrl.AdjAlpha = detail.Alpha / ctrl.BonferroniValue
        End Select

        detail.AdjAlpha = ctrl.AdjAlpha

        'Calculate the z cutoff for the desired Type I error rate alpha..

        a1 = ctrl.AdjAlpha / detail.Sides
        z = DistributionFunctions.InverseNormalNewtonRefined(a1)

        Select Case ctrl.AltHypo

            Case (1)
                a2 = detail.AdjAlpha
            Case (2)
                a2 = 1.0 - detail.AdjAlpha
            Case (3)
                a2 = detail.AdjAlpha / detail.Sides
        End Select

        'a2 = alpha adjusted for power calculation depending on the type of test
        'Find the cut point for the alternative power equation (z_adj)...
        z_adj = DistributionFunctions.InverseNormalNewtonRefined(a2)
        'Force power to increase as the absolute value of z_adj increases.
        z_adj = Math.Abs(z_adj)
        P1 = detail.P(1)
        P2 = detail.P(groupIndex)
        MyDelta = detail.R0

        NN1 = detail.Ni(1)
        NN2 = detail.Ni(groupIndex)
        ' Sig plays the role of Bsz and likewise has no effect while VarEpsCon is 0.0.
        Sig = 0.5 * (1.0 / NN2 + 1.0 / NN1)

        ' These defaults carry the no-value marker if neither branch sets TmpPwr.
        TmpPwr = -1.7E+308
        TmpR = -1.7E+308

        'If the group sizes exceed the limit for exact power, or the approximation is requested, use the normal approximation.
        If (ctrl.MaxNExactPower < NN2 Or ctrl.MaxNExactPower < NN1 Or ctrl.ForceApprox Or ctrl.CalcApproxPower) Then

            If ((ctrl.CalcApproxPower = 0) And (ctrl.MaxNExactPower < NN2 Or ctrl.MaxNExactPower < NN1)) Then
                ctrl.ApproxUsedForExact = 1
            End If

            MVL = ctrl.WhichTest

            Call PowerCalculator24.SolveOddsRatioBounds(2, NN2, NN1, P2, P1, MyDelta, PB1, PB2)

            NCutBP = PowerCalculator24.ComputeLogOddsStdError(PB1, PB2, NN2, NN1)
            NCutWP = PowerCalculator24.ComputeLogOddsStdError(P2, P1, NN2, NN1)
            CutNo = ((P2 - PB1) / (PB1 * (1.0 - PB1))) - ((P1 - PB2) / (PB2 * (1.0 - PB2)))
            'Our CutNo is X(n1,n2) from Formula (5) in
            'Zhang & Pradhan
            VarEpsCon = 0.0
            If (ctrl.WhichTest = 6) Then
                NCutBP = NCutBP * System.Math.Sqrt(Math.Abs((NN1 + NN2) / (NN1 + NN2 - 1.0)))
            End If
            '
            Select Case ctrl.AltHypo

                Case (1)
                    TmpPwr = DistributionFunctions.NormalCdf2((CutNo - (VarEpsCon * Sig) - z_adj * NCutBP) / NCutWP)

                Case (2)
                    ' Power is taken directly as the complement of the lower-tail probability.
                    ' Unlike the all-groups routines, nothing is written into ctrl.T.
                    TmpPwr = 1.0 - DistributionFunctions.NormalCdf2((CutNo + (VarEpsCon * Sig) + z_adj * NCutBP) / NCutWP)

                Case Else
                    TmpPwr = DistributionFunctions.NormalCdf2((CutNo - (VarEpsCon * Sig) - z_adj * NCutBP) / NCutWP) + 1.0 - DistributionFunctions.NormalCdf2((CutNo + (VarEpsCon * Sig) + z_adj * NCutBP) / NCutWP)

            End Select
            ' Only this one index of PowerCalc is written, so every other group's stored power is
            ' left untouched.
            detail.PowerCalc(groupIndex) = TmpPwr

        Else

            TmpPwr = -1.7E+308
            detail.PowerCalc(groupIndex) = TmpPwr
        End If

    End Sub

End Module
