' Searches for a sample size or group allocation that reaches a target power across several
' treatment groups, and then rebuilds the per-group labels. Each search routine first flattens the
' per-set inputs (sets 5 through MaxSets) into per-group arrays on details, takes a working copy,
' and picks a search by Nsearch. Every search repeats one cycle: AdvanceProgression proposes a
' trial value, the group sizes are filled in, and ComputeGroupPowers or ComputeGroupPowerAt fills
' PowerCalc. PowerSearchStep.UpdateBoundsFromParms then narrows the bounds against work.Power
' until they meet or Finish is set. The copy, with readable set labels added, is written back to
' details. SearchSampleSizeRepeat runs the same steps, and FindMinPower stores the weakest
' treatment-group power in the loop parameters handed to the bound update.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Partial Module MultiGroupPower

#Region "Public Functions"

    ''' <summary>
    ''' Runs the search selected by details.Nsearch and returns the result by replacing details with
    ''' the worked copy. limit and panel are only passed on to ClampSampleSize and
    ''' UpdateBoundsFromParms, and props only to the power routines. An Nsearch value outside 0 to 4
    ''' runs no search, but the arrays are still regrouped and relabelled.
    ''' </summary>
    Private Sub SearchSampleSize(ByRef limit As Double, ByRef props As WinRatioTypes.MCcntlPropType, ByRef details As WinRatioTypes.MCcntlPropDetailType, ByRef panel As Pass2023.PanelFrm)
        Dim work As WinRatioTypes.MCcntlPropDetailType
        Dim groupCount As Integer
        Dim setCount As Integer
        Dim labelCount As Integer
        Dim labels() As String
        Dim labelSet As Integer
        Dim powerParms As WinRatioTypes.MALoopParmsType
        Dim nParms As WinRatioTypes.MALoopParmsType
        Dim deltaParms As WinRatioTypes.MALoopParmsType
        Dim multiDeltaParms As WinRatioTypes.MALoopParmsType
        Dim armParms() As WinRatioTypes.MALoopParmsType
        Dim multiArmParms() As WinRatioTypes.MALoopParmsType
        Dim trialN As Double
        Dim minPower As Double
        Dim multiMinPower As Double
        Dim equalN As Double
        Dim idx As Integer
        Dim arm As Integer
        Dim setIndex As Integer
        Dim groupIndex As Integer
        ' NumGroups is the total group count over sets 5 to MaxSets, and sets with a zero or
        ' negative count add nothing. Example: NGroups(5)=1 and NGroups(6)=2 give NumGroups = 3.
        details.NumGroups = 0
        For setIndex = 5 To details.MaxSets
            If details.NGroups(setIndex) >= 1 Then details.NumGroups = details.NumGroups + details.NGroups(setIndex)
        Next setIndex
        groupCount = 0
        ' ReDim without Preserve clears these arrays and sizes them 0..NumGroups. Slot 0 stays
        ' unused and groups occupy 1..NumGroups, so NumGroups must be final before this point.
        ReDim details.P(details.NumGroups)
        ReDim details.ARatio(details.NumGroups)
        ReDim details.Gcnt(details.NumGroups)
        ReDim details.SetLab(details.NumGroups)
        ' setCount numbers the sets from 0, so set 5 is stored as label "0" until the labels are
        ' rebuilt after the search.
        setCount = -1
        For setIndex = 5 To details.MaxSets
            setCount = setCount + 1
            If details.NGroups(setIndex) > 1 Then details.MultipleTreatmentSets = details.MultipleTreatmentSets + 1
            ' Groups are laid out set by set. With the example above, group 1 takes set 5's PSet
            ' and MultSet, and groups 2 and 3 both take set 6's values. Gcnt is written only on
            ' the first group of each set: Gcnt(1)=1, Gcnt(2)=2, and Gcnt(3) stays 0.
            For groupIndex = 1 To details.NGroups(setIndex)
                groupCount = groupCount + 1
                details.P(groupCount) = details.PSet(setIndex)
                details.ARatio(groupCount) = details.MultSet(setIndex)
                details.SetLab(groupCount) = setCount.ToString()
                If groupIndex = 1 Then details.Gcnt(groupCount) = details.NGroups(setIndex)
            Next groupIndex
        Next setIndex
        ' Ni and Nc are cleared here, so every search starts from zero-filled group sizes.
        ReDim details.Ni(details.NumGroups)
        ReDim details.Nc(details.NumGroups)
        ' The searches change only this copy; details is overwritten at the very end.
        work = CType(details.Clone, WinRatioTypes.MCcntlPropDetailType)
        Select Case work.Nsearch
            Case 0
                ' Case 0 searches NBase directly, with every allocation ratio forced to 1 in place
                ' of the MultSet values copied above.
                Call FormLauncher.ClampSampleSize(limit)
                For idx = 1 To work.NumGroups
                    work.ARatio(idx) = 1#
                Next idx
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = qty.Power
                powerParms.InitDefaults()
                ' On each pass, AdvanceProgression writes the next trial NBase from iter and the
                ' current bounds, and the group powers are recomputed. The weakest treatment-group
                ' power goes into MinPower, and UpdateBoundsFromParms weighs it against the target
                ' work.Power, with ParmDbl as the trial value. The loop ends when the bounds meet
                ' or Finish is set.
                Do ' the outer do...loop
                    Call AdvanceProgression(powerParms.iter, powerParms.Lower, powerParms.Upper, work.NBase)
                    Call ComputeGroupPowers(props, work)
                    Call FindMinPower(work.PowerCalc, work.NumGroups, powerParms.MinPower)
                    powerParms.ParmDbl = work.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(work.Power, powerParms, limit, panel)
                Loop Until powerParms.Lower = powerParms.Upper Or powerParms.Finish ' end outer do
            ' Here the progression variable is trialN, the size of each treatment group. NBase
            ' stays fixed as group 1's size and as every group's Nc. Example: NBase 50, three
            ' groups and trialN 40 give Ni = 50, 40, 40 and N = 130.
            Case 1 'Solve for N
                Call FormLauncher.ClampSampleSize(limit)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = qty.Nnn
                nParms.InitDefaults()
                trialN = 0#
                Do ' the outer do...loop
                    Call AdvanceProgression(nParms.iter, nParms.Lower, nParms.Upper, trialN)
                    For idx = 1 To work.NumGroups
                        ' N is reset on group 1 each pass, so the running total does not carry
                        ' over from the previous trial.
                        If idx = 1 Then
                            work.Nc(1) = work.NBase
                            work.Ni(1) = work.NBase
                            work.N = work.NBase
                        Else
                            work.Nc(idx) = work.NBase
                            work.Ni(idx) = trialN
                            work.N = work.N + work.Ni(idx)
                        End If
                    Next idx
                    Call ComputeGroupPowers(props, work)
                    Call FindMinPower(work.PowerCalc, work.NumGroups, nParms.MinPower)
                    ' ParmDbl carries trialN rather than NBase, because trialN is the value being
                    ' searched.
                    nParms.ParmDbl = trialN
                    Call PowerSearchStep.UpdateBoundsFromParms(work.Power, nParms, limit, panel)
                Loop Until nParms.Lower = nParms.Upper Or nParms.Finish ' end outer do
            ' Case 2 searches NBase and sizes each group as the absolute value of NBase times
            ' ARatio. Example: NBase 30 with ratios 1 and 2 gives Ni = 30 and 60, so N = 90.
            Case 2
                Call FormLauncher.ClampSampleSize(limit)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = qty.Delta
                deltaParms.InitDefaults()
                Do ' the outer do...loop
                    Call AdvanceProgression(deltaParms.iter, deltaParms.Lower, deltaParms.Upper, work.NBase)
                    ' N is zeroed on every pass because it is rebuilt as a sum over all groups.
                    work.N = 0.0#
                    For idx = 1 To work.NumGroups
                        work.Nc(idx) = work.Nc(1)
                        work.Ni(idx) = MathHelper.AbsValue(work.NBase * work.ARatio(idx))
                        work.N = work.N + work.Ni(idx)
                    Next idx
                    Call ComputeGroupPowers(props, work)
                    Call FindMinPower(work.PowerCalc, work.NumGroups, deltaParms.MinPower)
                    deltaParms.ParmDbl = work.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(work.Power, deltaParms, limit, panel)
                Loop Until deltaParms.Lower = deltaParms.Upper Or deltaParms.Finish ' end outer do
            ' Case 3 searches each treatment arm separately and in turn. Arm k gets its own loop
            ' parameters and its own TrialNt, and only its power is recomputed through
            ' ComputeGroupPowerAt, while group 1 is held at NBase.
            Case 3
                Call FormLauncher.ClampSampleSize(limit)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = qty.Nnn
                ' armParms is indexed by group number. Entries 0 and 1 are never searched,
                ' although entry 1 is still initialised.
                ReDim armParms(work.NumGroups)
                For idx = 1 To work.NumGroups
                    armParms(idx).InitDefaults()
                Next idx
                ReDim work.PowerCalc(work.NumGroups)
                ' Each arm's loop runs to convergence before the next arm starts, so the arms are
                ' solved in the order 2 to NumGroups.
                For arm = 2 To work.NumGroups
                    Do
                        ' Group 1's sizes and the running total N are set from NBase during arm
                        ' 2's search, before any later arm runs.
                        If arm = 2 Then
                            work.Nc(1) = work.NBase
                            work.Ni(1) = work.NBase
                            work.N = work.NBase
                        End If
                        Call AdvanceProgression(armParms(arm).iter, armParms(arm).Lower, armParms(arm).Upper, armParms(arm).TrialNt)
                        work.Nc(arm) = work.NBase
                        work.Ni(arm) = armParms(arm).TrialNt
                        work.N = work.N + work.Ni(arm)
                        ' Calculate Multiarm effect size for treatment 1 not equally spaced
                        Call ComputeGroupPowerAt(arm, props, work)
                        ' For this arm, UpdateBoundsFromParms checks the arm's own power, not a
                        ' minimum across groups.
                        armParms(arm).MinPower = work.PowerCalc(arm)
                        armParms(arm).ParmDbl = armParms(arm).TrialNt
                        Call PowerSearchStep.UpdateBoundsFromParms(work.Power, armParms(arm), limit, panel)
                    Loop Until armParms(arm).Lower = armParms(arm).Upper Or armParms(arm).Finish
                Next arm
                minPower = 1.0#
                For idx = 2 To work.NumGroups
                    If work.PowerCalc(idx) < minPower Then minPower = work.PowerCalc(idx)
                Next idx
            ' Case 4 runs in two stages. The first stage is the equal-spacing search of case 2,
            ' which finds NBase. The second stage searches each arm in turn, as in case 3,
            ' starting from the NBase that the first stage ended on.
            Case 4
                Call FormLauncher.ClampSampleSize(limit)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = qty.Delta
                multiDeltaParms.InitDefaults()
                Do ' the outer do...loop
                    Call AdvanceProgression(multiDeltaParms.iter, multiDeltaParms.Lower, multiDeltaParms.Upper, work.NBase)
                    work.N = 0.0#
                    For idx = 1 To work.NumGroups
                        work.Nc(idx) = work.Nc(1)
                        work.Ni(idx) = MathHelper.AbsValue(work.NBase * work.ARatio(idx))
                        work.N = work.N + work.Ni(idx)
                    Next idx
                    Call ComputeGroupPowers(props, work)
                    Call FindMinPower(work.PowerCalc, work.NumGroups, multiDeltaParms.MinPower)
                    multiDeltaParms.ParmDbl = work.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(work.Power, multiDeltaParms, limit, panel)
                Loop Until multiDeltaParms.Lower = multiDeltaParms.Upper Or multiDeltaParms.Finish ' end outer do
                equalN = work.NBase
                ' Find Multi-Arm N. The Delta will be same
                ' as from the equally spaced N found in the previous case
                Call FormLauncher.ClampSampleSize(limit)
                ReDim work.PowerCalc(work.NumGroups)
                ' The second stage switches InputPower to the N tag, while NBase keeps the value
                ' the first stage reached.
                work.InputPower = qty.Nnn
                ReDim multiArmParms(work.NumGroups)
                For idx = 1 To work.NumGroups
                    multiArmParms(idx).InitDefaults()
                Next idx
                ReDim work.PowerCalc(work.NumGroups)
                For arm = 2 To work.NumGroups
                    Do
                        ' Unlike case 3, group 1 is reset on every pass and scaled by ARatio(1),
                        ' and the arm's Nc matches it. Example: NBase 40 and ARatio(1) 1.5 give
                        ' Nc(1) = Ni(1) = 60, and N = 60 + TrialNt.
                        work.Nc(1) = work.NBase * work.ARatio(1)
                        work.Ni(1) = work.Nc(1)
                        work.N = work.Nc(1)
                        Call AdvanceProgression(multiArmParms(arm).iter, multiArmParms(arm).Lower, multiArmParms(arm).Upper, multiArmParms(arm).TrialNt)
                        work.Nc(arm) = work.Nc(1)
                        work.Ni(arm) = multiArmParms(arm).TrialNt
                        work.N = work.N + work.Ni(arm)
                        ' Calculate Multiarm effect size for treatment 1 not equally spaced
                        Call ComputeGroupPowerAt(arm, props, work)
                        multiArmParms(arm).MinPower = work.PowerCalc(arm)
                        multiArmParms(arm).ParmDbl = multiArmParms(arm).TrialNt
                        Call PowerSearchStep.UpdateBoundsFromParms(work.Power, multiArmParms(arm), limit, panel)
                    Loop Until multiArmParms(arm).Lower = multiArmParms(arm).Upper Or multiArmParms(arm).Finish
                Next arm
                multiMinPower = 1.0#
                For idx = 2 To work.NumGroups
                    If work.PowerCalc(idx) < multiMinPower Then multiMinPower = work.PowerCalc(idx)
                Next idx
        End Select
        ' labels(0) is an empty placeholder and labels(1) to labels(11) name the sets. Through
        ' labelSet + 1, set 5 maps to labels(1), so eleven sets, up to MaxSets 15, have a label.
        labels = New String() {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        labelCount = 0
        ' P, Gcnt and SetLab are rebuilt on work, while ARatio, Ni, Nc and PowerCalc keep the
        ' search results.
        ReDim work.P(work.NumGroups)
        ReDim work.Gcnt(work.NumGroups)
        ReDim work.SetLab(work.NumGroups)
        labelSet = -1
        For setIndex = 5 To work.MaxSets
            labelSet = labelSet + 1
            If work.NGroups(setIndex) > 1 Then work.MultipleTreatmentSets = work.MultipleTreatmentSets + 1
            ' A single-group set uses the bare label, and a multi-group set appends the group
            ' number. Example: a three-group set named by labels(2) yields that label followed by
            ' 1, 2 and 3.
            For groupIndex = 1 To work.NGroups(setIndex)
                labelCount = labelCount + 1
                work.P(labelCount) = work.PSet(setIndex)
                work.SetLab(labelCount) = labels(labelSet + 1)
                If work.NGroups(setIndex) > 1 Then work.SetLab(labelCount) = work.SetLab(labelCount) & groupIndex.ToString
                ' Gcnt now holds the set's group count on every group, not only on the first one
                ' as in the earlier pass.
                work.Gcnt(labelCount) = work.NGroups(setIndex)
            Next groupIndex
        Next setIndex
        ' Writing back through Clone is what returns the search results and labels to the caller
        ' through ByRef details.
        details = CType(work.Clone, WinRatioTypes.MCcntlPropDetailType)
    End Sub
    ''' <summary>
    ''' Runs the same steps as SearchSampleSize: regroup the sets, take a working copy, search by
    ''' Nsearch, relabel, and write back to details.
    ''' </summary>
    Private Sub SearchSampleSizeRepeat(ByRef limit As Double, ByRef props As WinRatioTypes.MCcntlPropType, ByRef details As WinRatioTypes.MCcntlPropDetailType, ByRef panel As Pass2023.PanelFrm)
        Dim work As WinRatioTypes.MCcntlPropDetailType
        Dim groupCount As Integer
        Dim setCount As Integer
        Dim labelCount As Integer
        Dim labels() As String
        Dim labelSet As Integer
        Dim powerParms As WinRatioTypes.MALoopParmsType
        Dim nParms As WinRatioTypes.MALoopParmsType
        Dim deltaParms As WinRatioTypes.MALoopParmsType
        Dim multiDeltaParms As WinRatioTypes.MALoopParmsType
        Dim armParms() As WinRatioTypes.MALoopParmsType
        Dim multiArmParms() As WinRatioTypes.MALoopParmsType
        Dim trialN As Double
        Dim minPower As Double
        Dim multiMinPower As Double
        Dim equalN As Double
        Dim idx As Integer
        Dim arm As Integer
        Dim setIndex As Integer
        Dim groupIndex As Integer
        ' Sets 5 to MaxSets are flattened into per-group arrays exactly as in SearchSampleSize, so
        ' the search below sees the same layout.
        details.NumGroups = 0
        For setIndex = 5 To details.MaxSets
            If details.NGroups(setIndex) >= 1 Then details.NumGroups = details.NumGroups + details.NGroups(setIndex)
        Next setIndex
        groupCount = 0
        ReDim details.P(details.NumGroups)
        ReDim details.ARatio(details.NumGroups)
        ReDim details.Gcnt(details.NumGroups)
        ReDim details.SetLab(details.NumGroups)
        setCount = -1
        For setIndex = 5 To details.MaxSets
            setCount = setCount + 1
            If details.NGroups(setIndex) > 1 Then details.MultipleTreatmentSets = details.MultipleTreatmentSets + 1
            For groupIndex = 1 To details.NGroups(setIndex)
                groupCount = groupCount + 1
                details.P(groupCount) = details.PSet(setIndex)
                details.ARatio(groupCount) = details.MultSet(setIndex)
                details.SetLab(groupCount) = setCount.ToString()
                If groupIndex = 1 Then details.Gcnt(groupCount) = details.NGroups(setIndex)
            Next groupIndex
        Next setIndex
        ReDim details.Ni(details.NumGroups)
        ReDim details.Nc(details.NumGroups)
        work = CType(details.Clone, WinRatioTypes.MCcntlPropDetailType)
        ' Nsearch picks among the same five searches, keyed 0 to 4. Any other value skips straight
        ' to relabelling.
        Select Case work.Nsearch
            Case 0
                Call FormLauncher.ClampSampleSize(limit)
                For idx = 1 To work.NumGroups
                    work.ARatio(idx) = 1#
                Next idx
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = qty.Power
                powerParms.InitDefaults()
                Do ' the outer do...loop
                    Call AdvanceProgression(powerParms.iter, powerParms.Lower, powerParms.Upper, work.NBase)
                    Call ComputeGroupPowers(props, work)
                    Call FindMinPower(work.PowerCalc, work.NumGroups, powerParms.MinPower)
                    powerParms.ParmDbl = work.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(work.Power, powerParms, limit, panel)
                Loop Until powerParms.Lower = powerParms.Upper Or powerParms.Finish ' end outer do
            Case 1 'Solve for N
                Call FormLauncher.ClampSampleSize(limit)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = qty.Nnn
                nParms.InitDefaults()
                trialN = 0#
                Do ' the outer do...loop
                    ' trialN is the searched treatment-group size, and NBase stays fixed for group
                    ' 1 and for every Nc.
                    Call AdvanceProgression(nParms.iter, nParms.Lower, nParms.Upper, trialN)
                    For idx = 1 To work.NumGroups
                        If idx = 1 Then
                            work.Nc(1) = work.NBase
                            work.Ni(1) = work.NBase
                            work.N = work.NBase
                        Else
                            work.Nc(idx) = work.NBase
                            work.Ni(idx) = trialN
                            work.N = work.N + work.Ni(idx)
                        End If
                    Next idx
                    Call ComputeGroupPowers(props, work)
                    Call FindMinPower(work.PowerCalc, work.NumGroups, nParms.MinPower)
                    nParms.ParmDbl = trialN
                    Call PowerSearchStep.UpdateBoundsFromParms(work.Power, nParms, limit, panel)
                Loop Until nParms.Lower = nParms.Upper Or nParms.Finish ' end outer do
            Case 2
                Call FormLauncher.ClampSampleSize(limit)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = qty.Delta
                deltaParms.InitDefaults()
                Do ' the outer do...loop
                    Call AdvanceProgression(deltaParms.iter, deltaParms.Lower, deltaParms.Upper, work.NBase)
                    work.N = 0.0#
                    For idx = 1 To work.NumGroups
                        work.Nc(idx) = work.Nc(1)
                        work.Ni(idx) = MathHelper.AbsValue(work.NBase * work.ARatio(idx))
                        work.N = work.N + work.Ni(idx)
                    Next idx
                    Call ComputeGroupPowers(props, work)
                    Call FindMinPower(work.PowerCalc, work.NumGroups, deltaParms.MinPower)
                    deltaParms.ParmDbl = work.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(work.Power, deltaParms, limit, panel)
                Loop Until deltaParms.Lower = deltaParms.Upper Or deltaParms.Finish ' end outer do
            Case 3
                Call FormLauncher.ClampSampleSize(limit)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = qty.Nnn
                ReDim armParms(work.NumGroups)
                For idx = 1 To work.NumGroups
                    armParms(idx).InitDefaults()
                Next idx
                ReDim work.PowerCalc(work.NumGroups)
                ' Arms are searched one at a time, each to convergence, in the order 2 to
                ' NumGroups.
                For arm = 2 To work.NumGroups
                    Do
                        If arm = 2 Then
                            work.Nc(1) = work.NBase
                            work.Ni(1) = work.NBase
                            work.N = work.NBase
                        End If
                        Call AdvanceProgression(armParms(arm).iter, armParms(arm).Lower, armParms(arm).Upper, armParms(arm).TrialNt)
                        work.Nc(arm) = work.NBase
                        work.Ni(arm) = armParms(arm).TrialNt
                        work.N = work.N + work.Ni(arm)
                        ' Calculate Multiarm effect size for treatment 1 not equally spaced
                        Call ComputeGroupPowerAt(arm, props, work)
                        armParms(arm).MinPower = work.PowerCalc(arm)
                        armParms(arm).ParmDbl = armParms(arm).TrialNt
                        Call PowerSearchStep.UpdateBoundsFromParms(work.Power, armParms(arm), limit, panel)
                    Loop Until armParms(arm).Lower = armParms(arm).Upper Or armParms(arm).Finish
                Next arm
                minPower = 1.0#
                For idx = 2 To work.NumGroups
                    If work.PowerCalc(idx) < minPower Then minPower = work.PowerCalc(idx)
                Next idx
            Case 4
                Call FormLauncher.ClampSampleSize(limit)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = qty.Delta
                multiDeltaParms.InitDefaults()
                Do ' the outer do...loop
                    Call AdvanceProgression(multiDeltaParms.iter, multiDeltaParms.Lower, multiDeltaParms.Upper, work.NBase)
                    work.N = 0.0#
                    For idx = 1 To work.NumGroups
                        work.Nc(idx) = work.Nc(1)
                        work.Ni(idx) = MathHelper.AbsValue(work.NBase * work.ARatio(idx))
                        work.N = work.N + work.Ni(idx)
                    Next idx
                    Call ComputeGroupPowers(props, work)
                    Call FindMinPower(work.PowerCalc, work.NumGroups, multiDeltaParms.MinPower)
                    multiDeltaParms.ParmDbl = work.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(work.Power, multiDeltaParms, limit, panel)
                Loop Until multiDeltaParms.Lower = multiDeltaParms.Upper Or multiDeltaParms.Finish ' end outer do
                equalN = work.NBase
                ' Find Multi-Arm N. The Delta will be same
                ' as from the equally spaced N found in the previous case
                Call FormLauncher.ClampSampleSize(limit)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = qty.Nnn
                ReDim multiArmParms(work.NumGroups)
                For idx = 1 To work.NumGroups
                    multiArmParms(idx).InitDefaults()
                Next idx
                ReDim work.PowerCalc(work.NumGroups)
                ' As in the first routine, group 1 is rescaled by ARatio(1) on every pass of each
                ' arm's search.
                For arm = 2 To work.NumGroups
                    Do
                        work.Nc(1) = work.NBase * work.ARatio(1)
                        work.Ni(1) = work.Nc(1)
                        work.N = work.Nc(1)
                        Call AdvanceProgression(multiArmParms(arm).iter, multiArmParms(arm).Lower, multiArmParms(arm).Upper, multiArmParms(arm).TrialNt)
                        work.Nc(arm) = work.Nc(1)
                        work.Ni(arm) = multiArmParms(arm).TrialNt
                        work.N = work.N + work.Ni(arm)
                        ' Calculate Multiarm effect size for treatment 1 not equally spaced
                        Call ComputeGroupPowerAt(arm, props, work)
                        multiArmParms(arm).MinPower = work.PowerCalc(arm)
                        multiArmParms(arm).ParmDbl = multiArmParms(arm).TrialNt
                        Call PowerSearchStep.UpdateBoundsFromParms(work.Power, multiArmParms(arm), limit, panel)
                    Loop Until multiArmParms(arm).Lower = multiArmParms(arm).Upper Or multiArmParms(arm).Finish
                Next arm
                multiMinPower = 1.0#
                For idx = 2 To work.NumGroups
                    If work.PowerCalc(idx) < multiMinPower Then multiMinPower = work.PowerCalc(idx)
                Next idx
        End Select
        ' Set 5 + k takes labels(k + 1), so set labels start at index 1 of this array.
        labels = New String() {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        labelCount = 0
        ReDim work.P(work.NumGroups)
        ReDim work.Gcnt(work.NumGroups)
        ReDim work.SetLab(work.NumGroups)
        labelSet = -1
        For setIndex = 5 To work.MaxSets
            labelSet = labelSet + 1
            If work.NGroups(setIndex) > 1 Then work.MultipleTreatmentSets = work.MultipleTreatmentSets + 1
            For groupIndex = 1 To work.NGroups(setIndex)
                labelCount = labelCount + 1
                work.P(labelCount) = work.PSet(setIndex)
                work.SetLab(labelCount) = labels(labelSet + 1)
                If work.NGroups(setIndex) > 1 Then work.SetLab(labelCount) = work.SetLab(labelCount) & groupIndex.ToString
                work.Gcnt(labelCount) = work.NGroups(setIndex)
            Next groupIndex
        Next setIndex
        ' details receives the searched and relabelled copy.
        details = CType(work.Clone, WinRatioTypes.MCcntlPropDetailType)
    End Sub
    ''' <summary>
    ''' Returns in minPower the smallest of powers(2) to powers(count), starting from 1.0. As a
    ''' result, group 1 is excluded, values above 1.0 never count, and a count below 2 leaves 1.0.
    ''' Example: powers 0.9, 0.85 and 0.78 for groups 1 to 3 give 0.78.
    ''' </summary>
    Private Sub FindMinPower(ByRef powers() As Double, ByRef count As Integer, ByRef minPower As Double)
        Dim idx As Integer

        minPower = 1.0#
        For idx = 2 To count
            If powers(idx) < minPower Then minPower = powers(idx)
        Next idx
    End Sub

#End Region

    ''' <summary>InputPower tag: which quantity the search solves for.</summary>
    Private Enum qty
        ''' <summary>
        ''' Case 0 tags InputPower as Power. Case 2 and the first stage of case 4 tag it as Delta.
        ''' Cases 1 and 3 and the second stage of case 4 tag it as Nnn.
        ''' </summary>
        Nnn = -1
        Power = 0
        Delta = 1
    End Enum

End Module
