' Finds group sample sizes for a multi-group design by repeated trial, then rebuilds per-group
' labels for display. RunPowerSearchAlternate flattens the treatment sets at positions 5 to
' MaxSets into 1-based per-group arrays, copies the detail record into a working clone, and runs
' one of five search modes chosen by Nsearch. In each mode a loop asks NextTrialValue for a trial
' size from a search record's bounds. PrepareGroupPower or ComputeGroupPowerAt then fills
' PowerCalc, FindMinPower or the group's own power becomes MinPower, and
' PowerSearchStep.UpdateBoundsFromParms receives the record. The finished clone is copied back
' into detail.
Partial Module GroupPowerCalc
    Private Sub RunPowerSearchAlternate(ByRef sampleLimit As Double, ByRef props As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType, ByRef panel As Pass2023.PanelFrm)

        Dim baseSearch As WinRatioTypes.MALoopParmsType                                        'used to track binary search
        Dim trialSearch As WinRatioTypes.MALoopParmsType
        Dim ratioSearch As WinRatioTypes.MALoopParmsType
        Dim ratioBaseSearch As WinRatioTypes.MALoopParmsType
        Dim work As WinRatioTypes.MCcntlPropDetailType
        Dim i As Int32
        Dim j As Int32
        Dim k As Int32

        ' NumGroups is the total count of groups across sets 5 to MaxSets, and sets whose NGroups
        ' is below 1 add nothing; for example NGroups(5)=1 and NGroups(6)=3 give 4.
        detail.NumGroups = 0
        For i = 5 To detail.MaxSets                                                            'calculate total number of study groups
            If detail.NGroups(i) >= 1 Then detail.NumGroups = detail.NumGroups + detail.NGroups(i)
        Next i

        Dim groupIdx As Int32
        Dim setIdx As Int32
        groupIdx = 0

        ' Arrays are sized 0 To NumGroups and filled from index 1, so slot 0 stays unused and
        ' group j of the flattened design lives at index j.
        ReDim detail.P(0 To detail.NumGroups)                                                                         'populate annotated design matrix
        ReDim detail.ARatio(0 To detail.NumGroups)
        ReDim detail.Gcnt(0 To detail.NumGroups)
        ReDim detail.SetLab(0 To detail.NumGroups)
        ' setIdx starts at -1 so the first set (position 5) is labelled "0"; it advances for every
        ' set, including empty ones, so the labels keep the set's position rather than a count of
        ' non-empty sets.
        setIdx = -1
        For i = 5 To detail.MaxSets
            setIdx = setIdx + 1
            ' Counts sets holding more than one group, adding to whatever value
            ' MultipleTreatmentSets already holds.
            If detail.NGroups(i) > 1 Then detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
            For k = 1 To detail.NGroups(i)
                groupIdx = groupIdx + 1
                detail.P(groupIdx) = detail.PSet(i)
                detail.ARatio(groupIdx) = detail.MultSet(i)
                detail.SetLab(groupIdx) = setIdx.ToString
                ' Gcnt is written only on the first group of each set, giving the set size there;
                ' later groups of the set keep the value left by ReDim.
                If k = 1 Then detail.Gcnt(groupIdx) = detail.NGroups(i)
            Next k
        Next i

        ReDim detail.Ni(0 To detail.NumGroups)                                                     'initialize 'detail area
        ReDim detail.Nc(0 To detail.NumGroups)

        ' All searching happens on this clone; detail is overwritten from it only at the end.
        work = CType(detail.Clone(), WinRatioTypes.MCcntlPropDetailType)

        ' Nsearch selects what is searched: 0 a common base size with ratios forced to 1, 1 one
        ' size shared by every non-reference group, 2 a base size scaled by each group's ratio, 3
        ' each non-reference group's size in turn, and 4 mode 2 followed by a per-group pass.
        Select Case work.Nsearch
            Case 0
                Call FormLauncher.ClampSampleSize(sampleLimit)
                ' Forcing every ratio to 1 makes all groups equal, so only NBase varies in this
                ' mode.
                For j = 1 To work.NumGroups
                    work.ARatio(j) = 1.0#
                Next j
                ReDim work.PowerCalc(0 To work.NumGroups)
                work.InputPower = 0
                baseSearch.InitDefaults()
                ' Each pass writes the trial straight into work.NBase and scores it by the lowest
                ' power among non-reference groups; the loop stops when the bounds meet or the
                ' search record sets Finish.
                Do
                    Call NextTrialValue(baseSearch.iter, baseSearch.Lower, baseSearch.Upper, work.NBase)
                    Call PrepareGroupPower(props, work)
                    Call FindMinPower(work.PowerCalc, work.NumGroups, baseSearch.MinPower)
                    baseSearch.ParmDbl = work.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(work.Power, baseSearch, sampleLimit, panel)
                Loop Until (baseSearch.Lower = baseSearch.Upper) Or baseSearch.Finish
            Case 1
                Call FormLauncher.ClampSampleSize(sampleLimit)
                ReDim work.PowerCalc(0 To work.NumGroups)
                work.InputPower = -1
                trialSearch.InitDefaults()
                Dim trialNi As Double
                trialNi = 0
                Do
                    Call NextTrialValue(trialSearch.iter, trialSearch.Lower, trialSearch.Upper, trialNi)
                    For j = 1 To work.NumGroups
                        ' Group 1 is the reference and stays at NBase for both Nc and Ni; N
                        ' restarts from it on each pass and then adds trialNi once per other
                        ' group, so NBase=100, three groups and trialNi=150 give N=400.
                        If j = 1 Then
                            work.Nc(1) = work.NBase
                            work.Ni(1) = work.NBase
                            work.N = work.NBase
                        Else
                            work.Nc(j) = work.NBase
                            work.Ni(j) = trialNi
                            work.N = work.N + work.Ni(j)
                        End If
                    Next j
                    Call PrepareGroupPower(props, work)
                    Call FindMinPower(work.PowerCalc, work.NumGroups, trialSearch.MinPower)
                    ' trialNi is local and starts at 0; it carries the current trial between
                    ' passes because NextTrialValue writes into it.
                    trialSearch.ParmDbl = trialNi
                    Call PowerSearchStep.UpdateBoundsFromParms(work.Power, trialSearch, sampleLimit, panel)
                Loop Until (trialSearch.Lower = trialSearch.Upper) Or trialSearch.Finish
            Case 2
                Call FormLauncher.ClampSampleSize(sampleLimit)
                ReDim work.PowerCalc(0 To work.NumGroups)
                work.InputPower = 1
                ratioSearch.InitDefaults()
                Do
                    Call NextTrialValue(ratioSearch.iter, ratioSearch.Lower, ratioSearch.Upper, work.NBase)
                    work.N = 0.0#
                    For i = 1 To work.NumGroups
                        ' Nc(1) is not reassigned here, so every group's Nc takes whatever Nc(1)
                        ' held before the loop.
                        work.Nc(i) = work.Nc(1)
                        ' Each group's size is NBase times its ratio, taken as an absolute value;
                        ' NBase=200 with ARatio 0.5 gives Ni=100.
                        work.Ni(i) = MathHelper.AbsValue(work.NBase * work.ARatio(i))
                        work.N = work.N + work.Ni(i)
                    Next i
                    Call PrepareGroupPower(props, work)
                    Call FindMinPower(work.PowerCalc, work.NumGroups, ratioSearch.MinPower)
                    ratioSearch.ParmDbl = work.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(work.Power, ratioSearch, sampleLimit, panel)
                Loop Until (ratioSearch.Lower = ratioSearch.Upper) Or ratioSearch.Finish
            Case 3
                Call FormLauncher.ClampSampleSize(sampleLimit)
                ReDim work.PowerCalc(0 To work.NumGroups)
                work.InputPower = -1
                ' One search record per group, indexed like the groups; entries 1 onward are
                ' initialised but only entries 2 onward are searched.
                Dim groupSearch(0 To work.NumGroups) As WinRatioTypes.MALoopParmsType

                For j = 1 To work.NumGroups
                    groupSearch(j).InitDefaults()
                Next j
                ReDim work.PowerCalc(0 To work.NumGroups)

                ' Groups are searched one after another; each loop settles group i's size from
                ' that group's own power, computed by ComputeGroupPowerAt, while earlier groups
                ' keep the sizes they settled on.
                For i = 2 To work.NumGroups
                    Do
                        ' The reference group and N are reset only before group 2's search; for
                        ' later groups N keeps adding each trial on top of the previous total.
                        If i = 2 Then
                            work.Nc(1) = work.NBase
                            work.Ni(1) = work.NBase
                            work.N = work.NBase
                        End If
                        Call NextTrialValue(groupSearch(i).iter, groupSearch(i).Lower, groupSearch(i).Upper, groupSearch(i).TrialNt)

                        work.Nc(i) = work.NBase
                        work.Ni(i) = groupSearch(i).TrialNt
                        work.N = work.N + work.Ni(i)

                        Call ComputeGroupPowerAt(i, props, work)

                        groupSearch(i).MinPower = work.PowerCalc(i)
                        groupSearch(i).ParmDbl = groupSearch(i).TrialNt
                        Call PowerSearchStep.UpdateBoundsFromParms(work.Power, groupSearch(i), sampleLimit, panel)
                    Loop Until (groupSearch(i).Lower = groupSearch(i).Upper) Or groupSearch(i).Finish
                Next i
                Dim minPower As Double
                Dim m As Int32
                ' minPower ends as the lowest power among non-reference groups after every group's
                ' search, starting from 1.0 as the ceiling.
                minPower = 1.0#
                For m = 2 To work.NumGroups
                    If work.PowerCalc(m) < minPower Then minPower = work.PowerCalc(m)
                Next m
            Case 4
                Call FormLauncher.ClampSampleSize(sampleLimit)
                ReDim work.PowerCalc(0 To work.NumGroups)
                work.InputPower = 1
                ratioBaseSearch.InitDefaults()
                ' Same base-size search as mode 2; its final NBase then anchors the reference
                ' group in the per-group pass below.
                Do
                    Call NextTrialValue(ratioBaseSearch.iter, ratioBaseSearch.Lower, ratioBaseSearch.Upper, work.NBase)
                    work.N = 0.0#
                    For i = 1 To work.NumGroups
                        work.Nc(i) = work.Nc(1)
                        work.Ni(i) = MathHelper.AbsValue(work.NBase * work.ARatio(i))
                        work.N = work.N + work.Ni(i)
                    Next i
                    Call PrepareGroupPower(props, work)
                    Call FindMinPower(work.PowerCalc, work.NumGroups, ratioBaseSearch.MinPower)
                    ratioBaseSearch.ParmDbl = work.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(work.Power, ratioBaseSearch, sampleLimit, panel)
                Loop Until (ratioBaseSearch.Lower = ratioBaseSearch.Upper) Or ratioBaseSearch.Finish
                Dim baseN As Double
                baseN = work.NBase
                Call FormLauncher.ClampSampleSize(sampleLimit)
                ReDim work.PowerCalc(0 To work.NumGroups)
                work.InputPower = -1
                Dim groupSearch2(0 To work.NumGroups) As WinRatioTypes.MALoopParmsType
                For j = 1 To work.NumGroups
                    groupSearch2(j).InitDefaults()
                Next j
                ReDim work.PowerCalc(0 To work.NumGroups)

                For i = 2 To work.NumGroups
                    Do
                        ' Unlike mode 3, the reference group is reset on every pass to NBase times
                        ' its own ratio and N restarts from it, so N holds only the reference plus
                        ' the current group's trial.
                        work.Nc(1) = work.NBase * work.ARatio(1)
                        work.Ni(1) = work.Nc(1)
                        work.N = work.Nc(1)
                        Call NextTrialValue(groupSearch2(i).iter, groupSearch2(i).Lower, groupSearch2(i).Upper, groupSearch2(i).TrialNt)

                        work.Nc(i) = work.Nc(1)
                        work.Ni(i) = groupSearch2(i).TrialNt
                        work.N = work.N + work.Ni(i)

                        Call ComputeGroupPowerAt(i, props, work)

                        groupSearch2(i).MinPower = work.PowerCalc(i)
                        groupSearch2(i).ParmDbl = groupSearch2(i).TrialNt
                        Call PowerSearchStep.UpdateBoundsFromParms(work.Power, groupSearch2(i), sampleLimit, panel)
                    Loop Until (groupSearch2(i).Lower = groupSearch2(i).Upper) Or groupSearch2(i).Finish
                Next i

                Dim minPower2 As Double
                minPower2 = 1
                Dim r As Int32
                For r = 2 To work.NumGroups
                    If work.PowerCalc(r) < minPower2 Then minPower2 = work.PowerCalc(r)
                Next r
        End Select

        ' Entry 0 is blank and labelIdx+1 starts at 1, so set positions 5 through 15 map to
        ' entries 1 through 11, the last entry in the table.
        Dim labels() As String = {"",
            StringTable.GetResourceString(1453580),
            StringTable.GetResourceString(3505),
            StringTable.GetResourceString(3485),
            StringTable.GetResourceString(3465),
            StringTable.GetResourceString(3428),
            StringTable.GetResourceString(264510),
            StringTable.GetResourceString(124839),
            StringTable.GetResourceString(124833),
            StringTable.GetResourceString(276827),
            StringTable.GetResourceString(271094),
            StringTable.GetResourceString(276830)}                                                         'populate detail area
        Dim idx As Int32
        idx = 0
        ReDim work.P(0 To work.NumGroups)
        ReDim work.Gcnt(0 To work.NumGroups)
        ReDim work.SetLab(0 To work.NumGroups)
        Dim labelIdx As Int32
        labelIdx = -1
        ' This pass rebuilds P, Gcnt and SetLab on the clone, replacing the numeric set labels
        ' from the first pass with text; ARatio, Ni, Nc and PowerCalc keep the search results.
        For i = 5 To work.MaxSets
            labelIdx = labelIdx + 1
            If work.NGroups(i) > 1 Then work.MultipleTreatmentSets = work.MultipleTreatmentSets + 1
            For j = 1 To work.NGroups(i)
                idx = idx + 1
                work.P(idx) = work.PSet(i)
                work.SetLab(idx) = labels(labelIdx + 1)
                ' Sets with several groups number them, so a three-group set gives its label
                ' followed by 1, 2 and 3; a lone group keeps the bare label.
                If work.NGroups(i) > 1 Then work.SetLab(idx) = work.SetLab(idx) + j.ToString
                ' Here every group gets its set's size, not just the first group as in the first
                ' pass.
                work.Gcnt(idx) = work.NGroups(i)
            Next j
        Next i

        ' Copies the finished clone back, returning sizes, powers and labels to the caller through
        ' the ByRef detail.
        detail = CType(work.Clone(), WinRatioTypes.MCcntlPropDetailType)

    End Sub
    ''' <summary>
    ''' Returns through minPower the smallest of powers(2) to powers(numGroups), skipping index 1 as
    ''' the reference group; with fewer than two groups it stays 1.0, and powers 0.85, 0.78 and 0.91
    ''' in groups 2 to 4 give 0.78.
    ''' </summary>
    Private Sub FindMinPower(ByRef powers() As Double, ByRef numGroups As Int32, ByRef minPower As Double)
        minPower = 1.0#
        Dim i As Integer
        Dim last As Integer
        last = numGroups
        For i = 2 To last                                                                      '  find minimum power among nonreference groups
            If powers(i) < minPower Then minPower = powers(i)
        Next i
    End Sub
    ''' <summary>
    ''' Proposes the next trial size and counts the call through iteration; the first call always
    ''' returns 1000, and later calls work from the current lower and upper bounds.
    ''' </summary>
    Private Sub NextTrialValue(ByRef iteration As Int32, ByRef lower As Double, ByRef upper As Double, ByRef trial As Double)

        Dim gap As Double
        iteration = iteration + 1

        Select Case iteration
            Case 1
                trial = 1000.0#
            Case Else
                gap = upper - lower
                ' A gap of 1 or less collapses lower onto upper, so the trial below becomes upper
                ' and the callers' Lower = Upper test is met unless the bounds change afterwards.
                If gap <= 1 Then
                    lower = upper
                    gap = 0.0#
                End If
                ' Steps up from lower by a share of the gap that grows as the gap shrinks,
                ' truncated by Fix: lower 0 and upper 20000 give 10, lower 1000 and upper 3000
                ' give 1020, lower 100 and upper 400 give 130, and lower 100 and upper 150 give
                ' their midpoint 125.
                If gap > 9000 Then
                    trial = Fix(lower + gap * 0.0005)
                ElseIf gap > 1010 Then
                    trial = Fix(lower + gap * 0.01)
                ElseIf gap > 110 Then
                    trial = Fix(lower + gap * 0.1)
                Else
                    trial = Fix((lower + upper) / 2.0#)
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Each member's value equals its numeric suffix, 0 through 31.
    ''' </summary>
    Private Enum ReportKeys As Integer
        Option0 = 0
        Option1 = 1
        Option2 = 2
        Option3 = 3
        Option4 = 4
        Option5 = 5
        Option6 = 6
        Option7 = 7
        Option8 = 8
        Option9 = 9
        Option10 = 10
        Option11 = 11
        Option12 = 12
        Option13 = 13
        Option14 = 14
        Option15 = 15
        Option16 = 16
        Option17 = 17
        Option18 = 18
        Option19 = 19
        Option20 = 20
        Option21 = 21
        Option22 = 22
        Option23 = 23
        Option24 = 24
        Option25 = 25
        Option26 = 26
        Option27 = 27
        Option28 = 28
        Option29 = 29
        Option30 = 30
        Option31 = 31
    End Enum
End Module
