' Searches for the sample sizes at which a set of control and treatment groups reaches a target
' power. SearchSampleSizeAlt first spreads the per-set settings (sets 5 to MaxSets) into per-group
' arrays. It then works on a clone of the detail record and runs one of five search modes chosen
' by Nsearch. Each mode repeatedly takes a candidate size from NextTrialSize, fills the group
' sizes, computes power and passes the result to PowerSearchStep.UpdateBoundsFromParms, until
' Lower equals Upper or Finish is set. Group labels are rebuilt afterwards, and a clone of the
' result replaces details.
Partial Module SampleSizeCalculator3
    ''' <summary>
    ''' Fills per-group arrays from the set settings, runs the size search that Nsearch selects on a
    ''' cloned record, and returns the updated record through details.
    ''' </summary>
    Private Sub SearchSampleSizeAlt(ByRef tolerance As Double,
                                    ByRef props As WinRatioTypes.MCcntlPropType,
                                    ByRef details As WinRatioTypes.MCcntlPropDetailType,
                                    ByRef panel As Pass2023.PanelFrm)

        ' Adds up the group counts of sets 5 to MaxSets; a set with zero or negative NGroups adds
        ' nothing. For example, NGroups(5)=1 and NGroups(6)=2 give NumGroups 3.
        details.NumGroups = 0
        Const firstSet As Integer = 5
        For i As Integer = firstSet To details.MaxSets
            If details.NGroups(i) >= 1 Then details.NumGroups = details.NumGroups + details.NGroups(i)
        Next
        Dim groupIndex As Integer = 0
        ' Each array gets NumGroups+1 slots, so groups use indices 1 to NumGroups and index 0 is
        ' never filled by the loops below. ReDim drops any earlier contents.
        ReDim details.P(details.NumGroups)
        ReDim details.ARatio(details.NumGroups)
        ReDim details.Gcnt(details.NumGroups)
        ReDim details.SetLab(details.NumGroups)
        ' setIndex numbers the sets from 0 and also counts sets with no groups, so it always
        ' equals i-5.
        Dim setIndex As Integer = -1
        For i As Integer = 5 To details.MaxSets
            setIndex = setIndex + 1
            If (details.NGroups(i) > 1) Then
                ' MultipleTreatmentSets is only incremented here and is not reset, so it adds to
                ' whatever value details already held.
                details.MultipleTreatmentSets = details.MultipleTreatmentSets + 1
            End If
            For mc As Integer = 1 To details.NGroups(i)
                groupIndex = groupIndex + 1
                details.P(groupIndex) = details.PSet(i)
                details.ARatio(groupIndex) = details.MultSet(i)
                details.SetLab(groupIndex) = CStr(setIndex)
                If (mc = 1) Then
                    ' Gcnt is set only on the first group of each set, where it holds the set's
                    ' size; the later members keep the value ReDim gave them.
                    details.Gcnt(groupIndex) = details.NGroups(i)
                End If
            Next
        Next
        ReDim details.Ni(details.NumGroups)
        ReDim details.Nc(details.NumGroups)
        Dim work As WinRatioTypes.MCcntlPropDetailType
        ' All searching happens on this clone, and details is overwritten only at the very end.
        Dim copy As WinRatioTypes.MCcntlPropDetailType = CType(details.Clone(), WinRatioTypes.MCcntlPropDetailType)
        work = copy
        Select Case work.Nsearch
            Case Is = 0 'Solve for total sample size N for single level 
                FormLauncher.ClampSampleSize(tolerance)
                ' Mode 0 sets every allocation ratio to 1 before searching over NBase.
                For i As Integer = 1 To work.NumGroups Step 1
                    work.ARatio(i) = 1.0
                Next
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = 0
                Dim searchParms As WinRatioTypes.MALoopParmsType
                searchParms.InitDefaults()

                ' Each pass tries an NBase, computes power for all groups, takes the weakest
                ' treatment power, then updates the bounds.
                Do
                    NextTrialSize(searchParms.iter, searchParms.Lower, searchParms.Upper, work.NBase)
                    CalcGroupPower(props, work)
                    FindMinPower(work.PowerCalc, work.NumGroups, searchParms.MinPower)
                    searchParms.ParmDbl = work.NBase
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, searchParms, tolerance, panel)
                Loop Until searchParms.Lower = searchParms.Upper Or searchParms.Finish
            Case Is = 1 'Solve for total sample size N for two level design with ARatio specified 
                FormLauncher.ClampSampleSize(tolerance)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1
                Dim searchParms As WinRatioTypes.MALoopParmsType
                searchParms.InitDefaults()
                Dim Tot As Double = 0.0
                Do
                    ' Here the trial value Tot is the size of each treatment group, while the
                    ' control size NBase stays fixed. Group 1 is the control, so with NBase 50,
                    ' Tot 80 and three groups, N = 50+80+80 = 210.
                    NextTrialSize(searchParms.iter, searchParms.Lower, searchParms.Upper, Tot)
                    For j As Integer = 1 To work.NumGroups Step 1
                        If (j = 1) Then
                            work.Nc(1) = work.NBase
                            work.Ni(1) = work.NBase
                            work.N = work.NBase
                        Else
                            work.Nc(j) = work.NBase
                            work.Ni(j) = Tot
                            work.N = work.N + work.Ni(j)
                        End If
                    Next
                    CalcGroupPower(props, work)
                    FindMinPower(work.PowerCalc, work.NumGroups, searchParms.MinPower)
                    searchParms.ParmDbl = Tot
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, searchParms, tolerance, panel)
                Loop Until searchParms.Lower = searchParms.Upper Or searchParms.Finish
            Case Is = 2 'Solve for total control group sample size NBase, with TX group sample size n=ARatio*NBase 
                FormLauncher.ClampSampleSize(tolerance)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = 1
                Dim searchParms As WinRatioTypes.MALoopParmsType
                searchParms.InitDefaults()
                Do
                    NextTrialSize(searchParms.iter, searchParms.Lower, searchParms.Upper, work.NBase)
                    work.N = 0.0
                    For i As Integer = 1 To work.NumGroups Step 1
                        ' Every Nc copies Nc(1), and each Ni is the absolute value of NBase times
                        ' that group's ratio. For example, NBase 40 with ARatio 1.5 gives Ni 60.
                        work.Nc(i) = work.Nc(1)
                        work.Ni(i) = MathHelper.AbsValue(work.NBase * work.ARatio(i))
                        work.N = work.N + work.Ni(i)
                    Next
                    CalcGroupPower(props, work)
                    FindMinPower(work.PowerCalc, work.NumGroups, searchParms.MinPower)
                    searchParms.ParmDbl = work.NBase
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, searchParms, tolerance, panel)
                Loop Until searchParms.Lower = searchParms.Upper Or searchParms.Finish
            Case Is = 3 'Solve for Treatment Group n specified via loop
                'Start with the control level
                FormLauncher.ClampSampleSize(tolerance)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1
                Dim minPower As Double
                'Step 1, loop over treatment group sample sizes
                Dim groupParms(work.NumGroups) As WinRatioTypes.MALoopParmsType
                For j As Integer = 1 To work.NumGroups Step 1
                    groupParms(j).InitDefaults()
                Next
                ReDim work.PowerCalc(work.NumGroups)
                ' Each treatment group j gets its own bounded search in groupParms(j), which runs
                ' to the end before j+1 starts. Only group j's power is computed, by
                ' CalcPowerForGroup.
                For j As Integer = 2 To work.NumGroups Step 1
                    Do
                        ' Group 1 and N are reset only while the first treatment group is
                        ' searched; after that, N keeps adding each trial Ni(j).
                        If (j = 2) Then
                            work.Nc(1) = work.NBase
                            work.Ni(1) = work.NBase
                            work.N = work.NBase
                        End If
                        NextTrialSize(groupParms(j).iter, groupParms(j).Lower, groupParms(j).Upper, groupParms(j).TrialNt)
                        work.Nc(j) = work.NBase
                        work.Ni(j) = groupParms(j).TrialNt
                        work.N = work.N + work.Ni(j)
                        CalcPowerForGroup(j, props, work)
                        groupParms(j).MinPower = work.PowerCalc(j)
                        groupParms(j).ParmDbl = groupParms(j).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, groupParms(j), tolerance, panel)
                    Loop Until groupParms(j).Lower = groupParms(j).Upper Or groupParms(j).Finish
                Next
                ' minPower ends as the smallest treatment-group power, or 1.0 when there is only
                ' one group.
                minPower = 1.0
                For j As Integer = 2 To work.NumGroups Step 1
                    If (work.PowerCalc(j) < minPower) Then minPower = work.PowerCalc(j)
                Next
            Case Is = 4 'Solve for treatment group n specified as ARatio*NBase
                ' The first phase repeats mode 2's search over NBase. Its final NBase then sets
                ' the control size for the per-group searches that follow.
                FormLauncher.ClampSampleSize(tolerance)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = 1
                Dim searchParms As WinRatioTypes.MALoopParmsType
                searchParms.InitDefaults()
                Do
                    NextTrialSize(searchParms.iter, searchParms.Lower, searchParms.Upper, work.NBase)
                    work.N = 0.0
                    For i As Integer = 1 To work.NumGroups Step 1
                        work.Nc(i) = work.Nc(1)
                        work.Ni(i) = MathHelper.AbsValue(work.NBase * work.ARatio(i))
                        work.N = work.N + work.Ni(i)
                    Next
                    CalcGroupPower(props, work)
                    FindMinPower(work.PowerCalc, work.NumGroups, searchParms.MinPower)
                    searchParms.ParmDbl = work.NBase
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, searchParms, tolerance, panel)
                Loop Until searchParms.Lower = searchParms.Upper Or searchParms.Finish
                Dim baseN As Double = work.NBase
                'Then loop over treatment group sample sizes
                FormLauncher.ClampSampleSize(tolerance)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1
                Dim groupParms(work.NumGroups) As WinRatioTypes.MALoopParmsType
                For i As Integer = 1 To work.NumGroups Step 1
                    groupParms(i).InitDefaults()
                Next
                ReDim work.PowerCalc(work.NumGroups)
                For j As Integer = 2 To work.NumGroups Step 1
                    Do
                        ' The control size is NBase scaled by group 1's ratio. N is reset on every
                        ' trial, so it equals Nc(1) plus the current group's trial size only.
                        work.Nc(1) = work.NBase * work.ARatio(1)
                        work.Ni(1) = work.Nc(1)
                        work.N = work.Nc(1)
                        NextTrialSize(groupParms(j).iter, groupParms(j).Lower, groupParms(j).Upper, groupParms(j).TrialNt)
                        work.Nc(j) = work.Nc(1)
                        work.Ni(j) = groupParms(j).TrialNt
                        work.N = work.N + work.Ni(j)
                        CalcPowerForGroup(j, props, work)
                        groupParms(j).MinPower = work.PowerCalc(j)
                        groupParms(j).ParmDbl = groupParms(j).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, groupParms(j), tolerance, panel)
                    Loop Until groupParms(j).Lower = groupParms(j).Upper Or groupParms(j).Finish
                Next
                Dim minPower As Double = 1.0
                For j As Integer = 2 To work.NumGroups
                    If (work.PowerCalc(j) < minPower) Then minPower = work.PowerCalc(j)
                Next
        End Select
        Dim labelGroup As Integer = 0
        ' Twelve label strings, with index 0 empty. Set number k uses entry k+1, so labels exist
        ' for sets 5 to MaxSets only while MaxSets is at most 15.
        Dim labelText(11) As String
        labelText(0) = ""
        labelText(1) = StringTable.GetResourceString(1453580)
        labelText(2) = StringTable.GetResourceString(3505)
        labelText(3) = StringTable.GetResourceString(3485)
        labelText(4) = StringTable.GetResourceString(3465)
        labelText(5) = StringTable.GetResourceString(3428)
        labelText(6) = StringTable.GetResourceString(264510)
        labelText(7) = StringTable.GetResourceString(124839)
        labelText(8) = StringTable.GetResourceString(124833)
        labelText(9) = StringTable.GetResourceString(276827)
        labelText(10) = StringTable.GetResourceString(271094)
        labelText(11) = StringTable.GetResourceString(276830)

        Dim ALab() As String = labelText
        ' P, Gcnt and SetLab are rebuilt from scratch, while ARatio, Ni, Nc and PowerCalc keep the
        ' values from the search.
        ReDim work.P(work.NumGroups)
        ReDim work.Gcnt(work.NumGroups)
        ReDim work.SetLab(work.NumGroups)
        Dim setNumber As Integer = -1
        For i As Integer = 5 To work.MaxSets
            setNumber = setNumber + 1
            If (work.NGroups(i) > 1) Then
                ' This second pass increments MultipleTreatmentSets again for the same sets.
                work.MultipleTreatmentSets = work.MultipleTreatmentSets + 1
            End If
            For mc As Integer = 1 To work.NGroups(i)
                labelGroup = labelGroup + 1
                work.P(labelGroup) = work.PSet(i)
                ' For example, the second set (i=6, setNumber 1) with three groups gets ALab(2)
                ' followed by "1", "2" and "3", while a single-group set gets ALab(2) alone.
                work.SetLab(labelGroup) = ALab(setNumber + 1)
                If (work.NGroups(i) > 1) Then
                    work.SetLab(labelGroup) = work.SetLab(labelGroup) + CStr(mc)
                End If
                ' Unlike the first pass, every member of a set gets the set's group count.
                work.Gcnt(labelGroup) = work.NGroups(i)
            Next
        Next

        ' The caller receives a clone of the worked record, not work itself.
        details = CType(work.Clone(), WinRatioTypes.MCcntlPropDetailType)
    End Sub
    ''' <summary>
    ''' Returns the smallest power among groups 2 to count and leaves out group 1, the control. It
    ''' starts at 1.0, so a count below 2 returns 1.0; powers 0.9, 0.75 and 0.82 at indices 2 to 4
    ''' give 0.75.
    ''' </summary>
    Private Sub FindMinPower(ByRef powers() As Double,
                             ByRef count As Integer,
                             ByRef minPower As Double)
        minPower = 1.0
        Const firstTreatment As Integer = 2
        For index As Integer = firstTreatment To count
            If powers(index) < minPower Then minPower = powers(index)
        Next
    End Sub
    ''' <summary>
    ''' Counts the iteration and picks the next trial size inside the caller's bounds. The first
    ''' call always returns 1000. Later calls step from lower by a share of the range that shrinks
    ''' as the range narrows, and bisect once the range is 110 or less.
    ''' </summary>
    Private Sub NextTrialSize(ByRef iteration As Integer, ByRef lower As Double,
                              ByRef upper As Double, ByRef trial As Double)
        Dim range As Double
        iteration = iteration + 1
        Select Case iteration
            Case Is = 1
                trial = 1000
            Case Else
                range = upper - lower
                ' A range of 1 or less collapses lower onto upper, which satisfies the caller's
                ' Lower = Upper exit test; the trial then becomes Fix(upper).
                If (range <= 1) Then
                    lower = upper
                    range = 0
                End If
                ' Large ranges take small steps up from lower. For example, lower 0 and upper
                ' 20000 give Fix(0 + 20000*0.0005) = 10, while lower 100 and upper 1300 give 100 +
                ' 12 = 112.
                If (range > 9000) Then
                    trial = Fix(lower + range * 0.0005)
                    Exit Select
                End If
                If (range > 1010) Then
                    trial = Fix(lower + range * 0.01)
                    Exit Select
                End If
                If (range > 110) Then
                    ' For example, lower 100 and upper 600 give a range of 500 and a trial of
                    ' Fix(100 + 50) = 150.
                    trial = Fix(lower + range * 0.1)
                    Exit Select
                End If
                ' Fix truncates the midpoint, so lower 10 and upper 51 give 30.
                trial = Fix((lower + upper) / 2)
        End Select
    End Sub
    ''' <summary>
    ''' Each member's value equals its numeric suffix, from 0 to 29.
    ''' </summary>
    Private Enum CodeIndex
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
    End Enum
End Module
