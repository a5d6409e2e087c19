Imports Pass2023
Imports GroupSequential.WinRatioTypes

Partial Module MultiGroupPower3
    'Computes for equal and unequal sample sizes across subgroups.
    Private Sub SearchSampleSize(ByRef Alpha As Double, ByRef MCparm As MCcntlPropType, ByRef Dset1 As MCcntlPropDetailType, ByRef pnlF As PanelFrm)
        ' The search state is declared without New yet has InitDefaults called on it, so it is
        ' a value type. Each search case resets it before its loop so no bounds carry over
        ' from an earlier search.
        Dim NSearchValuePair As MALoopParmsType   'will use structured type in the search loop

        'SET CONTROL AT ROW 1. MULTIPLE TREATMENTS AT ROWS 2, ...
        'MAKE COPIES OF THE DESIRED SET ARRAYS SO THAT THE ITEM IS INTEGER ALWAYS 1, 2, AND SO ON.
        Dset1.NumGroups = 0
        ' Sets are read from index 5 up to MaxSets, and each set adds its NGroups to the
        ' total. A set with NGroups of 0 or less adds nothing. For example, NGroups(5)=1 and
        ' NGroups(6)=2 give NumGroups=3.
        For lset As Integer = 5 To Dset1.MaxSets

            If Dset1.NGroups(lset) >= 1 Then
                Dset1.NumGroups = Dset1.NumGroups + Dset1.NGroups(lset)
            End If
        Next


        Dim k As New Integer
        Dim jj As New Integer
        k = 0
        ' ReDim without Preserve clears these arrays and sizes them 0..NumGroups. Groups are
        ' addressed from 1, so slot 0 is never filled here.
        ReDim Dset1.P(Dset1.NumGroups)
        ReDim Dset1.ARatio(Dset1.NumGroups)
        ReDim Dset1.Gcnt(Dset1.NumGroups)
        ReDim Dset1.SetLab(Dset1.NumGroups)
        jj = -1

        'MultipleTreatmentSets>0 when some sets have ngroup>1
        For i = 5 To Dset1.MaxSets
            ' jj counts sets from 0 (set 5 gives "0", set 6 gives "1"). Every group expanded
            ' from one set carries the same label.
            jj = jj + 1
            If Dset1.NGroups(i) > 1 Then
                Dset1.MultipleTreatmentSets = Dset1.MultipleTreatmentSets + 1
            End If
            For j = 1 To Dset1.NGroups(i)
                k = k + 1
                Dset1.P(k) = Dset1.PSet(i)
                Dset1.ARatio(k) = Dset1.MultSet(i)
                Dset1.SetLab(k) = jj.ToString
                ' Only the first group of each set records the set's group count. The other
                ' groups of that set keep the 0 left by the ReDim.
                If j = 1 Then Dset1.Gcnt(k) = Dset1.NGroups(i)
            Next j
        Next i

        ReDim Dset1.Ni(Dset1.NumGroups)
        ReDim Dset1.Nc(Dset1.NumGroups)

        'MAKE A COPY OF THE CONTROL TABLE VALUES.
        Dim ParmB As New MCcntlPropDetailType
        ' The search works on a clone. Dset1 is replaced only at the end, when the clone is
        ' copied back.
        ParmB = CType(Dset1.Clone, MCcntlPropDetailType) ' clone DSet1

        Dim PowerMinPair As New Double
        Dim Igrp As New Integer


        Select Case ParmB.Nsearch 'search for.
            Case 0  'Search for nbase in all groups
                Call FormLauncher.ClampSampleSize(Alpha)
                ' In this mode every ratio is forced to 1, so all groups are sized by the
                ' single trial value NBase. Any ratios entered for the sets are ignored.
                For J1 = 1 To ParmB.NumGroups
                    ParmB.ARatio(J1) = 1
                Next J1
                ReDim ParmB.PowerCalc(ParmB.NumGroups)   'one groups power calc, all groups one sample size
                ParmB.InputPower = 0
                NSearchValuePair.InitDefaults()
                Do
                    Call NextTrialValue(NSearchValuePair.iter, _
                       NSearchValuePair.Lower, NSearchValuePair.Upper, ParmB.NBase)
                    Call ComputeGroupPower(MCparm, ParmB)

                    ' The value reported to the search step is the weakest pairwise power over
                    ' groups 2..NumGroups. The search therefore drives the worst pair to the
                    ' target, and the other pairs end at or above it.
                    Call FindMinimumPower(ParmB.PowerCalc, ParmB.NumGroups, _
                                         NSearchValuePair.MinPower)
                    'sample size search variable ParmB.NBase
                    'minimum across pairs power value for set of sample sizes ParmB.NBase
                    NSearchValuePair.ParmDbl = ParmB.NBase
                    ' ParmDbl and MinPower are filled in before this call, so the step sees
                    ' the current trial value together with its power. The loop stops when
                    ' Lower meets Upper or when Finish is set.
                    Call PowerSearchStep.UpdateBoundsFromParms(ParmB.Power, NSearchValuePair, Alpha, pnlF)

                Loop Until NSearchValuePair.Lower = NSearchValuePair.Upper Or _
                                 NSearchValuePair.Finish
            Case 1  'search for n1 when base sample size specified but all set same
                Call FormLauncher.ClampSampleSize(Alpha)
                ReDim ParmB.PowerCalc(ParmB.NumGroups)   'one groups power calc, all groups one sample size
                ParmB.InputPower = -1    'flag that this is to be calculated here.

                NSearchValuePair.InitDefaults()
                Dim nsiz As Double = 0
                Do
                    Call NextTrialValue(NSearchValuePair.iter, _
                               NSearchValuePair.Lower, NSearchValuePair.Upper, nsiz) 'interpolate n1
                    ' The control row 1 stays at NBase, and only treatment rows 2..NumGroups
                    ' take the trial size nsiz. N totals all rows. For example, NBase=50,
                    ' NumGroups=4 and nsiz=40 give N=50+3*40=170.
                    For Igrp = 1 To ParmB.NumGroups 'initialize compute pairwise power
                        If Igrp = 1 Then
                            ParmB.Nc(1) = ParmB.NBase  'same n for all groups.
                            ParmB.Ni(1) = ParmB.NBase
                            ParmB.N = ParmB.NBase
                        Else
                            ParmB.Nc(Igrp) = ParmB.NBase
                            ParmB.Ni(Igrp) = nsiz
                            ParmB.N = ParmB.N + ParmB.Ni(Igrp)
                        End If


                    Next Igrp
                    Call ComputeGroupPower(MCparm, ParmB)

                    Call FindMinimumPower(ParmB.PowerCalc, ParmB.NumGroups, _
                                         NSearchValuePair.MinPower)

                    NSearchValuePair.ParmDbl = nsiz

                    Call PowerSearchStep.UpdateBoundsFromParms(ParmB.Power, NSearchValuePair, Alpha, pnlF)

                Loop Until NSearchValuePair.Lower = NSearchValuePair.Upper Or _
                                 NSearchValuePair.Finish

            Case 2  'search for base group1 sample size when all results are in the same ratio

                Call FormLauncher.ClampSampleSize(Alpha)
                'Case for experimental = NC, power at other combos of sample sizes N1=NC, N2 = mult*N1
                '
                ReDim ParmB.PowerCalc(ParmB.NumGroups)   'one groups power calc, all groups one sample size
                ParmB.InputPower = 1    'search for sample size value flag
                NSearchValuePair.InitDefaults()
                Do
                    Call NextTrialValue(NSearchValuePair.iter, _
                      NSearchValuePair.Lower, NSearchValuePair.Upper, ParmB.NBase) 'interpolate n1
                    ' N is accumulated inside the group loop, so it must restart at 0 on every
                    ' trial. Otherwise totals from earlier trials would pile up.
                    ParmB.N = 0 'initialize sum
                    For Igrp = 1 To ParmB.NumGroups 'initialize compute pairwise power
                        ' Every pair is sized against the control count held in Nc(1), so all
                        ' pairwise comparisons share one control size.
                        ParmB.Nc(Igrp) = ParmB.Nc(1)
                        ' Each group's size is the trial base scaled by its own ratio and made
                        ' non-negative. For example, NBase=30 with ARatio=1.5 gives Ni=45.
                        ParmB.Ni(Igrp) = MathHelper.AbsValue(ParmB.NBase * ParmB.ARatio(Igrp))
                        ParmB.N = ParmB.N + ParmB.Ni(Igrp)
                    Next Igrp
                    Call ComputeGroupPower(MCparm, ParmB)

                    Call FindMinimumPower(ParmB.PowerCalc, ParmB.NumGroups, _
                                         NSearchValuePair.MinPower)

                    NSearchValuePair.ParmDbl = ParmB.NBase

                    Call PowerSearchStep.UpdateBoundsFromParms(ParmB.Power, NSearchValuePair, Alpha, pnlF)

                Loop Until NSearchValuePair.Lower = NSearchValuePair.Upper Or _
                                 NSearchValuePair.Finish

            Case 3  'search for each treatment n when base sample size is specified, unequal sample sizes

                Call FormLauncher.ClampSampleSize(Alpha)
                ReDim ParmB.PowerCalc(ParmB.NumGroups)   'one groups power calc, all groups one sample size
                ParmB.InputPower = -1    'search for sample size value flag
                ' Each treatment group gets its own search state. The groups are searched one
                ' after another, and each runs to its own convergence before the next starts.
                Dim LnParmsL(ParmB.NumGroups) As MALoopParmsType
                For Ilpp = 1 To ParmB.NumGroups
                    LnParmsL(Ilpp).InitDefaults()
                Next Ilpp
                ReDim ParmB.PowerCalc(ParmB.NumGroups)   'one groups power calc, all groups one sample size
                For Igrp = 2 To ParmB.NumGroups   'changed to start at 2
                    Do
                        ' The control row and the running total are set only while group 2 is
                        ' being searched. Later groups add onto the N left by earlier
                        ' searches.
                        If Igrp = 2 Then
                            ParmB.Nc(1) = ParmB.NBase  'same n for all groups.
                            ParmB.Ni(1) = ParmB.NBase
                            ParmB.N = ParmB.NBase
                        End If
                        Call NextTrialValue(LnParmsL(Igrp).iter, _
                            LnParmsL(Igrp).Lower, LnParmsL(Igrp).Upper, _
                               LnParmsL(Igrp).TrialNt) 'interpolate n1

                        ParmB.Nc(Igrp) = ParmB.NBase
                        ParmB.Ni(Igrp) = LnParmsL(Igrp).TrialNt
                        ParmB.N = ParmB.N + ParmB.Ni(Igrp)
                        Call ComputeGroupPowerForCount(Igrp, MCparm, ParmB) 'compute pair power
                        ' Here the target is the power of this single treatment-versus-control
                        ' pair, not the minimum over all pairs.
                        LnParmsL(Igrp).MinPower = ParmB.PowerCalc(Igrp)
                        LnParmsL(Igrp).ParmDbl = LnParmsL(Igrp).TrialNt
                        Call PowerSearchStep.UpdateBoundsFromParms(ParmB.Power, LnParmsL(Igrp), Alpha, pnlF)
                    Loop Until LnParmsL(Igrp).Lower = LnParmsL(Igrp).Upper Or _
                                 LnParmsL(Igrp).Finish
                Next Igrp
                ' Starting at 1 means any computed pairwise power below 1 replaces it. With
                ' fewer than two groups, the value stays 1.
                PowerMinPair = 1
                For Igrp = 2 To ParmB.NumGroups
                    If ParmB.PowerCalc(Igrp) < PowerMinPair Then _
                                 PowerMinPair = ParmB.PowerCalc(Igrp)
                Next Igrp

            ' This mode runs two searches. The first finds a common NBase with sizes in the
            ' set ratios, as in case 2. The second keeps the control at NBase*ARatio(1) and
            ' searches each treatment size separately, as in case 3.
            Case 4
                Call FormLauncher.ClampSampleSize(Alpha)
                'Case for experimental = NC, power at other combos of sample sizes N1=NC, N2 = mult*N1
                '
                ReDim ParmB.PowerCalc(ParmB.NumGroups)   'one groups power calc, all groups one sample size
                ParmB.InputPower = 1    'search for sample size value flag
                Dim CompNBase As Double
                NSearchValuePair.InitDefaults()
                Do
                    Call NextTrialValue(NSearchValuePair.iter, _
                       NSearchValuePair.Lower, NSearchValuePair.Upper, ParmB.NBase) 'interpolate n1
                    ParmB.N = 0 'initialize sum
                    For Igrp = 1 To ParmB.NumGroups 'initialize compute pairwise power
                        ParmB.Nc(Igrp) = ParmB.Nc(1)
                        ParmB.Ni(Igrp) = MathHelper.AbsValue(ParmB.NBase * ParmB.ARatio(Igrp))
                        ParmB.N = ParmB.N + ParmB.Ni(Igrp)
                    Next Igrp
                    Call ComputeGroupPower(MCparm, ParmB)

                    Call FindMinimumPower(ParmB.PowerCalc, ParmB.NumGroups, _
                                         NSearchValuePair.MinPower)

                    NSearchValuePair.ParmDbl = ParmB.NBase

                    Call PowerSearchStep.UpdateBoundsFromParms(ParmB.Power, NSearchValuePair, Alpha, pnlF)

                Loop Until NSearchValuePair.Lower = NSearchValuePair.Upper Or _
                                 NSearchValuePair.Finish
                CompNBase = ParmB.NBase 'NBase value that meets the required statistical spec.

                '*********************************************************************************
                '        NEXT BEGIN SEARCH FOR COMBINATION WITH CONTROL SIZE AS IN CASE 2
                Call FormLauncher.ClampSampleSize(Alpha)
                ReDim ParmB.PowerCalc(ParmB.NumGroups)   'one groups power calc, all groups one sample size
                ParmB.InputPower = -1    'search for sample size value flag
                ' A fresh array of search states means the second phase does not start from
                ' the bounds left by the first.
                Dim TLnParmsL(ParmB.NumGroups) As MALoopParmsType
                For Ilpp = 1 To ParmB.NumGroups
                    TLnParmsL(Ilpp).InitDefaults()
                Next Ilpp
                ReDim ParmB.PowerCalc(ParmB.NumGroups)   'one groups power calc, all groups one sample size
                For Igrp = 2 To ParmB.NumGroups   'changed to start at 2
                    Do
                        ' The control size comes from the NBase reached in the first phase.
                        ' For example, NBase=40 with ARatio(1)=1 gives a control of 40 on
                        ' every trial.
                        ParmB.Nc(1) = ParmB.NBase * ParmB.ARatio(1)
                        ParmB.Ni(1) = ParmB.Nc(1)
                        ParmB.N = ParmB.Nc(1)

                        Call NextTrialValue(TLnParmsL(Igrp).iter, _
                            TLnParmsL(Igrp).Lower, TLnParmsL(Igrp).Upper, _
                               TLnParmsL(Igrp).TrialNt) 'interpolate n1

                        ParmB.Nc(Igrp) = ParmB.Nc(1) 'set to base
                        ParmB.Ni(Igrp) = TLnParmsL(Igrp).TrialNt
                        ParmB.N = ParmB.N + ParmB.Ni(Igrp)
                        Call ComputeGroupPowerForCount(Igrp, MCparm, ParmB) 'compute pair power
                        TLnParmsL(Igrp).MinPower = ParmB.PowerCalc(Igrp)
                        TLnParmsL(Igrp).ParmDbl = TLnParmsL(Igrp).TrialNt
                        Call PowerSearchStep.UpdateBoundsFromParms(ParmB.Power, TLnParmsL(Igrp), Alpha, pnlF)
                    Loop Until TLnParmsL(Igrp).Lower = TLnParmsL(Igrp).Upper Or _
                                 TLnParmsL(Igrp).Finish
                Next Igrp
                PowerMinPair = 1
                For Igrp = 2 To ParmB.NumGroups
                    If ParmB.PowerCalc(Igrp) < PowerMinPair Then _
                                 PowerMinPair = ParmB.PowerCalc(Igrp)
                Next Igrp

                '**************************************************

        End Select
        Dim SetLabLast As New Integer
        'BUILD SETLAB FOR MULTIPLE TREATMENT, UNEQUAL NS
        Dim SetName() As String = {"", "Mean 1", "SD 1", "Cor 1", "Cor 2", "Cor 3", _
                  "Cumul 2", "Cumul 3", "Cumul 4", "Cumul 5", "Cumul 6", "Cumul 7"}
        ' kk starts at 0, so the first expanded group lands in slot 1. This matches the
        ' numbering used during the search.
        Dim kk As New Integer
        ' P, Gcnt and SetLab are cleared and rebuilt, but ARatio, Ni, Nc and PowerCalc are
        ' left as the search produced them. Unlike the first expansion, Gcnt is set for every
        ' group here.
        ReDim ParmB.P(ParmB.NumGroups)
        ReDim ParmB.Gcnt(ParmB.NumGroups)
        ReDim ParmB.SetLab(ParmB.NumGroups)
        SetLabLast = -1 'temp value to move across the set()
        ' The expansion order must match the one used before the search, so that slot kk
        ' refers to the same group whose sizes and power were computed.
        For ip = 5 To ParmB.MaxSets
            SetLabLast = SetLabLast + 1 'will increase setlab each time, group number or mean, SD
            If ParmB.NGroups(ip) > 1 Then
                ParmB.MultipleTreatmentSets = ParmB.MultipleTreatmentSets + 1
            End If
            For jp = 1 To ParmB.NGroups(ip)
                kk = kk + 1
                ParmB.P(kk) = ParmB.PSet(ip)
                ' The name index is SetLabLast+1, so set 5 is "Mean 1", set 6 is "SD 1", and
                ' so on. Entry 0 of SetName is never used.
                ParmB.SetLab(kk) = SetName(SetLabLast + 1)
                ' When a set has several groups, the group number is appended so their labels
                ' differ. For example, two groups from set 6 become "SD 11" and "SD 12".
                If ParmB.NGroups(ip) > 1 Then ParmB.SetLab(kk) = ParmB.SetLab(kk) + jp.ToString  'ADD THE GROUP NUMBER SO MULTIPLE TREATMENT NOT SAME SETLAB.
                ParmB.Gcnt(kk) = ParmB.NGroups(ip)
            Next jp
        Next ip

        ' Dset1 is passed ByRef, so the caller receives the clone that holds the search
        ' results and the rebuilt labels.
        Dset1 = CType(ParmB.Clone, MCcntlPropDetailType) ' copy results back to Dset1

    End Sub

    ''' <summary>
    ''' The steps here follow SearchSampleSize step for step. A change to the expansion, the
    ''' search modes or the labeling in one generally has to be repeated in the other.
    ''' </summary>
    Private Sub SearchSampleSizeAlternate(ByRef Alpha As Double, ByRef MCparm As MCcntlPropType, ByRef Dset1 As MCcntlPropDetailType, ByRef pnlF As PanelFrm)
        Dim NSearchValuePair As MALoopParmsType   'will use structured type in the search loop

        ' Group counts come from sets 5..MaxSets, and sets with NGroups below 1 add nothing.
        Dset1.NumGroups = 0
        For lset As Integer = 5 To Dset1.MaxSets

            If Dset1.NGroups(lset) >= 1 Then
                Dset1.NumGroups = Dset1.NumGroups + Dset1.NGroups(lset)
            End If
        Next


        Dim k As New Integer
        Dim jj As New Integer
        k = 0
        ReDim Dset1.P(Dset1.NumGroups)
        ReDim Dset1.ARatio(Dset1.NumGroups)
        ReDim Dset1.Gcnt(Dset1.NumGroups)
        ReDim Dset1.SetLab(Dset1.NumGroups)
        jj = -1

        'MultipleTreatmentSets>0 when some sets have ngroup>1
        For i = 5 To Dset1.MaxSets
            jj = jj + 1
            If Dset1.NGroups(i) > 1 Then
                Dset1.MultipleTreatmentSets = Dset1.MultipleTreatmentSets + 1
            End If
            For j = 1 To Dset1.NGroups(i)
                k = k + 1
                Dset1.P(k) = Dset1.PSet(i)
                Dset1.ARatio(k) = Dset1.MultSet(i)
                Dset1.SetLab(k) = jj.ToString
                If j = 1 Then Dset1.Gcnt(k) = Dset1.NGroups(i)
            Next j
        Next i

        ReDim Dset1.Ni(Dset1.NumGroups)
        ReDim Dset1.Nc(Dset1.NumGroups)

        'MAKE A COPY OF THE CONTROL TABLE VALUES.
        Dim ParmB As New MCcntlPropDetailType
        ' The search runs on a clone, and Dset1 is replaced only when the results are copied
        ' back at the end.
        ParmB = CType(Dset1.Clone, MCcntlPropDetailType) ' clone DSet1

        Dim PowerMinPair As New Double
        Dim Igrp As New Integer

        Select Case ParmB.Nsearch 'search for.
            Case 0  'Search for nbase in all groups
                Call FormLauncher.ClampSampleSize(Alpha)
                For J1 = 1 To ParmB.NumGroups
                    ParmB.ARatio(J1) = 1
                Next J1
                ReDim ParmB.PowerCalc(ParmB.NumGroups)   'one groups power calc, all groups one sample size
                ParmB.InputPower = 0
                NSearchValuePair.InitDefaults()
                Do
                    Call NextTrialValue(NSearchValuePair.iter, _
                       NSearchValuePair.Lower, NSearchValuePair.Upper, ParmB.NBase)
                    Call ComputeGroupPower(MCparm, ParmB)

                    ' The search target is the weakest power among treatment rows
                    ' 2..NumGroups. The control row is not a pair by itself.
                    Call FindMinimumPower(ParmB.PowerCalc, ParmB.NumGroups, _
                                         NSearchValuePair.MinPower)
                    'sample size search variable ParmB.NBase
                    'minimum across pairs power value for set of sample sizes ParmB.NBase
                    NSearchValuePair.ParmDbl = ParmB.NBase

                    Call PowerSearchStep.UpdateBoundsFromParms(ParmB.Power, NSearchValuePair, Alpha, pnlF)

                Loop Until NSearchValuePair.Lower = NSearchValuePair.Upper Or _
                                 NSearchValuePair.Finish
            Case 1  'search for n1 when base sample size specified
                Call FormLauncher.ClampSampleSize(Alpha)
                ReDim ParmB.PowerCalc(ParmB.NumGroups)   'one groups power calc, all groups one sample size
                ParmB.InputPower = -1    'flag that this is to be calculated here.

                NSearchValuePair.InitDefaults()
                Dim nsiz As Double = 0
                Do
                    Call NextTrialValue(NSearchValuePair.iter, _
                               NSearchValuePair.Lower, NSearchValuePair.Upper, nsiz) 'interpolate n1
                    For Igrp = 1 To ParmB.NumGroups 'initialize compute pairwise power
                        If Igrp = 1 Then
                            ParmB.Nc(1) = ParmB.NBase  'same n for all groups.
                            ParmB.Ni(1) = ParmB.NBase
                            ParmB.N = ParmB.NBase
                        Else
                            ParmB.Nc(Igrp) = ParmB.NBase
                            ParmB.Ni(Igrp) = nsiz
                            ParmB.N = ParmB.N + ParmB.Ni(Igrp)
                        End If
                    Next Igrp
                    Call ComputeGroupPower(MCparm, ParmB)

                    Call FindMinimumPower(ParmB.PowerCalc, ParmB.NumGroups, _
                                         NSearchValuePair.MinPower)

                    NSearchValuePair.ParmDbl = nsiz

                    Call PowerSearchStep.UpdateBoundsFromParms(ParmB.Power, NSearchValuePair, Alpha, pnlF)

                Loop Until NSearchValuePair.Lower = NSearchValuePair.Upper Or _
                                 NSearchValuePair.Finish
            Case 2  'search for n1 when all results are in the same ratio n2=n1R ratio
                Call FormLauncher.ClampSampleSize(Alpha)
                ReDim ParmB.PowerCalc(ParmB.NumGroups)   'one groups power calc, all groups one sample size
                ParmB.InputPower = 1    'search for sample size value flag
                NSearchValuePair.InitDefaults()
                Do
                    Call NextTrialValue(NSearchValuePair.iter, _
                      NSearchValuePair.Lower, NSearchValuePair.Upper, ParmB.NBase) 'interpolate n1
                    ' The total is cleared on each trial because the group loop adds every row
                    ' into it.
                    ParmB.N = 0 'initialize sum
                    For Igrp = 1 To ParmB.NumGroups 'initialize compute pairwise power
                        ParmB.Nc(Igrp) = ParmB.Nc(1)
                        ParmB.Ni(Igrp) = MathHelper.AbsValue(ParmB.NBase * ParmB.ARatio(Igrp))
                        ParmB.N = ParmB.N + ParmB.Ni(Igrp)
                    Next Igrp
                    Call ComputeGroupPower(MCparm, ParmB)

                    Call FindMinimumPower(ParmB.PowerCalc, ParmB.NumGroups, _
                                         NSearchValuePair.MinPower)

                    NSearchValuePair.ParmDbl = ParmB.NBase

                    Call PowerSearchStep.UpdateBoundsFromParms(ParmB.Power, NSearchValuePair, Alpha, pnlF)

                Loop Until NSearchValuePair.Lower = NSearchValuePair.Upper Or _
                                 NSearchValuePair.Finish
            Case 3  'search for n2 when ratios of n1=n1R, specified but all set same n1
                Call FormLauncher.ClampSampleSize(Alpha)
                ReDim ParmB.PowerCalc(ParmB.NumGroups)   'one groups power calc, all groups one sample size
                ParmB.InputPower = -1    'search for sample size value flag
                ' There is one search state per treatment, and each treatment's size converges
                ' separately against the fixed control.
                Dim LnParmsL(ParmB.NumGroups) As MALoopParmsType
                For Ilpp = 1 To ParmB.NumGroups
                    LnParmsL(Ilpp).InitDefaults()
                Next Ilpp
                ReDim ParmB.PowerCalc(ParmB.NumGroups)   'one groups power calc, all groups one sample size
                For Igrp = 2 To ParmB.NumGroups   'changed to start at 2
                    Do
                        If Igrp = 2 Then
                            ParmB.Nc(1) = ParmB.NBase  'same n for all groups.
                            ParmB.Ni(1) = ParmB.NBase
                            ParmB.N = ParmB.NBase
                        End If
                        Call NextTrialValue(LnParmsL(Igrp).iter, _
                            LnParmsL(Igrp).Lower, LnParmsL(Igrp).Upper, _
                               LnParmsL(Igrp).TrialNt) 'interpolate n1

                        ParmB.Nc(Igrp) = ParmB.NBase
                        ParmB.Ni(Igrp) = LnParmsL(Igrp).TrialNt
                        ParmB.N = ParmB.N + ParmB.Ni(Igrp)
                        Call ComputeGroupPowerForCount(Igrp, MCparm, ParmB) 'compute pair power
                        LnParmsL(Igrp).MinPower = ParmB.PowerCalc(Igrp)
                        LnParmsL(Igrp).ParmDbl = LnParmsL(Igrp).TrialNt

                        Call PowerSearchStep.UpdateBoundsFromParms(ParmB.Power, LnParmsL(Igrp), Alpha, pnlF)
                    Loop Until LnParmsL(Igrp).Lower = LnParmsL(Igrp).Upper Or _
                                 LnParmsL(Igrp).Finish
                Next Igrp
                PowerMinPair = 1
                For Igrp = 2 To ParmB.NumGroups
                    If ParmB.PowerCalc(Igrp) < PowerMinPair Then _
                                 PowerMinPair = ParmB.PowerCalc(Igrp)
                Next Igrp

            ' As in SearchSampleSize, a ratio-based common search is followed by per-treatment
            ' searches with the control held at NBase*ARatio(1).
            Case 4
                ' Case for experimental = NC, power at other combos of sample sizes N1=NC, N2 = mult*N1
                ' then repeat the search for combos with control size
                Call FormLauncher.ClampSampleSize(Alpha)
                ReDim ParmB.PowerCalc(ParmB.NumGroups)   'one groups power calc, all groups one sample size
                ParmB.InputPower = 1    'search for sample size value flag
                Dim CompNBase As Double
                NSearchValuePair.InitDefaults()
                Do
                    Call NextTrialValue(NSearchValuePair.iter, _
                       NSearchValuePair.Lower, NSearchValuePair.Upper, ParmB.NBase) 'interpolate n1
                    ParmB.N = 0 'initialize sum
                    For Igrp = 1 To ParmB.NumGroups 'initialize compute pairwise power
                        ParmB.Nc(Igrp) = ParmB.Nc(1)
                        ParmB.Ni(Igrp) = MathHelper.AbsValue(ParmB.NBase * ParmB.ARatio(Igrp))
                        ParmB.N = ParmB.N + ParmB.Ni(Igrp)
                    Next Igrp
                    Call ComputeGroupPower(MCparm, ParmB)

                    Call FindMinimumPower(ParmB.PowerCalc, ParmB.NumGroups, _
                                         NSearchValuePair.MinPower)

                    NSearchValuePair.ParmDbl = ParmB.NBase

                    Call PowerSearchStep.UpdateBoundsFromParms(ParmB.Power, NSearchValuePair, Alpha, pnlF)

                Loop Until NSearchValuePair.Lower = NSearchValuePair.Upper Or _
                                 NSearchValuePair.Finish
                CompNBase = ParmB.NBase 'NBase value that meets the required statistical spec.

                '*********************************************************************************
                '        NEXT BEGIN SEARCH FOR COMBINATION WITH CONTROL SIZE AS IN CASE 2
                Call FormLauncher.ClampSampleSize(Alpha)
                ReDim ParmB.PowerCalc(ParmB.NumGroups)   'one groups power calc, all groups one sample size
                ParmB.InputPower = -1    'search for sample size value flag
                Dim TLnParmsL(ParmB.NumGroups) As MALoopParmsType
                For Ilpp = 1 To ParmB.NumGroups
                    TLnParmsL(Ilpp).InitDefaults()
                Next Ilpp
                ReDim ParmB.PowerCalc(ParmB.NumGroups)   'initialize # of groups power calc,
                For Igrp = 2 To ParmB.NumGroups   'changed to start at 2
                    Do
                        ' The control is rebuilt on every trial from the phase-one NBase, so
                        ' each pair is measured against the same control count.
                        ParmB.Nc(1) = ParmB.NBase * ParmB.ARatio(1)
                        ParmB.Ni(1) = ParmB.Nc(1)
                        ParmB.N = ParmB.Nc(1)

                        Call NextTrialValue(TLnParmsL(Igrp).iter, _
                            TLnParmsL(Igrp).Lower, TLnParmsL(Igrp).Upper, _
                               TLnParmsL(Igrp).TrialNt) 'interpolate n1

                        ParmB.Nc(Igrp) = ParmB.Nc(1) 'same control size to compute pairwise power
                        ParmB.Ni(Igrp) = TLnParmsL(Igrp).TrialNt
                        ParmB.N = ParmB.N + ParmB.Ni(Igrp)
                        Call ComputeGroupPowerForCount(Igrp, MCparm, ParmB) 'compute pair power
                        TLnParmsL(Igrp).MinPower = ParmB.PowerCalc(Igrp)
                        TLnParmsL(Igrp).ParmDbl = TLnParmsL(Igrp).TrialNt
                        Call PowerSearchStep.UpdateBoundsFromParms(ParmB.Power, TLnParmsL(Igrp), Alpha, pnlF)
                    Loop Until TLnParmsL(Igrp).Lower = TLnParmsL(Igrp).Upper Or _
                                 TLnParmsL(Igrp).Finish
                Next Igrp
                PowerMinPair = 1
                For Igrp = 2 To ParmB.NumGroups
                    If ParmB.PowerCalc(Igrp) < PowerMinPair Then _
                                 PowerMinPair = ParmB.PowerCalc(Igrp)
                Next Igrp

                '****************************************

        End Select

        Dim SetLabLast As New Integer
        'BUILD SETLAB FOR MULTIPLE TREATMENT, UNEQUAL NS
        Dim SetName() As String = {"", "Mean 1", "SD 1", "Cor 1", "Cor 2", "Cor 3", _
                  "Cumul 2", "Cumul 3", "Cumul 4", "Cumul 5", "Cumul 6", "Cumul 7"}
        Dim kk As New Integer
        ReDim ParmB.P(ParmB.NumGroups)
        ReDim ParmB.Gcnt(ParmB.NumGroups)
        ReDim ParmB.SetLab(ParmB.NumGroups)
        SetLabLast = -1 'temp value to move across the set()
        ' The expansion order repeats the one used before the search, so each slot kk keeps
        ' the results computed for that group.
        For ip = 5 To ParmB.MaxSets
            SetLabLast = SetLabLast + 1 'will increase setlab each time, group number or mean, SD
            If ParmB.NGroups(ip) > 1 Then
                ParmB.MultipleTreatmentSets = ParmB.MultipleTreatmentSets + 1
            End If
            For jp = 1 To ParmB.NGroups(ip)
                kk = kk + 1
                ParmB.P(kk) = ParmB.PSet(ip)
                ' Set 5 maps to "Mean 1" and set 6 to "SD 1", because the index is offset by
                ' one from SetLabLast.
                ParmB.SetLab(kk) = SetName(SetLabLast + 1)
                If ParmB.NGroups(ip) > 1 Then ParmB.SetLab(kk) = ParmB.SetLab(kk) + jp.ToString  'ADD THE GROUP NUMBER SO MULTIPLE TREATMENT NOT SAME SETLAB.
                ParmB.Gcnt(kk) = ParmB.NGroups(ip)
            Next jp
        Next ip

        Dset1 = CType(ParmB.Clone, MCcntlPropDetailType) ' copy results back to Dset1

    End Sub

    'minimum across pairs of the pairwise power values, starting at group 2
    Private Sub FindMinimumPower(ByRef PowerCalc() As Double, ByRef NumGroups As Integer, ByRef MinPower As Double)
        ' Power is a probability, so starting at 1 lets any lower pairwise value replace it.
        ' Row 1 is the control and is skipped. If NumGroups is below 2, the result stays 1.
        MinPower = 1
        For Igrp = 2 To NumGroups
            If PowerCalc(Igrp) < MinPower Then MinPower = PowerCalc(Igrp)
        Next Igrp
    End Sub

End Module
