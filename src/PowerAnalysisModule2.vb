' Searches for per-group sample sizes against a target power in a multi-group design, using one of
' five search modes chosen by Nsearch. Each entry point first flattens the per-set inputs, which
' are indexed from 5 to MaxSets, into 1-based per-group arrays. It then clones the detail record
' into a working copy, runs the chosen search on the copy, rebuilds labels and counts, and returns
' a clone of the copy through the ByRef details argument. Every search loop follows the same
' order: pass a trial value to ComputeStep with the loop's iteration and bounds, compute power,
' store a minimum power in MinPower, and call PowerSearchStep.UpdateBoundsFromParms. Each loop
' repeats until Lower equals Upper or Finish is set. The two Run methods carry out the same steps.
Imports System.Math
Partial Module PowerAnalysisModule2

    ''' <summary>
    ''' Runs the flatten, search and relabel sequence on details. limitValue goes only to
    ''' ClampSampleSize and UpdateBoundsFromParms, props only to the power calculators, and panel
    ''' only to UpdateBoundsFromParms.
    ''' </summary>
    Private Sub RunSearchPowerAnalysis(ByRef limitValue As Double, ByRef props As WinRatioTypes.MCcntlPropType, ByRef details As WinRatioTypes.MCcntlPropDetailType, ByRef panel As Pass2023.PanelFrm) 'MC130
        'Created 11/8/2009
        Dim loop0, loop1, loop2 As WinRatioTypes.MALoopParmsType
        Dim p1() As WinRatioTypes.MALoopParmsType
        Dim p2() As WinRatioTypes.MALoopParmsType
        Dim Answers(11) As String
        Dim npergroup As Double
        Dim MinPowerGrps3 As Double
        Dim MaxMinPower As Double
        Dim i, j, m, nval, kval As Integer

        ' NumGroups is the total of NGroups over sets 5 to MaxSets, and sets with a count below 1
        ' add nothing. For example, NGroups(5)=1 and NGroups(6)=2 give NumGroups=3.
        details.NumGroups = 0
        For i = 5 To details.MaxSets
            If details.NGroups(i) < 1 Then Continue For
            details.NumGroups = details.NumGroups + details.NGroups(i)
        Next i
        kval = 0
        ' ReDim gives bounds 0..NumGroups and clears the old contents. Slot 0 is left unused and
        ' groups occupy slots 1..NumGroups.
        ReDim details.P(details.NumGroups)
        ReDim details.ARatio(details.NumGroups)
        ReDim details.Gcnt(details.NumGroups)
        ReDim details.SetLab(details.NumGroups)
        ' nval starts at -1 so that set 5 becomes 0, set 6 becomes 1, and so on. These numbers are
        ' written into SetLab as text for now and replaced after the search.
        nval = -1
        For i = 5 To details.MaxSets
            nval = nval + 1
            If details.NGroups(i) > 1 Then details.MultipleTreatmentSets = details.MultipleTreatmentSets + 1
            For j = 1 To details.NGroups(i)
                kval = kval + 1
                ' kval runs continuously across sets, so with NGroups(5)=1 and NGroups(6)=2, slot
                ' 1 takes PSet(5) and MultSet(5), and slots 2 and 3 take PSet(6) and MultSet(6).
                details.P(kval) = details.PSet(i)
                details.ARatio(kval) = details.MultSet(i)
                details.SetLab(kval) = nval.ToString
                ' Only the first slot of each set receives the set's group count. In the example
                ' above, Gcnt(2)=2 while Gcnt(3) stays 0 from the ReDim.
                If j = 1 Then details.Gcnt(kval) = details.NGroups(i)
            Next j
        Next i
        ' Ni and Nc are cleared to zero before cloning, so every search starts from empty sample
        ' sizes.
        ReDim details.Ni(details.NumGroups)
        ReDim details.Nc(details.NumGroups)
        ' All searching happens on this clone. details itself is only replaced at the very end.
        Dim work As WinRatioTypes.MCcntlPropDetailType = CType(details.Clone, WinRatioTypes.MCcntlPropDetailType)

        ' Nsearch selects the mode: 0 to 4. Any other value skips the search entirely, but the
        ' relabelling below still runs on work.
        Select Case work.Nsearch
            Case 0
                FormLauncher.ClampSampleSize(limitValue)
                For i = 1 To work.NumGroups
                    ' Mode 0 overrides every group's ratio to 1, so the MultSet values copied in
                    ' above are not used in this mode.
                    work.ARatio(i) = 1
                Next i
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = 0
                loop0.InitDefaults()
                Do
                    ' The trial value in this mode is NBase itself. Power for all groups is
                    ' recomputed from it on each pass.
                    ComputeStep(loop0.iter, loop0.Lower, loop0.Upper, work.NBase)
                    CalculatePowerAllGroups(props, work)
                    ' The minimum is taken over groups 2..NumGroups only, as GetMinimumPower skips
                    ' slot 1.
                    GetMinimumPower(work.PowerCalc, work.NumGroups, loop0.MinPower)
                    loop0.ParmDbl = work.NBase
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, loop0, limitValue, panel)
                Loop Until loop0.Lower = loop0.Upper Or loop0.Finish
            Case 1
                FormLauncher.ClampSampleSize(limitValue)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1
                loop1.InitDefaults()
                ' npergroup starts at 0 and is the trial value for this mode, while NBase stays
                ' fixed.
                npergroup = 0.0
                Do
                    ComputeStep(loop1.iter, loop1.Lower, loop1.Upper, npergroup)
                    ' Group 1 gets NBase for both Nc and Ni; every other group gets Nc=NBase and
                    ' Ni=npergroup. For example, NBase=50, npergroup=30 and 3 groups give
                    ' N=50+30+30=110.
                    For i = 1 To work.NumGroups
                        If i = 1 Then
                            work.Nc(1) = work.NBase
                            work.Ni(1) = work.NBase
                            work.N = work.NBase
                        Else
                            work.Nc(i) = work.NBase
                            work.Ni(i) = npergroup
                            work.N = work.N + work.Ni(i)
                        End If
                    Next i
                    CalculatePowerAllGroups(props, work)
                    GetMinimumPower(work.PowerCalc, work.NumGroups, loop1.MinPower)
                    ' ParmDbl records npergroup here, not NBase, because npergroup is the quantity
                    ' being searched.
                    loop1.ParmDbl = npergroup
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, loop1, limitValue, panel)
                Loop Until loop1.Lower = loop1.Upper Or loop1.Finish
            Case 2
                FormLauncher.ClampSampleSize(limitValue)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = 1
                loop2.InitDefaults()
                Do
                    ComputeStep(loop2.iter, loop2.Lower, loop2.Upper, work.NBase)
                    ' N is reset on each pass, so it equals the sum of the current Ni values only.
                    work.N = 0
                    For i = 1 To work.NumGroups
                        work.Nc(i) = work.Nc(1)
                        ' Each group's Ni scales NBase by its ratio and takes the absolute value.
                        ' NBase=40 with ARatio 1.5 gives 60, and with ARatio -0.5 gives 20.
                        work.Ni(i) = MathHelper.AbsValue(work.NBase * work.ARatio(i))
                        work.N = work.N + work.Ni(i)
                    Next i
                    CalculatePowerAllGroups(props, work)
                    GetMinimumPower(work.PowerCalc, work.NumGroups, loop2.MinPower)
                    loop2.ParmDbl = work.NBase
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, loop2, limitValue, panel)
                Loop Until loop2.Lower = loop2.Upper Or loop2.Finish
            Case 3
                FormLauncher.ClampSampleSize(limitValue)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1
                ReDim p1(work.NumGroups)
                For i = 1 To work.NumGroups
                    p1(i).InitDefaults()
                Next i
                ReDim work.PowerCalc(work.NumGroups)
                ' Each group from 2 upward runs its own search with its own bounds in p1(j). Group
                ' 1 is set from NBase only while j is 2.
                For j = 2 To work.NumGroups
                    Do
                        If j = 2 Then
                            work.Nc(1) = work.NBase
                            work.Ni(1) = work.NBase
                            work.N = work.NBase
                        End If
                        ComputeStep(p1(j).iter, p1(j).Lower, p1(j).Upper, p1(j).TrialNt)
                        work.Nc(j) = work.NBase
                        work.Ni(j) = p1(j).TrialNt
                        work.N = work.N + work.Ni(j)
                        CalculatePowerForGroup(j, props, work)
                        ' Here MinPower is the power of group j alone, computed by
                        ' CalculatePowerForGroup, rather than the minimum over all groups.
                        p1(j).MinPower = work.PowerCalc(j)
                        p1(j).ParmDbl = p1(j).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, p1(j), limitValue, panel)
                    Loop Until p1(j).Lower = p1(j).Upper Or p1(j).Finish
                Next j
                ' After all per-group searches, this finds the smallest power among groups
                ' 2..NumGroups, starting from 1.
                MinPowerGrps3 = 1
                For i = 2 To work.NumGroups
                    If work.PowerCalc(i) < MinPowerGrps3 Then MinPowerGrps3 = work.PowerCalc(i)                                 'morph-20
                Next i
            Case 4
                FormLauncher.ClampSampleSize(limitValue)
                ReDim work.PowerCalc(work.NumGroups)
                ' Mode 4 has two phases. This first phase repeats the mode 2 search, with every
                ' group's Ni scaled from NBase by ARatio.
                work.InputPower = 1
                loop2.InitDefaults()
                Do
                    ComputeStep(loop2.iter, loop2.Lower, loop2.Upper, work.NBase)
                    work.N = 0
                    For i = 1 To work.NumGroups
                        work.Nc(i) = work.Nc(1)
                        work.Ni(i) = MathHelper.AbsValue(work.NBase * work.ARatio(i))
                        work.N = work.N + work.Ni(i)
                    Next i
                    CalculatePowerAllGroups(props, work)
                    GetMinimumPower(work.PowerCalc, work.NumGroups, loop2.MinPower)
                    loop2.ParmDbl = work.NBase
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, loop2, limitValue, panel)
                Loop Until loop2.Lower = loop2.Upper Or loop2.Finish
                ' Whatever NBase holds when the first phase ends is kept in MaxMinPower. The
                ' second phase reads NBase again through Nc(1).
                MaxMinPower = work.NBase
                FormLauncher.ClampSampleSize(limitValue)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1
                ReDim p2(work.NumGroups)
                For i = 1 To work.NumGroups
                    p2(i).InitDefaults()
                Next i
                ReDim work.PowerCalc(work.NumGroups)
                For j = 2 To work.NumGroups
                    Do
                        ' Group 1 is rebuilt on every pass as NBase times ARatio(1), and N
                        ' restarts from it. For example, NBase=40, ARatio(1)=1 and a trial of 25
                        ' give Nc(1)=40 and N=65.
                        work.Nc(1) = work.NBase * work.ARatio(1)
                        work.Ni(1) = work.Nc(1)
                        work.N = work.Nc(1)
                        ComputeStep(p2(j).iter, p2(j).Lower, p2(j).Upper, p2(j).TrialNt)
                        ' Every searched group shares group 1's Nc, and only Ni varies with the
                        ' trial value in p2(j).
                        work.Nc(j) = work.Nc(1)
                        work.Ni(j) = p2(j).TrialNt
                        work.N = work.N + work.Ni(j)
                        CalculatePowerForGroup(j, props, work)
                        p2(j).MinPower = work.PowerCalc(j)
                        p2(j).ParmDbl = p2(j).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, p2(j), limitValue, panel)
                    Loop Until p2(j).Lower = p2(j).Upper Or p2(j).Finish
                Next j
                MinPowerGrps3 = 1
                For i = 2 To work.NumGroups
                    If work.PowerCalc(i) < MinPowerGrps3 Then MinPowerGrps3 = work.PowerCalc(i)                                 'morph-20
                Next i
        End Select
        'Morph_11p1
        Dim v2(11) As String
        ' Labels are looked up by nval+1, so set 5 maps to entry 1. Entry 0 is never reached, and
        ' only sets 5 to 15 have an entry.
        v2(0) = ""
        v2(1) = "Controlled"
        v2(2) = "(Experimental)"
        v2(3) = "(Extreme Host)"
        v2(4) = "(Hybrid)"
        v2(5) = "Multifactor Set"
        v2(6) = "A Common vs. B"
        v2(7) = "Dunnett Type Set"
        v2(8) = "2 X 2"
        v2(9) = "A Specific vs. B"
        v2(10) = "A vs. Pooled B"
        v2(11) = "A vs. Group B"
        Answers = v2

        m = 0
        ' P, Gcnt and SetLab are rebuilt with fresh arrays. ARatio, Ni, Nc and PowerCalc keep the
        ' values the search left.
        ReDim work.P(work.NumGroups)
        ReDim work.Gcnt(work.NumGroups)
        ReDim work.SetLab(work.NumGroups)
        nval = -1
        For i = 5 To work.MaxSets
            nval = nval + 1
            If work.NGroups(i) > 1 Then work.MultipleTreatmentSets = work.MultipleTreatmentSets + 1
            For j = 1 To work.NGroups(i)
                m = m + 1
                work.P(m) = work.PSet(i)
                ' Sets with more than one group get their group number appended to the label. With
                ' NGroups(6)=2, slots 2 and 3 read "(Experimental)1" and "(Experimental)2".
                work.SetLab(m) = Answers(nval + 1)
                If work.NGroups(i) > 1 Then work.SetLab(m) = work.SetLab(m) + j.ToString
                ' Unlike the first pass, every slot in a set now gets the set's group count.
                work.Gcnt(m) = work.NGroups(i)
            Next
        Next i
        ' The ByRef details argument is replaced by a clone of work, so the caller receives the
        ' searched sizes and the new labels.
        details = CType(work.Clone, WinRatioTypes.MCcntlPropDetailType)
    End Sub
    ''' <summary>
    ''' Performs the same flatten, search and relabel steps as RunSearchPowerAnalysis, with the same
    ''' argument roles and the same results for the same inputs.
    ''' </summary>
    Private Sub RunSearchPowerAnalysisCopy(ByRef limitValue As Double, ByRef props As WinRatioTypes.MCcntlPropType, ByRef details As WinRatioTypes.MCcntlPropDetailType, ByRef panel As Pass2023.PanelFrm) 'b_mc120f.
        'Created 12/31/2019
        'Copied from MC56
        Dim loop0, loop1, loop2 As WinRatioTypes.MALoopParmsType
        Dim p1() As WinRatioTypes.MALoopParmsType
        Dim p2() As WinRatioTypes.MALoopParmsType
        Dim Answers(11) As String
        Dim npergroup As Double
        Dim MinPowerGrps3 As Double
        Dim MaxMinPower As Double
        Dim i, j, m, nval, kval As Integer

        ' Group total and slot layout follow the same rules as above: sets with a count below 1
        ' add nothing, and slots run from 1.
        details.NumGroups = 0
        For i = 5 To details.MaxSets
            If details.NGroups(i) < 1 Then Continue For
            details.NumGroups = details.NumGroups + details.NGroups(i)
        Next i
        kval = 0
        ReDim details.P(details.NumGroups)
        ReDim details.ARatio(details.NumGroups)
        ReDim details.Gcnt(details.NumGroups)
        ReDim details.SetLab(details.NumGroups)
        nval = -1
        For i = 5 To details.MaxSets
            nval = nval + 1
            If details.NGroups(i) > 1 Then details.MultipleTreatmentSets = details.MultipleTreatmentSets + 1
            For j = 1 To details.NGroups(i)
                kval = kval + 1
                details.P(kval) = details.PSet(i)
                details.ARatio(kval) = details.MultSet(i)
                details.SetLab(kval) = nval.ToString
                ' As before, only the first slot of each set gets its count at this stage.
                If j = 1 Then details.Gcnt(kval) = details.NGroups(i)
            Next j
        Next i
        ReDim details.Ni(details.NumGroups)
        ReDim details.Nc(details.NumGroups)
        ' The search again mutates only this clone until the final assignment.
        Dim work As WinRatioTypes.MCcntlPropDetailType = CType(details.Clone, WinRatioTypes.MCcntlPropDetailType)

        ' Unrecognised Nsearch values skip straight to relabelling.
        Select Case work.Nsearch
            Case 0
                FormLauncher.ClampSampleSize(limitValue)
                For i = 1 To work.NumGroups
                    work.ARatio(i) = 1
                Next i
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = 0
                loop0.InitDefaults()
                Do
                    ComputeStep(loop0.iter, loop0.Lower, loop0.Upper, work.NBase)
                    CalculatePowerAllGroups(props, work)
                    GetMinimumPower(work.PowerCalc, work.NumGroups, loop0.MinPower)
                    loop0.ParmDbl = work.NBase
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, loop0, limitValue, panel)
                Loop Until loop0.Lower = loop0.Upper Or loop0.Finish
            Case 1
                FormLauncher.ClampSampleSize(limitValue)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1
                loop1.InitDefaults()
                npergroup = 0.0
                Do
                    ' npergroup is the trial value, and group 1 stays at NBase.
                    ComputeStep(loop1.iter, loop1.Lower, loop1.Upper, npergroup)
                    For i = 1 To work.NumGroups
                        If i = 1 Then
                            work.Nc(1) = work.NBase
                            work.Ni(1) = work.NBase
                            work.N = work.NBase
                        Else
                            work.Nc(i) = work.NBase
                            work.Ni(i) = npergroup
                            work.N = work.N + work.Ni(i)
                        End If
                    Next i
                    CalculatePowerAllGroups(props, work)
                    GetMinimumPower(work.PowerCalc, work.NumGroups, loop1.MinPower)
                    loop1.ParmDbl = npergroup
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, loop1, limitValue, panel)
                Loop Until loop1.Lower = loop1.Upper Or loop1.Finish
            Case 2
                FormLauncher.ClampSampleSize(limitValue)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = 1
                loop2.InitDefaults()
                Do
                    ComputeStep(loop2.iter, loop2.Lower, loop2.Upper, work.NBase)
                    work.N = 0
                    For i = 1 To work.NumGroups
                        work.Nc(i) = work.Nc(1)
                        ' Absolute value keeps Ni non-negative when a ratio is negative.
                        work.Ni(i) = MathHelper.AbsValue(work.NBase * work.ARatio(i))
                        work.N = work.N + work.Ni(i)
                    Next i
                    CalculatePowerAllGroups(props, work)
                    GetMinimumPower(work.PowerCalc, work.NumGroups, loop2.MinPower)
                    loop2.ParmDbl = work.NBase
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, loop2, limitValue, panel)
                Loop Until loop2.Lower = loop2.Upper Or loop2.Finish
            Case 3
                FormLauncher.ClampSampleSize(limitValue)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1
                ReDim p1(work.NumGroups)
                For i = 1 To work.NumGroups
                    p1(i).InitDefaults()
                Next i
                ReDim work.PowerCalc(work.NumGroups)
                ' Each group j from 2 up has its own bound state in p1(j), searched one group at a
                ' time.
                For j = 2 To work.NumGroups
                    Do
                        If j = 2 Then
                            work.Nc(1) = work.NBase
                            work.Ni(1) = work.NBase
                            work.N = work.NBase
                        End If
                        ComputeStep(p1(j).iter, p1(j).Lower, p1(j).Upper, p1(j).TrialNt)
                        work.Nc(j) = work.NBase
                        work.Ni(j) = p1(j).TrialNt
                        work.N = work.N + work.Ni(j)
                        CalculatePowerForGroup(j, props, work)
                        p1(j).MinPower = work.PowerCalc(j)
                        p1(j).ParmDbl = p1(j).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, p1(j), limitValue, panel)
                    Loop Until p1(j).Lower = p1(j).Upper Or p1(j).Finish
                Next j
                MinPowerGrps3 = 1
                For i = 2 To work.NumGroups
                    If work.PowerCalc(i) < MinPowerGrps3 Then MinPowerGrps3 = work.PowerCalc(i)                                 'morph-20
                Next i
            Case 4
                FormLauncher.ClampSampleSize(limitValue)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = 1
                loop2.InitDefaults()
                Do
                    ComputeStep(loop2.iter, loop2.Lower, loop2.Upper, work.NBase)
                    work.N = 0
                    For i = 1 To work.NumGroups
                        work.Nc(i) = work.Nc(1)
                        work.Ni(i) = MathHelper.AbsValue(work.NBase * work.ARatio(i))
                        work.N = work.N + work.Ni(i)
                    Next i
                    CalculatePowerAllGroups(props, work)
                    GetMinimumPower(work.PowerCalc, work.NumGroups, loop2.MinPower)
                    loop2.ParmDbl = work.NBase
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, loop2, limitValue, panel)
                Loop Until loop2.Lower = loop2.Upper Or loop2.Finish
                ' NBase from the first phase is kept before the per-group phase begins.
                MaxMinPower = work.NBase
                FormLauncher.ClampSampleSize(limitValue)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1
                ReDim p2(work.NumGroups)
                For i = 1 To work.NumGroups
                    p2(i).InitDefaults()
                Next i
                ReDim work.PowerCalc(work.NumGroups)
                For j = 2 To work.NumGroups
                    Do
                        ' Group 1 and N are rebuilt from NBase and ARatio(1) on each pass.
                        work.Nc(1) = work.NBase * work.ARatio(1)
                        work.Ni(1) = work.Nc(1)
                        work.N = work.Nc(1)
                        ComputeStep(p2(j).iter, p2(j).Lower, p2(j).Upper, p2(j).TrialNt)
                        work.Nc(j) = work.Nc(1)
                        work.Ni(j) = p2(j).TrialNt
                        work.N = work.N + work.Ni(j)
                        CalculatePowerForGroup(j, props, work)
                        p2(j).MinPower = work.PowerCalc(j)
                        p2(j).ParmDbl = p2(j).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, p2(j), limitValue, panel)
                    Loop Until p2(j).Lower = p2(j).Upper Or p2(j).Finish
                Next j
                MinPowerGrps3 = 1
                For i = 2 To work.NumGroups
                    If work.PowerCalc(i) < MinPowerGrps3 Then MinPowerGrps3 = work.PowerCalc(i)                                 'morph-20
                Next i
        End Select
        'Morph_11p1
        Dim v2(11) As String
        v2(0) = ""
        v2(1) = "Controlled"
        v2(2) = "(Experimental)"
        v2(3) = "(Extreme Host)"
        v2(4) = "(Hybrid)"
        v2(5) = "Multifactor Set"
        v2(6) = "A Common vs. B"
        v2(7) = "Dunnett Type Set"
        v2(8) = "2 X 2"
        v2(9) = "A Specific vs. B"
        v2(10) = "A vs. Pooled B"
        v2(11) = "A vs. Group B"
        ' Answers now refers to the label table, indexed by nval+1.
        Answers = v2

        m = 0
        ReDim work.P(work.NumGroups)
        ReDim work.Gcnt(work.NumGroups)
        ReDim work.SetLab(work.NumGroups)
        nval = -1
        ' Relabelling reruns the set walk, so the slot order matches the first flattening pass.
        For i = 5 To work.MaxSets
            nval = nval + 1
            If work.NGroups(i) > 1 Then work.MultipleTreatmentSets = work.MultipleTreatmentSets + 1
            For j = 1 To work.NGroups(i)
                m = m + 1
                work.P(m) = work.PSet(i)
                work.SetLab(m) = Answers(nval + 1)
                If work.NGroups(i) > 1 Then work.SetLab(m) = work.SetLab(m) + j.ToString
                work.Gcnt(m) = work.NGroups(i)
            Next
        Next i
        ' The caller's details is replaced by a clone of the working copy.
        details = CType(work.Clone, WinRatioTypes.MCcntlPropDetailType)
    End Sub


    'Helper routines added 12/23/03

    Private Sub GetMinimumPower(ByRef powers() As Double, ByRef count As Integer, ByRef minPower As Double)
        ' The minimum starts at 1 and scans from index 2, so powers(1) never counts and a count
        ' below 2 returns 1. For example, powers 0.95, 0.8 and 0.9 in slots 1 to 3 with count 3
        ' give 0.8.
        minPower = 1
        For i As Integer = 2 To count
            If powers(i) < minPower Then minPower = powers(i)
        Next
    End Sub
End Module
