' Computes the power of each treatment group's two-proportion comparison against group 1, and
' searches for sample sizes that reach a target power. CalcPairPower lays the per-set settings out
' per group and adjusts alpha. It then picks a normal approximation or an exact routine and stores
' group I's power in PowerCalc(I). RunPowerSearch expands the sets into groups and works on TempV,
' taken from inCD.Clone(). In each search mode it loops: propose a size with NextSampleSize,
' compute power, then let PowerSearchStep.UpdateBoundsFromParms narrow the bracket. Afterwards it
' rebuilds P, Gcnt and SetLab and assigns inCD from TempV.Clone().
Partial Module GroupPowerCalculator

    Private Sub CalcPairPower(ByRef I As Integer, ByRef inCntlProp As WinRatioTypes.MCcntlPropType, ByRef inCD As WinRatioTypes.MCcntlPropDetailType)
        Dim NewDelta, ZCrit, ZDelta As Double
        Dim Rv As Double
        Dim R As WinRatioTypes.PassP2CType
        Dim Power As Double
        Dim NewBeta As Double
        Dim p2 As Double
        Dim N1 As Double
        Dim N2 As Double
        Dim VarPooled, VarA, VarU As Double
        Dim Delta As Double

        With inCD

            ' N holds only this pair's total, so any total a caller built up over all groups is
            ' replaced here.
            .N = .Ni(1) + .Ni(I)

            ' Entry 0 is an empty placeholder, so W + 1 gives index 1 for set 5. MaxSets above 15
            ' would run past the 12 entries.
            Dim SetLab() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
            Dim SetInd As Integer = 0
            ' ReDim without Preserve clears these arrays, so they are rebuilt from the set arrays
            ' on every call.
            ReDim .P(.NumGroups)
            ReDim .Gcnt(.NumGroups)
            ReDim .SetLab(.NumGroups)
            Dim W As Integer = -1
            ' Sets start at index 5, and each set expands into NGroups(j) consecutive groups
            ' sharing PSet(j). For example, NGroups(5)=1 and NGroups(6)=2 give P(1)=PSet(5) and
            ' P(2)=P(3)=PSet(6).
            For j = 5 To .MaxSets
                W = W + 1
                If .NGroups(j) > 1 Then _
                .MultipleTreatmentSets = .MultipleTreatmentSets + 1
                For k = 1 To .NGroups(j)
                    SetInd = SetInd + 1
                    .P(SetInd) = .PSet(j)
                    .SetLab(SetInd) = SetLab(W + 1)
                    If .NGroups(j) > 1 Then .SetLab(SetInd) = .SetLab(SetInd) & I.ToString
                    .Gcnt(SetInd) = .NGroups(j)
                Next k
            Next j

            ' Option 0 keeps alpha, 1 divides by the NumGroups - 1 comparisons against group 1,
            ' and 2 divides by a user count. With alpha 0.05 and 3 groups, option 1 gives 0.025.
            ' Any other option value leaves AdjAlpha as it was.
            Select Case inCntlProp.BonferroniOption
                Case 0
                    inCntlProp.AdjAlpha = .Alpha
                Case 1
                    inCntlProp.AdjAlpha = .Alpha / (.NumGroups - 1)
                Case 2
                    inCntlProp.AdjAlpha = .Alpha / inCntlProp.BonferroniValue
            End Select
            .AdjAlpha = inCntlProp.AdjAlpha

            ZCrit = DistributionFunctions.InverseNormalNewtonRefined(inCntlProp.AdjAlpha / .Sides)
            ' Worked case: with AdjAlpha 0.05, Sides 2 and AltHypo 3, NewBeta is 0.025. Taking the
            ' absolute value of its quantile makes ZDelta non-negative whatever sign the routine
            ' returns.
            Select Case inCntlProp.AltHypo
                Case 1
                    NewBeta = .AdjAlpha
                Case 2
                    NewBeta = 1 - .AdjAlpha
                Case 3
                    NewBeta = .AdjAlpha / .Sides
            End Select
            ZDelta = DistributionFunctions.InverseNormalNewtonRefined(NewBeta)
            ZDelta = Math.Abs(ZDelta)
            ' Naming crosses groups here: p2 and N1 belong to group 1, the control, while p1 and
            ' N2 belong to group I.
            p2 = .P(1)
            Dim p1 As Double = .P(I)
            N1 = .Ni(1)
            N2 = .Ni(I)
            ' Mean of the reciprocal sizes, used only as the correction term scaled by Rv. N1 = N2
            ' = 50 gives 0.02.
            VarPooled = (1 / N2 + 1 / N1) / 2
            ' -1.7E+308 marks power as not computed, and stays in PowerCalc(I) if no branch below
            ' sets it.
            Power = -1.7E+308
            NewDelta = -1.7E+308
            ' The approximation is used when either group exceeds MaxNExactPower or when
            ' approximation is forced or requested. Otherwise the exact path runs.
            If (inCntlProp.MaxNExactPower < N2 Or inCntlProp.MaxNExactPower < N1) Or inCntlProp.ForceApprox Or inCntlProp.CalcApproxPower Then
                ' The flag records only a size-driven switch, not one the user asked for with
                ' CalcApproxPower.
                If ((inCntlProp.CalcApproxPower = 0) And ((inCntlProp.MaxNExactPower < N2) Or (inCntlProp.MaxNExactPower < N1))) Then inCntlProp.ApproxUsedForExact = 1
                ' The test families differ in three ways: the null SE uses a pooled proportion (1,
                ' 6, 7, 0, 3, 5) or the unpooled one (2, 4); Rv switches on the correction term
                ' (0, 3, 4); and test 5 inflates both SEs.
                Select Case inCntlProp.WhichTest
                    Case 1, 6, 7
                        ' Each proportion is weighted by its own group size. N1=100, p2=0.3, N2=50
                        ' and p1=0.5 give (30+25)/150 ≈ 0.367.
                        Dim AvgP As Double = (N1 * p2 + N2 * p1) / (N1 + N2)
                        VarA = PowerCalculator24.ComputeStandardError2(AvgP, AvgP, N2, N1, -1.0#)
                        VarU = PowerCalculator24.ComputeStandardError2(p1, p2, N2, N1, -1.0#)
                        Delta = p1 - p2
                        Rv = 0
                    Case 2
                        VarA = PowerCalculator24.ComputeStandardError2(p1, p2, N2, N1, -1.0#)
                        VarU = PowerCalculator24.ComputeStandardError2(p1, p2, N2, N1, -1.0#)
                        Delta = p1 - p2
                        Rv = 0
                    Case 0, 3
                        Dim AvgP As Double = (N1 * p2 + N2 * p1) / (N1 + N2)
                        VarA = PowerCalculator24.ComputeStandardError2(AvgP, AvgP, N2, N1, -1.0#)
                        VarU = PowerCalculator24.ComputeStandardError2(p1, p2, N2, N1, -1.0#)
                        Delta = p1 - p2
                        Rv = 1
                    Case 4
                        VarA = PowerCalculator24.ComputeStandardError2(p1, p2, N2, N1, -1.0#)
                        VarU = PowerCalculator24.ComputeStandardError2(p1, p2, N2, N1, -1.0#)
                        Delta = p1 - p2
                        Rv = 1
                    Case 5
                        Dim AvgP As Double = (N1 * p2 + N2 * p1) / (N1 + N2)
                        VarA = PowerCalculator24.ComputeStandardError2(AvgP, AvgP, N2, N1, -1.0#)
                        ' Inflates the SE by sqrt(N/(N-1)). A total of 100 gives about 1.005.
                        VarA *= Math.Sqrt((N2 + N1) / (N2 + N1 - 1))
                        VarU = PowerCalculator24.ComputeStandardError2(p1, p2, N2, N1, -1.0#)
                        VarU *= Math.Sqrt((N2 + N1) / (N2 + N1 - 1))
                        Delta = p1 - p2
                        Rv = 0
                    Case Else
                        Rv = 0
                End Select
                ' AltHypo 1 takes the lower tail, 2 the mirrored upper tail, and anything else the
                ' sum of both. For example, Delta 0.2, VarA = VarU = 0.1, ZDelta 1.96 and Rv 0
                ' give Z1 = (0.2 - 0.196)/0.1 = 0.04.
                Select Case inCntlProp.AltHypo
                    Case 1
                        Dim Z1 As Double = (Delta - Rv * VarPooled - ZDelta * VarA) / VarU
                        Power = DistributionFunctions.NormalCdf2(Z1)
                    Case 2
                        Dim Z1 As Double = (Delta + Rv * VarPooled + ZDelta * VarA) / VarU
                        Power = 1 - DistributionFunctions.NormalCdf2(Z1)
                    Case Else
                        Dim Z1 As Double = (Delta - Rv * VarPooled - ZDelta * VarA) / VarU
                        Power = DistributionFunctions.NormalCdf2(Z1) + 1 - DistributionFunctions.NormalCdf2((Delta + Rv * VarPooled + ZDelta * VarA) / VarU)
                End Select
                .PowerCalc(I) = Power
            Else
                ' The exact path runs only when the first test entry is active; otherwise power
                ' stays at the sentinel.
                If inCntlProp.T(0).Active <> 0 Then
                    Select Case inCntlProp.AltHypo
                        Case 1
                            Call ExactTestMath.ComputeExactPValue(CInt(N2), CInt(N1), p1, p2, .AdjAlpha, Power)
                        Case 2
                            ' Swapping which group is passed first lets the same one-sided routine
                            ' handle the opposite direction.
                            Call ExactTestMath.ComputeExactPValue(CInt(N1), CInt(N2), p2, p1, .AdjAlpha, Power)
                        Case Else
                            R.N1 = N2
                            R.N2 = N1
                            R.P1 = p1
                            R.P2 = p2
                            R.TargetAlpha = .AdjAlpha
                            R.ID = 1
                            Call PowerCalculator24.ComputeOverallPower(R)
                            NewDelta = 1 - R.Power
                            Power = R.Power
                    End Select
                    .PowerCalc(I) = Power
                Else
                    Power = -1.7E+308
                    NewDelta = -1.7E+308
                    .PowerCalc(I) = Power
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Returns the sentinel unless both sizes are at least 1, both proportions lie strictly between
    ''' 0 and 1, and the unpooled SE is positive. Otherwise power is NormalCdf2(|p1 - p0d|/SE +
    ''' Zcrit). For p1=0.5, p0d=0.3 and n=50 each, the variance is 0.0092, the SE is about 0.0959
    ''' and the ratio is about 2.085.
    ''' </summary>
    Private Sub ApproximateTwoProportionPower(ByVal p1 As Double, ByVal p0d As Double, ByVal VarP As Double, ByVal n2 As Double, ByVal n1 As Double, ByVal Ratio As Double, ByVal Sides As Integer, ByRef Power As Double)
        Dim Zcrit As Double
        Dim VarA, Z1 As Double
        Zcrit = DistributionFunctions.InverseNormalNewtonRefined(VarP / (Ratio * (Sides - 1)))
        Power = -1.7E+308
        If n2 >= 1 And n1 >= 1 Then
            If 0 < p1 AndAlso p1 < 1.0 AndAlso 0 < p0d AndAlso p0d < 1.0 Then
                VarA = p1 * (1 - p1) / n2 + p0d * (1 - p0d) / n1
                VarA = Math.Sqrt(Math.Abs(VarA))
                If VarA > 0 Then
                    Z1 = (Math.Abs(p1 - p0d) / VarA) + Zcrit
                    Power = DistributionFunctions.NormalCdf2(Z1)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Nsearch selects the mode: 0 gives equal sizes via NBase, 1 searches one shared treatment
    ''' size with the control at NBase, 2 scales NBase by each group's ratio, 3 searches each
    ''' treatment size separately, and 4 runs the ratio search and then per-group searches from its
    ''' NBase.
    ''' </summary>
    Private Sub RunPowerSearch(ByRef DesignNumberArg As Double, ByRef inCntlProp As WinRatioTypes.MCcntlPropType, ByRef inCD As WinRatioTypes.MCcntlPropDetailType, ByRef PSAFW As Pass2023.PanelFrm)
        Dim LP As WinRatioTypes.MALoopParmsType
        Dim LP1 As WinRatioTypes.MALoopParmsType
        Dim LP2 As WinRatioTypes.MALoopParmsType
        Dim LP3() As WinRatioTypes.MALoopParmsType
        Dim i1 As Integer
        Dim TempNBase As Double
        ' NumGroups is recounted as the sum of NGroups over sets 5 to MaxSets, so all arrays below
        ' are sized from it.
        inCD.NumGroups = 0
        For j = 5 To inCD.MaxSets
            If inCD.NGroups(j) >= 1 Then inCD.NumGroups = inCD.NumGroups + inCD.NGroups(j)
        Next j
        Dim Indx As Integer = 0
        ReDim inCD.P(inCD.NumGroups)
        ReDim inCD.ARatio(inCD.NumGroups)
        ReDim inCD.Gcnt(inCD.NumGroups)
        ReDim inCD.SetLab(inCD.NumGroups)
        Dim SetNo As Integer = -1
        For j = 5 To inCD.MaxSets
            SetNo = SetNo + 1
            If inCD.NGroups(j) > 1 Then _
            inCD.MultipleTreatmentSets = inCD.MultipleTreatmentSets + 1
            ' In this pass Gcnt is set only on a set's first group, and SetLab temporarily holds
            ' the set number. Both are rebuilt for every group after the search.
            For k = 1 To inCD.NGroups(j)
                Indx = Indx + 1
                inCD.P(Indx) = inCD.PSet(j)
                inCD.ARatio(Indx) = inCD.MultSet(j)
                inCD.SetLab(Indx) = SetNo.ToString
                If k = 1 Then inCD.Gcnt(Indx) = inCD.NGroups(j)
            Next k
        Next j
        ReDim inCD.Ni(inCD.NumGroups)
        ReDim inCD.Nc(inCD.NumGroups)
        Dim TempV As WinRatioTypes.MCcntlPropDetailType
        ' All trial sizes are written into TempV, and inCD is reassigned only at the end.
        TempV = CType(inCD.Clone(), WinRatioTypes.MCcntlPropDetailType)

        Select Case TempV.Nsearch

            Case 0 'NBase
                Call FormLauncher.ClampSampleSize(DesignNumberArg)
                ' Forcing every ratio to 1 makes this mode size all groups alike from NBase.
                For j = 1 To TempV.NumGroups
                    TempV.ARatio(j) = 1
                Next j

                ReDim TempV.PowerCalc(TempV.NumGroups)

                ' InputPower is set once per mode (0 here, -1 in modes 1 and 3, 1 in modes 2 and
                ' 4) and is not changed inside the loops.
                TempV.InputPower = 0
                LP.InitDefaults()
                ' NextSampleSize picks the next trial from iter, Lower and Upper. CalcGroupPower
                ' fills PowerCalc, FindMinPower keeps the weakest group's power in MinPower, and
                ' UpdateBoundsFromParms narrows the bracket until it closes or Finish is set.
                Do
                    Call NextSampleSize(LP.iter, LP.Lower, LP.Upper, TempV.NBase)

                    Call CalcGroupPower(inCntlProp, TempV)

                    Call FindMinPower(TempV.PowerCalc, TempV.NumGroups, LP.MinPower)

                    LP.ParmDbl = TempV.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(TempV.Power, LP, DesignNumberArg, PSAFW)

                Loop Until LP.Lower = LP.Upper Or LP.Finish
            Case 1 'N
                Call FormLauncher.ClampSampleSize(DesignNumberArg)

                ReDim TempV.PowerCalc(TempV.NumGroups)

                TempV.InputPower = -1
                LP1.InitDefaults()
                TempNBase = 0
                Do
                    ' The trial goes into TempNBase, the shared treatment size, while the control
                    ' keeps NBase.
                    Call NextSampleSize(LP1.iter, LP1.Lower, LP1.Upper, TempNBase)
                    For i = 1 To TempV.NumGroups
                        If i = 1 Then
                            ' Every Nc carries the control size and every Ni after the first
                            ' carries the trial. With NBase 100, a trial of 60 and 3 groups, N =
                            ' 220.
                            TempV.Nc(1) = TempV.NBase
                            TempV.Ni(1) = TempV.NBase
                            TempV.N = TempV.NBase
                        Else
                            TempV.Nc(i) = TempV.NBase
                            TempV.Ni(i) = TempNBase
                            TempV.N = TempV.N + TempV.Ni(i)
                        End If
                    Next i

                    Call CalcGroupPower(inCntlProp, TempV)

                    Call FindMinPower(TempV.PowerCalc, TempV.NumGroups, LP1.MinPower)
                    LP1.ParmDbl = TempNBase
                    Call PowerSearchStep.UpdateBoundsFromParms(TempV.Power, LP1, DesignNumberArg, PSAFW)

                Loop Until LP1.Lower = LP1.Upper Or LP1.Finish
            Case 2 'R 
                Call FormLauncher.ClampSampleSize(DesignNumberArg)
                ReDim TempV.PowerCalc(TempV.NumGroups)

                TempV.InputPower = 1
                LP2.InitDefaults()
                Do
                    Call NextSampleSize(LP2.iter, LP2.Lower, LP2.Upper, TempV.NBase)
                    TempV.N = 0
                    For i = 1 To TempV.NumGroups
                        TempV.Nc(i) = TempV.Nc(1)
                        ' Each group's size is the trial NBase times its set's ratio from MultSet.
                        ' NBase 80 and ratio 1.5 give 120.
                        TempV.Ni(i) = MathHelper.AbsValue(TempV.NBase * TempV.ARatio(i))
                        TempV.N = TempV.N + TempV.Ni(i)
                    Next i

                    Call CalcGroupPower(inCntlProp, TempV)
                    Call FindMinPower(TempV.PowerCalc, TempV.NumGroups, LP2.MinPower)

                    LP2.ParmDbl = TempV.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(TempV.Power, LP2, DesignNumberArg, PSAFW)

                Loop Until LP2.Lower = LP2.Upper Or LP2.Finish
            Case 3 'N1
                Call FormLauncher.ClampSampleSize(DesignNumberArg)

                ReDim TempV.PowerCalc(TempV.NumGroups)

                TempV.InputPower = -1
                ' There is one bracket per group. Slot 1 is never searched because the loop starts
                ' at group 2.
                ReDim LP3(TempV.NumGroups)
                For k = 1 To TempV.NumGroups
                    LP3(k).InitDefaults()
                Next k
                ReDim TempV.PowerCalc(TempV.NumGroups)

                ' Groups are searched one after another. Each uses CalcPairPower, which sets only
                ' PowerCalc(i1) and resets N to that pair's total.
                For i1 = 2 To TempV.NumGroups
                    Do
                        If i1 = 2 Then
                            TempV.Nc(1) = TempV.NBase
                            TempV.Ni(1) = TempV.NBase
                            TempV.N = TempV.NBase
                        End If

                        Call NextSampleSize(LP3(i1).iter, LP3(i1).Lower, LP3(i1).Upper, LP3(i1).TrialNt)
                        TempV.Nc(i1) = TempV.NBase
                        TempV.Ni(i1) = LP3(i1).TrialNt
                        TempV.N = TempV.N + TempV.Ni(i1)

                        Call CalcPairPower(i1, inCntlProp, TempV)

                        ' MinPower here is just this pair's power, since only one comparison is
                        ' evaluated per trial.
                        LP3(i1).MinPower = TempV.PowerCalc(i1)
                        LP3(i1).ParmDbl = LP3(i1).TrialNt
                        Call PowerSearchStep.UpdateBoundsFromParms(TempV.Power, LP3(i1), DesignNumberArg, PSAFW)
                    Loop Until LP3(i1).Lower = LP3(i1).Upper Or LP3(i1).Finish
                Next i1
                Dim TempMinPower As Double = 1
                For j = 2 To TempV.NumGroups
                    If TempV.PowerCalc(j) < TempMinPower Then TempMinPower = TempV.PowerCalc(j)
                Next j
            Case 4 'R1
                Call FormLauncher.ClampSampleSize(DesignNumberArg)
                ReDim TempV.PowerCalc(TempV.NumGroups)

                TempV.InputPower = 1
                LP.InitDefaults()

                Do
                    Call NextSampleSize(LP.iter, LP.Lower, LP.Upper, TempV.NBase)
                    TempV.N = 0
                    For i = 1 To TempV.NumGroups
                        TempV.Nc(i) = TempV.Nc(1)
                        TempV.Ni(i) = MathHelper.AbsValue(TempV.NBase * TempV.ARatio(i))
                        TempV.N = TempV.N + TempV.Ni(i)
                    Next i

                    Call CalcGroupPower(inCntlProp, TempV)
                    Call FindMinPower(TempV.PowerCalc, TempV.NumGroups, LP.MinPower)

                    LP.ParmDbl = TempV.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(TempV.Power, LP, DesignNumberArg, PSAFW)

                Loop Until LP.Lower = LP.Upper Or LP.Finish
                Dim TempBase As Double = TempV.NBase
                Call FormLauncher.ClampSampleSize(DesignNumberArg)


                ReDim TempV.PowerCalc(TempV.NumGroups)
                TempV.InputPower = -1
                ReDim LP3(TempV.NumGroups)
                For k = 1 To TempV.NumGroups
                    LP3(k).InitDefaults()
                Next k
                ReDim TempV.PowerCalc(TempV.NumGroups)

                ' Second phase: the control size is fixed from the NBase found above times
                ' ARatio(1), and each treatment size gets its own bracket. NBase 90 with ratio 1
                ' gives a control of 90.
                For i1 = 2 To TempV.NumGroups
                    Do
                        ' The control is reset every iteration so that N restarts from the control
                        ' size before the trial is added.
                        TempV.Nc(1) = TempV.NBase * TempV.ARatio(1)
                        TempV.Ni(1) = TempV.Nc(1)
                        TempV.N = TempV.Nc(1)
                        Call NextSampleSize(LP3(i1).iter, LP3(i1).Lower, LP3(i1).Upper, LP3(i1).TrialNt)
                        TempV.Nc(i1) = TempV.Nc(1)
                        TempV.Ni(i1) = LP3(i1).TrialNt
                        TempV.N = TempV.N + TempV.Ni(i1)

                        Call CalcPairPower(i1, inCntlProp, TempV)

                        LP3(i1).MinPower = TempV.PowerCalc(i1)
                        LP3(i1).ParmDbl = LP3(i1).TrialNt
                        Call PowerSearchStep.UpdateBoundsFromParms(TempV.Power, LP3(i1), DesignNumberArg, PSAFW)
                    Loop Until LP3(i1).Lower = LP3(i1).Upper Or LP3(i1).Finish
                Next i1
                Dim TempMinPower As Double = 1
                For j = 2 To TempV.NumGroups
                    If TempV.PowerCalc(j) < TempMinPower Then TempMinPower = TempV.PowerCalc(j)
                Next j
        End Select

        ' After any mode, P, Gcnt and labels are rebuilt for every group. Here the suffix uses k,
        ' so a set with 3 groups gets labels ending in 1, 2 and 3.
        Dim SetLab() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        Dim SetInd As Integer = 0
        ReDim TempV.P(TempV.NumGroups)
        ReDim TempV.Gcnt(TempV.NumGroups)
        ReDim TempV.SetLab(TempV.NumGroups)
        Dim W As Integer = -1
        For j = 5 To TempV.MaxSets

            W = W + 1
            If TempV.NGroups(j) > 1 Then _
            TempV.MultipleTreatmentSets = TempV.MultipleTreatmentSets + 1
            For k = 1 To TempV.NGroups(j)
                SetInd = SetInd + 1
                TempV.P(SetInd) = TempV.PSet(j)
                TempV.SetLab(SetInd) = SetLab(W + 1)
                If TempV.NGroups(j) > 1 Then TempV.SetLab(SetInd) = TempV.SetLab(SetInd) & k.ToString
                TempV.Gcnt(SetInd) = TempV.NGroups(j)
            Next k
        Next j
        ' inCD is ByRef, so the caller receives TempV's sizes, powers and labels through this
        ' assignment.
        inCD = CType(TempV.Clone(), WinRatioTypes.MCcntlPropDetailType)
    End Sub
End Module
