' Searches for group sample sizes in a multi-group design until the computed power meets the
' bounds kept by PowerSearchStep. Set-level settings at set indices 5 to MaxSets are first spread
' into per-group arrays on DsgnCntl, and the search then runs on a clone chosen by Nsearch. Each
' search loop calls AdvanceStep for a trial size, fills Nc, Ni and N, computes powers, and records
' the smallest power (or one group's own power) in a MALoopParmsType. It then passes that record
' to UpdateBoundsFromParms, stopping when Lower equals Upper or Finish is set. Afterwards group
' labels are rebuilt and the clone is copied back into DsgnCntl.
Imports Pass2023

Partial Module MultiGroupPower2

    ''' <summary>
    ''' DsgnCntl is edited in place while the group arrays are built, but on return it refers to a
    ''' new clone of the work copy, so a caller holding the earlier object sees the expanded arrays
    ''' but not the search results.
    ''' </summary>
    Private Sub SearchSampleSize(ByRef Alpha As Double, ByRef SplCntl As WinRatioTypes.MCcntlPropType, ByRef DsgnCntl As WinRatioTypes.MCcntlPropDetailType, ByRef CallingForm As PanelFrm)

        Dim LoopParms As WinRatioTypes.MALoopParmsType
        Dim WorkCntl As WinRatioTypes.MCcntlPropDetailType
        Dim i As Integer, j As Integer, k As Integer
        Dim LabIndx As Integer
        Dim LabStr() As String
        Dim SetNum As Integer
        Dim CurrGrp As Integer, SavParm As Double
        ' Only sets at indices 5 to MaxSets count, and a set with zero or negative NGroups adds
        ' nothing; for example NGroups(5)=1 and NGroups(6)=2 give NumGroups=3.
        DsgnCntl.NumGroups = 0
        For i = 5 To DsgnCntl.MaxSets
            If DsgnCntl.NGroups(i) >= 1 Then DsgnCntl.NumGroups = DsgnCntl.NumGroups + DsgnCntl.NGroups(i)
        Next
        CurrGrp = 0
        ' ReDim without Preserve discards old contents and gives NumGroups+1 slots; slot 0 stays
        ' unused because groups are numbered from 1.
        ReDim DsgnCntl.P(DsgnCntl.NumGroups)
        ReDim DsgnCntl.ARatio(DsgnCntl.NumGroups)
        ReDim DsgnCntl.Gcnt(DsgnCntl.NumGroups)
        ReDim DsgnCntl.SetLab(DsgnCntl.NumGroups)
        ' Starting at -1 makes the set at index 5 set number 0.
        SetNum = -1
        For j = 5 To DsgnCntl.MaxSets
            SetNum = SetNum + 1
            If DsgnCntl.NGroups(j) > 1 Then DsgnCntl.MultipleTreatmentSets = DsgnCntl.MultipleTreatmentSets + 1
            ' Each set becomes NGroups(j) consecutive groups sharing its PSet and MultSet values;
            ' with NGroups(5)=1 and NGroups(6)=2, group 1 comes from set 0 and groups 2 and 3 from
            ' set 1. Gcnt is written only on the first group of a set, so the others keep 0.
            For k = 1 To DsgnCntl.NGroups(j)
                CurrGrp = CurrGrp + 1
                DsgnCntl.P(CurrGrp) = DsgnCntl.PSet(j)
                DsgnCntl.ARatio(CurrGrp) = DsgnCntl.MultSet(j)
                DsgnCntl.SetLab(CurrGrp) = SetNum.ToString()
                If k = 1 Then DsgnCntl.Gcnt(CurrGrp) = DsgnCntl.NGroups(j)
            Next
        Next
        ' Ni and Nc are cleared before the clone, so every search mode starts WorkCntl with zero
        ' sizes.
        ReDim DsgnCntl.Ni(DsgnCntl.NumGroups)
        ReDim DsgnCntl.Nc(DsgnCntl.NumGroups)
        ' The search works on the clone, so DsgnCntl keeps the expanded inputs until the final
        ' copy back.
        WorkCntl = CType(DsgnCntl.Clone, WinRatioTypes.MCcntlPropDetailType)

        ' A value outside 0 to 4 matches no case, so no search runs but labels are still rebuilt
        ' and the clone copied back.
        Select Case WorkCntl.Nsearch
            Case 0 'Full range of sample size 
                Call FormLauncher.ClampSampleSize(Alpha)
                ' This is the only mode that overrides the MultSet multipliers, setting every
                ' group's ratio to 1.
                For i = 1 To WorkCntl.NumGroups
                    WorkCntl.ARatio(i) = 1.0#
                Next
                ReDim WorkCntl.PowerCalc(WorkCntl.NumGroups)
                WorkCntl.InputPower = 0
                LoopParms.InitDefaults()
                ' Each pass hands NBase to AdvanceStep as the trial value, computes power for all
                ' groups, keeps the smallest from group 2 onward in MinPower and passes the trial
                ' through ParmDbl to UpdateBoundsFromParms, which decides whether Lower, Upper or
                ' Finish end the loop.
                Do
                    AdvanceStep(LoopParms.iter, LoopParms.Lower, LoopParms.Upper, WorkCntl.NBase)
                    ComputeGroupPowers(SplCntl, WorkCntl)
                    FindMinimumPower(WorkCntl.PowerCalc, WorkCntl.NumGroups, LoopParms.MinPower)
                    LoopParms.ParmDbl = WorkCntl.NBase
                    PowerSearchStep.UpdateBoundsFromParms(WorkCntl.Power, LoopParms, Alpha, CallingForm)
                Loop Until LoopParms.Lower = LoopParms.Upper Or LoopParms.Finish
            Case 1 'Identical Base and N Group
                Call FormLauncher.ClampSampleSize(Alpha)
                ReDim WorkCntl.PowerCalc(WorkCntl.NumGroups)
                WorkCntl.InputPower = -1
                LoopParms.InitDefaults()
                ' SavParm starts at 0 and is the variable given to AdvanceStep, so it carries the
                ' trial size for groups 2 onward while NBase stays as set.
                SavParm = 0
                Do
                    AdvanceStep(LoopParms.iter, LoopParms.Lower, LoopParms.Upper, SavParm)
                    ' Group 1 takes NBase for both Nc and Ni and starts the total; each later
                    ' group has Nc=NBase and Ni=SavParm, so NumGroups=3, NBase=50 and SavParm=40
                    ' give N=50+40+40=130.
                    For j = 1 To WorkCntl.NumGroups
                        If j = 1 Then
                            WorkCntl.Nc(1) = WorkCntl.NBase
                            WorkCntl.Ni(1) = WorkCntl.NBase
                            WorkCntl.N = WorkCntl.NBase
                        Else
                            WorkCntl.Nc(j) = WorkCntl.NBase
                            WorkCntl.Ni(j) = SavParm
                            WorkCntl.N = WorkCntl.N + WorkCntl.Ni(j)
                        End If
                    Next
                    ComputeGroupPowers(SplCntl, WorkCntl)
                    FindMinimumPower(WorkCntl.PowerCalc, WorkCntl.NumGroups, LoopParms.MinPower)
                    ' ParmDbl records SavParm rather than NBase because SavParm is the value being
                    ' varied in this mode.
                    LoopParms.ParmDbl = SavParm
                    PowerSearchStep.UpdateBoundsFromParms(WorkCntl.Power, LoopParms, Alpha, CallingForm)
                Loop Until LoopParms.Lower = LoopParms.Upper Or LoopParms.Finish
            Case 2 'Identical Multiplied Base and N Group
                Call FormLauncher.ClampSampleSize(Alpha)
                ReDim WorkCntl.PowerCalc(WorkCntl.NumGroups)
                WorkCntl.InputPower = 1
                LoopParms.InitDefaults()
                Do
                    AdvanceStep(LoopParms.iter, LoopParms.Lower, LoopParms.Upper, WorkCntl.NBase)
                    WorkCntl.N = 0.0#
                    ' Ni(k) is the absolute value of NBase times the group ratio, so a negative
                    ' ratio never yields a negative size; NBase=20 with ratios 1, 1.5 and 2 gives
                    ' 20, 30 and 40 and N=90. Every Nc takes Nc(1)'s current value.
                    For k = 1 To WorkCntl.NumGroups
                        WorkCntl.Nc(k) = WorkCntl.Nc(1)
                        WorkCntl.Ni(k) = MathHelper.AbsValue(WorkCntl.NBase * WorkCntl.ARatio(k))
                        WorkCntl.N = WorkCntl.N + WorkCntl.Ni(k)
                    Next
                    ComputeGroupPowers(SplCntl, WorkCntl)
                    FindMinimumPower(WorkCntl.PowerCalc, WorkCntl.NumGroups, LoopParms.MinPower)
                    LoopParms.ParmDbl = WorkCntl.NBase
                    PowerSearchStep.UpdateBoundsFromParms(WorkCntl.Power, LoopParms, Alpha, CallingForm)
                Loop Until LoopParms.Lower = LoopParms.Upper Or LoopParms.Finish
            Case 3 'Unrestricted N Base
                Call FormLauncher.ClampSampleSize(Alpha)
                ReDim WorkCntl.PowerCalc(WorkCntl.NumGroups)
                WorkCntl.InputPower = -1
                ' One loop record per group, indexed like the groups; slot 1 is initialised
                ' although the searches start at group 2.
                Dim TrgtPowerArray(WorkCntl.NumGroups) As WinRatioTypes.MALoopParmsType
                For i = 1 To WorkCntl.NumGroups
                    TrgtPowerArray(i).InitDefaults()
                Next i
                ' This second ReDim zeroes PowerCalc again just before the per-group searches.
                ReDim WorkCntl.PowerCalc(WorkCntl.NumGroups)
                ' Group 1 stays at NBase while each later group is searched alone for its own
                ' TrialNt with its own bounds, and group i's search finishes before group i+1
                ' starts.
                For i = 2 To WorkCntl.NumGroups 'must do comparison group first
                    Do
                        ' Group 1's entries and the running total are reset only while group 2 is
                        ' searched; later groups keep the values left from then.
                        If i = 2 Then
                            WorkCntl.Nc(1) = WorkCntl.NBase
                            WorkCntl.Ni(1) = WorkCntl.NBase
                            WorkCntl.N = WorkCntl.NBase
                        End If
                        AdvanceStep(TrgtPowerArray(i).iter, TrgtPowerArray(i).Lower, TrgtPowerArray(i).Upper, TrgtPowerArray(i).TrialNt)
                        WorkCntl.Nc(i) = WorkCntl.NBase
                        WorkCntl.Ni(i) = TrgtPowerArray(i).TrialNt
                        WorkCntl.N = WorkCntl.N + WorkCntl.Ni(i)
                        ' Only group i's power is computed, and that power, not a minimum over
                        ' groups, drives the bound update for this group.
                        ComputePairPower(i, SplCntl, WorkCntl)
                        TrgtPowerArray(i).MinPower = WorkCntl.PowerCalc(i)
                        TrgtPowerArray(i).ParmDbl = TrgtPowerArray(i).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(WorkCntl.Power, TrgtPowerArray(i), Alpha, CallingForm)
                    Loop Until TrgtPowerArray(i).Lower = TrgtPowerArray(i).Upper Or TrgtPowerArray(i).Finish
                Next i
                Dim MinimumPower As Double = 1.0
                For i = 2 To WorkCntl.NumGroups
                    If WorkCntl.PowerCalc(i) < MinimumPower Then MinimumPower = WorkCntl.PowerCalc(i)
                Next i
            Case 4 'Restricted N Base
                Call FormLauncher.ClampSampleSize(Alpha)
                ReDim WorkCntl.PowerCalc(WorkCntl.NumGroups)
                WorkCntl.InputPower = 1
                LoopParms.InitDefaults()
                Do
                    ' The first phase searches a common NBase exactly as in mode 2, with sizes
                    ' scaled by each group's ratio.
                    AdvanceStep(LoopParms.iter, LoopParms.Lower, LoopParms.Upper, WorkCntl.NBase)
                    WorkCntl.N = 0.0#
                    For k = 1 To WorkCntl.NumGroups
                        WorkCntl.Nc(k) = WorkCntl.Nc(1)
                        WorkCntl.Ni(k) = MathHelper.AbsValue(WorkCntl.NBase * WorkCntl.ARatio(k))
                        WorkCntl.N = WorkCntl.N + WorkCntl.Ni(k)
                    Next
                    ComputeGroupPowers(SplCntl, WorkCntl)
                    FindMinimumPower(WorkCntl.PowerCalc, WorkCntl.NumGroups, LoopParms.MinPower)
                    LoopParms.ParmDbl = WorkCntl.NBase
                    PowerSearchStep.UpdateBoundsFromParms(WorkCntl.Power, LoopParms, Alpha, CallingForm)
                Loop Until LoopParms.Lower = LoopParms.Upper Or LoopParms.Finish
                ' The NBase found by the first phase becomes fixed, and the second phase searches
                ' each later group's own size against it.
                Dim BaseN As Double = WorkCntl.NBase
                Call FormLauncher.ClampSampleSize(Alpha)
                ' This ReDim discards the powers left by the first phase.
                ReDim WorkCntl.PowerCalc(WorkCntl.NumGroups)
                WorkCntl.InputPower = -1
                Dim TrgtPowerArray(WorkCntl.NumGroups) As WinRatioTypes.MALoopParmsType
                For i = 1 To WorkCntl.NumGroups
                    TrgtPowerArray(i).InitDefaults()
                Next
                ReDim WorkCntl.PowerCalc(WorkCntl.NumGroups)
                For i = 2 To WorkCntl.NumGroups 'must do comparison group first
                    Do
                        ' Each pass resets group 1 to NBase times its ratio and restarts N from
                        ' it, so N holds group 1 plus the current trial group only; NBase=40,
                        ' ARatio(1)=1 and a trial of 55 give Nc(1)=Ni(1)=Nc(i)=40 and N=95.
                        WorkCntl.Nc(1) = WorkCntl.NBase * WorkCntl.ARatio(1)
                        WorkCntl.Ni(1) = WorkCntl.Nc(1)
                        WorkCntl.N = WorkCntl.Nc(1)
                        AdvanceStep(TrgtPowerArray(i).iter, TrgtPowerArray(i).Lower, TrgtPowerArray(i).Upper, TrgtPowerArray(i).TrialNt)
                        WorkCntl.Nc(i) = WorkCntl.Nc(1)
                        WorkCntl.Ni(i) = TrgtPowerArray(i).TrialNt
                        WorkCntl.N = WorkCntl.N + WorkCntl.Ni(i)
                        ComputePairPower(i, SplCntl, WorkCntl)
                        TrgtPowerArray(i).MinPower = WorkCntl.PowerCalc(i)
                        TrgtPowerArray(i).ParmDbl = TrgtPowerArray(i).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(WorkCntl.Power, TrgtPowerArray(i), Alpha, CallingForm)
                    Loop Until TrgtPowerArray(i).Lower = TrgtPowerArray(i).Upper Or TrgtPowerArray(i).Finish
                Next
                Dim MinimumPower As Double = 1.0
                For i = 2 To WorkCntl.NumGroups
                    If WorkCntl.PowerCalc(i) < MinimumPower Then MinimumPower = WorkCntl.PowerCalc(i)
                Next
        End Select
        ' Slot 0 is blank so a label is found at set number plus 1; only 11 labels exist, so a
        ' MaxSets above 15 would index past the array and throw.
        ReDim LabStr(11)
        LabStr(0) = "" 'Blank position holder for 1 based LabStr
        LabStr(1) = StringTable.GetResourceString(1453580)
        LabStr(2) = StringTable.GetResourceString(3505)
        LabStr(3) = StringTable.GetResourceString(3485)
        LabStr(4) = StringTable.GetResourceString(3465)
        LabStr(5) = StringTable.GetResourceString(3428)
        LabStr(6) = StringTable.GetResourceString(264510)
        LabStr(7) = StringTable.GetResourceString(124839)
        LabStr(8) = StringTable.GetResourceString(124833)
        LabStr(9) = StringTable.GetResourceString(276827)
        LabStr(10) = StringTable.GetResourceString(271094)
        LabStr(11) = StringTable.GetResourceString(276830)

        LabIndx = 0 ' must place label based upon set instead sequence
        ' P, Gcnt and SetLab are cleared and refilled here, while ARatio, Ni, Nc and PowerCalc
        ' keep the search results.
        ReDim WorkCntl.P(WorkCntl.NumGroups)
        ReDim WorkCntl.Gcnt(WorkCntl.NumGroups)
        ReDim WorkCntl.SetLab(WorkCntl.NumGroups)
        SetNum = -1
        For i = 5 To WorkCntl.MaxSets
            SetNum = SetNum + 1
            If WorkCntl.NGroups(i) > 1 Then WorkCntl.MultipleTreatmentSets = WorkCntl.MultipleTreatmentSets + 1
            For j = 1 To WorkCntl.NGroups(i)
                LabIndx = LabIndx + 1
                WorkCntl.P(LabIndx) = WorkCntl.PSet(i)
                ' The set at index 5 takes LabStr(1), index 6 LabStr(2), and so on. A set with
                ' more than one group gets the group number appended, so a 3-group set gives
                ' label1, label2 and label3, while a single group keeps the plain label.
                WorkCntl.SetLab(LabIndx) = LabStr(SetNum + 1)
                If WorkCntl.NGroups(i) > 1 Then WorkCntl.SetLab(LabIndx) = WorkCntl.SetLab(LabIndx) + j.ToString()
                ' Unlike the first expansion, Gcnt is set on every group of the set, not only its
                ' first.
                WorkCntl.Gcnt(LabIndx) = WorkCntl.NGroups(i)
 
            Next
        Next i
        ' DsgnCntl now refers to a fresh clone carrying the sizes, powers and labels from the
        ' search.
        DsgnCntl = CType(WorkCntl.Clone, WinRatioTypes.MCcntlPropDetailType)
    End Sub

    ''' <summary>
    ''' Repeats SearchSampleSize step for step, so any change to the expansion, the five search
    ''' modes or the labelling must be made in both to keep them giving the same results.
    ''' </summary>
    Private Sub SearchSampleSizeAlt(ByRef Alpha As Double, ByRef SplCntl As WinRatioTypes.MCcntlPropType, ByRef DsgnCntl As WinRatioTypes.MCcntlPropDetailType, ByRef CallingForm As PanelFrm)


        Dim LoopParms As WinRatioTypes.MALoopParmsType
        Dim WorkCntl As WinRatioTypes.MCcntlPropDetailType
        Dim i As Integer, j As Integer, k As Integer
        Dim LabIndx As Integer
        Dim LabStr() As String
        Dim SetNum As Integer
        Dim CurrGrp As Integer, SavParm As Double
        ' The count is rebuilt from NGroups on every call, so a NumGroups set by the caller is
        ' overwritten.
        DsgnCntl.NumGroups = 0
        For i = 5 To DsgnCntl.MaxSets
            If DsgnCntl.NGroups(i) >= 1 Then DsgnCntl.NumGroups = DsgnCntl.NumGroups + DsgnCntl.NGroups(i)
        Next
        CurrGrp = 0
        ReDim DsgnCntl.P(DsgnCntl.NumGroups)
        ReDim DsgnCntl.ARatio(DsgnCntl.NumGroups)
        ReDim DsgnCntl.Gcnt(DsgnCntl.NumGroups)
        ReDim DsgnCntl.SetLab(DsgnCntl.NumGroups)
        SetNum = -1
        For j = 5 To DsgnCntl.MaxSets
            SetNum = SetNum + 1
            If DsgnCntl.NGroups(j) > 1 Then DsgnCntl.MultipleTreatmentSets = DsgnCntl.MultipleTreatmentSets + 1
            For k = 1 To DsgnCntl.NGroups(j)
                CurrGrp = CurrGrp + 1
                DsgnCntl.P(CurrGrp) = DsgnCntl.PSet(j)
                DsgnCntl.ARatio(CurrGrp) = DsgnCntl.MultSet(j)
                DsgnCntl.SetLab(CurrGrp) = SetNum.ToString()
                If k = 1 Then DsgnCntl.Gcnt(CurrGrp) = DsgnCntl.NGroups(j)
            Next
        Next
        ReDim DsgnCntl.Ni(DsgnCntl.NumGroups)
        ReDim DsgnCntl.Nc(DsgnCntl.NumGroups)
        ' Everything below works on the clone until the final copy back.
        WorkCntl = CType(DsgnCntl.Clone, WinRatioTypes.MCcntlPropDetailType)

        ' Mode 0 searches a common size with unit ratios, 1 a shared size for groups 2 onward, 2 a
        ' ratio-scaled base, 3 per-group sizes against a fixed base, and 4 a ratio-scaled base
        ' followed by per-group sizes.
        Select Case WorkCntl.Nsearch
            Case 0 'Full range of sample size 
                Call FormLauncher.ClampSampleSize(Alpha)
                For i = 1 To WorkCntl.NumGroups
                    WorkCntl.ARatio(i) = 1.0#
                Next
                ReDim WorkCntl.PowerCalc(WorkCntl.NumGroups)
                WorkCntl.InputPower = 0
                LoopParms.InitDefaults()
                Do
                    AdvanceStep(LoopParms.iter, LoopParms.Lower, LoopParms.Upper, WorkCntl.NBase)
                    ComputeGroupPowers(SplCntl, WorkCntl)
                    FindMinimumPower(WorkCntl.PowerCalc, WorkCntl.NumGroups, LoopParms.MinPower)
                    LoopParms.ParmDbl = WorkCntl.NBase
                    PowerSearchStep.UpdateBoundsFromParms(WorkCntl.Power, LoopParms, Alpha, CallingForm)
                Loop Until LoopParms.Lower = LoopParms.Upper Or LoopParms.Finish
            Case 1 'Identical Base and N Group
                Call FormLauncher.ClampSampleSize(Alpha)
                ReDim WorkCntl.PowerCalc(WorkCntl.NumGroups)
                WorkCntl.InputPower = -1
                LoopParms.InitDefaults()
                SavParm = 0
                Do
                    AdvanceStep(LoopParms.iter, LoopParms.Lower, LoopParms.Upper, SavParm)
                    For j = 1 To WorkCntl.NumGroups
                        If j = 1 Then
                            WorkCntl.Nc(1) = WorkCntl.NBase
                            WorkCntl.Ni(1) = WorkCntl.NBase
                            WorkCntl.N = WorkCntl.NBase
                        Else
                            WorkCntl.Nc(j) = WorkCntl.NBase
                            WorkCntl.Ni(j) = SavParm
                            WorkCntl.N = WorkCntl.N + WorkCntl.Ni(j)
                        End If
                    Next
                    ComputeGroupPowers(SplCntl, WorkCntl)
                    FindMinimumPower(WorkCntl.PowerCalc, WorkCntl.NumGroups, LoopParms.MinPower)
                    LoopParms.ParmDbl = SavParm
                    PowerSearchStep.UpdateBoundsFromParms(WorkCntl.Power, LoopParms, Alpha, CallingForm)
                Loop Until LoopParms.Lower = LoopParms.Upper Or LoopParms.Finish
            Case 2 'Identical Multiplied Base and N Group
                Call FormLauncher.ClampSampleSize(Alpha)
                ReDim WorkCntl.PowerCalc(WorkCntl.NumGroups)
                WorkCntl.InputPower = 1
                LoopParms.InitDefaults()
                Do
                    AdvanceStep(LoopParms.iter, LoopParms.Lower, LoopParms.Upper, WorkCntl.NBase)
                    WorkCntl.N = 0.0#
                    For k = 1 To WorkCntl.NumGroups
                        WorkCntl.Nc(k) = WorkCntl.Nc(1)
                        WorkCntl.Ni(k) = MathHelper.AbsValue(WorkCntl.NBase * WorkCntl.ARatio(k))
                        WorkCntl.N = WorkCntl.N + WorkCntl.Ni(k)
                    Next
                    ComputeGroupPowers(SplCntl, WorkCntl)
                    FindMinimumPower(WorkCntl.PowerCalc, WorkCntl.NumGroups, LoopParms.MinPower)
                    LoopParms.ParmDbl = WorkCntl.NBase
                    PowerSearchStep.UpdateBoundsFromParms(WorkCntl.Power, LoopParms, Alpha, CallingForm)
                Loop Until LoopParms.Lower = LoopParms.Upper Or LoopParms.Finish
            Case 3 'Unrestricted N Base
                Call FormLauncher.ClampSampleSize(Alpha)
                ReDim WorkCntl.PowerCalc(WorkCntl.NumGroups)
                WorkCntl.InputPower = -1
                Dim TrgtPowerArray(WorkCntl.NumGroups) As WinRatioTypes.MALoopParmsType
                For i = 1 To WorkCntl.NumGroups
                    TrgtPowerArray(i).InitDefaults()
                Next i
                ReDim WorkCntl.PowerCalc(WorkCntl.NumGroups)
                ' Per-group searches run in increasing group order because group 1's sizes are
                ' written only during group 2's search.
                For i = 2 To WorkCntl.NumGroups 'must do comparison group first
                    Do
                        If i = 2 Then
                            WorkCntl.Nc(1) = WorkCntl.NBase
                            WorkCntl.Ni(1) = WorkCntl.NBase
                            WorkCntl.N = WorkCntl.NBase
                        End If
                        AdvanceStep(TrgtPowerArray(i).iter, TrgtPowerArray(i).Lower, TrgtPowerArray(i).Upper, TrgtPowerArray(i).TrialNt)
                        WorkCntl.Nc(i) = WorkCntl.NBase
                        WorkCntl.Ni(i) = TrgtPowerArray(i).TrialNt
                        WorkCntl.N = WorkCntl.N + WorkCntl.Ni(i)
                        ComputePairPower(i, SplCntl, WorkCntl)
                        TrgtPowerArray(i).MinPower = WorkCntl.PowerCalc(i)
                        TrgtPowerArray(i).ParmDbl = TrgtPowerArray(i).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(WorkCntl.Power, TrgtPowerArray(i), Alpha, CallingForm)
                    Loop Until TrgtPowerArray(i).Lower = TrgtPowerArray(i).Upper Or TrgtPowerArray(i).Finish
                Next i
                Dim MinimumPower As Double = 1.0
                For i = 2 To WorkCntl.NumGroups
                    If WorkCntl.PowerCalc(i) < MinimumPower Then MinimumPower = WorkCntl.PowerCalc(i)
                Next i
            Case 4 'Restricted N Base
                Call FormLauncher.ClampSampleSize(Alpha)
                ReDim WorkCntl.PowerCalc(WorkCntl.NumGroups)
                WorkCntl.InputPower = 1
                LoopParms.InitDefaults()
                Do
                    AdvanceStep(LoopParms.iter, LoopParms.Lower, LoopParms.Upper, WorkCntl.NBase)
                    WorkCntl.N = 0.0#
                    For k = 1 To WorkCntl.NumGroups
                        WorkCntl.Nc(k) = WorkCntl.Nc(1)
                        WorkCntl.Ni(k) = MathHelper.AbsValue(WorkCntl.NBase * WorkCntl.ARatio(k))
                        WorkCntl.N = WorkCntl.N + WorkCntl.Ni(k)
                    Next
                    ComputeGroupPowers(SplCntl, WorkCntl)
                    FindMinimumPower(WorkCntl.PowerCalc, WorkCntl.NumGroups, LoopParms.MinPower)
                    LoopParms.ParmDbl = WorkCntl.NBase
                    PowerSearchStep.UpdateBoundsFromParms(WorkCntl.Power, LoopParms, Alpha, CallingForm)
                Loop Until LoopParms.Lower = LoopParms.Upper Or LoopParms.Finish
                ' From here the steps match mode 3 except that group 1 is scaled by its ratio and
                ' reset on every pass.
                Dim BaseN As Double = WorkCntl.NBase
                Call FormLauncher.ClampSampleSize(Alpha)
                ReDim WorkCntl.PowerCalc(WorkCntl.NumGroups)
                WorkCntl.InputPower = -1
                Dim TrgtPowerArray(WorkCntl.NumGroups) As WinRatioTypes.MALoopParmsType
                For i = 1 To WorkCntl.NumGroups
                    TrgtPowerArray(i).InitDefaults()
                Next
                ReDim WorkCntl.PowerCalc(WorkCntl.NumGroups)
                For i = 2 To WorkCntl.NumGroups 'must do comparison group first
                    Do
                        WorkCntl.Nc(1) = WorkCntl.NBase * WorkCntl.ARatio(1)
                        WorkCntl.Ni(1) = WorkCntl.Nc(1)
                        WorkCntl.N = WorkCntl.Nc(1)
                        AdvanceStep(TrgtPowerArray(i).iter, TrgtPowerArray(i).Lower, TrgtPowerArray(i).Upper, TrgtPowerArray(i).TrialNt)
                        WorkCntl.Nc(i) = WorkCntl.Nc(1)
                        WorkCntl.Ni(i) = TrgtPowerArray(i).TrialNt
                        WorkCntl.N = WorkCntl.N + WorkCntl.Ni(i)
                        ComputePairPower(i, SplCntl, WorkCntl)
                        TrgtPowerArray(i).MinPower = WorkCntl.PowerCalc(i)
                        TrgtPowerArray(i).ParmDbl = TrgtPowerArray(i).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(WorkCntl.Power, TrgtPowerArray(i), Alpha, CallingForm)
                    Loop Until TrgtPowerArray(i).Lower = TrgtPowerArray(i).Upper Or TrgtPowerArray(i).Finish
                Next
                Dim MinimumPower As Double = 1.0
                For i = 2 To WorkCntl.NumGroups
                    If WorkCntl.PowerCalc(i) < MinimumPower Then MinimumPower = WorkCntl.PowerCalc(i)
                Next
        End Select
        ' Labels come from the string table by fixed resource ids, one per set position.
        ReDim LabStr(11)
        LabStr(0) = "" 'Blank position holder for 1 based LabStr
        LabStr(1) = StringTable.GetResourceString(1453580)
        LabStr(2) = StringTable.GetResourceString(3505)
        LabStr(3) = StringTable.GetResourceString(3485)
        LabStr(4) = StringTable.GetResourceString(3465)
        LabStr(5) = StringTable.GetResourceString(3428)
        LabStr(6) = StringTable.GetResourceString(264510)
        LabStr(7) = StringTable.GetResourceString(124839)
        LabStr(8) = StringTable.GetResourceString(124833)
        LabStr(9) = StringTable.GetResourceString(276827)
        LabStr(10) = StringTable.GetResourceString(271094)
        LabStr(11) = StringTable.GetResourceString(276830)

        LabIndx = 0 ' must place label based upon set instead sequence
        ReDim WorkCntl.P(WorkCntl.NumGroups)
        ReDim WorkCntl.Gcnt(WorkCntl.NumGroups)
        ReDim WorkCntl.SetLab(WorkCntl.NumGroups)
        SetNum = -1
        For i = 5 To WorkCntl.MaxSets
            SetNum = SetNum + 1
            If WorkCntl.NGroups(i) > 1 Then WorkCntl.MultipleTreatmentSets = WorkCntl.MultipleTreatmentSets + 1
            For j = 1 To WorkCntl.NGroups(i)
                LabIndx = LabIndx + 1
                WorkCntl.P(LabIndx) = WorkCntl.PSet(i)
                ' With SetNum starting at -1, set index i maps to label i-4.
                WorkCntl.SetLab(LabIndx) = LabStr(SetNum + 1)
                If WorkCntl.NGroups(i) > 1 Then WorkCntl.SetLab(LabIndx) = WorkCntl.SetLab(LabIndx) + j.ToString()
                WorkCntl.Gcnt(LabIndx) = WorkCntl.NGroups(i)

            Next
        Next i
        ' The caller receives the clone, replacing the object it passed in.
        DsgnCntl = CType(WorkCntl.Clone, WinRatioTypes.MCcntlPropDetailType)
    End Sub

    ''' <summary>
    ''' Group 1 is skipped, so only groups 2 to GroupCount decide the result; with GroupCount below
    ''' 2 the loop does not run and MinPower stays 1.0.
    ''' </summary>
    Private Sub FindMinimumPower(ByRef Powers() As Double, ByRef GroupCount As Integer, ByRef MinPower As Double)

        Dim i As Integer

        ' Starting at 1.0 means a power above 1 can never become the minimum; Powers(2)=0.85 and
        ' Powers(3)=0.78 give MinPower=0.78.
        MinPower = 1.0#
        For i = 2 To GroupCount
            If Powers(i) < MinPower Then MinPower = Powers(i)
        Next

    End Sub

End Module
