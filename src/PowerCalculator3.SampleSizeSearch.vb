' Searches for group sample sizes that bring the computed power of a multi-group design to a
' target value, then relabels the groups for display. Each entry point first flattens the
' treatment sets, from index 5 up to MaxSets, into per-group arrays. It then runs one of five
' search modes, chosen by Nsearch, on a clone of the details record, and finally assigns the clone
' back to details. Every search loop repeats three steps: AdvanceStep, a power calculation, and
' PowerSearchStep.UpdateBoundsFromParms, which narrows Lower and Upper on that loop's
' MALoopParmsType until the two meet or Finish is set. FindMinimumPower gives the common-size
' modes the smallest power among the non-first groups, and the two Subs run the same sequence of
' steps.
Imports GroupSequential.WinRatioTypes
Imports Pass2023

Partial Module PowerCalculator3

    ''' <summary>
    ''' targetValue goes through ClampSampleSize before each search and then to
    ''' UpdateBoundsFromParms as the goal. details is read for MaxSets, NGroups, PSet, MultSet,
    ''' Nsearch and NBase and is replaced at the end. panel is only passed on to
    ''' UpdateBoundsFromParms.
    ''' </summary>
    Private Sub SearchSampleSizeCopy(ByRef targetValue As Double, ByRef controlProps As MCcntlPropType, ByRef details As MCcntlPropDetailType, ByRef panel As PanelFrm)
        Dim work As MCcntlPropDetailType
        Dim groupNum, setNum, countSet, fillSet, member, labelGroup, labelSetNum As Integer
        Dim labels() As String
        Dim parms0, parms1, parms2, parms4 As MALoopParmsType
        Dim trialN As Double
        Dim grp0, grp1, grp2 As Integer
        Dim groupParms() As MALoopParmsType
        Dim minPower As Double
        Dim grp3Init, grp3, grp3Min As Integer
        Dim groupParms4() As MALoopParmsType
        Dim minPower4, baseN As Double
        Dim grp4, grp4Init, grp4b, grp4Min, labelSet, labelMember As Integer
        ' NumGroups totals the group counts of sets firstSet to MaxSets, and a set with zero or
        ' negative NGroups adds nothing, e.g. counts 1, 2, 0 and 3 give 6.
        details.NumGroups = 0
        ' Sets below index 5 are never counted, filled or labelled, and the relabel loop at the
        ' end starts from the same index.
        Dim firstSet As Integer = 5
        For countSet = firstSet To details.MaxSets
            If details.NGroups(countSet) >= 1 Then
                details.NumGroups += details.NGroups(countSet)
            End If
        Next countSet


        groupNum = 0
        ' Each per-group array runs from 0 to NumGroups while groups are numbered from 1, so slot
        ' 0 stays unused; ReDim without Preserve discards earlier contents.
        ReDim details.P(0 To details.NumGroups)
        ReDim details.ARatio(0 To details.NumGroups)
        ReDim details.Gcnt(0 To details.NumGroups)
        ReDim details.SetLab(0 To details.NumGroups)
        ' setNum starts at -1 so the first set visited gets 0, and it advances for every set even
        ' when that set has no groups.
        setNum = -1
        For fillSet = firstSet To details.MaxSets
            setNum += 1
            ' MultipleTreatmentSets is not reset here, so it grows from its incoming value by one
            ' for each set holding more than one group.
            If details.NGroups(fillSet) > 1 Then details.MultipleTreatmentSets += 1
            For member = 1 To details.NGroups(fillSet)
                groupNum += 1
                details.P(groupNum) = details.PSet(fillSet)
                details.ARatio(groupNum) = details.MultSet(fillSet)
                details.SetLab(groupNum) = setNum.ToString
                ' Only the first member of a set receives Gcnt; later members keep the zero left
                ' by ReDim until the relabel pass.
                If member = 1 Then details.Gcnt(groupNum) = details.NGroups(fillSet)
            Next
        Next

        ' Ni and Nc start as zeros, and the search modes fill them group by group.
        ReDim details.Ni(0 To details.NumGroups)
        ReDim details.Nc(0 To details.NumGroups)

        ' The search runs on work, and details is assigned only at the end, so details holds just
        ' the flattened arrays above until the search completes.
        work = details.Clone
        ' Nsearch selects the mode; a value outside 0 to 4 skips every search and only the relabel
        ' pass runs.
        Select Case work.Nsearch
            Case 0

                FormLauncher.ClampSampleSize(targetValue)  'Initialize for analysis-----------------------
                For grp0 = 1 To work.NumGroups
                    ' Mode 0 forces every allocation ratio to 1 before searching on NBase alone.
                    work.ARatio(grp0) = 1
                Next
                ReDim work.PowerCalc(0 To work.NumGroups)
                work.InputPower = 0   'for beta input
                parms0.InitDefaults()
                Do
                    ' AdvanceStep sets the next NBase to try from the current Lower/Upper bracket
                    ' and the iteration counter.
                    AdvanceStep(parms0.iter, parms0.Lower, parms0.Upper, work.NBase)
                    CalcPairwisePower(controlProps, work)
                    ' The minimum over groups 2 onward goes into parms0.MinPower, alongside
                    ' work.Power, for UpdateBoundsFromParms.
                    FindMinimumPower(work.PowerCalc, work.NumGroups, parms0.MinPower)
                    parms0.ParmDbl = work.NBase
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, parms0, targetValue, panel)
                Loop Until (parms0.Lower = parms0.Upper Or parms0.Finish)

            Case 1

                FormLauncher.ClampSampleSize(targetValue)  'Initialize for analysis-----------------------
                ReDim work.PowerCalc(0 To work.NumGroups)
                work.InputPower = -1  'for beta input
                parms1.InitDefaults()
                trialN = 0
                Do
                    ' Mode 1 keeps NBase for group 1 and searches trialN, one size shared by every
                    ' other group.
                    AdvanceStep(parms1.iter, parms1.Lower, parms1.Upper, trialN)
                    For grp1 = 1 To work.NumGroups
                        If grp1 = 1 Then
                            work.Nc(1) = work.NBase
                            work.Ni(1) = work.NBase
                            ' N restarts at group 1 and then accumulates, e.g. NBase 100, trialN
                            ' 60 and three groups give N = 100 + 60 + 60 = 220.
                            work.N = work.NBase
                        Else
                            work.Nc(grp1) = work.NBase
                            work.Ni(grp1) = trialN
                            work.N += work.Ni(grp1)
                        End If
                    Next
                    CalcPairwisePower(controlProps, work)
                    FindMinimumPower(work.PowerCalc, work.NumGroups, parms1.MinPower)
                    ' ParmDbl records the value just tried, which here is trialN rather than
                    ' NBase.
                    parms1.ParmDbl = trialN
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, parms1, targetValue, panel)
                Loop Until (parms1.Lower = parms1.Upper Or parms1.Finish)

                'restricted alphas
            Case 2

                FormLauncher.ClampSampleSize(targetValue)  'Initialize for analysis-----------------------
                ReDim work.PowerCalc(0 To work.NumGroups)
                work.InputPower = 1  'for beta input
                parms2.InitDefaults()
                Do
                    AdvanceStep(parms2.iter, parms2.Lower, parms2.Upper, work.NBase)
                    ' N is zeroed on each pass because the loop below only adds to it.
                    work.N = 0
                    For grp2 = 1 To work.NumGroups
                        ' Every group's Nc copies Nc(1); for group 1 this assigns it to itself, so
                        ' Nc(1) keeps whatever it held before the loop.
                        work.Nc(grp2) = work.Nc(1)
                        ' Ni scales NBase by the group's ratio, e.g. NBase 50 with ratios 1, 2 and
                        ' 0.5 gives products 50, 100 and 25 before AbsValue, for N = 175.
                        work.Ni(grp2) = MathHelper.AbsValue(work.NBase * work.ARatio(grp2))
                        work.N += work.Ni(grp2)
                    Next
                    CalcPairwisePower(controlProps, work)
                    FindMinimumPower(work.PowerCalc, work.NumGroups, parms2.MinPower)
                    parms2.ParmDbl = work.NBase
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, parms2, targetValue, panel)
                Loop Until parms2.Lower = parms2.Upper Or parms2.Finish

                'restricted power
            Case 3

                FormLauncher.ClampSampleSize(targetValue)  'Initialize for analysis-----------------------
                ReDim work.PowerCalc(0 To work.NumGroups)
                work.InputPower = -1  'for beta input
                ' Mode 3 gives each group its own MALoopParmsType so that each search keeps a
                ' separate bracket and iteration count; entry 0 is never initialised, and entry 1
                ' is initialised but never searched.
                ReDim groupParms(0 To work.NumGroups)
                For grp3Init = 1 To work.NumGroups
                    groupParms(grp3Init).InitDefaults()
                Next
                ReDim work.PowerCalc(0 To work.NumGroups)
                ' Groups 2 onward are searched in turn, and each inner loop ends before the next
                ' group starts, so earlier groups keep their final Ni.
                For grp3 = 2 To work.NumGroups
                    Do
                        ' Group 1's sizes are set from NBase, and N restarted, only while group 2
                        ' is being searched.
                        If grp3 = 2 Then
                            work.Nc(1) = work.NBase
                            work.Ni(1) = work.NBase
                            work.N = work.NBase
                        End If
                        'iterate for other groups here
                        AdvanceStep(groupParms(grp3).iter, groupParms(grp3).Lower, groupParms(grp3).Upper, groupParms(grp3).TrialNt)
                        work.Nc(grp3) = work.NBase
                        work.Ni(grp3) = groupParms(grp3).TrialNt
                        work.N += work.Ni(grp3)
                        ' Only group grp3's power is computed. Its PowerCalc entry becomes that
                        ' group's MinPower, so each group is judged on its own power rather than
                        ' on the minimum across groups.
                        CalcPowerForSample(grp3, controlProps, work)
                        groupParms(grp3).MinPower = work.PowerCalc(grp3)
                        groupParms(grp3).ParmDbl = groupParms(grp3).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, groupParms(grp3), targetValue, panel)
                    Loop Until (groupParms(grp3).Lower = groupParms(grp3).Upper Or groupParms(grp3).Finish)
                Next
                ' minPower starts at 1 and takes the smallest final power of groups 2 onward, the
                ' same rule as FindMinimumPower; with fewer than two groups it stays 1.
                minPower = 1

                For grp3Min = 2 To work.NumGroups
                    If work.PowerCalc(grp3Min) < minPower Then minPower = work.PowerCalc(grp3Min)
                Next

            Case 4

                FormLauncher.ClampSampleSize(targetValue)  'Initialize for analysis-----------------------
                ReDim work.PowerCalc(0 To work.NumGroups)
                work.InputPower = 1  'for beta input
                parms4.InitDefaults()
                Do
                    ' Stage one of mode 4 searches a common NBase with ratio-scaled group sizes,
                    ' in the same way as mode 2.
                    AdvanceStep(parms4.iter, parms4.Lower, parms4.Upper, work.NBase)
                    work.N = 0
                    For grp4 = 1 To work.NumGroups
                        work.Nc(grp4) = work.Nc(1)
                        work.Ni(grp4) = MathHelper.AbsValue(work.NBase * work.ARatio(grp4))
                        work.N += work.Ni(grp4)
                    Next
                    CalcPairwisePower(controlProps, work)
                    FindMinimumPower(work.PowerCalc, work.NumGroups, parms4.MinPower)
                    parms4.ParmDbl = work.NBase
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, parms4, targetValue, panel)
                Loop Until parms4.Lower = parms4.Upper Or parms4.Finish
                ' baseN holds the NBase from stage one before the per-group stage begins.
                baseN = work.NBase

                ' Stage two clamps the target again and clears PowerCalc, dropping the powers from
                ' stage one.
                FormLauncher.ClampSampleSize(targetValue)  'Initialize for analysis-----------------------
                ReDim work.PowerCalc(0 To work.NumGroups)
                work.InputPower = -1  'for beta input
                ReDim groupParms4(0 To work.NumGroups)
                For grp4Init = 1 To work.NumGroups
                    groupParms4(grp4Init).InitDefaults()
                Next
                ReDim work.PowerCalc(0 To work.NumGroups)

                'here input set sizes
                For grp4b = 2 To work.NumGroups
                    Do
                        ' Group 1 is rebuilt from NBase times ARatio(1) on every pass and N
                        ' restarts each time, so N is Nc(1) plus the current group's trial size,
                        ' e.g. NBase 40 and ratio 1.5 give Nc(1) = 60, and TrialNt 35 then gives N
                        ' = 95.
                        work.Nc(1) = work.NBase * work.ARatio(1)
                        work.Ni(1) = work.Nc(1)
                        work.N = work.Nc(1)
                        'iterate for other groups here
                        AdvanceStep(groupParms4(grp4b).iter, groupParms4(grp4b).Lower, groupParms4(grp4b).Upper, groupParms4(grp4b).TrialNt)
                        ' Each searched group uses group 1's Nc as its own.
                        work.Nc(grp4b) = work.Nc(1)
                        work.Ni(grp4b) = groupParms4(grp4b).TrialNt
                        work.N += work.Ni(grp4b)
                        CalcPowerForSample(grp4b, controlProps, work)
                        groupParms4(grp4b).MinPower = work.PowerCalc(grp4b)
                        groupParms4(grp4b).ParmDbl = groupParms4(grp4b).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, groupParms4(grp4b), targetValue, panel)
                    Loop Until (groupParms4(grp4b).Lower = groupParms4(grp4b).Upper Or groupParms4(grp4b).Finish)
                Next
                minPower4 = 1

                For grp4Min = 2 To work.NumGroups
                    If work.PowerCalc(grp4Min) < minPower4 Then minPower4 = work.PowerCalc(grp4Min)
                Next
        End Select

        ' labels is indexed 0 to 11 and read at labelSetNum + 1, so the first set uses entry 1,
        ' entry 0 is never read, and a MaxSets above 15 would index past the end.
        labels = {"", "Initial Treatment", "Dose 25%", "Dose 50%", "Dose 75%", "Dose 100%", "Dose 25% + Drug A", "a", "b", "Dose 25% + Drug B", "? + ?", "Dose 75% + Drug C"}
        labelGroup = 0

        ' The relabel pass clears and refills P, Gcnt and SetLab in work; ARatio is not
        ' redimensioned, so the ratios of 1 set by mode 0 are kept.
        ReDim work.P(0 To work.NumGroups)
        ReDim work.Gcnt(0 To work.NumGroups)
        ReDim work.SetLab(0 To work.NumGroups)
        labelSetNum = -1

        For labelSet = firstSet To work.MaxSets
            labelSetNum += 1
            ' work's MultipleTreatmentSets is incremented once more for each set with more than
            ' one group.
            If work.NGroups(labelSet) > 1 Then work.MultipleTreatmentSets += 1
            For labelMember = 1 To work.NGroups(labelSet)
                labelGroup += 1
                work.P(labelGroup) = work.PSet(labelSet)
                work.SetLab(labelGroup) = labels(labelSetNum + 1)
                ' A set with several groups gets the member number appended with no separator,
                ' e.g. a two-group set in second position yields "Dose 25%1" and "Dose 25%2".
                If work.NGroups(labelSet) > 1 Then work.SetLab(labelGroup) &= labelMember.ToString
                ' Unlike the first pass, every member of a set records the set's group count here.
                work.Gcnt(labelGroup) = work.NGroups(labelSet)
            Next
        Next
        ' details receives the searched sizes, the powers and the text labels through this clone.
        details = work.Clone
    End Sub

    ''' <summary>
    ''' Returns 1 when groupCount is below 2, and otherwise the lowest entry from index 2 upward,
    ''' skipping group 1, e.g. powers 0.85 and 0.78 for groups 2 and 3 give 0.78. An entry above 1
    ''' never becomes the result.
    ''' </summary>
    Private Sub FindMinimumPower(ByRef powers() As Double, ByRef groupCount As Integer, ByRef minPower As Double)
        Dim idx As Integer

        minPower = 1
        For idx = 2 To groupCount
            If powers(idx) < minPower Then minPower = powers(idx)
        Next
    End Sub

    ''' <summary>
    ''' Runs the same flattening, Nsearch-selected search and relabel steps as SearchSampleSizeCopy,
    ''' so the same rules and examples apply.
    ''' </summary>
    Private Sub SearchSampleSize(ByRef targetValue As Double, ByRef controlProps As MCcntlPropType, ByRef details As MCcntlPropDetailType, ByRef panel As PanelFrm)
        Dim work As MCcntlPropDetailType
        Dim groupNum, setNum, countSet, fillSet, member, labelGroup, labelSetNum As Integer
        Dim labels() As String
        Dim parms0, parms1, parms2, parms4 As MALoopParmsType
        Dim trialN As Double
        Dim grp0, grp1, grp2 As Integer
        Dim groupParms() As MALoopParmsType
        Dim minPower As Double
        Dim grp3Init, grp3, grp3Min As Integer
        Dim groupParms4() As MALoopParmsType
        Dim minPower4, baseN As Double
        Dim grp4, grp4Init, grp4b, grp4Min, labelSet, labelMember As Integer
        details.NumGroups = 0
        Dim firstSet As Integer = 5
        ' Only sets with at least one group add to NumGroups, starting from set 5.
        For countSet = firstSet To details.MaxSets
            If details.NGroups(countSet) >= 1 Then
                details.NumGroups += details.NGroups(countSet)
            End If
        Next countSet


        groupNum = 0
        ReDim details.P(0 To details.NumGroups)
        ReDim details.ARatio(0 To details.NumGroups)
        ReDim details.Gcnt(0 To details.NumGroups)
        ReDim details.SetLab(0 To details.NumGroups)
        setNum = -1
        ' This first pass writes the set position as text into SetLab and takes each group's ratio
        ' from MultSet.
        For fillSet = firstSet To details.MaxSets
            setNum += 1
            If details.NGroups(fillSet) > 1 Then details.MultipleTreatmentSets += 1
            For member = 1 To details.NGroups(fillSet)
                groupNum += 1
                details.P(groupNum) = details.PSet(fillSet)
                details.ARatio(groupNum) = details.MultSet(fillSet)
                details.SetLab(groupNum) = setNum.ToString 'here gets changed later.
                If member = 1 Then details.Gcnt(groupNum) = details.NGroups(fillSet)
            Next
        Next

        ReDim details.Ni(0 To details.NumGroups)
        ReDim details.Nc(0 To details.NumGroups)


        ' All search state lives in work until the final assignment to details.
        work = details.Clone
        Select Case work.Nsearch
            Case 0

                FormLauncher.ClampSampleSize(targetValue)  'Initialize for analysis-----------------------
                For grp0 = 1 To work.NumGroups
                    work.ARatio(grp0) = 1
                Next
                ReDim work.PowerCalc(0 To work.NumGroups)
                work.InputPower = 0   'for beta input
                parms0.InitDefaults()
                Do
                    ' Mode 0 steps NBase only; the ratios were forced to 1 just above.
                    AdvanceStep(parms0.iter, parms0.Lower, parms0.Upper, work.NBase)
                    CalcPairwisePower(controlProps, work)
                    FindMinimumPower(work.PowerCalc, work.NumGroups, parms0.MinPower)
                    parms0.ParmDbl = work.NBase
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, parms0, targetValue, panel)
                Loop Until (parms0.Lower = parms0.Upper Or parms0.Finish)

            Case 1

                FormLauncher.ClampSampleSize(targetValue)  'Initialize for analysis-----------------------
                ReDim work.PowerCalc(0 To work.NumGroups)
                work.InputPower = -1  'for beta input
                parms1.InitDefaults()
                trialN = 0
                Do
                    ' Mode 1 steps trialN, which every group after the first receives as Ni.
                    AdvanceStep(parms1.iter, parms1.Lower, parms1.Upper, trialN)
                    For grp1 = 1 To work.NumGroups
                        If grp1 = 1 Then
                            work.Nc(1) = work.NBase
                            work.Ni(1) = work.NBase
                            work.N = work.NBase
                        Else
                            work.Nc(grp1) = work.NBase
                            work.Ni(grp1) = trialN
                            work.N += work.Ni(grp1)
                        End If
                    Next
                    CalcPairwisePower(controlProps, work)
                    FindMinimumPower(work.PowerCalc, work.NumGroups, parms1.MinPower)
                    parms1.ParmDbl = trialN
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, parms1, targetValue, panel)
                Loop Until (parms1.Lower = parms1.Upper Or parms1.Finish)

                'restricted alphas
            Case 2

                FormLauncher.ClampSampleSize(targetValue)  'Initialize for analysis-----------------------
                ReDim work.PowerCalc(0 To work.NumGroups)
                work.InputPower = 1  'for beta input
                parms2.InitDefaults()
                Do
                    AdvanceStep(parms2.iter, parms2.Lower, parms2.Upper, work.NBase)
                    work.N = 0
                    For grp2 = 1 To work.NumGroups
                        work.Nc(grp2) = work.Nc(1)
                        ' Group sizes follow NBase through each ratio, so one bracket over NBase
                        ' moves every group together.
                        work.Ni(grp2) = MathHelper.AbsValue(work.NBase * work.ARatio(grp2))
                        work.N += work.Ni(grp2)
                    Next
                    CalcPairwisePower(controlProps, work)
                    FindMinimumPower(work.PowerCalc, work.NumGroups, parms2.MinPower)
                    parms2.ParmDbl = work.NBase
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, parms2, targetValue, panel)
                Loop Until (parms2.Lower = parms2.Upper Or parms2.Finish)

                'restricted power
            Case 3

                FormLauncher.ClampSampleSize(targetValue)  'Initialize for analysis-----------------------
                ReDim work.PowerCalc(0 To work.NumGroups)
                work.InputPower = -1  'for beta input
                ReDim groupParms(0 To work.NumGroups)
                For grp3Init = 1 To work.NumGroups
                    groupParms(grp3Init).InitDefaults()
                Next
                ReDim work.PowerCalc(0 To work.NumGroups)
                ' Each group from 2 onward is searched to completion in turn, using its own
                ' bracket in groupParms.
                For grp3 = 2 To work.NumGroups
                    Do
                        If grp3 = 2 Then
                            work.Nc(1) = work.NBase
                            work.Ni(1) = work.NBase
                            work.N = work.NBase
                        End If
                        'iterate for other groups here
                        AdvanceStep(groupParms(grp3).iter, groupParms(grp3).Lower, groupParms(grp3).Upper, groupParms(grp3).TrialNt)
                        work.Nc(grp3) = work.NBase
                        work.Ni(grp3) = groupParms(grp3).TrialNt
                        work.N += work.Ni(grp3)
                        CalcPowerForSample(grp3, controlProps, work)
                        ' The group's own power, not a minimum across groups, is what
                        ' UpdateBoundsFromParms sees.
                        groupParms(grp3).MinPower = work.PowerCalc(grp3)
                        groupParms(grp3).ParmDbl = groupParms(grp3).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, groupParms(grp3), targetValue, panel)
                    Loop Until (groupParms(grp3).Lower = groupParms(grp3).Upper Or groupParms(grp3).Finish)
                Next
                minPower = 1

                For grp3Min = 2 To work.NumGroups
                    If work.PowerCalc(grp3Min) < minPower Then minPower = work.PowerCalc(grp3Min)
                Next

            Case 4

                FormLauncher.ClampSampleSize(targetValue)  'Initialize for analysis-----------------------
                ReDim work.PowerCalc(0 To work.NumGroups)
                work.InputPower = 1  'for beta input
                parms4.InitDefaults()
                Do
                    ' Mode 4 first brackets NBase exactly as mode 2 does, and only then runs the
                    ' per-group searches below.
                    AdvanceStep(parms4.iter, parms4.Lower, parms4.Upper, work.NBase)
                    work.N = 0
                    For grp4 = 1 To work.NumGroups
                        work.Nc(grp4) = work.Nc(1)
                        work.Ni(grp4) = MathHelper.AbsValue(work.NBase * work.ARatio(grp4))
                        work.N += work.Ni(grp4)
                    Next
                    CalcPairwisePower(controlProps, work)
                    FindMinimumPower(work.PowerCalc, work.NumGroups, parms4.MinPower)
                    parms4.ParmDbl = work.NBase
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, parms4, targetValue, panel)
                Loop Until parms4.Lower = parms4.Upper Or parms4.Finish
                baseN = work.NBase

                FormLauncher.ClampSampleSize(targetValue)  'Initialize for analysis-----------------------
                ReDim work.PowerCalc(0 To work.NumGroups)
                work.InputPower = -1  'for beta input
                ReDim groupParms4(0 To work.NumGroups)
                For grp4Init = 1 To work.NumGroups
                    groupParms4(grp4Init).InitDefaults()
                Next
                ReDim work.PowerCalc(0 To work.NumGroups)

                'here input set sizes
                For grp4b = 2 To work.NumGroups
                    Do
                        ' Group 1's sizes and N are rebuilt on every pass from NBase and
                        ' ARatio(1), so N holds only group 1 plus the group being searched.
                        work.Nc(1) = work.NBase * work.ARatio(1)
                        work.Ni(1) = work.Nc(1)
                        work.N = work.Nc(1)
                        'iterate for other groups here
                        AdvanceStep(groupParms4(grp4b).iter, groupParms4(grp4b).Lower, groupParms4(grp4b).Upper, groupParms4(grp4b).TrialNt)
                        work.Nc(grp4b) = work.Nc(1)
                        work.Ni(grp4b) = groupParms4(grp4b).TrialNt
                        work.N += work.Ni(grp4b)
                        CalcPowerForSample(grp4b, controlProps, work)
                        groupParms4(grp4b).MinPower = work.PowerCalc(grp4b)
                        groupParms4(grp4b).ParmDbl = groupParms4(grp4b).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, groupParms4(grp4b), targetValue, panel)
                    Loop Until (groupParms4(grp4b).Lower = groupParms4(grp4b).Upper Or groupParms4(grp4b).Finish)
                Next
                minPower4 = 1

                For grp4Min = 2 To work.NumGroups
                    If work.PowerCalc(grp4Min) < minPower4 Then minPower4 = work.PowerCalc(grp4Min)
                Next
        End Select

        ' Entries are read from position 1 onward, one per set counted from firstSet.
        labels = {"", "Initial Treatment", "Dose 25%", "Dose 50%", "Dose 75%", "Dose 100%", "Dose 25% + Drug A", "a", "b", "Dose 25% + Drug B", "? + ?", "Dose 75% + Drug C"}
        labelGroup = 0

        ReDim work.P(0 To work.NumGroups)
        ReDim work.Gcnt(0 To work.NumGroups)
        ReDim work.SetLab(0 To work.NumGroups)
        labelSetNum = -1

        ' P, Gcnt and SetLab were cleared just above and are rebuilt from PSet and NGroups,
        ' replacing the numeric labels from the first pass.
        For labelSet = firstSet To work.MaxSets
            labelSetNum += 1
            If work.NGroups(labelSet) > 1 Then work.MultipleTreatmentSets += 1
            For labelMember = 1 To work.NGroups(labelSet)
                labelGroup += 1
                work.P(labelGroup) = work.PSet(labelSet)
                work.SetLab(labelGroup) = labels(labelSetNum + 1)
                If work.NGroups(labelSet) > 1 Then work.SetLab(labelGroup) &= labelMember.ToString
                work.Gcnt(labelGroup) = work.NGroups(labelSet)
            Next
        Next
        ' details is overwritten with the searched and relabelled work.
        details = work.Clone
    End Sub

End Module
