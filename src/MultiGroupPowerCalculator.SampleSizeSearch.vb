' Finds group sample sizes that reach a target power in a multi-group design. It first expands
' per-set inputs into one entry per group, then runs a trial-and-check search chosen by Nsearch,
' then rebuilds per-group labels. Each search step takes a trial size from NextTrialValue, fills
' the group sizes, and gets per-group power in PowerCalc from ComputeGroupPower or
' ComputePairPower. That power is reduced to one figure and passed to
' PowerSearchStep.UpdateBoundsFromParms until the bounds meet or Finish is set. All work happens
' on the copy StdEffect, which replaces PropDetail only at the end; SearchSampleSize and
' SearchSampleSizeLegacy take the same steps in the same order.
Partial Module MultiGroupPowerCalculator
    ''' <summary>
    ''' Takes PropDetail by reference and overwrites it at the end with the searched sizes (Ni, Nc,
    ''' N, NBase, PowerCalc) and rebuilt labels. Tolerance is clamped by
    ''' FormLauncher.ClampSampleSize before any search, and Panel is only passed through to the
    ''' bound updater. Only Nsearch values 0 to 4 run a search; any other value skips straight to
    ''' labelling.
    ''' </summary>
    Private Sub SearchSampleSize(ByRef Tolerance As Double, ByRef CntlProp As WinRatioTypes.MCcntlPropType, ByRef PropDetail As WinRatioTypes.MCcntlPropDetailType, ByRef Panel As Pass2023.PanelFrm)
        '
        ' This function computes sample size estimates
        '
        Dim LoopAll As WinRatioTypes.MALoopParmsType
        Dim LoopCtl As WinRatioTypes.MALoopParmsType
        Dim LoopEq As WinRatioTypes.MALoopParmsType
        Dim LoopProp As WinRatioTypes.MALoopParmsType
        Dim LowSample As Double
        Dim LabDsp(11) As String
        Dim i As Integer
        Dim Si As Integer
        Dim NSets As Integer
        Dim j As Integer
        Dim JGrp As Integer
        Dim gnum As Integer
        Dim StdEffect As WinRatioTypes.MCcntlPropDetailType
        Dim TrialNi As Double

        ' Set slots start at index 5. NumGroups becomes the sum of NGroups over slots 5..MaxSets,
        ' and a slot with fewer than 1 group adds nothing. Example: NGroups(5)=1 and NGroups(6)=2
        ' give NumGroups=3.
        PropDetail.NumGroups = 0
        For Si = 5 To PropDetail.MaxSets
            If PropDetail.NGroups(Si) < 1 Then GoTo anotspc9
            PropDetail.NumGroups = PropDetail.NumGroups + PropDetail.NGroups(Si)
anotspc9:
        Next Si

        gnum = 0
        ' These arrays are sized to NumGroups and filled from index 1, so slot 0 stays unused.
        ' ReDim without Preserve discards whatever they held.
        ReDim PropDetail.P(PropDetail.NumGroups)
        ReDim PropDetail.ARatio(PropDetail.NumGroups)
        ReDim PropDetail.Gcnt(PropDetail.NumGroups)
        ReDim PropDetail.SetLab(PropDetail.NumGroups)

        ' NSets counts set positions from 0, so slot 5 is labelled "0" and slot 6 is labelled "1".
        ' It advances even for slots with no groups, which keeps each label tied to the slot's
        ' position.
        NSets = -1
        For Si = 5 To PropDetail.MaxSets
            NSets = NSets + 1
            If PropDetail.NGroups(Si) > 1 Then
                ' This counter is added to here, not reset, so it grows from whatever value it
                ' already holds.
                PropDetail.MultipleTreatmentSets = PropDetail.MultipleTreatmentSets + 1
            End If
            ' Expands each set into NGroups(Si) consecutive group entries sharing the set's PSet
            ' and MultSet. In the example above, group 1 comes from slot 5 and groups 2 and 3 from
            ' slot 6. A count of 0 or less runs no passes, matching the skip in the sum above, so
            ' gnum ends equal to NumGroups.
            For JGrp = 1 To PropDetail.NGroups(Si)
                gnum = gnum + 1
                PropDetail.P(gnum) = PropDetail.PSet(Si)
                PropDetail.ARatio(gnum) = PropDetail.MultSet(Si)
                PropDetail.SetLab(gnum) = NSets.ToString
                ' Gcnt is filled only on a set's first group, so later groups of the same set keep
                ' 0 until the labelling pass below.
                If JGrp = 1 Then PropDetail.Gcnt(gnum) = PropDetail.NGroups(Si)
            Next JGrp
        Next Si

        ' Ni and Nc are cleared and sized only after the expansion, because their length depends
        ' on the NumGroups just computed.
        ReDim PropDetail.Ni(PropDetail.NumGroups)
        ReDim PropDetail.Nc(PropDetail.NumGroups)
        ' All searching is done on StdEffect. PropDetail is assigned again only at the very end.
        StdEffect = PropDetail.Clone

        Select Case StdEffect.Nsearch
            Case 0 'sample size for each group ni
                ' Every case clamps Tolerance first, so UpdateBoundsFromParms always receives the
                ' clamped value.
                FormLauncher.ClampSampleSize(Tolerance)
                ' Every allocation ratio is forced to 1.0, so the MultSet values copied above play
                ' no part in this case.
                For i = 1 To StdEffect.NumGroups 'initialize allocation ratios
                    StdEffect.ARatio(i) = 1.0
                Next i
                ReDim StdEffect.PowerCalc(StdEffect.NumGroups)
                StdEffect.InputPower = 0 'estimating sample size based on target power

                LoopAll.InitDefaults()

                Do
                    ' NBase is the value under search. The loop calls no code here that spreads it
                    ' into Ni, so the power calculation works from NBase and the other fields as
                    ' they stand.
                    NextTrialValue(LoopAll.iter, LoopAll.Lower, LoopAll.Upper, StdEffect.NBase)

                    ComputeGroupPower(CntlProp, StdEffect)

                    ' The power compared against the target is the weakest treatment-group power:
                    ' GetMinimumPower skips group 1 and takes the lowest of groups 2..NumGroups.
                    GetMinimumPower(StdEffect.PowerCalc, StdEffect.NumGroups, LoopAll.MinPower)

                    LoopAll.ParmDbl = StdEffect.NBase

                    ' The bound update sees the trial value through ParmDbl, so ParmDbl must be
                    ' written before this call. The loop repeats until Lower equals Upper or the
                    ' updater sets Finish.
                    PowerSearchStep.UpdateBoundsFromParms(StdEffect.Power, LoopAll, Tolerance, Panel)
                Loop Until LoopAll.Lower = LoopAll.Upper Or LoopAll.Finish

            Case 1 'sample size for control group nc
                FormLauncher.ClampSampleSize(Tolerance)
                ReDim StdEffect.PowerCalc(StdEffect.NumGroups)
                StdEffect.InputPower = -1  'estimating control group based on target power

                LoopCtl.InitDefaults()

                ' In this case the searched quantity is TrialNi, the common size of groups
                ' 2..NumGroups. NBase stays fixed as the size of group 1 and as every group's Nc.
                TrialNi = 0.0
                Do
                    NextTrialValue(LoopCtl.iter, LoopCtl.Lower, LoopCtl.Upper, TrialNi)
                    ' Rebuilds N from scratch on each trial as NBase plus one TrialNi per other
                    ' group. Example: NBase 50, three groups and TrialNi 40 give N = 50 + 40 + 40
                    ' = 130.
                    For j = 1 To StdEffect.NumGroups
                        If j = 1 Then
                            StdEffect.Nc(1) = StdEffect.NBase
                            StdEffect.Ni(1) = StdEffect.NBase
                            StdEffect.N = StdEffect.NBase
                        Else 'adjust for N in control
                            StdEffect.Nc(j) = StdEffect.NBase 'keep track of control n
                            StdEffect.Ni(j) = TrialNi
                            StdEffect.N = StdEffect.N + StdEffect.Ni(j)
                        End If
                    Next j

                    ComputeGroupPower(CntlProp, StdEffect)

                    GetMinimumPower(StdEffect.PowerCalc, StdEffect.NumGroups, LoopCtl.MinPower)


                    ' ParmDbl carries TrialNi rather than NBase, because TrialNi is the value
                    ' under search in this case.
                    LoopCtl.ParmDbl = TrialNi

                    PowerSearchStep.UpdateBoundsFromParms(StdEffect.Power, LoopCtl, Tolerance, Panel)
                Loop Until LoopCtl.Lower = LoopCtl.Upper Or LoopCtl.Finish

            Case 2 'sample size for control group equal to that of treatment group
                FormLauncher.ClampSampleSize(Tolerance)
                ReDim StdEffect.PowerCalc(StdEffect.NumGroups)
                StdEffect.InputPower = 1  'estimating sample size based on target power

                LoopEq.InitDefaults()

                ' Here NBase is searched and each group's size is NBase scaled by its own
                ' allocation ratio, with the sign dropped by AbsValue. Example: NBase 20 and
                ' ratios 1, 2, 1.5 give Ni = 20, 40, 30 and N = 90.
                Do
                    NextTrialValue(LoopEq.iter, LoopEq.Lower, LoopEq.Upper, StdEffect.NBase)
                    StdEffect.N = 0.0
                    For j = 1 To StdEffect.NumGroups
                        ' Every Nc(j) copies Nc(1), which this case never writes itself.
                        StdEffect.Nc(j) = StdEffect.Nc(1) 'set control subject numbers to group 1

                        StdEffect.Ni(j) = MathHelper.AbsValue(StdEffect.NBase * StdEffect.ARatio(j))
                        StdEffect.N = StdEffect.N + StdEffect.Ni(j)
                    Next j

                    ComputeGroupPower(CntlProp, StdEffect)

                    GetMinimumPower(StdEffect.PowerCalc, StdEffect.NumGroups, LoopEq.MinPower)

                    LoopEq.ParmDbl = StdEffect.NBase

                    PowerSearchStep.UpdateBoundsFromParms(StdEffect.Power, LoopEq, Tolerance, Panel)
                Loop Until LoopEq.Lower = LoopEq.Upper Or LoopEq.Finish

            Case 3 'sample size in treatment group based on control group

                FormLauncher.ClampSampleSize(Tolerance)
                ReDim StdEffect.PowerCalc(StdEffect.NumGroups)
                StdEffect.InputPower = -1  'estimating control group based on target power

                ' Each group gets its own loop record, so every treatment group keeps separate
                ' bounds, iteration count and trial value (TrialNt).
                Dim LoopGrp() As WinRatioTypes.MALoopParmsType
                ReDim LoopGrp(StdEffect.NumGroups)
                For j = 1 To StdEffect.NumGroups
                    LoopGrp(j).InitDefaults()
                Next j

                ReDim StdEffect.PowerCalc(StdEffect.NumGroups)
                ' Searches one treatment group at a time, with the control size held at NBase. A
                ' group's search finishes before the next group's begins.
                For i = 2 To StdEffect.NumGroups 'treatment group size
                    Do
                        ' Group 1 and the running total N are reset only while group 2 is being
                        ' searched. For later groups, N keeps adding each trial value.
                        If i = 2 Then
                            StdEffect.Nc(1) = StdEffect.NBase
                            StdEffect.Ni(1) = StdEffect.NBase
                            StdEffect.N = StdEffect.NBase
                        End If
                        NextTrialValue(LoopGrp(i).iter, LoopGrp(i).Lower, LoopGrp(i).Upper, LoopGrp(i).TrialNt)           'new trial N
                        StdEffect.Nc(i) = StdEffect.NBase                   'control group
                        StdEffect.Ni(i) = LoopGrp(i).TrialNt           'treatment group
                        StdEffect.N = StdEffect.N + StdEffect.Ni(i)
                        '
                        'power calculated here
                        ComputePairPower(i, CntlProp, StdEffect)
                        '
                        LoopGrp(i).MinPower = StdEffect.PowerCalc(i)
                        LoopGrp(i).ParmDbl = LoopGrp(i).TrialNt

                        PowerSearchStep.UpdateBoundsFromParms(StdEffect.Power, LoopGrp(i), Tolerance, Panel)
                    Loop Until LoopGrp(i).Lower = LoopGrp(i).Upper Or LoopGrp(i).Finish
                Next i

                ' Takes the lowest final power among groups 2..NumGroups, starting from 1.0 as
                ' GetMinimumPower does. With only one group the value stays 1.0.
                LowSample = 1.0
                For i = 2 To StdEffect.NumGroups
                    If StdEffect.PowerCalc(i) < LowSample Then
                        LowSample = StdEffect.PowerCalc(i)
                    End If
                Next i

            Case 4 'sample size in all groups proportional to AllocationRatio
                FormLauncher.ClampSampleSize(Tolerance)

                ReDim StdEffect.PowerCalc(StdEffect.NumGroups)
                StdEffect.InputPower = 1  'estimating sample size based on target power

                LoopProp.InitDefaults()

                ' Phase one works the same way as case 2: NBase is searched with each Ni = |NBase
                ' * ARatio(j)|, judged by the weakest treatment-group power.
                Do
                    NextTrialValue(LoopProp.iter, LoopProp.Lower, LoopProp.Upper, StdEffect.NBase)

                    StdEffect.N = 0.0
                    For j = 1 To StdEffect.NumGroups
                        StdEffect.Nc(j) = StdEffect.Nc(1)

                        StdEffect.Ni(j) = MathHelper.AbsValue(StdEffect.NBase * StdEffect.ARatio(j))
                        StdEffect.N = StdEffect.N + StdEffect.Ni(j)
                    Next j

                    ComputeGroupPower(CntlProp, StdEffect)

                    GetMinimumPower(StdEffect.PowerCalc, StdEffect.NumGroups, LoopProp.MinPower)
                    LoopProp.ParmDbl = StdEffect.NBase


                    PowerSearchStep.UpdateBoundsFromParms(StdEffect.Power, LoopProp, Tolerance, Panel)
                Loop Until LoopProp.Lower = LoopProp.Upper Or LoopProp.Finish

                LowSample = StdEffect.NBase

                ' Phase two reruns a per-group search in the same manner as case 3, starting from
                ' the NBase found in phase one. It overwrites the phase-one sizes of groups
                ' 2..NumGroups.
                FormLauncher.ClampSampleSize(Tolerance)
                ReDim StdEffect.PowerCalc(StdEffect.NumGroups)
                StdEffect.InputPower = -1  'estimating control group based on target power
                Dim LoopGrp() As WinRatioTypes.MALoopParmsType
                ReDim LoopGrp(StdEffect.NumGroups)
                For j = 1 To StdEffect.NumGroups
                    LoopGrp(j).InitDefaults()
                Next j

                ReDim StdEffect.PowerCalc(StdEffect.NumGroups)
                For i = 2 To StdEffect.NumGroups 'treatment group size
                    Do
                        ' The control size is now NBase scaled by group 1's ratio, without
                        ' AbsValue, and is reset together with N on every trial. Example: NBase 30
                        ' with ARatio(1) = 2 gives Nc(1) = Ni(1) = 60, and then N = 60 + TrialNt.
                        StdEffect.Nc(1) = StdEffect.NBase * StdEffect.ARatio(1)
                        StdEffect.Ni(1) = StdEffect.Nc(1)
                        StdEffect.N = StdEffect.Nc(1)

                        NextTrialValue(LoopGrp(i).iter, LoopGrp(i).Lower, LoopGrp(i).Upper, LoopGrp(i).TrialNt)           'new trial N
                        StdEffect.Nc(i) = StdEffect.Nc(1)
                        StdEffect.Ni(i) = LoopGrp(i).TrialNt
                        StdEffect.N = StdEffect.N + StdEffect.Ni(i)
                        '
                        ComputePairPower(i, CntlProp, StdEffect)
                        '
                        LoopGrp(i).MinPower = StdEffect.PowerCalc(i)
                        LoopGrp(i).ParmDbl = LoopGrp(i).TrialNt

                        PowerSearchStep.UpdateBoundsFromParms(StdEffect.Power, LoopGrp(i), Tolerance, Panel)
                    Loop Until LoopGrp(i).Lower = LoopGrp(i).Upper Or LoopGrp(i).Finish
                Next i

                LowSample = 1.0
                For i = 2 To StdEffect.NumGroups
                    If StdEffect.PowerCalc(i) < LowSample Then
                        LowSample = StdEffect.PowerCalc(i)
                    End If
                Next i

        End Select

        'initialize variables that set the group labels for output table
        LabDsp(0) = ""
        ' Label texts come from the string table by numeric key. Index k serves the k-th set slot
        ' counted from 5, so labels exist only for slots 5 through 15. LabDsp(0) is never read by
        ' the loop below.
        LabDsp(1) = StringTable.GetResourceString(1453580)
        LabDsp(2) = StringTable.GetResourceString(3505)
        LabDsp(3) = StringTable.GetResourceString(3485)
        LabDsp(4) = StringTable.GetResourceString(3465)
        LabDsp(5) = StringTable.GetResourceString(3428)
        LabDsp(6) = StringTable.GetResourceString(264510)
        LabDsp(7) = StringTable.GetResourceString(124839)
        LabDsp(8) = StringTable.GetResourceString(124833)
        LabDsp(9) = StringTable.GetResourceString(276827)
        LabDsp(10) = StringTable.GetResourceString(271094)
        LabDsp(11) = StringTable.GetResourceString(276830)


        'assign sample sizes to each group
        NSets = 0
        ' Only P, Gcnt and SetLab are cleared here. Ni, Nc, ARatio and PowerCalc keep the search
        ' results.
        ReDim StdEffect.P(StdEffect.NumGroups)
        ReDim StdEffect.Gcnt(StdEffect.NumGroups)
        ReDim StdEffect.SetLab(StdEffect.NumGroups)
        Si = -1
        ' Walks the slots again with Si as the zero-based slot position, so slot 5 uses LabDsp(1).
        For i = 5 To StdEffect.MaxSets
            Si = Si + 1
            ' The treatment-set counter is raised a second time, now on StdEffect, which carries
            ' the count from the first pass.
            If StdEffect.NGroups(i) > 1 Then StdEffect.MultipleTreatmentSets = StdEffect.MultipleTreatmentSets + 1
            For j = 1 To StdEffect.NGroups(i)
                NSets = NSets + 1
                StdEffect.P(NSets) = StdEffect.PSet(i)
                StdEffect.SetLab(NSets) = LabDsp(Si + 1)
                ' Groups in a set with more than one group get their 1-based position appended.
                ' Example: a slot with two groups labelled "X" yields "X1" and "X2", while a
                ' single-group slot keeps "X" unchanged.
                If StdEffect.NGroups(i) > 1 Then StdEffect.SetLab(NSets) = StdEffect.SetLab(NSets) & j.ToString
                ' Unlike the first pass, every group of a set now records the set's group count.
                StdEffect.Gcnt(NSets) = StdEffect.NGroups(i)
            Next j
        Next i

        ' This write-back is the only point where the search results reach the caller's
        ' PropDetail.
        PropDetail = StdEffect.Clone
    End Sub

    ''' <summary>
    ''' Runs the same expansion, Nsearch-driven search and relabelling as SearchSampleSize, with
    ''' identical inputs, calls and write-back. Only this method's name differs.
    ''' </summary>
    Private Sub SearchSampleSizeLegacy(ByRef Tolerance As Double, ByRef CntlProp As WinRatioTypes.MCcntlPropType, ByRef PropDetail As WinRatioTypes.MCcntlPropDetailType, ByRef Panel As Pass2023.PanelFrm)
        '
        ' This function computes sample size estimates
        '
        Dim LoopAll As WinRatioTypes.MALoopParmsType
        Dim LoopCtl As WinRatioTypes.MALoopParmsType
        Dim LoopEq As WinRatioTypes.MALoopParmsType
        Dim LoopProp As WinRatioTypes.MALoopParmsType
        Dim LowSample As Double
        Dim LabDsp(11) As String
        Dim i As Integer
        Dim Si As Integer
        Dim NSets As Integer
        Dim j As Integer
        Dim JGrp As Integer
        Dim gnum As Integer
        Dim StdEffect As WinRatioTypes.MCcntlPropDetailType
        Dim TrialNi As Double


        ' Group count is the sum of NGroups over slots 5..MaxSets, and counts below 1 are skipped.
        PropDetail.NumGroups = 0
        For Si = 5 To PropDetail.MaxSets
            If PropDetail.NGroups(Si) < 1 Then GoTo anotspc9
            PropDetail.NumGroups = PropDetail.NumGroups + PropDetail.NGroups(Si)
anotspc9:
        Next Si

        gnum = 0
        ReDim PropDetail.P(PropDetail.NumGroups)
        ReDim PropDetail.ARatio(PropDetail.NumGroups)
        ReDim PropDetail.Gcnt(PropDetail.NumGroups)
        ReDim PropDetail.SetLab(PropDetail.NumGroups)

        ' Set position text starts at "0" for slot 5, and only the first group of each set gets a
        ' Gcnt here.
        NSets = -1
        For Si = 5 To PropDetail.MaxSets
            NSets = NSets + 1
            If PropDetail.NGroups(Si) > 1 Then
                PropDetail.MultipleTreatmentSets = PropDetail.MultipleTreatmentSets + 1
            End If
            For JGrp = 1 To PropDetail.NGroups(Si)
                gnum = gnum + 1
                PropDetail.P(gnum) = PropDetail.PSet(Si)
                PropDetail.ARatio(gnum) = PropDetail.MultSet(Si)
                PropDetail.SetLab(gnum) = NSets.ToString
                If JGrp = 1 Then PropDetail.Gcnt(gnum) = PropDetail.NGroups(Si)
            Next JGrp
        Next Si

        ReDim PropDetail.Ni(PropDetail.NumGroups)
        ReDim PropDetail.Nc(PropDetail.NumGroups)
        ' Searching happens on this copy. PropDetail is replaced only on the last line.
        StdEffect = PropDetail.Clone

        Select Case StdEffect.Nsearch
            Case 0 'sample size for each group ni
                FormLauncher.ClampSampleSize(Tolerance)
                ' Allocation ratios are all forced to 1.0, so set multipliers are ignored in this
                ' case.
                For i = 1 To StdEffect.NumGroups 'initialize allocation ratios
                    StdEffect.ARatio(i) = 1.0
                Next i
                ReDim StdEffect.PowerCalc(StdEffect.NumGroups)
                StdEffect.InputPower = 0 'estimating sample size based on target power

                LoopAll.InitDefaults()

                Do
                    NextTrialValue(LoopAll.iter, LoopAll.Lower, LoopAll.Upper, StdEffect.NBase)

                    ComputeGroupPower(CntlProp, StdEffect)

                    ' Group 1 is excluded, so the weakest power among groups 2..NumGroups decides
                    ' each bound update.
                    GetMinimumPower(StdEffect.PowerCalc, StdEffect.NumGroups, LoopAll.MinPower)

                    LoopAll.ParmDbl = StdEffect.NBase

                    PowerSearchStep.UpdateBoundsFromParms(StdEffect.Power, LoopAll, Tolerance, Panel)
                Loop Until LoopAll.Lower = LoopAll.Upper Or LoopAll.Finish

            Case 1 'sample size for control group nc
                FormLauncher.ClampSampleSize(Tolerance)
                ReDim StdEffect.PowerCalc(StdEffect.NumGroups)
                StdEffect.InputPower = -1  'estimating control group based on target power

                LoopCtl.InitDefaults()

                ' TrialNi is searched as the shared size of groups 2..NumGroups, while NBase fixes
                ' group 1 and every Nc.
                TrialNi = 0.0
                Do
                    NextTrialValue(LoopCtl.iter, LoopCtl.Lower, LoopCtl.Upper, TrialNi)
                    For j = 1 To StdEffect.NumGroups
                        If j = 1 Then
                            StdEffect.Nc(1) = StdEffect.NBase
                            StdEffect.Ni(1) = StdEffect.NBase
                            StdEffect.N = StdEffect.NBase
                        Else 'adjust for N in control
                            StdEffect.Nc(j) = StdEffect.NBase 'keep track of control n
                            StdEffect.Ni(j) = TrialNi
                            StdEffect.N = StdEffect.N + StdEffect.Ni(j)
                        End If
                    Next j

                    ComputeGroupPower(CntlProp, StdEffect)

                    GetMinimumPower(StdEffect.PowerCalc, StdEffect.NumGroups, LoopCtl.MinPower)


                    LoopCtl.ParmDbl = TrialNi

                    PowerSearchStep.UpdateBoundsFromParms(StdEffect.Power, LoopCtl, Tolerance, Panel)
                Loop Until LoopCtl.Lower = LoopCtl.Upper Or LoopCtl.Finish

            Case 2 'sample size for control group equal to that of treatment group
                FormLauncher.ClampSampleSize(Tolerance)
                ReDim StdEffect.PowerCalc(StdEffect.NumGroups)
                StdEffect.InputPower = 1  'estimating sample size based on target power

                LoopEq.InitDefaults()

                Do
                    NextTrialValue(LoopEq.iter, LoopEq.Lower, LoopEq.Upper, StdEffect.NBase)
                    ' N is rebuilt from zero each trial as the sum of |NBase * ARatio(j)| over all
                    ' groups.
                    StdEffect.N = 0.0
                    For j = 1 To StdEffect.NumGroups
                        StdEffect.Nc(j) = StdEffect.Nc(1) 'set control subject numbers to group 1

                        StdEffect.Ni(j) = MathHelper.AbsValue(StdEffect.NBase * StdEffect.ARatio(j))
                        StdEffect.N = StdEffect.N + StdEffect.Ni(j)
                    Next j

                    ComputeGroupPower(CntlProp, StdEffect)

                    GetMinimumPower(StdEffect.PowerCalc, StdEffect.NumGroups, LoopEq.MinPower)

                    LoopEq.ParmDbl = StdEffect.NBase

                    PowerSearchStep.UpdateBoundsFromParms(StdEffect.Power, LoopEq, Tolerance, Panel)
                Loop Until LoopEq.Lower = LoopEq.Upper Or LoopEq.Finish

            Case 3 'sample size in treatment group based on control group

                FormLauncher.ClampSampleSize(Tolerance)
                ReDim StdEffect.PowerCalc(StdEffect.NumGroups)
                StdEffect.InputPower = -1  'estimating control group based on target power

                Dim LoopGrp() As WinRatioTypes.MALoopParmsType
                ReDim LoopGrp(StdEffect.NumGroups)
                For j = 1 To StdEffect.NumGroups
                    LoopGrp(j).InitDefaults()
                Next j

                ReDim StdEffect.PowerCalc(StdEffect.NumGroups)
                ' One independent search per treatment group, each with its own loop record and
                ' its own pair power, runs in group order.
                For i = 2 To StdEffect.NumGroups 'treatment group size
                    Do
                        If i = 2 Then
                            StdEffect.Nc(1) = StdEffect.NBase
                            StdEffect.Ni(1) = StdEffect.NBase
                            StdEffect.N = StdEffect.NBase
                        End If
                        NextTrialValue(LoopGrp(i).iter, LoopGrp(i).Lower, LoopGrp(i).Upper, LoopGrp(i).TrialNt)           'new trial N
                        StdEffect.Nc(i) = StdEffect.NBase                   'control group
                        StdEffect.Ni(i) = LoopGrp(i).TrialNt           'treatment group
                        StdEffect.N = StdEffect.N + StdEffect.Ni(i)
                        '
                        'power calculated here
                        ComputePairPower(i, CntlProp, StdEffect)
                        '
                        LoopGrp(i).MinPower = StdEffect.PowerCalc(i)
                        LoopGrp(i).ParmDbl = LoopGrp(i).TrialNt

                        PowerSearchStep.UpdateBoundsFromParms(StdEffect.Power, LoopGrp(i), Tolerance, Panel)
                    Loop Until LoopGrp(i).Lower = LoopGrp(i).Upper Or LoopGrp(i).Finish
                Next i

                LowSample = 1.0
                For i = 2 To StdEffect.NumGroups
                    If StdEffect.PowerCalc(i) < LowSample Then
                        LowSample = StdEffect.PowerCalc(i)
                    End If
                Next i

            Case 4 'sample size in all groups proportional to AllocationRatio
                FormLauncher.ClampSampleSize(Tolerance)

                ReDim StdEffect.PowerCalc(StdEffect.NumGroups)
                StdEffect.InputPower = 1  'estimating sample size based on target power

                LoopProp.InitDefaults()

                Do
                    ' First phase searches NBase over ratio-scaled sizes. The per-group phase
                    ' after it replaces the sizes of groups 2..NumGroups.
                    NextTrialValue(LoopProp.iter, LoopProp.Lower, LoopProp.Upper, StdEffect.NBase)

                    StdEffect.N = 0.0
                    For j = 1 To StdEffect.NumGroups
                        StdEffect.Nc(j) = StdEffect.Nc(1)

                        StdEffect.Ni(j) = MathHelper.AbsValue(StdEffect.NBase * StdEffect.ARatio(j))
                        StdEffect.N = StdEffect.N + StdEffect.Ni(j)
                    Next j

                    ComputeGroupPower(CntlProp, StdEffect)

                    GetMinimumPower(StdEffect.PowerCalc, StdEffect.NumGroups, LoopProp.MinPower)
                    LoopProp.ParmDbl = StdEffect.NBase


                    PowerSearchStep.UpdateBoundsFromParms(StdEffect.Power, LoopProp, Tolerance, Panel)
                Loop Until LoopProp.Lower = LoopProp.Upper Or LoopProp.Finish

                LowSample = StdEffect.NBase

                FormLauncher.ClampSampleSize(Tolerance)
                ReDim StdEffect.PowerCalc(StdEffect.NumGroups)
                StdEffect.InputPower = -1  'estimating control group based on target power
                Dim LoopGrp() As WinRatioTypes.MALoopParmsType
                ReDim LoopGrp(StdEffect.NumGroups)
                For j = 1 To StdEffect.NumGroups
                    LoopGrp(j).InitDefaults()
                Next j

                ReDim StdEffect.PowerCalc(StdEffect.NumGroups)
                For i = 2 To StdEffect.NumGroups 'treatment group size
                    Do
                        ' Control size is NBase times group 1's ratio, restored along with N at
                        ' the start of every trial.
                        StdEffect.Nc(1) = StdEffect.NBase * StdEffect.ARatio(1)
                        StdEffect.Ni(1) = StdEffect.Nc(1)
                        StdEffect.N = StdEffect.Nc(1)

                        NextTrialValue(LoopGrp(i).iter, LoopGrp(i).Lower, LoopGrp(i).Upper, LoopGrp(i).TrialNt)           'new trial N
                        StdEffect.Nc(i) = StdEffect.Nc(1)
                        StdEffect.Ni(i) = LoopGrp(i).TrialNt
                        StdEffect.N = StdEffect.N + StdEffect.Ni(i)
                        '
                        ComputePairPower(i, CntlProp, StdEffect)
                        '
                        LoopGrp(i).MinPower = StdEffect.PowerCalc(i)
                        LoopGrp(i).ParmDbl = LoopGrp(i).TrialNt

                        PowerSearchStep.UpdateBoundsFromParms(StdEffect.Power, LoopGrp(i), Tolerance, Panel)
                    Loop Until LoopGrp(i).Lower = LoopGrp(i).Upper Or LoopGrp(i).Finish
                Next i

                LowSample = 1.0
                For i = 2 To StdEffect.NumGroups
                    If StdEffect.PowerCalc(i) < LowSample Then
                        LowSample = StdEffect.PowerCalc(i)
                    End If
                Next i

        End Select

        'initialize variables that set the group labels for output table
        LabDsp(0) = ""
        ' Labels cover slot positions 5 through 15 only, because LabDsp has room for 11 set labels
        ' after index 0.
        LabDsp(1) = StringTable.GetResourceString(1453580)
        LabDsp(2) = StringTable.GetResourceString(3505)
        LabDsp(3) = StringTable.GetResourceString(3485)
        LabDsp(4) = StringTable.GetResourceString(3465)
        LabDsp(5) = StringTable.GetResourceString(3428)
        LabDsp(6) = StringTable.GetResourceString(264510)
        LabDsp(7) = StringTable.GetResourceString(124839)
        LabDsp(8) = StringTable.GetResourceString(124833)
        LabDsp(9) = StringTable.GetResourceString(276827)
        LabDsp(10) = StringTable.GetResourceString(271094)
        LabDsp(11) = StringTable.GetResourceString(276830)


        'assign sample sizes to each group
        NSets = 0
        ReDim StdEffect.P(StdEffect.NumGroups)
        ReDim StdEffect.Gcnt(StdEffect.NumGroups)
        ReDim StdEffect.SetLab(StdEffect.NumGroups)
        Si = -1
        For i = 5 To StdEffect.MaxSets
            Si = Si + 1
            If StdEffect.NGroups(i) > 1 Then StdEffect.MultipleTreatmentSets = StdEffect.MultipleTreatmentSets + 1
            For j = 1 To StdEffect.NGroups(i)
                NSets = NSets + 1
                StdEffect.P(NSets) = StdEffect.PSet(i)
                ' Slot position Si + 1 picks the label. Sets holding several groups append the
                ' group number to it.
                StdEffect.SetLab(NSets) = LabDsp(Si + 1)
                If StdEffect.NGroups(i) > 1 Then StdEffect.SetLab(NSets) = StdEffect.SetLab(NSets) & j.ToString
                StdEffect.Gcnt(NSets) = StdEffect.NGroups(i)
            Next j
        Next i

        ' Copies the finished working record back to the caller.
        PropDetail = StdEffect.Clone
    End Sub

    ''' <summary>
    ''' Returns through MinPower the smallest entry of Powers from index 2 to NumGroups, starting
    ''' from 1.0, so index 1 is never read. Example: Powers 0.85, 0.78 and 0.91 at indices 2 to 4
    ''' give 0.78. A NumGroups below 2 leaves MinPower at 1.0.
    ''' </summary>
    Private Sub GetMinimumPower(ByRef Powers() As Double, ByRef NumGroups As Integer, ByRef MinPower As Double)

        Dim i As Integer

        MinPower = 1.0

        For i = 2 To NumGroups
            If Powers(i) < MinPower Then MinPower = Powers(i)
        Next i


    End Sub

End Module
