' Runs a bounded search over trial sample sizes for a design made of one control group plus
' treatment sets, scoring each trial by computed group power. RunPowerSearch first flattens the
' per-set counts, proportions and ratios of sets 5 through MaxSets into per-group arrays, then
' works on a clone in the mode chosen by Nsearch. Each search pass runs the same cycle:
' NextTrialValue proposes a whole-number trial, the group sizes are filled in, ComputeGroupPower
' or ComputeGroupPowerAt fills PowerCalc, a power value is placed in MinPower, and
' PowerSearchStep.UpdateBoundsFromParms works on Lower and Upper in the shared MALoopParmsType
' state. The order matters because NextTrialValue reads and moves the same bounds that the update
' step receives. After the search, labels and set data are rebuilt on the clone, and the clone
' replaces the caller's structure.
Option Strict Off
Option Explicit On
Partial Module MultiGroupPowerCalc
    ''' <summary>
    ''' Each member's value equals its numeric suffix, covering 0 through 31.
    ''' </summary>
    Private Enum StatusCode As Integer
        Code0 = 0
        Code1 = 1
        Code2 = 2
        Code3 = 3
        Code4 = 4
        Code5 = 5
        Code6 = 6
        Code7 = 7
        Code8 = 8
        Code9 = 9
        Code10 = 10
        Code11 = 11
        Code12 = 12
        Code13 = 13
        Code14 = 14
        Code15 = 15
        Code16 = 16
        Code17 = 17
        Code18 = 18
        Code19 = 19
        Code20 = 20
        Code21 = 21
        Code22 = 22
        Code23 = 23
        Code24 = 24
        Code25 = 25
        Code26 = 26
        Code27 = 27
        Code28 = 28
        Code29 = 29
        Code30 = 30
        Code31 = 31
    End Enum

    ''' <summary>
    ''' Err and frmPanel are only passed through to ClampSampleSize and UpdateBoundsFromParms.
    ''' MCcntlPropDetail is read at the start and replaced by the worked clone at the end, so the
    ''' caller sees no partial state from the search.
    ''' </summary>
    Private Sub RunPowerSearch(ByRef Err As Double, ByRef MCcntlProp As WinRatioTypes.MCcntlPropType, ByRef MCcntlPropDetail As WinRatioTypes.MCcntlPropDetailType, ByRef frmPanel As Pass2023.PanelFrm)
        'This routine calculates the minimum power when sample size is input

        Dim searchLoop As WinRatioTypes.MALoopParmsType
        Dim itmp As Integer
        Dim MCcntlPropDetailTmp As WinRatioTypes.MCcntlPropDetailType

        Dim ngroups As Integer, bound As Integer, i As Integer, j As Integer
        Dim ivar() As String
        Dim jPower As Double

        ' NumGroups is the total group count over sets 5 to MaxSets, and sets with zero or
        ' negative counts add nothing. For example, counts 1, 2 and 1 give 4 groups.
        MCcntlPropDetail.NumGroups = 0
        For itmp = 5 To MCcntlPropDetail.MaxSets
            If MCcntlPropDetail.NGroups(itmp) >= 1 Then MCcntlPropDetail.NumGroups = MCcntlPropDetail.NumGroups + MCcntlPropDetail.NGroups(itmp)
        Next
        ngroups = 0
        ' ReDim without Preserve discards old contents and sizes each array 0..NumGroups. Only
        ' indices 1..NumGroups are filled below, so index 0 stays empty.
        ReDim MCcntlPropDetail.P(MCcntlPropDetail.NumGroups)
        ReDim MCcntlPropDetail.ARatio(MCcntlPropDetail.NumGroups)
        ReDim MCcntlPropDetail.Gcnt(MCcntlPropDetail.NumGroups)
        ReDim MCcntlPropDetail.SetLab(MCcntlPropDetail.NumGroups)
        bound = -1
        ' Flattens sets into groups in order, with bound as the 0-based set index. With counts 1,
        ' 2, 1, groups 1..4 get labels 0, 1, 1, 2, and each takes its set's proportion and ratio.
        ' Gcnt is set only on the first group of a set, so the later ones stay zero.
        For j = 5 To MCcntlPropDetail.MaxSets
            bound = bound + 1
            ' Counts the sets that hold more than one group.
            If MCcntlPropDetail.NGroups(j) > 1 Then MCcntlPropDetail.MultipleTreatmentSets = MCcntlPropDetail.MultipleTreatmentSets + 1
            For i = 1 To MCcntlPropDetail.NGroups(j)
                ngroups = ngroups + 1
                MCcntlPropDetail.P(ngroups) = MCcntlPropDetail.PSet(j)
                MCcntlPropDetail.ARatio(ngroups) = MCcntlPropDetail.MultSet(j)
                MCcntlPropDetail.SetLab(ngroups) = bound.ToString
                If i = 1 Then MCcntlPropDetail.Gcnt(ngroups) = MCcntlPropDetail.NGroups(j)
            Next
        Next
        ' Nc and Ni are sized only once the group count is known, and each search below fills them
        ' per group.
        ReDim MCcntlPropDetail.Ni(MCcntlPropDetail.NumGroups)
        ' Note that if more than one sample size is entered,
        ' the placeholder (MCcntlPropDetail.Ni(1)) will not be used. It will be
        ' replaced by the actual sample size for the control.
        ReDim MCcntlPropDetail.Nc(MCcntlPropDetail.NumGroups)

        ' make a copy of the structure
        MCcntlPropDetailTmp = MCcntlPropDetail.Clone

        ' Nsearch picks the search mode. Values other than 0 to 4 run no search, and the clone is
        ' only relabeled and copied back.
        Select Case MCcntlPropDetailTmp.Nsearch
            Case 0 ' solve for Power and min Sample Size
                FormLauncher.ClampSampleSize(Err)
                ' Every group's ratio is forced to 1 in this mode, so only KBase varies. The final
                ' relabeling pass does not touch ARatio, so these ratios of 1 are what the caller
                ' gets back.
                For i = 1 To MCcntlPropDetailTmp.NumGroups
                    MCcntlPropDetailTmp.ARatio(i) = 1
                Next
                ReDim MCcntlPropDetailTmp.PowerCalc(MCcntlPropDetailTmp.NumGroups)
                ' Each mode sets InputPower before computing power: 0 here, -1 in modes 1 and 3, 1
                ' in modes 2 and 4, and -1 again in the per-group phase of mode 4.
                MCcntlPropDetailTmp.InputPower = 0
                searchLoop.InitDefaults()
                ' Each pass runs in a fixed order: a new trial KBase, power for all groups, the
                ' lowest treatment power into MinPower, then the bound update with the trial in
                ' ParmDbl. The loop stops once NextTrialValue has closed the gap between Lower and
                ' Upper, or once Finish is set.
                Do
                    'Modify KBase and compute power: Loop until searchLoop.Lower = searchLoop.Upper (lower and upper search bounds)
                    NextTrialValue(searchLoop.iter, searchLoop.Lower, searchLoop.Upper, MCcntlPropDetailTmp.KBase)
                    ComputeGroupPower(MCcntlProp, MCcntlPropDetailTmp)
                    LowestValueOfPower:
                    FindMinimumPower(MCcntlPropDetailTmp.PowerCalc, MCcntlPropDetailTmp.NumGroups, searchLoop.MinPower)
                    searchLoop.ParmDbl = MCcntlPropDetailTmp.KBase
                    PowerSearchStep.UpdateBoundsFromParms(MCcntlPropDetailTmp.Power, searchLoop, Err, frmPanel)
                Loop Until searchLoop.Lower = searchLoop.Upper Or searchLoop.Finish

            Case 1 ' solve for Sample Size and Power
                FormLauncher.ClampSampleSize(Err)
                ReDim MCcntlPropDetailTmp.PowerCalc(MCcntlPropDetailTmp.NumGroups)
                MCcntlPropDetailTmp.InputPower = -1
                searchLoop.InitDefaults()
                jPower = 0
                Do
                    ' The trial value here is the treatment size jPower, while KBase stays fixed
                    ' as the control size for the whole search.
                    NextTrialValue(searchLoop.iter, searchLoop.Lower, searchLoop.Upper, jPower)
                    ' In this case, loop over PowerGroups to distribute KBase across all groups
                    For PowerGroups = 1 To MCcntlPropDetailTmp.NumGroups
                        ' Group 1 takes KBase for both Nc and Ni and restarts KTot. Every later
                        ' group keeps KBase as its control size and takes jPower. With KBase 50,
                        ' three groups and the first trial of 1000, KTot is 50 + 1000 + 1000 =
                        ' 2050.
                        If PowerGroups = 1 Then  'assign calculated sample size
                            MCcntlPropDetailTmp.Nc(1) = MCcntlPropDetailTmp.KBase
                            MCcntlPropDetailTmp.Ni(1) = MCcntlPropDetailTmp.KBase
                            MCcntlPropDetailTmp.KTot = MCcntlPropDetailTmp.KBase
                        Else  'assign trial sample size
                            MCcntlPropDetailTmp.Nc(PowerGroups) = MCcntlPropDetailTmp.KBase
                            MCcntlPropDetailTmp.Ni(PowerGroups) = jPower
                            MCcntlPropDetailTmp.KTot = MCcntlPropDetailTmp.KTot + MCcntlPropDetailTmp.Ni(PowerGroups)
                        End If
                    Next PowerGroups

                    ComputeGroupPower(MCcntlProp, MCcntlPropDetailTmp)

                    FindMinimumPower(MCcntlPropDetailTmp.PowerCalc, MCcntlPropDetailTmp.NumGroups, searchLoop.MinPower)
                    searchLoop.ParmDbl = jPower  ' a placeholder for Sample Size
                    PowerSearchStep.UpdateBoundsFromParms(MCcntlPropDetailTmp.Power, searchLoop, Err, frmPanel)
                Loop Until searchLoop.Lower = searchLoop.Upper Or searchLoop.Finish


            Case 3 ' Solve for Sample Size with two or more treatment groups (within set).
                FormLauncher.ClampSampleSize(Err)
                ReDim MCcntlPropDetailTmp.PowerCalc(MCcntlPropDetailTmp.NumGroups)
                MCcntlPropDetailTmp.InputPower = -1
                ' Do Power Calculations by group
                Dim groupLoops(MCcntlPropDetailTmp.NumGroups) As WinRatioTypes.MALoopParmsType
                For jjj = 1 To MCcntlPropDetailTmp.NumGroups
                    groupLoops(jjj).InitDefaults()
                Next


                ReDim MCcntlPropDetailTmp.PowerCalc(MCcntlPropDetailTmp.NumGroups)
                ' Each treatment group is searched on its own, with separate bounds in
                ' groupLoops(jjj), against its own power only. Group 1 is the control.
                For jjj = 2 To MCcntlPropDetailTmp.NumGroups
                    Do
                        ' The control's sizes are set from KBase on every pass while group 2 is
                        ' searched, and left as they are for later groups.
                        If jjj = 2 Then
                            MCcntlPropDetailTmp.Nc(1) = MCcntlPropDetailTmp.KBase
                            MCcntlPropDetailTmp.Ni(1) = MCcntlPropDetailTmp.KBase
                            MCcntlPropDetailTmp.KTot = MCcntlPropDetailTmp.KBase
                        End If
                        ' The trial goes into this group's TrialNt and becomes only its Ni.
                        ' Nc(jjj) keeps KBase as the control size.
                        NextTrialValue(groupLoops(jjj).iter, groupLoops(jjj).Lower, groupLoops(jjj).Upper, groupLoops(jjj).TrialNt)
                        MCcntlPropDetailTmp.Nc(jjj) = MCcntlPropDetailTmp.KBase
                        MCcntlPropDetailTmp.Ni(jjj) = groupLoops(jjj).TrialNt
                        MCcntlPropDetailTmp.KTot = MCcntlPropDetailTmp.KTot + MCcntlPropDetailTmp.Ni(jjj)

                        ' Only group jjj's power is computed, and that single value, not a minimum
                        ' over all groups, drives this group's bound update.
                        ComputeGroupPowerAt(jjj, MCcntlProp, MCcntlPropDetailTmp)
                        groupLoops(jjj).MinPower = MCcntlPropDetailTmp.PowerCalc(jjj)

                        groupLoops(jjj).ParmDbl = groupLoops(jjj).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(MCcntlPropDetailTmp.Power, groupLoops(jjj), Err, frmPanel)
                    Loop Until groupLoops(jjj).Lower = groupLoops(jjj).Upper Or groupLoops(jjj).Finish
                Next jjj

                ' Find Lowest Power for multi-arm power printout
                Dim xtmp11 As Double
                ' Starts at 1 and keeps the lowest treatment-group power, the same rule
                ' FindMinimumPower applies, skipping the control at index 1.
                xtmp11 = 1#
                For ipower = 2 To MCcntlPropDetailTmp.NumGroups
                    If MCcntlPropDetailTmp.PowerCalc(ipower) < xtmp11 Then xtmp11 = MCcntlPropDetailTmp.PowerCalc(ipower)
                Next


            Case 2 ' Case 2 example: "Test for equivalent Proportions" 
                FormLauncher.ClampSampleSize(Err)
                ReDim MCcntlPropDetailTmp.PowerCalc(MCcntlPropDetailTmp.NumGroups)
                MCcntlPropDetailTmp.InputPower = 1
                searchLoop.InitDefaults()
                Do
                    NextTrialValue(searchLoop.iter, searchLoop.Lower, searchLoop.Upper, MCcntlPropDetailTmp.KBase)
                    ' KTot is rebuilt from zero on each trial. Each group's Ni is KBase scaled by
                    ' its ratio and made non-negative with AbsValue, summed over all groups
                    ' including the control. KBase 1000 with ratios 1 and 0.5 gives Ni values of
                    ' 1000 and 500 and a KTot of 1500.
                    MCcntlPropDetailTmp.KTot = 0.0#
                    For i = 1 To MCcntlPropDetailTmp.NumGroups ' This loop is over the other arms of the study (size, proportions)
                        ' Every group's Nc is copied from Nc(1), which this loop never changes.
                        MCcntlPropDetailTmp.Nc(i) = MCcntlPropDetailTmp.Nc(1)
                        MCcntlPropDetailTmp.Ni(i) = MathHelper.AbsValue(MCcntlPropDetailTmp.KBase * MCcntlPropDetailTmp.ARatio(i))
                        MCcntlPropDetailTmp.KTot = MCcntlPropDetailTmp.KTot + MCcntlPropDetailTmp.Ni(i)
                    Next
                    ComputeGroupPower(MCcntlProp, MCcntlPropDetailTmp)

                    FindMinimumPower(MCcntlPropDetailTmp.PowerCalc, MCcntlPropDetailTmp.NumGroups, searchLoop.MinPower)
                    searchLoop.ParmDbl = MCcntlPropDetailTmp.KBase
                    PowerSearchStep.UpdateBoundsFromParms(MCcntlPropDetailTmp.Power, searchLoop, Err, frmPanel)
                Loop Until searchLoop.Lower = searchLoop.Upper Or searchLoop.Finish

            ' The first phase matches mode 2 and finds a common KBase. The second phase then
            ' searches each treatment group on its own, as mode 3 does.
            Case 4 ' Calculate Sample Size, Power AND Ratio
                FormLauncher.ClampSampleSize(Err)
                ReDim MCcntlPropDetailTmp.PowerCalc(MCcntlPropDetailTmp.NumGroups)
                MCcntlPropDetailTmp.InputPower = 1
                searchLoop.InitDefaults()
                Do
                    NextTrialValue(searchLoop.iter, searchLoop.Lower, searchLoop.Upper, MCcntlPropDetailTmp.KBase)
                    MCcntlPropDetailTmp.KTot = 0.0#
                    For i = 1 To MCcntlPropDetailTmp.NumGroups
                        MCcntlPropDetailTmp.Nc(i) = MCcntlPropDetailTmp.Nc(1)
                        MCcntlPropDetailTmp.Ni(i) = MathHelper.AbsValue(MCcntlPropDetailTmp.KBase * MCcntlPropDetailTmp.ARatio(i))
                        MCcntlPropDetailTmp.KTot = MCcntlPropDetailTmp.KTot + MCcntlPropDetailTmp.Ni(i)
                    Next

                    ComputeGroupPower(MCcntlProp, MCcntlPropDetailTmp)

                    FindMinimumPower(MCcntlPropDetailTmp.PowerCalc, MCcntlPropDetailTmp.NumGroups, searchLoop.MinPower)
                    searchLoop.ParmDbl = MCcntlPropDetailTmp.KBase
                    PowerSearchStep.UpdateBoundsFromParms(MCcntlPropDetailTmp.Power, searchLoop, Err, frmPanel)
                Loop Until searchLoop.Lower = searchLoop.Upper Or searchLoop.Finish

                ' This code section will calculate the sample size for each of the groups
                Dim KBsav As Double
                ' KBsav keeps the KBase reached by the first phase, and that KBase sets the
                ' control size for the per-group phase.
                KBsav = MCcntlPropDetailTmp.KBase
                FormLauncher.ClampSampleSize(Err)
                ReDim MCcntlPropDetailTmp.PowerCalc(MCcntlPropDetailTmp.NumGroups)
                MCcntlPropDetailTmp.InputPower = -1
                Dim groupLoops(MCcntlPropDetailTmp.NumGroups) As WinRatioTypes.MALoopParmsType
                For jjj = 1 To MCcntlPropDetailTmp.NumGroups
                    groupLoops(jjj).InitDefaults()
                Next

                ReDim MCcntlPropDetailTmp.PowerCalc(MCcntlPropDetailTmp.NumGroups)

                For jjj = 2 To MCcntlPropDetailTmp.NumGroups
                    Do
                        ' Unlike mode 3, the control size here is KBase scaled by the control's
                        ' ratio, and it is reset on every pass, so KTot restarts for each group.
                        ' With KBase 200 and ARatio(1) of 1.5, Nc(1) = Ni(1) = 300.
                        MCcntlPropDetailTmp.Nc(1) = MCcntlPropDetailTmp.KBase * MCcntlPropDetailTmp.ARatio(1)
                        MCcntlPropDetailTmp.Ni(1) = MCcntlPropDetailTmp.Nc(1)
                        MCcntlPropDetailTmp.KTot = MCcntlPropDetailTmp.Nc(1)
                        NextTrialValue(groupLoops(jjj).iter, groupLoops(jjj).Lower, groupLoops(jjj).Upper, groupLoops(jjj).TrialNt)
                        ' Treatment groups share the control's scaled size as Nc and take their
                        ' own trial as Ni.
                        MCcntlPropDetailTmp.Nc(jjj) = MCcntlPropDetailTmp.Nc(1)
                        MCcntlPropDetailTmp.Ni(jjj) = groupLoops(jjj).TrialNt
                        MCcntlPropDetailTmp.KTot = MCcntlPropDetailTmp.KTot + MCcntlPropDetailTmp.Ni(jjj)

                        ComputeGroupPowerAt(jjj, MCcntlProp, MCcntlPropDetailTmp)

                        groupLoops(jjj).MinPower = MCcntlPropDetailTmp.PowerCalc(jjj)
                        groupLoops(jjj).ParmDbl = groupLoops(jjj).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(MCcntlPropDetailTmp.Power, groupLoops(jjj), Err, frmPanel)
                    Loop Until groupLoops(jjj).Lower = groupLoops(jjj).Upper Or groupLoops(jjj).Finish
                Next jjj
                ' Find Lowest Power for multi-arm power printout
                Dim xtmp99 As Double
                xtmp99 = 1#
                For ipower = 2 To MCcntlPropDetailTmp.NumGroups
                    If MCcntlPropDetailTmp.PowerCalc(ipower) < xtmp99 Then xtmp99 = MCcntlPropDetailTmp.PowerCalc(ipower)
                Next


        End Select

        ' Labels are indexed by bound + 1, so set 5 becomes CONTROL, set 6 becomes SET 1, and so
        ' on. With 12 entries, MaxSets must be at most 15 for the index to stay in range.
        ReDim ivar(11)
        ivar(0) = ""
        ivar(1) = "CONTROL"
        ivar(2) = "SET 1"
        ivar(3) = "SET 2"
        ivar(4) = "SET 3"
        ivar(5) = "SET 4"
        ivar(6) = "SET 5 (CASE ONLY)"
        ivar(7) = "1 PROPORTION"
        ivar(8) = "2 PROPORTIONS"
        ivar(9) = "3 PROPORTIONS"
        ivar(10) = "4 PROPORTIONS"
        ivar(11) = "5 PROPORTIONS"

        ' Rebuilds P, Gcnt and SetLab on the worked clone, and ReDim clears them first. ARatio,
        ' Ni, Nc and PowerCalc keep the search results.
        ngroups = 0
        ReDim MCcntlPropDetailTmp.P(MCcntlPropDetailTmp.NumGroups)
        ReDim MCcntlPropDetailTmp.Gcnt(MCcntlPropDetailTmp.NumGroups)
        ReDim MCcntlPropDetailTmp.SetLab(MCcntlPropDetailTmp.NumGroups)
        bound = -1

        For j = 5 To MCcntlPropDetailTmp.MaxSets
            bound = bound + 1
            If MCcntlPropDetailTmp.NGroups(j) > 1 Then MCcntlPropDetailTmp.MultipleTreatmentSets = MCcntlPropDetailTmp.MultipleTreatmentSets + 1
            For i = 1 To MCcntlPropDetailTmp.NGroups(j)
                ngroups = ngroups + 1
                MCcntlPropDetailTmp.P(ngroups) = MCcntlPropDetailTmp.PSet(j)
                MCcntlPropDetailTmp.SetLab(ngroups) = ivar(bound + 1)
                ' Groups in a set with more than one member get their position appended with no
                ' separator, so the second group of SET 1 is labeled SET 12.
                If MCcntlPropDetailTmp.NGroups(j) > 1 Then MCcntlPropDetailTmp.SetLab(ngroups) += i.ToString
                ' Unlike the first flattening pass, Gcnt is set on every group of the set.
                MCcntlPropDetailTmp.Gcnt(ngroups) = MCcntlPropDetailTmp.NGroups(j)
            Next
        Next
        ' The caller's structure is replaced only after the search and relabeling have both
        ' completed.
        MCcntlPropDetail = MCcntlPropDetailTmp.Clone

    End Sub

    ''' <summary>
    ''' Starts at 1 and takes the lowest PowerCalc over groups 2..NumGroups, leaving out the control
    ''' at index 1. With fewer than two groups it returns 1. For example, powers of 0.85 and 0.78
    ''' for groups 2 and 3 give 0.78.
    ''' </summary>
    Private Sub FindMinimumPower(ByRef PowerCalc() As Double, ByRef NumGroups As Integer, ByRef MinPower As Double)
        MinPower = 1.0#
        For ipower As Integer = 2 To NumGroups
            If PowerCalc(ipower) < MinPower Then MinPower = PowerCalc(ipower)
        Next
    End Sub

    ''' <summary>
    ''' Produces the next trial sample size in trialValue. It advances iter and may change lower. Fix
    ''' truncates, so every trial is a whole number.
    ''' </summary>
    Private Sub NextTrialValue(ByRef iter As Integer, ByRef lower As Double, ByRef upper As Double, ByRef trialValue As Double)
        iter = iter + 1
        Dim gap As Double
        ' iter counts calls, and the first call ignores the bounds and proposes 1000.
        If iter = 1 Then
            trialValue = 1000
        Else
            gap = upper - lower
            ' When the bounds are within 1 of each other, lower is pulled up to upper, which is
            ' what ends the callers' loops, and gap = 0 falls through to the midpoint branch, so the
            ' last trial is Fix(upper).
            If gap <= 1 Then lower = upper : gap = 0
            ' Large gaps are probed close to lower rather than halved, so the search creeps up
            ' from the lower bound. Lower 0 and upper 20000 give 0 + 20000 × 0.0005 = 10, lower
            ' 100 and upper 2100 give 120, and lower 100 and upper 600 give 150. Only gaps of 110
            ' or less are bisected, so 100 and 150 give 125.
            If gap > 9000 Then
                trialValue = Fix(lower + gap * 0.0005)
            ElseIf gap > 1010 Then
                trialValue = Fix(lower + gap * 0.01)
            ElseIf gap > 110 Then
                trialValue = Fix(lower + gap * 0.1)
            Else
                trialValue = Fix((lower + upper) / 2) ' middle 
            End If
        End If
    End Sub

End Module
