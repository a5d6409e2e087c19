Imports Pass2023

Partial Module PowerSearchHelper
    ''' <summary>
    ''' Runs the sample-size search chosen by detail.Nsearch (0 to 4) and reports each step to panel
    ''' through UpdateBoundsFromParms. It then rebuilds the group labels and writes the result back
    ''' to detail. Any other Nsearch value skips the search and only rebuilds the labels.
    ''' </summary>
    Private Sub SearchSampleSize(ByRef sampleSize As Double, ByRef cntlProp As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType, ByRef panel As PanelFrm)
        ' Display Sample size calculation for specified control settings and range of Nsearch
        Dim controlParms, treatmentParms, equalParms As WinRatioTypes.MALoopParmsType 'values specific to NSearch = 0, 1, 2
        Dim controlSizeParms As WinRatioTypes.MALoopParmsType 'values specific to Multiple groups, treatment codes 3 and 4
        Dim work As WinRatioTypes.MCcntlPropDetailType
        Dim groupCount As Integer
        detail.NumGroups = 0
        ' A set with zero or a negative NGroups adds nothing. The fill loop below skips it too,
        ' because For 1 To 0 makes no pass.
        For setIndex = 5 To detail.MaxSets
            ' count total number of treatment groups in selected comparison sets
            If detail.NGroups(setIndex) >= 1 Then detail.NumGroups = detail.NumGroups + detail.NGroups(setIndex)
        Next
        groupCount = 0
        ' These arrays hold NumGroups+1 entries and index 0 is left unused, so groups are numbered
        ' 1 to NumGroups. Example: two sets with 1 and 3 groups give NumGroups 4 and arrays
        ' indexed 0 to 4.
        detail.P = New Double(detail.NumGroups) {} ' response proportions for each treatment group
        detail.ARatio = New Double(detail.NumGroups) {} ' N allocation ratios of each treatment groups to Control group
        detail.Gcnt = New Integer(detail.NumGroups) {} ' number of treatment groups in each set
        detail.SetLab = New String(detail.NumGroups) {} ' treatment set labels for each treatment group
        ' This starts at -1 so the first set (setIndex 5) is labelled "0" and the next "1". These
        ' numeric labels are replaced by text labels after the search.
        Dim setNumber As Integer = -1
        For setIndex = 5 To detail.MaxSets
            ' define response proportion, N allocation ratios, and set labels for each treatment group
            setNumber = setNumber + 1
            If detail.NGroups(setIndex) > 1 Then detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1 ' Checks if one comparison set has multiple groups.
            Dim memberIndex As Integer
            For memberIndex = 1 To detail.NGroups(setIndex)
                groupCount = groupCount + 1
                detail.P(groupCount) = detail.PSet(setIndex)
                detail.ARatio(groupCount) = detail.MultSet(setIndex)
                detail.SetLab(groupCount) = setNumber.ToString()
                ' Gcnt holds the set size only on the first group of each set; the other members
                ' stay 0 until the labelling pass below fills every member.
                If memberIndex = 1 Then detail.Gcnt(groupCount) = detail.NGroups(setIndex)
            Next
        Next
        detail.Ni = New Double(detail.NumGroups) {} ' number of subjects in each treatment group
        detail.Nc = New Double(detail.NumGroups) {} 'number of subjects in Control group
        ' The search runs on a clone, so detail keeps its set-up values until the copy back at the
        ' end.
        work = CType(detail.Clone(), WinRatioTypes.MCcntlPropDetailType)
        With work
            Select Case work.Nsearch
                Case 0 ' Points on curve are chosen by selected range of N size in control group
                    FormLauncher.ClampSampleSize(sampleSize)
                    For groupNum = 1 To work.NumGroups
                        ' Equal allocation is forced for this mode. Because work is copied back to
                        ' detail, the caller's ARatio values also become 1.
                        work.ARatio(groupNum) = 1
                    Next
                    work.PowerCalc = New Double(work.NumGroups) {}
                    ' PowerCalc(i) = calculated power value at N=Base, (treatment i vs control), 0 if sample size is not feasible
                    work.InputPower = 0 ' input Base = Total N in control group
                    controlParms.InitDefaults()
                    Do
                        Call ComputeNextStep(controlParms.iter, controlParms.Lower, controlParms.Upper, work.NBase)
                        Call CalculateGroupPowers(cntlProp, work)
                        Call FindMinPower(work.PowerCalc, work.NumGroups, controlParms.MinPower)
                        ' ParmDbl must hold the N that produced MinPower before
                        ' UpdateBoundsFromParms reads controlParms.
                        controlParms.ParmDbl = work.NBase
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, controlParms, sampleSize, panel)
                    Loop Until (controlParms.Lower = controlParms.Upper) Or controlParms.Finish
                Case 1 ' Points on curve are chosen by selected range of N size in treatment group
                    FormLauncher.ClampSampleSize(sampleSize)
                    work.PowerCalc = New Double(work.NumGroups) {}
                    work.InputPower = -1 ' input Base = Total N in treatment group, for Model II comparisons
                    treatmentParms.InitDefaults()
                    Dim trialN As Double = 0
                    Do
                        Call ComputeNextStep(treatmentParms.iter, treatmentParms.Lower, treatmentParms.Upper, trialN)
                        For groupNum = 1 To work.NumGroups
                            ' Group 1 is the reference arm. Both its control and treatment counts
                            ' take NBase, and N restarts from NBase on each step. Example: NBase
                            ' 50, trialN 40 and three groups give N = 50 + 40 + 40 = 130.
                            If groupNum = 1 Then
                                work.Nc(1) = work.NBase
                                work.Ni(1) = work.NBase
                                work.N = work.NBase
                            Else
                                work.Nc(groupNum) = work.NBase
                                work.Ni(groupNum) = trialN
                                work.N = work.N + work.Ni(groupNum)
                            End If
                        Next
                        Call CalculateGroupPowers(cntlProp, work)
                        Call FindMinPower(work.PowerCalc, work.NumGroups, treatmentParms.MinPower)
                        treatmentParms.ParmDbl = trialN
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, treatmentParms, sampleSize, panel)
                    Loop Until (treatmentParms.Lower = treatmentParms.Upper) Or treatmentParms.Finish
                Case 2 ' Points on curve are chosen to achieve equal randomization in multiple treatment groups
                    FormLauncher.ClampSampleSize(sampleSize)
                    work.PowerCalc = New Double(work.NumGroups) {}
                    work.InputPower = 1 ' input Base = one group, proportional increase in all groups
                    equalParms.InitDefaults()
                    Do
                        Call ComputeNextStep(equalParms.iter, equalParms.Lower, equalParms.Upper, work.NBase)
                        ' N is rebuilt from zero on each step as the sum of Ni over all groups.
                        work.N = 0
                        For groupNum = 1 To work.NumGroups
                            ' Every control entry copies Nc(1) as it stands. This mode does not
                            ' change Nc(1), so control sizes stay fixed while the treatment sizes
                            ' scale with NBase.
                            work.Nc(groupNum) = work.Nc(1)
                            work.Ni(groupNum) = MathHelper.AbsValue(work.NBase * work.ARatio(groupNum))
                            work.N = work.N + work.Ni(groupNum)
                        Next
                        Call CalculateGroupPowers(cntlProp, work)
                        Call FindMinPower(work.PowerCalc, work.NumGroups, equalParms.MinPower)
                        equalParms.ParmDbl = work.NBase
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, equalParms, sampleSize, panel)
                    Loop Until (equalParms.Lower = equalParms.Upper) Or equalParms.Finish
                Case 3  ' Points on curve are chosen to determine needed N size in treatment group i
                    FormLauncher.ClampSampleSize(sampleSize)
                    work.PowerCalc = New Double(work.NumGroups) {}
                    work.InputPower = -1 ' input Base = Number of subjects in treatment i, for Model II comparisons
                    ' Each treatment gets its own loop state, so the search for group i starts
                    ' from InitDefaults and does not reuse bounds found for another group.
                    Dim groupParms(work.NumGroups) As WinRatioTypes.MALoopParmsType
                    For groupNum = 1 To work.NumGroups
                        groupParms(groupNum).InitDefaults()
                    Next
                    work.PowerCalc = New Double(work.NumGroups) {}
                    ' Group 1 is the reference and is never searched. Treatments 2 to NumGroups
                    ' are searched one after another, each until its own stopping point.
                    For treatment = 2 To work.NumGroups
                        Do
                            ' The counts for group 1 and N are reset from NBase on every step, but
                            ' only during the search for the first treatment.
                            If treatment = 2 Then 'set Base defaults at smallest value
                                work.Nc(1) = work.NBase
                                work.Ni(1) = work.NBase
                                work.N = work.NBase
                            End If
                            Call ComputeNextStep(groupParms(treatment).iter, groupParms(treatment).Lower, groupParms(treatment).Upper, groupParms(treatment).TrialNt)
                            work.Nc(treatment) = work.NBase
                            work.Ni(treatment) = groupParms(treatment).TrialNt
                            work.N = work.N + work.Ni(treatment)
                            ' Only the pair of treatment i against group 1 is computed, so
                            ' MinPower here is that one group's power, not a minimum over groups.
                            Call CalculatePairPower(treatment, cntlProp, work)
                            groupParms(treatment).MinPower = work.PowerCalc(treatment)
                            groupParms(treatment).ParmDbl = groupParms(treatment).TrialNt
                            PowerSearchStep.UpdateBoundsFromParms(work.Power, groupParms(treatment), sampleSize, panel)
                        Loop Until (groupParms(treatment).Lower = groupParms(treatment).Upper) Or groupParms(treatment).Finish
                    Next
                    Dim lowestPower As Double = 1.0
                    For groupNum = 2 To work.NumGroups
                        If work.PowerCalc(groupNum) < lowestPower Then lowestPower = work.PowerCalc(groupNum)
                    Next
                Case 4 ' Points on curve are chosen to determine control group Nc(1)
                    FormLauncher.ClampSampleSize(sampleSize)
                    work.PowerCalc = New Double(work.NumGroups) {}
                    work.InputPower = 1 ' input Base = one group, proportional increase in all groups
                    controlSizeParms.InitDefaults()
                    Do
                        ' First phase: search NBase with all groups scaled by their ratios, in the
                        ' same way as case 2.
                        Call ComputeNextStep(controlSizeParms.iter, controlSizeParms.Lower, controlSizeParms.Upper, work.NBase)
                        work.N = 0
                        For groupNum = 1 To work.NumGroups
                            work.Nc(groupNum) = work.Nc(1)
                            work.Ni(groupNum) = MathHelper.AbsValue(work.NBase * work.ARatio(groupNum))
                            work.N = work.N + work.Ni(groupNum)
                        Next
                        Call CalculateGroupPowers(cntlProp, work)
                        Call FindMinPower(work.PowerCalc, work.NumGroups, controlSizeParms.MinPower)
                        controlSizeParms.ParmDbl = work.NBase
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, controlSizeParms, sampleSize, panel)
                    Loop Until (controlSizeParms.Lower = controlSizeParms.Upper) Or controlSizeParms.Finish
                    Dim controlBase As Double = work.NBase
                    Call FormLauncher.ClampSampleSize(sampleSize)
                    work.PowerCalc = New Double(work.NumGroups) {}
                    work.InputPower = -1 ' input Base = Number of subjects in treatment i, for Model II comparisons
                    Dim pairParms(work.NumGroups) As WinRatioTypes.MALoopParmsType
                    For groupNum = 1 To work.NumGroups
                        pairParms(groupNum).InitDefaults()
                    Next
                    work.PowerCalc = New Double(work.NumGroups) {}
                    For treatment = 2 To work.NumGroups
                        Do
                            ' Second phase: group 1 takes NBase times ARatio(1), using the NBase
                            ' left by the first phase. N restarts on each step, so it counts only
                            ' group 1 and the treatment being searched. Example: NBase 40,
                            ' ARatio(1) 1 and TrialNt 25 give N 65.
                            work.Nc(1) = work.NBase * work.ARatio(1)
                            work.Ni(1) = work.Nc(1)
                            work.N = work.Nc(1)
                            Call ComputeNextStep(pairParms(treatment).iter, pairParms(treatment).Lower, pairParms(treatment).Upper, pairParms(treatment).TrialNt)
                            work.Nc(treatment) = work.Nc(1)
                            work.Ni(treatment) = pairParms(treatment).TrialNt
                            work.N = work.N + work.Ni(treatment)
                            Call CalculatePairPower(treatment, cntlProp, work)
                            pairParms(treatment).MinPower = work.PowerCalc(treatment)
                            pairParms(treatment).ParmDbl = pairParms(treatment).TrialNt
                            PowerSearchStep.UpdateBoundsFromParms(work.Power, pairParms(treatment), sampleSize, panel)
                        Loop Until (pairParms(treatment).Lower = pairParms(treatment).Upper) Or pairParms(treatment).Finish
                    Next
                    Dim lowestPairPower As Double = 1.0
                    For groupNum = 2 To work.NumGroups
                        If work.PowerCalc(groupNum) < lowestPairPower Then lowestPairPower = work.PowerCalc(groupNum)
                    Next
            End Select
            ' create setlab for non-NCG procedures
            Dim labels(11) As String
            labels(0) = ""
            labels(1) = "Group "
            labels(2) = "VS "
            labels(3) = "Test of difference"
            labels(4) = "Group equalivalence"
            labels(5) = "Group noninferiority"
            labels(6) = "Selected control dose"
            labels(7) = "Dose-response gradient"
            labels(8) = " gradient"
            labels(9) = "Non-common "
            labels(10) = "Non-common "
            labels(11) = "Group superiority"
            Dim setLabels As String()
            setLabels = labels
            Dim labelGroup As Integer = 0
            ' P, Gcnt and SetLab are rebuilt from the set data. ARatio, Ni, Nc and PowerCalc are
            ' not rebuilt, so the values from the search remain.
            work.P = New Double(work.NumGroups) {} ' response proportions for each treatment group
            work.Gcnt = New Integer(work.NumGroups) {} ' number of treatment groups in each set
            work.SetLab = New String(work.NumGroups) {} ' treatment set labels for each treatment group
            Dim labelSet As Integer = -1
            For setIndex = 5 To work.MaxSets
                ' define response proportion, N allocation ratios, and set labels for each treatment group
                labelSet = labelSet + 1
                If work.NGroups(setIndex) > 1 Then work.MultipleTreatmentSets = work.MultipleTreatmentSets + 1 'Checks if one set has multiple groups
                Dim groupMember As Integer
                For groupMember = 1 To work.NGroups(setIndex)
                    labelGroup = labelGroup + 1
                    work.P(labelGroup) = work.PSet(setIndex)
                    ' The label index is the set's position plus one. The first set (setIndex 5)
                    ' takes labels(1) "Group ", the second takes "VS ", and so on; labels(0) is
                    ' never picked. Since labels runs 0 to 11, at most 11 sets fit, and MaxSets
                    ' above 15 would index past the end.
                    work.SetLab(labelGroup) = setLabels(labelSet + 1)
                    If work.NGroups(setIndex) > 1 Then
                        ' Only sets with more than one group get a member number appended. A
                        ' three-group first set gives "Group 1", "Group 2" and "Group 3", while a
                        ' one-group set keeps "Group " alone.
                        work.SetLab(labelGroup) = work.SetLab(labelGroup) + groupMember.ToString()
                    End If
                    work.Gcnt(labelGroup) = work.NGroups(setIndex)
                Next
            Next
            ' The caller's detail is replaced by the searched copy. NBase, Nc, Ni, PowerCalc, the
            ' ARatio values set to 1 in case 0 and the rebuilt labels all come back through the
            ' ByRef argument.
            detail = CType(work.Clone(), WinRatioTypes.MCcntlPropDetailType)
        End With
    End Sub
    ''' <summary>
    ''' Follows the same steps as SearchSampleSize. When a search mode or the labelling changes,
    ''' keep the two in step so they give the same results.
    ''' </summary>
    Private Sub SearchSampleSizeAlternate(ByRef sampleSize As Double, ByRef cntlProp As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType, ByRef panel As PanelFrm)
        ' Display Sample size calculation for specified control settings and range of Nsearch
        Dim controlParms, treatmentParms, equalParms As WinRatioTypes.MALoopParmsType 'values specific to NSearch = 0, 1, 2
        Dim controlSizeParms As WinRatioTypes.MALoopParmsType 'values specific to Multiple groups, treatment codes 3 and 4
        Dim work As WinRatioTypes.MCcntlPropDetailType
        Dim groupCount As Integer
        detail.NumGroups = 0
        For setIndex = 5 To detail.MaxSets
            ' count total number of treatment groups in selected comparison sets
            If detail.NGroups(setIndex) >= 1 Then detail.NumGroups = detail.NumGroups + detail.NGroups(setIndex)
        Next
        groupCount = 0
        detail.P = New Double(detail.NumGroups) {} ' response proportions for each treatment group
        detail.ARatio = New Double(detail.NumGroups) {} ' N allocation ratios of each treatment groups to Control group
        detail.Gcnt = New Integer(detail.NumGroups) {} ' number of treatment groups in each set
        detail.SetLab = New String(detail.NumGroups) {} ' treatment set labels for each treatment group
        Dim setNumber As Integer = -1
        For setIndex = 5 To detail.MaxSets
            ' define response proportion, N allocation ratios, and set labels for each treatment group
            setNumber = setNumber + 1
            If detail.NGroups(setIndex) > 1 Then detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1 ' Checks if one comparison set has multiple groups.
            Dim memberIndex As Integer
            For memberIndex = 1 To detail.NGroups(setIndex)
                groupCount = groupCount + 1
                detail.P(groupCount) = detail.PSet(setIndex)
                detail.ARatio(groupCount) = detail.MultSet(setIndex)
                detail.SetLab(groupCount) = setNumber.ToString()
                If memberIndex = 1 Then detail.Gcnt(groupCount) = detail.NGroups(setIndex)
            Next
        Next
        detail.Ni = New Double(detail.NumGroups) {} ' number of subjects in each treatment group
        detail.Nc = New Double(detail.NumGroups) {} 'number of subjects in Control group
        ' The search runs on a clone, so detail keeps its set-up values until the copy back at the
        ' end.
        work = CType(detail.Clone(), WinRatioTypes.MCcntlPropDetailType)
        With work
            Select Case work.Nsearch
                Case 0 ' Points on curve are chosen by selected range of N size in control group
                    FormLauncher.ClampSampleSize(sampleSize)
                    For groupNum = 1 To work.NumGroups
                        work.ARatio(groupNum) = 1
                    Next
                    work.PowerCalc = New Double(work.NumGroups) {}
                    ' PowerCalc(i) = calculated power value at N=Base, (treatment i vs control), 0 if sample size is not feasible
                    work.InputPower = 0 ' input Base = Total N in control group
                    controlParms.InitDefaults()
                    Do
                        Call ComputeNextStep(controlParms.iter, controlParms.Lower, controlParms.Upper, work.NBase)
                        Call CalculateGroupPowers(cntlProp, work)
                        Call FindMinPower(work.PowerCalc, work.NumGroups, controlParms.MinPower)
                        controlParms.ParmDbl = work.NBase
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, controlParms, sampleSize, panel)
                    Loop Until (controlParms.Lower = controlParms.Upper) Or controlParms.Finish
                Case 1 ' Points on curve are chosen by selected range of N size in treatment group
                    FormLauncher.ClampSampleSize(sampleSize)
                    work.PowerCalc = New Double(work.NumGroups) {}
                    work.InputPower = -1 ' input Base = Total N in treatment group, for Model II comparisons
                    treatmentParms.InitDefaults()
                    Dim trialN As Double = 0
                    Do
                        Call ComputeNextStep(treatmentParms.iter, treatmentParms.Lower, treatmentParms.Upper, trialN)
                        For groupNum = 1 To work.NumGroups
                            If groupNum = 1 Then
                                work.Nc(1) = work.NBase
                                work.Ni(1) = work.NBase
                                work.N = work.NBase
                            Else
                                work.Nc(groupNum) = work.NBase
                                work.Ni(groupNum) = trialN
                                work.N = work.N + work.Ni(groupNum)
                            End If
                        Next
                        Call CalculateGroupPowers(cntlProp, work)
                        Call FindMinPower(work.PowerCalc, work.NumGroups, treatmentParms.MinPower)
                        treatmentParms.ParmDbl = trialN
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, treatmentParms, sampleSize, panel)
                    Loop Until (treatmentParms.Lower = treatmentParms.Upper) Or treatmentParms.Finish
                Case 2 ' Points on curve are chosen to achieve equal randomization in multiple treatment groups
                    FormLauncher.ClampSampleSize(sampleSize)
                    work.PowerCalc = New Double(work.NumGroups) {}
                    work.InputPower = 1 ' input Base = one group, proportional increase in all groups
                    equalParms.InitDefaults()
                    Do
                        Call ComputeNextStep(equalParms.iter, equalParms.Lower, equalParms.Upper, work.NBase)
                        work.N = 0
                        For groupNum = 1 To work.NumGroups
                            work.Nc(groupNum) = work.Nc(1)
                            work.Ni(groupNum) = MathHelper.AbsValue(work.NBase * work.ARatio(groupNum))
                            work.N = work.N + work.Ni(groupNum)
                        Next
                        Call CalculateGroupPowers(cntlProp, work)
                        Call FindMinPower(work.PowerCalc, work.NumGroups, equalParms.MinPower)
                        equalParms.ParmDbl = work.NBase
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, equalParms, sampleSize, panel)
                    Loop Until (equalParms.Lower = equalParms.Upper) Or equalParms.Finish
                Case 3  ' Points on curve are chosen to determine needed N size in treatment group i
                    FormLauncher.ClampSampleSize(sampleSize)
                    work.PowerCalc = New Double(work.NumGroups) {}
                    work.InputPower = -1 ' input Base = Number of subjects in treatment i, for Model II comparisons
                    Dim groupParms(work.NumGroups) As WinRatioTypes.MALoopParmsType
                    For groupNum = 1 To work.NumGroups
                        groupParms(groupNum).InitDefaults()
                    Next
                    work.PowerCalc = New Double(work.NumGroups) {}
                    For treatment = 2 To work.NumGroups
                        Do
                            If treatment = 2 Then 'set Base defaults at smallest value
                                work.Nc(1) = work.NBase
                                work.Ni(1) = work.NBase
                                work.N = work.NBase
                            End If
                            Call ComputeNextStep(groupParms(treatment).iter, groupParms(treatment).Lower, groupParms(treatment).Upper, groupParms(treatment).TrialNt)
                            work.Nc(treatment) = work.NBase
                            work.Ni(treatment) = groupParms(treatment).TrialNt
                            work.N = work.N + work.Ni(treatment)
                            Call CalculatePairPower(treatment, cntlProp, work)
                            groupParms(treatment).MinPower = work.PowerCalc(treatment)
                            groupParms(treatment).ParmDbl = groupParms(treatment).TrialNt
                            PowerSearchStep.UpdateBoundsFromParms(work.Power, groupParms(treatment), sampleSize, panel)
                        Loop Until (groupParms(treatment).Lower = groupParms(treatment).Upper) Or groupParms(treatment).Finish
                    Next
                    Dim lowestPower As Double = 1.0
                    For groupNum = 2 To work.NumGroups
                        If work.PowerCalc(groupNum) < lowestPower Then lowestPower = work.PowerCalc(groupNum)
                    Next
                Case 4 ' Points on curve are chosen to determine control group Nc(1)
                    FormLauncher.ClampSampleSize(sampleSize)
                    work.PowerCalc = New Double(work.NumGroups) {}
                    work.InputPower = 1 ' input Base = one group, proportional increase in all groups
                    controlSizeParms.InitDefaults()
                    Do
                        Call ComputeNextStep(controlSizeParms.iter, controlSizeParms.Lower, controlSizeParms.Upper, work.NBase)
                        work.N = 0
                        For groupNum = 1 To work.NumGroups
                            work.Nc(groupNum) = work.Nc(1)
                            work.Ni(groupNum) = MathHelper.AbsValue(work.NBase * work.ARatio(groupNum))
                            work.N = work.N + work.Ni(groupNum)
                        Next
                        Call CalculateGroupPowers(cntlProp, work)
                        Call FindMinPower(work.PowerCalc, work.NumGroups, controlSizeParms.MinPower)
                        controlSizeParms.ParmDbl = work.NBase
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, controlSizeParms, sampleSize, panel)
                    Loop Until (controlSizeParms.Lower = controlSizeParms.Upper) Or controlSizeParms.Finish
                    Dim controlBase As Double = work.NBase
                    Call FormLauncher.ClampSampleSize(sampleSize)
                    work.PowerCalc = New Double(work.NumGroups) {}
                    work.InputPower = -1 ' input Base = Number of subjects in treatment i, for Model II comparisons
                    Dim pairParms(work.NumGroups) As WinRatioTypes.MALoopParmsType
                    For groupNum = 1 To work.NumGroups
                        pairParms(groupNum).InitDefaults()
                    Next
                    work.PowerCalc = New Double(work.NumGroups) {}
                    For treatment = 2 To work.NumGroups
                        Do
                            work.Nc(1) = work.NBase * work.ARatio(1)
                            work.Ni(1) = work.Nc(1)
                            work.N = work.Nc(1)
                            Call ComputeNextStep(pairParms(treatment).iter, pairParms(treatment).Lower, pairParms(treatment).Upper, pairParms(treatment).TrialNt)
                            work.Nc(treatment) = work.Nc(1)
                            work.Ni(treatment) = pairParms(treatment).TrialNt
                            work.N = work.N + work.Ni(treatment)
                            Call CalculatePairPower(treatment, cntlProp, work)
                            pairParms(treatment).MinPower = work.PowerCalc(treatment)
                            pairParms(treatment).ParmDbl = pairParms(treatment).TrialNt
                            PowerSearchStep.UpdateBoundsFromParms(work.Power, pairParms(treatment), sampleSize, panel)
                        Loop Until (pairParms(treatment).Lower = pairParms(treatment).Upper) Or pairParms(treatment).Finish
                    Next
                    Dim lowestPairPower As Double = 1.0
                    For groupNum = 2 To work.NumGroups
                        If work.PowerCalc(groupNum) < lowestPairPower Then lowestPairPower = work.PowerCalc(groupNum)
                    Next
            End Select
            ' create setlab for non-NCG procedures
            Dim labels(11) As String
            labels(0) = ""
            labels(1) = "Group "
            labels(2) = "VS "
            labels(3) = "Test of difference"
            labels(4) = "Group equalivalence"
            labels(5) = "Group noninferiority"
            labels(6) = "Selected control dose"
            labels(7) = "Dose-response gradient"
            labels(8) = " gradient"
            labels(9) = "Non-common "
            labels(10) = "Non-common "
            labels(11) = "Group superiority"
            Dim setLabels As String()
            setLabels = labels
            Dim labelGroup As Integer = 0
            work.P = New Double(work.NumGroups) {} ' response proportions for each treatment group
            work.Gcnt = New Integer(work.NumGroups) {} ' number of treatment groups in each set
            work.SetLab = New String(work.NumGroups) {} ' treatment set labels for each treatment group
            Dim labelSet As Integer = -1
            For setIndex = 5 To work.MaxSets
                ' define response proportion, N allocation ratios, and set labels for each treatment group
                labelSet = labelSet + 1
                If work.NGroups(setIndex) > 1 Then work.MultipleTreatmentSets = work.MultipleTreatmentSets + 1 'Checks if one set has multiple groups
                Dim groupMember As Integer
                For groupMember = 1 To work.NGroups(setIndex)
                    labelGroup = labelGroup + 1
                    work.P(labelGroup) = work.PSet(setIndex)
                    ' The first set takes labels(1), so at most 11 sets fit the labels array.
                    work.SetLab(labelGroup) = setLabels(labelSet + 1)
                    If work.NGroups(setIndex) > 1 Then
                        work.SetLab(labelGroup) = work.SetLab(labelGroup) + groupMember.ToString()
                    End If
                    work.Gcnt(labelGroup) = work.NGroups(setIndex)
                Next
            Next
            ' The caller's detail is replaced by the searched copy, including the ARatio values
            ' set to 1 in case 0.
            detail = CType(work.Clone(), WinRatioTypes.MCcntlPropDetailType)
        End With
    End Sub
    ''' <summary>
    ''' Returns the lowest power over treatment groups 2 to groupTotal; index 0 and group 1 are
    ''' never read. It starts at 1.0, so with fewer than two groups the result stays 1.0. Example:
    ''' powers(2)=0.82 and powers(3)=0.67 give minPower 0.67.
    ''' </summary>
    Private Sub FindMinPower(ByRef powers() As Double, ByRef groupTotal As Integer, ByRef minPower As Double)
        minPower = 1.0
        For groupNum = 2 To groupTotal
            If powers(groupNum) < minPower Then minPower = powers(groupNum)
        Next
    End Sub
End Module
