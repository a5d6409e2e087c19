' Searches for the group sample sizes that reach a target power in a multi-group design. Each
' search routine first expands the per-set counts in NGroups, which are indexed from 5, into flat
' per-group arrays numbered from 1. It then runs a search chosen by Nsearch on a copy of the
' detail record, either one loop over a shared size or one loop per treatment group. Each loop
' pass asks ComputeStep for a trial size from the Lower and Upper bounds in a MALoopParmsType,
' sets Nc, Ni and N, computes power, and passes the result to
' PowerSearchStep.UpdateBoundsFromParms; the loop stops when the bounds meet or Finish is set.
' FindMinimumPower reduces the group powers to the single value the loop compares. Afterwards P,
' Gcnt and SetLab are rebuilt with readable labels, and the copy is written back through the ByRef
' detail argument.
Partial Module PowerCalculator9
    ''' <summary>
    ''' Expects NGroups, PSet and MultSet to be filled for indexes 5 through MaxSets and Nsearch to
    ''' name the search mode; the searched sizes and rebuilt labels reach the caller through M2cpd.
    ''' </summary>
    Private Sub SearchSampleSize(ByRef Alpha As Double, ByRef MCcntlPropVar As WinRatioTypes.MCcntlPropType, ByRef M2cpd As WinRatioTypes.MCcntlPropDetailType, ByRef Panel1 As Pass2023.PanelFrm)
        Dim i, j, k, kk As Integer
        Dim pp As Double
        Dim pr() As String
        Dim temppower As Double
        Dim TBL As WinRatioTypes.MALoopParmsType
        Dim TBLs() As WinRatioTypes.MALoopParmsType
        Dim cfgrp As WinRatioTypes.MCcntlPropDetailType
MCLine970:
        M2cpd.NumGroups = 0
MCLine1000:
        ' Only positive set counts add to NumGroups; zero or negative counts add nothing. Example:
        ' NGroups(5)=1, NGroups(6)=2 and NGroups(7)=0 give NumGroups=3.
        For i = 5 To M2cpd.MaxSets
            If M2cpd.NGroups(i) < 1 Then
                'do nothing
            Else
                M2cpd.NumGroups = M2cpd.NumGroups + M2cpd.NGroups(i)
            End If
        Next i
MCLine1030:
        j = 0
        ' ReDim without Preserve clears these arrays and sizes them 0 to NumGroups; slot 0 stays
        ' unused because groups are numbered from 1.
        ReDim M2cpd.P(M2cpd.NumGroups)
        ReDim M2cpd.ARatio(M2cpd.NumGroups)
        ReDim M2cpd.Gcnt(M2cpd.NumGroups)
        ReDim M2cpd.SetLab(M2cpd.NumGroups)
        kk = -1
        ' kk numbers the sets from 0. Continuing the example, group 1 gets PSet(5), MultSet(5) and
        ' label "0" with Gcnt 1, and groups 2 and 3 get the set 6 values and label "1". Only group
        ' 2 gets Gcnt=2, because Gcnt is written for the first group of each set and left at zero
        ' for the others.
        For i = 5 To M2cpd.MaxSets
            kk = kk + 1
            ' For a negative count the inner loop runs zero times, matching the first loop's skip
            ' of such sets.
            If M2cpd.NGroups(i) > 1 Then M2cpd.MultipleTreatmentSets = M2cpd.MultipleTreatmentSets + 1
            For k = 1 To M2cpd.NGroups(i)
                j = j + 1
                M2cpd.P(j) = M2cpd.PSet(i)
                M2cpd.ARatio(j) = M2cpd.MultSet(i)
                M2cpd.SetLab(j) = kk.ToString
                If k = 1 Then M2cpd.Gcnt(j) = M2cpd.NGroups(i)
            Next k
        Next i
MCLine1350:
        ' Ni and Nc are cleared here, so each mode starts from zero sizes apart from what it
        ' assigns itself.
        ReDim M2cpd.Ni(M2cpd.NumGroups)
        ReDim M2cpd.Nc(M2cpd.NumGroups)
        ' The whole search works on cfgrp; M2cpd is not touched again until cfgrp is assigned back
        ' to it at the end.
        cfgrp = M2cpd.Clone
MCLine1410:
        ' An Nsearch value outside 0 to 4 runs no search; the labels are still rebuilt and the
        ' record is copied back with zero sizes.
        Select Case cfgrp.Nsearch
            Case 0  'compute equal size groups

                Call FormLauncher.ClampSampleSize(Alpha)
                '**** set ARatio = 1 required for this to work ****
                For i = 1 To cfgrp.NumGroups
                    cfgrp.ARatio(i) = 1
                Next i
                ' One power slot per group. FindMinimumPower reads these slots after
                ' ComputeGroupPower runs.
                ReDim cfgrp.PowerCalc(cfgrp.NumGroups)
                cfgrp.InputPower = 0
                TBL.InitDefaults()
                Do
MCLine1600:
                    ' In this mode NBase is the searched quantity. It is handed to ComputeStep
                    ' with the current bounds and then recorded in ParmDbl for the bounds update.
                    Call ComputeStep(TBL.iter, TBL.Lower, TBL.Upper, cfgrp.NBase)
MCLine1610:
                    Call ComputeGroupPower(MCcntlPropVar, cfgrp)
MCLine1620:
                    ' Only groups 2 onward enter the minimum, so the weakest comparison against
                    ' group 1 decides whether the target is met.
                    Call FindMinimumPower(cfgrp.PowerCalc, cfgrp.NumGroups, TBL.MinPower)
                    TBL.ParmDbl = cfgrp.NBase
MCLine1630:
                    ' TBL carries the trial size and minimum power into the update, and the exit
                    ' test below reads Lower, Upper and Finish back from it.
                    Call PowerSearchStep.UpdateBoundsFromParms(cfgrp.Power, TBL, Alpha, Panel1)
MCLine1640:
                    ' The loop ends only when the bounds meet or Finish is set; this code sets no
                    ' iteration cap of its own.
                    If (TBL.Lower = TBL.Upper) Or TBL.Finish Then Exit Do
                Loop

            Case 1
                Call FormLauncher.ClampSampleSize(Alpha)
                ReDim cfgrp.PowerCalc(cfgrp.NumGroups)
                cfgrp.InputPower = -1
                TBL.InitDefaults()
                ' Here Ton is searched while NBase stays fixed; Ton starts at 0 before the first
                ' step.
                Dim Ton As Double = 0
                Do
MCLine1680:
                    Call ComputeStep(TBL.iter, TBL.Lower, TBL.Upper, Ton)
MCLine1690:
                    ' Group 1 takes NBase for both sizes, and each later group takes Nc=NBase and
                    ' Ni=Ton. Example: NBase 50, Ton 30 and 3 groups give N = 50+30+30 = 110.
                    For i = 1 To cfgrp.NumGroups
                        If i = 1 Then
                            cfgrp.Nc(1) = cfgrp.NBase
                            cfgrp.Ni(1) = cfgrp.NBase
                            cfgrp.N = cfgrp.NBase
                        Else
                            cfgrp.Nc(i) = cfgrp.NBase
                            cfgrp.Ni(i) = Ton
                            cfgrp.N = cfgrp.N + cfgrp.Ni(i)
                        End If
                    Next i
MCLine1700:
                    Call ComputeGroupPower(MCcntlPropVar, cfgrp)
MCLine1710:
                    Call FindMinimumPower(cfgrp.PowerCalc, cfgrp.NumGroups, TBL.MinPower)
                    ' ParmDbl records Ton, not NBase, because Ton is the value being moved in this
                    ' mode.
                    TBL.ParmDbl = Ton
MCLine1720:
                    Call PowerSearchStep.UpdateBoundsFromParms(cfgrp.Power, TBL, Alpha, Panel1)
                    If (TBL.Lower = TBL.Upper) Or TBL.Finish Then Exit Do
                Loop

            Case 2  ' Compute N1
                Call FormLauncher.ClampSampleSize(Alpha)
                ReDim cfgrp.PowerCalc(cfgrp.NumGroups)
                cfgrp.InputPower = 1
                TBL.InitDefaults()
                Do
MCLine1740:
                    Call ComputeStep(TBL.iter, TBL.Lower, TBL.Upper, cfgrp.NBase)
MCLine1750:
                    ' N is rebuilt as a sum on every pass, so it is reset first to avoid carrying
                    ' totals from earlier trials.
                    cfgrp.N = 0
                    For i = 1 To cfgrp.NumGroups
                        cfgrp.Nc(i) = cfgrp.Nc(1)
                        ' Every Nc is copied from Nc(1), and each Ni is the searched NBase scaled
                        ' by that group's ratio. Example: NBase 40 with ratios 1, 1.5 and 2 gives
                        ' Ni 40, 60 and 80 and N 180.
                        cfgrp.Ni(i) = MathHelper.AbsValue(cfgrp.NBase * cfgrp.ARatio(i))
                        cfgrp.N = cfgrp.N + cfgrp.Ni(i)
                    Next i
MCLine1770:
                    Call ComputeGroupPower(MCcntlPropVar, cfgrp)
MCLine1780:
                    Call FindMinimumPower(cfgrp.PowerCalc, cfgrp.NumGroups, TBL.MinPower)
                    TBL.ParmDbl = cfgrp.NBase
MCLine1790:
                    Call PowerSearchStep.UpdateBoundsFromParms(cfgrp.Power, TBL, Alpha, Panel1)
                    If (TBL.Lower = TBL.Upper) Or TBL.Finish Then Exit Do
                Loop

            Case 3  'vary ni indepently
                Call FormLauncher.ClampSampleSize(Alpha)
                ReDim cfgrp.PowerCalc(cfgrp.NumGroups)
                cfgrp.InputPower = -1
                ' Each group gets its own bounds record, so group i's search cannot disturb
                ' another group's bounds.
                ReDim TBLs(cfgrp.NumGroups)
                For i = 1 To cfgrp.NumGroups
                    TBLs(i).InitDefaults()
                Next i
                ReDim cfgrp.PowerCalc(cfgrp.NumGroups)
                ' Group 1 is the fixed reference; a separate search runs for each of the groups 2
                ' to NumGroups in turn.
                For i = 2 To cfgrp.NumGroups
                    Do
                        ' Group 1 and N are reset only while group 2 is searched. When later
                        ' groups are searched, earlier groups keep the last trial size their own
                        ' search left.
                        If i = 2 Then   ' initialize sample sizes with same value
                            cfgrp.Nc(1) = cfgrp.NBase
                            cfgrp.Ni(1) = cfgrp.NBase
                            cfgrp.N = cfgrp.NBase
                        End If
MCLine1830:
                        Call ComputeStep(TBLs(i).iter, TBLs(i).Lower, TBLs(i).Upper, TBLs(i).TrialNt)
MCLine1840:
                        cfgrp.Nc(i) = cfgrp.NBase
                        cfgrp.Ni(i) = TBLs(i).TrialNt
                        cfgrp.N = cfgrp.N + cfgrp.Ni(i)
MCLine1850:
                        ' Only group i's power is computed, and that single value becomes the
                        ' loop's MinPower instead of a minimum over all groups.
                        Call ComputePowerForGroup(i, MCcntlPropVar, cfgrp)
                        TBLs(i).MinPower = cfgrp.PowerCalc(i)
                        TBLs(i).ParmDbl = TBLs(i).TrialNt
MCLine1860:
                        Call PowerSearchStep.UpdateBoundsFromParms(cfgrp.Power, TBLs(i), Alpha, Panel1)
                        If (TBLs(i).Lower = TBLs(i).Upper) Or TBLs(i).Finish Then Exit Do
                    Loop
                Next i
                ' pp takes the smallest final group power from 2 onward, using the same start
                ' value of 1 as FindMinimumPower.
                pp = 1
                For i = 2 To cfgrp.NumGroups
                    If cfgrp.PowerCalc(i) < pp Then
                        pp = cfgrp.PowerCalc(i)
                    End If
MCLine1890:
                Next i
            ' Two phases: first NBase is searched with ratio-scaled sizes as in mode 2, then each
            ' treatment group is searched on its own against a group 1 size fixed from that
            ' result.
            Case 4  'equal sample size in comparison group with multiple treatments
                Call FormLauncher.ClampSampleSize(Alpha)
                ReDim cfgrp.PowerCalc(cfgrp.NumGroups)
                cfgrp.InputPower = 1   'compute n2 from n1
                TBL.InitDefaults()
                Do
MCLine1910:
                    Call ComputeStep(TBL.iter, TBL.Lower, TBL.Upper, cfgrp.NBase) 'base is n1
                    cfgrp.N = 0
                    For i = 1 To cfgrp.NumGroups
                        cfgrp.Nc(i) = cfgrp.Nc(1)
                        cfgrp.Ni(i) = MathHelper.AbsValue(cfgrp.NBase * cfgrp.ARatio(i))
                        cfgrp.N = cfgrp.N + cfgrp.Ni(i)
                    Next i
MCLine1930:
                    Call ComputeGroupPower(MCcntlPropVar, cfgrp)
                    Call FindMinimumPower(cfgrp.PowerCalc, cfgrp.NumGroups, TBL.MinPower)
                    TBL.ParmDbl = cfgrp.NBase
MCLine1940:
                    Call PowerSearchStep.UpdateBoundsFromParms(cfgrp.Power, TBL, Alpha, Panel1)
                    If (TBL.Lower = TBL.Upper) Or TBL.Finish Then Exit Do
                Loop
                temppower = cfgrp.NBase ' n1

                ' The second phase starts from fresh bounds for every group, so nothing from the
                ' phase-one bounds carries over.
                Call FormLauncher.ClampSampleSize(Alpha)
                ReDim cfgrp.PowerCalc(cfgrp.NumGroups)
                cfgrp.InputPower = -1
                ReDim TBLs(cfgrp.NumGroups)
                For i = 1 To cfgrp.NumGroups
                    TBLs(i).InitDefaults()
                Next i
                ReDim cfgrp.PowerCalc(cfgrp.NumGroups)
                For i = 2 To cfgrp.NumGroups
                    Do
                        ' This is repeated at the top of every pass so that N restarts from group
                        ' 1 before group i's trial size is added.
                        cfgrp.Nc(1) = cfgrp.NBase * cfgrp.ARatio(1)   ' compute n1 for ith test
                        cfgrp.Ni(1) = cfgrp.Nc(1)
                        cfgrp.N = cfgrp.Nc(1)
MCLine2020:
                        Call ComputeStep(TBLs(i).iter, TBLs(i).Lower, TBLs(i).Upper, TBLs(i).TrialNt)
MCLine2030:
                        ' Group i shares group 1's Nc, and only its Ni is searched, through
                        ' TrialNt.
                        cfgrp.Nc(i) = cfgrp.Nc(1)
                        cfgrp.Ni(i) = TBLs(i).TrialNt
                        cfgrp.N = cfgrp.N + cfgrp.Ni(i)
                        Call ComputePowerForGroup(i, MCcntlPropVar, cfgrp)
                        TBLs(i).MinPower = cfgrp.PowerCalc(i)
                        TBLs(i).ParmDbl = TBLs(i).TrialNt
MCLine2070:
                        Call PowerSearchStep.UpdateBoundsFromParms(cfgrp.Power, TBLs(i), Alpha, Panel1)
                        If (TBLs(i).Lower = TBLs(i).Upper) Or TBLs(i).Finish Then Exit Do
                    Loop
                Next i
                pp = 1
                For i = 2 To cfgrp.NumGroups
MCLine2080:
                    If cfgrp.PowerCalc(i) < pp Then
                        pp = cfgrp.PowerCalc(i)
                    End If
                Next i

        End Select
MCLine2280:

        ' pr(0) stays empty and pr(1) to pr(11) come from the string table. Because SetLab uses
        ' pr(kk+1), this supports sets 5 through 15; a MaxSets above 15 would index past pr.
        ReDim pr(11)
        pr(0) = ""
        pr(1) = StringTable.GetResourceString(1453580)
        pr(2) = StringTable.GetResourceString(3505)
        pr(3) = StringTable.GetResourceString(3485)
        pr(4) = StringTable.GetResourceString(3465)
        pr(5) = StringTable.GetResourceString(3428)
        pr(6) = StringTable.GetResourceString(264510)
        pr(7) = StringTable.GetResourceString(124839)
        pr(8) = StringTable.GetResourceString(124833)
        pr(9) = StringTable.GetResourceString(276827)
        pr(10) = StringTable.GetResourceString(271094)
        pr(11) = StringTable.GetResourceString(276830)

MCLine2290:
        k = 0
        ' ARatio, Ni and Nc are not resized here, so the sizes and ratios left by the search
        ' survive into the copy-back.
        ReDim cfgrp.P(cfgrp.NumGroups)
        ReDim cfgrp.Gcnt(cfgrp.NumGroups)
        ReDim cfgrp.SetLab(cfgrp.NumGroups)
        kk = -1
MCLine2300:
        For i = 5 To cfgrp.MaxSets
            kk = kk + 1
MCLine2310:
            If cfgrp.NGroups(i) > 1 Then cfgrp.MultipleTreatmentSets = cfgrp.MultipleTreatmentSets + 1
            For j = 1 To cfgrp.NGroups(i)
                k = k + 1
                cfgrp.P(k) = cfgrp.PSet(i)
                ' Example: set 6 has kk=1 and takes pr(2); with two groups in that set, the labels
                ' become pr(2) followed by "1" and "2".
                cfgrp.SetLab(k) = pr(kk + 1)
MCLine2320:
                If cfgrp.NGroups(i) > 1 Then cfgrp.SetLab(k) = cfgrp.SetLab(k) & j.ToString
                ' Unlike the expansion pass, Gcnt is written for every group of a set, so in the
                ' earlier example groups 2 and 3 both get 2.
                cfgrp.Gcnt(k) = cfgrp.NGroups(i)
            Next j
        Next i

MCLine1010:
        ' Assigning the searched copy back is how the results reach the caller through the ByRef
        ' M2cpd.
        M2cpd = cfgrp.Clone
    End Sub


    ''' <summary>
    ''' Repeats SearchSampleSize statement for statement: the same expansion, mode search and
    ''' relabeling. The two stay in step only if they are edited together.
    ''' </summary>
    Private Sub SearchSampleSizeSecond(ByRef Alpha As Double, ByRef MCcntlPropVar As WinRatioTypes.MCcntlPropType, ByRef M2cpd As WinRatioTypes.MCcntlPropDetailType, ByRef Panel1 As Pass2023.PanelFrm)
        Dim i, j, k, kk As Integer
        Dim pp As Double
        Dim pr() As String
        Dim temppower As Double
        Dim TBL As WinRatioTypes.MALoopParmsType
        Dim TBLs() As WinRatioTypes.MALoopParmsType
        Dim cfgrp As WinRatioTypes.MCcntlPropDetailType
MCLine970:
        M2cpd.NumGroups = 0
MCLine1000:
        ' Same count as before: a set adds to NumGroups only when its count is at least 1.
        For i = 5 To M2cpd.MaxSets
            If M2cpd.NGroups(i) < 1 Then
                'do nothing
            Else
                M2cpd.NumGroups = M2cpd.NumGroups + M2cpd.NGroups(i)
            End If
        Next i
MCLine1030:
        j = 0
        ReDim M2cpd.P(M2cpd.NumGroups)
        ReDim M2cpd.ARatio(M2cpd.NumGroups)
        ReDim M2cpd.Gcnt(M2cpd.NumGroups)
        ReDim M2cpd.SetLab(M2cpd.NumGroups)
        kk = -1
        For i = 5 To M2cpd.MaxSets
            kk = kk + 1
            If M2cpd.NGroups(i) > 1 Then M2cpd.MultipleTreatmentSets = M2cpd.MultipleTreatmentSets + 1
            For k = 1 To M2cpd.NGroups(i)
                j = j + 1
                M2cpd.P(j) = M2cpd.PSet(i)
                M2cpd.ARatio(j) = M2cpd.MultSet(i)
                M2cpd.SetLab(j) = kk.ToString
                If k = 1 Then M2cpd.Gcnt(j) = M2cpd.NGroups(i)
            Next k
        Next i
MCLine1350:
        ReDim M2cpd.Ni(M2cpd.NumGroups)
        ReDim M2cpd.Nc(M2cpd.NumGroups)
        cfgrp = M2cpd.Clone
MCLine1410:
        ' Modes 0 to 4 behave as in SearchSampleSize; any other Nsearch skips the search and goes
        ' straight to relabeling.
        Select Case cfgrp.Nsearch
            Case 0  'compute equal size groups

                Call FormLauncher.ClampSampleSize(Alpha)
                '**** set ARatio = 1 required for this to work ****
                For i = 1 To cfgrp.NumGroups
                    cfgrp.ARatio(i) = 1
                Next i
                ReDim cfgrp.PowerCalc(cfgrp.NumGroups)
                cfgrp.InputPower = 0
                TBL.InitDefaults()
                Do
MCLine1600:
                    Call ComputeStep(TBL.iter, TBL.Lower, TBL.Upper, cfgrp.NBase)
MCLine1610:
                    Call ComputeGroupPower(MCcntlPropVar, cfgrp)
MCLine1620:
                    Call FindMinimumPower(cfgrp.PowerCalc, cfgrp.NumGroups, TBL.MinPower)
                    TBL.ParmDbl = cfgrp.NBase
MCLine1630:
                    Call PowerSearchStep.UpdateBoundsFromParms(cfgrp.Power, TBL, Alpha, Panel1)
MCLine1640:
                    If (TBL.Lower = TBL.Upper) Or TBL.Finish Then Exit Do
                Loop

            Case 1
                Call FormLauncher.ClampSampleSize(Alpha)
                ReDim cfgrp.PowerCalc(cfgrp.NumGroups)
                cfgrp.InputPower = -1
                TBL.InitDefaults()
                ' Ton is declared inside this Case, so it starts again at 0 each time this mode
                ' runs.
                Dim Ton As Double = 0
                Do
MCLine1680:
                    Call ComputeStep(TBL.iter, TBL.Lower, TBL.Upper, Ton)
MCLine1690:
                    For i = 1 To cfgrp.NumGroups
                        If i = 1 Then
                            cfgrp.Nc(1) = cfgrp.NBase
                            cfgrp.Ni(1) = cfgrp.NBase
                            cfgrp.N = cfgrp.NBase
                        Else
                            cfgrp.Nc(i) = cfgrp.NBase
                            cfgrp.Ni(i) = Ton
                            cfgrp.N = cfgrp.N + cfgrp.Ni(i)
                        End If
                    Next i
MCLine1700:
                    Call ComputeGroupPower(MCcntlPropVar, cfgrp)
MCLine1710:
                    Call FindMinimumPower(cfgrp.PowerCalc, cfgrp.NumGroups, TBL.MinPower)
                    TBL.ParmDbl = Ton
MCLine1720:
                    Call PowerSearchStep.UpdateBoundsFromParms(cfgrp.Power, TBL, Alpha, Panel1)
                    If (TBL.Lower = TBL.Upper) Or TBL.Finish Then Exit Do
                Loop

            Case 2  ' Compute N1
                Call FormLauncher.ClampSampleSize(Alpha)
                ReDim cfgrp.PowerCalc(cfgrp.NumGroups)
                cfgrp.InputPower = 1
                TBL.InitDefaults()
                Do
MCLine1740:
                    Call ComputeStep(TBL.iter, TBL.Lower, TBL.Upper, cfgrp.NBase)
MCLine1750:
                    cfgrp.N = 0
                    For i = 1 To cfgrp.NumGroups
                        cfgrp.Nc(i) = cfgrp.Nc(1)
                        cfgrp.Ni(i) = MathHelper.AbsValue(cfgrp.NBase * cfgrp.ARatio(i))
                        cfgrp.N = cfgrp.N + cfgrp.Ni(i)
                    Next i
MCLine1770:
                    Call ComputeGroupPower(MCcntlPropVar, cfgrp)
MCLine1780:
                    Call FindMinimumPower(cfgrp.PowerCalc, cfgrp.NumGroups, TBL.MinPower)
                    TBL.ParmDbl = cfgrp.NBase
MCLine1790:
                    Call PowerSearchStep.UpdateBoundsFromParms(cfgrp.Power, TBL, Alpha, Panel1)
                    If (TBL.Lower = TBL.Upper) Or TBL.Finish Then Exit Do
                Loop

            Case 3  'vary ni indepently
                Call FormLauncher.ClampSampleSize(Alpha)
                ReDim cfgrp.PowerCalc(cfgrp.NumGroups)
                cfgrp.InputPower = -1
                ReDim TBLs(cfgrp.NumGroups)
                For i = 1 To cfgrp.NumGroups
                    TBLs(i).InitDefaults()
                Next i
                ReDim cfgrp.PowerCalc(cfgrp.NumGroups)
                For i = 2 To cfgrp.NumGroups
                    Do
                        If i = 2 Then   ' initialize sample sizes with same value
                            cfgrp.Nc(1) = cfgrp.NBase
                            cfgrp.Ni(1) = cfgrp.NBase
                            cfgrp.N = cfgrp.NBase
                        End If
MCLine1830:
                        Call ComputeStep(TBLs(i).iter, TBLs(i).Lower, TBLs(i).Upper, TBLs(i).TrialNt)
MCLine1840:
                        cfgrp.Nc(i) = cfgrp.NBase
                        cfgrp.Ni(i) = TBLs(i).TrialNt
                        cfgrp.N = cfgrp.N + cfgrp.Ni(i)
MCLine1850:
                        Call ComputePowerForGroup(i, MCcntlPropVar, cfgrp)
                        TBLs(i).MinPower = cfgrp.PowerCalc(i)
                        TBLs(i).ParmDbl = TBLs(i).TrialNt
MCLine1860:
                        Call PowerSearchStep.UpdateBoundsFromParms(cfgrp.Power, TBLs(i), Alpha, Panel1)
                        If (TBLs(i).Lower = TBLs(i).Upper) Or TBLs(i).Finish Then Exit Do
                    Loop
                Next i
                pp = 1
                For i = 2 To cfgrp.NumGroups
                    If cfgrp.PowerCalc(i) < pp Then
                        pp = cfgrp.PowerCalc(i)
                    End If
MCLine1890:
                Next i
            Case 4  'equal sample size in comparison group with multiple treatments
                Call FormLauncher.ClampSampleSize(Alpha)
                ReDim cfgrp.PowerCalc(cfgrp.NumGroups)
                cfgrp.InputPower = 1   'compute n2 from n1
                TBL.InitDefaults()
                Do
MCLine1910:
                    Call ComputeStep(TBL.iter, TBL.Lower, TBL.Upper, cfgrp.NBase) 'base is n1
                    cfgrp.N = 0
                    For i = 1 To cfgrp.NumGroups
                        cfgrp.Nc(i) = cfgrp.Nc(1)
                        cfgrp.Ni(i) = MathHelper.AbsValue(cfgrp.NBase * cfgrp.ARatio(i))
                        cfgrp.N = cfgrp.N + cfgrp.Ni(i)
                    Next i
MCLine1930:
                    Call ComputeGroupPower(MCcntlPropVar, cfgrp)
                    Call FindMinimumPower(cfgrp.PowerCalc, cfgrp.NumGroups, TBL.MinPower)
                    TBL.ParmDbl = cfgrp.NBase
MCLine1940:
                    Call PowerSearchStep.UpdateBoundsFromParms(cfgrp.Power, TBL, Alpha, Panel1)
                    If (TBL.Lower = TBL.Upper) Or TBL.Finish Then Exit Do
                Loop
                temppower = cfgrp.NBase ' n1

                Call FormLauncher.ClampSampleSize(Alpha)
                ReDim cfgrp.PowerCalc(cfgrp.NumGroups)
                cfgrp.InputPower = -1
                ReDim TBLs(cfgrp.NumGroups)
                For i = 1 To cfgrp.NumGroups
                    TBLs(i).InitDefaults()
                Next i
                ReDim cfgrp.PowerCalc(cfgrp.NumGroups)
                For i = 2 To cfgrp.NumGroups
                    Do
                        ' Group 1's size here is the phase-one NBase scaled by ARatio(1). Example:
                        ' NBase 40 and ARatio(1) 1 put 40 in Nc(1), Ni(1) and N before group i's
                        ' trial is added.
                        cfgrp.Nc(1) = cfgrp.NBase * cfgrp.ARatio(1)   ' compute n1 for ith test
                        cfgrp.Ni(1) = cfgrp.Nc(1)
                        cfgrp.N = cfgrp.Nc(1)
MCLine2020:
                        Call ComputeStep(TBLs(i).iter, TBLs(i).Lower, TBLs(i).Upper, TBLs(i).TrialNt)
MCLine2030:
                        cfgrp.Nc(i) = cfgrp.Nc(1)
                        cfgrp.Ni(i) = TBLs(i).TrialNt
                        cfgrp.N = cfgrp.N + cfgrp.Ni(i)
                        Call ComputePowerForGroup(i, MCcntlPropVar, cfgrp)
                        TBLs(i).MinPower = cfgrp.PowerCalc(i)
                        TBLs(i).ParmDbl = TBLs(i).TrialNt
MCLine2070:
                        Call PowerSearchStep.UpdateBoundsFromParms(cfgrp.Power, TBLs(i), Alpha, Panel1)
                        If (TBLs(i).Lower = TBLs(i).Upper) Or TBLs(i).Finish Then Exit Do
                    Loop
                Next i
                pp = 1
                For i = 2 To cfgrp.NumGroups
MCLine2080:
                    If cfgrp.PowerCalc(i) < pp Then
                        pp = cfgrp.PowerCalc(i)
                    End If
                Next i

        End Select
MCLine2280:

        ' The label table is rebuilt on every call; its twelve entries bound the sets that can be
        ' labeled to 5 through 15.
        ReDim pr(11)
        pr(0) = ""
        pr(1) = StringTable.GetResourceString(1453580)
        pr(2) = StringTable.GetResourceString(3505)
        pr(3) = StringTable.GetResourceString(3485)
        pr(4) = StringTable.GetResourceString(3465)
        pr(5) = StringTable.GetResourceString(3428)
        pr(6) = StringTable.GetResourceString(264510)
        pr(7) = StringTable.GetResourceString(124839)
        pr(8) = StringTable.GetResourceString(124833)
        pr(9) = StringTable.GetResourceString(276827)
        pr(10) = StringTable.GetResourceString(271094)
        pr(11) = StringTable.GetResourceString(276830)

MCLine2290:
        k = 0
        ReDim cfgrp.P(cfgrp.NumGroups)
        ReDim cfgrp.Gcnt(cfgrp.NumGroups)
        ReDim cfgrp.SetLab(cfgrp.NumGroups)
        kk = -1
MCLine2300:
        For i = 5 To cfgrp.MaxSets
            kk = kk + 1
MCLine2310:
            If cfgrp.NGroups(i) > 1 Then cfgrp.MultipleTreatmentSets = cfgrp.MultipleTreatmentSets + 1
            For j = 1 To cfgrp.NGroups(i)
                k = k + 1
                cfgrp.P(k) = cfgrp.PSet(i)
                cfgrp.SetLab(k) = pr(kk + 1)
MCLine2320:
                If cfgrp.NGroups(i) > 1 Then cfgrp.SetLab(k) = cfgrp.SetLab(k) & j.ToString
                cfgrp.Gcnt(k) = cfgrp.NGroups(i)
            Next j
        Next i

MCLine1010:
        ' Without this assignment the caller would see only the expansion done on M2cpd, not the
        ' searched sizes or the rebuilt labels.
        M2cpd = cfgrp.Clone
    End Sub

    ''' <summary>
    ''' Gives the smallest power among groups 2 to count, capped at 1. Group 1 is the reference and
    ''' is never compared. Example: powers 0.9, 0.85 and 0.78 for groups 1 to 3 give 0.78.
    ''' </summary>
    Private Sub FindMinimumPower(ByRef powers() As Double, ByRef count As Integer, ByRef minPower As Double)
        ' Starting at 1 means any power above 1 is ignored. If count is below 2 the loop does not
        ' run and the result stays 1.
        minPower = 1
        For i As Integer = 2 To count
            If powers(i) < minPower Then
                minPower = powers(i)
            End If
        Next i
    End Sub
End Module
