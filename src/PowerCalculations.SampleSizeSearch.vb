Partial Module PowerCalculations
    ''' <summary>
    ''' Works out the group layout from the per-set settings, then runs the search that Nsearch
    ''' selects on a cloned copy. Each search calls NextBid for a trial size, computes power and
    ''' calls UpdateBoundsFromParms until the bounds meet or Finish is set. It then gives every
    ''' group its display label and copies the result back into detail.
    ''' </summary>
    Private Sub SearchSampleSizeVariant(ByRef searchValue As Double, ByRef props As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType, ByRef panel As Pass2023.PanelFrm)
        Dim equalLoop, unequalLoop, ratioLoop, controlLoop As WinRatioTypes.MALoopParmsType
        Dim work As WinRatioTypes.MCcntlPropDetailType
        Dim groupNo, setIdx, countSet, setNo, grp, labelNo As Integer
        Dim setLabels() As String
        Dim labelSetIdx, ratioIdx As Integer
        Dim trialNi As Double
        Dim unequalIdx, equalRatioIdx As Integer
        Dim trtLoops() As WinRatioTypes.MALoopParmsType
        Dim minPower As Double
        Dim loopIdx, trtGroup, minIdx As Integer
        Dim controlLoops() As WinRatioTypes.MALoopParmsType
        Dim minPowerControl, controlBase As Double
        Dim controlRatioIdx, controlLoopIdx, controlGroup, controlMinIdx, labelSet, labelGrp As Integer

        ' Only sets from index 5 to MaxSets are counted, and only those with at least one group.
        ' For example, NGroups(5)=2, NGroups(6)=0 and NGroups(7)=1 give NumGroups=3.
        detail.NumGroups = 0
        For countSet = 5 To detail.MaxSets
            If detail.NGroups(countSet) >= 1 Then detail.NumGroups = detail.NumGroups + detail.NGroups(countSet)
        Next countSet
        groupNo = 0
        ' ReDim without Preserve clears these arrays. Index 0 is never used; groups occupy indices
        ' 1 to NumGroups.
        ReDim detail.P(detail.NumGroups)
        ReDim detail.ARatio(detail.NumGroups)
        ReDim detail.Gcnt(detail.NumGroups)
        ReDim detail.SetLab(detail.NumGroups)
        ' Starts at -1 so the first set visited (set 5) gets label "0" in the loop below.
        setIdx = -1
        For setNo = 5 To detail.MaxSets
            setIdx = setIdx + 1
            If detail.NGroups(setNo) > 1 Then
                ' Counts sets that hold more than one group. The counter is not reset here, and
                ' the labeling pass near the end adds to it again on work, so the value copied
                ' back includes both passes.
                detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
            End If
            ' Groups are numbered one after another across sets. Each group inherits its set's P
            ' and multiplier, so a set with NGroups=2 fills two consecutive slots with the same
            ' values.
            For grp = 1 To detail.NGroups(setNo)
                groupNo = groupNo + 1
                detail.P(groupNo) = detail.PSet(setNo)
                detail.ARatio(groupNo) = detail.MultSet(setNo)
                detail.SetLab(groupNo) = setIdx.ToString
                ' Only the first group of a set records the set's group count here; its other
                ' groups keep the 0 that ReDim left.
                If grp = 1 Then detail.Gcnt(groupNo) = detail.NGroups(setNo)
            Next grp
        Next setNo
        ' Ni and Nc are cleared here, after the layout pass, so every search below starts from
        ' zero sample sizes.
        ReDim detail.Ni(detail.NumGroups)
        ReDim detail.Nc(detail.NumGroups)
        ' The searches change only this copy; detail is overwritten with it at the very end.
        work = detail.Clone
        Select Case work.Nsearch
            Case Is = 0      'NBase, Ni variable, equal N's within set
                Call FormLauncher.ClampSampleSize(searchValue)
                ' Forcing every ratio to 1 makes all groups use the same size, so only NBase
                ' varies.
                For ratioIdx = 1 To work.NumGroups
                    work.ARatio(ratioIdx) = 1.0#
                Next ratioIdx
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = 0
                Call equalLoop.InitDefaults()
                Do
                    ' NextBid is given this loop's iteration count and bounds, and it fills
                    ' work.NBase with the next size to try. ComputeGroupPower then fills PowerCalc
                    ' for every group.
                    Call NextBid(equalLoop.iter, equalLoop.Lower, equalLoop.Upper, work.NBase)
                    Call ComputeGroupPower(props, work)
                    ' The smallest power among groups 2 and up is what the bound update compares
                    ' against the target in searchValue.
                    Call FindMinPower(work.PowerCalc, work.NumGroups, equalLoop.MinPower)
                    equalLoop.ParmDbl = work.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(work.Power, equalLoop, searchValue, panel)
                Loop Until equalLoop.Lower = equalLoop.Upper Or equalLoop.Finish
            Case Is = 1      'NBase, Ni variable, unequal N's within set
                Call FormLauncher.ClampSampleSize(searchValue)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1
                Call unequalLoop.InitDefaults()
                ' In this case NBase stays fixed, and the bid value is the common size given to
                ' every group after the first.
                trialNi = 0.0
                Do
                    Call NextBid(unequalLoop.iter, unequalLoop.Lower, unequalLoop.Upper, trialNi)
                    For unequalIdx = 1 To work.NumGroups
                        ' Group 1 keeps NBase and each later group gets trialNi, so N = NBase +
                        ' (NumGroups-1)*trialNi. For example, NBase=50, trialNi=40 and three
                        ' groups give N=130.
                        If unequalIdx = 1 Then
                            work.Nc(1) = work.NBase
                            work.Ni(1) = work.NBase
                            work.N = work.NBase
                        Else
                            work.Nc(unequalIdx) = work.NBase
                            work.Ni(unequalIdx) = trialNi
                            work.N = work.N + work.Ni(unequalIdx)
                        End If
                    Next unequalIdx
                    Call ComputeGroupPower(props, work)
                    Call FindMinPower(work.PowerCalc, work.NumGroups, unequalLoop.MinPower)
                    unequalLoop.ParmDbl = trialNi
                    Call PowerSearchStep.UpdateBoundsFromParms(work.Power, unequalLoop, searchValue, panel)
                Loop Until unequalLoop.Lower = unequalLoop.Upper Or unequalLoop.Finish
            Case Is = 2      'NC Base variable, Ni as function fixed ratio to NC
                Call FormLauncher.ClampSampleSize(searchValue)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = 1
                Call ratioLoop.InitDefaults()
                Do
                    ' Here NBase is the value being bid. Each group's Ni follows from it through
                    ' that group's ratio.
                    Call NextBid(ratioLoop.iter, ratioLoop.Lower, ratioLoop.Upper, work.NBase)
                    work.N = 0.0
                    For equalRatioIdx = 1 To work.NumGroups
                        ' Every group's Nc takes whatever is held in Nc(1); this case does not
                        ' assign Nc(1) itself.
                        work.Nc(equalRatioIdx) = work.Nc(1)
                        ' AbsValue keeps Ni non-negative even when a ratio is negative. For
                        ' example, NBase=30 with ratios 1, 1.5 and 2 gives Ni of 30, 45 and 60 and
                        ' N=135.
                        work.Ni(equalRatioIdx) = MathHelper.AbsValue(work.NBase * work.ARatio(equalRatioIdx))
                        work.N = work.N + work.Ni(equalRatioIdx)
                    Next
                    Call ComputeGroupPower(props, work)
                    Call FindMinPower(work.PowerCalc, work.NumGroups, ratioLoop.MinPower)
                    ratioLoop.ParmDbl = work.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(work.Power, ratioLoop, searchValue, panel)
                Loop Until ratioLoop.Lower = ratioLoop.Upper Or ratioLoop.Finish
            Case Is = 3
                Call FormLauncher.ClampSampleSize(searchValue)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1
                ' Each treatment group gets its own loop state, so each group's size is bracketed
                ' independently. Slot 1 is initialised but no loop below runs for it.
                ReDim trtLoops(work.NumGroups)
                For loopIdx = 1 To work.NumGroups
                    Call trtLoops(loopIdx).InitDefaults()
                Next loopIdx
                ReDim work.PowerCalc(work.NumGroups)
                ' Groups are searched one at a time from 2 upward. Each group's loop must finish
                ' before the next one starts.
                For trtGroup = 2 To work.NumGroups
                    Do
                        ' Group 1 is reset to NBase only on passes of group 2's search.
                        If trtGroup = 2 Then        'first time thru
                            work.Nc(1) = work.NBase
                            work.Ni(1) = work.NBase
                            work.N = work.NBase
                        End If
                        Call NextBid(trtLoops(trtGroup).iter, trtLoops(trtGroup).Lower, _
                                trtLoops(trtGroup).Upper, trtLoops(trtGroup).TrialNt)
                        work.Nc(trtGroup) = work.NBase
                        work.Ni(trtGroup) = trtLoops(trtGroup).TrialNt
                        work.N = work.N + work.Ni(trtGroup)
                        ' Only this group's power is computed, against group 1, and that value
                        ' alone drives this loop's bound update.
                        Call ComputePairwisePower(trtGroup, props, work)
                        trtLoops(trtGroup).MinPower = work.PowerCalc(trtGroup)
                        trtLoops(trtGroup).ParmDbl = trtLoops(trtGroup).TrialNt
                        Call PowerSearchStep.UpdateBoundsFromParms(work.Power, trtLoops(trtGroup), searchValue, panel)
                    Loop Until trtLoops(trtGroup).Lower = trtLoops(trtGroup).Upper Or trtLoops(trtGroup).Finish
                Next trtGroup
                minPower = 1
                For minIdx = 2 To work.NumGroups
                    If work.PowerCalc(minIdx) < minPower Then minPower = work.PowerCalc(minIdx)
                Next
            Case Is = 4            'NBase variable, NC = fixed ratio * NBase
                Call FormLauncher.ClampSampleSize(searchValue)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = 1
                Call controlLoop.InitDefaults()
                Do
                    ' The first phase bids NBase with ratio-scaled Ni, the same way as case 2. The
                    ' NBase it settles on is then used by the per-group phase below.
                    Call NextBid(controlLoop.iter, controlLoop.Lower, controlLoop.Upper, work.NBase)
                    work.N = 0.0
                    For controlRatioIdx = 1 To work.NumGroups
                        work.Nc(controlRatioIdx) = work.Nc(1)
                        work.Ni(controlRatioIdx) = MathHelper.AbsValue(work.NBase * work.ARatio(controlRatioIdx))
                        work.N = work.N + work.Ni(controlRatioIdx)
                    Next
                    Call ComputeGroupPower(props, work)
                    Call FindMinPower(work.PowerCalc, work.NumGroups, controlLoop.MinPower)
                    controlLoop.ParmDbl = work.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(work.Power, controlLoop, searchValue, panel)
                Loop Until controlLoop.Lower = controlLoop.Upper Or controlLoop.Finish
                controlBase = work.NBase
                Call FormLauncher.ClampSampleSize(searchValue)
                ' The second phase resets PowerCalc and switches InputPower to -1 before the
                ' per-group searches.
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1
                ReDim controlLoops(work.NumGroups)
                For controlLoopIdx = 1 To work.NumGroups
                    Call controlLoops(controlLoopIdx).InitDefaults()
                Next
                ReDim work.PowerCalc(work.NumGroups)
                For controlGroup = 2 To work.NumGroups
                    Do
                        ' Group 1 is rebuilt on every pass from the NBase found above, scaled by
                        ' its ratio, and N restarts from it. For example, NBase=40 and
                        ' ARatio(1)=1.5 give Nc(1)=Ni(1)=60. A trial size of 35 then makes N=95.
                        work.Nc(1) = work.NBase * work.ARatio(1)
                        work.Ni(1) = work.Nc(1)
                        work.N = work.Nc(1)
                        Call NextBid(controlLoops(controlGroup).iter, controlLoops(controlGroup).Lower, controlLoops(controlGroup).Upper, controlLoops(controlGroup).TrialNt)
                        ' Each treatment group shares group 1's control size and searches only its
                        ' own Ni.
                        work.Nc(controlGroup) = work.Nc(1)
                        work.Ni(controlGroup) = controlLoops(controlGroup).TrialNt
                        work.N = work.N + work.Ni(controlGroup)
                        Call ComputePairwisePower(controlGroup, props, work)
                        controlLoops(controlGroup).MinPower = work.PowerCalc(controlGroup)
                        controlLoops(controlGroup).ParmDbl = controlLoops(controlGroup).TrialNt
                        Call PowerSearchStep.UpdateBoundsFromParms(work.Power, controlLoops(controlGroup), searchValue, panel)
                    Loop Until controlLoops(controlGroup).Lower = controlLoops(controlGroup).Upper Or controlLoops(controlGroup).Finish
                Next controlGroup
                minPowerControl = 1.0
                For controlMinIdx = 2 To work.NumGroups
                    If work.PowerCalc(controlMinIdx) < minPowerControl Then minPowerControl = work.PowerCalc(controlMinIdx)
                Next
        End Select
        ' Entry 0 is blank. Set 5 maps to entry 1, so the label pass needs MaxSets to be no more
        ' than 15 to stay inside this array.
        setLabels = New String() {"", _
            StringTable.GetResourceString(1453580), _
            StringTable.GetResourceString(3505), _
            StringTable.GetResourceString(3485), _
            StringTable.GetResourceString(3465), _
            StringTable.GetResourceString(3428), _
            StringTable.GetResourceString(264510), _
            StringTable.GetResourceString(124839), _
            StringTable.GetResourceString(124833), _
            StringTable.GetResourceString(276827), _
            StringTable.GetResourceString(271094), _
            StringTable.GetResourceString(276830)}
        labelNo = 0
        ' P, Gcnt and SetLab are rebuilt from scratch. ARatio is not cleared, so the ratios used
        ' by the search (all 1 in case 0) are kept.
        ReDim work.P(work.NumGroups)
        ReDim work.Gcnt(work.NumGroups)
        ReDim work.SetLab(work.NumGroups)
        labelSetIdx = -1
        For labelSet = 5 To work.MaxSets
            labelSetIdx = labelSetIdx + 1
            ' This adds to the count already made in the first pass, because work was cloned from
            ' detail after that pass.
            If work.NGroups(labelSet) > 1 Then work.MultipleTreatmentSets = work.MultipleTreatmentSets + 1
            For labelGrp = 1 To work.NGroups(labelSet)
                labelNo = labelNo + 1
                work.P(labelNo) = work.PSet(labelSet)
                ' SDi is not resized here, so it must already have at least NumGroups+1 slots.
                ' Each group's SD is its set's factor times the overall SD.
                work.SDi(labelNo) = work.SDset(labelSet) * work.SD
                work.SetLab(labelNo) = setLabels(labelSetIdx + 1)
                ' Sets with several groups add the group number to the label, so a three-group set
                ' gives the set label followed by 1, 2 and 3. Single-group sets keep the plain
                ' label.
                If work.NGroups(labelSet) > 1 Then
                    work.SetLab(labelNo) = work.SetLab(labelNo) & labelGrp.ToString
                End If
                ' Unlike the first pass, every group now records its set's group count, not only
                ' the first.
                work.Gcnt(labelNo) = work.NGroups(labelSet)
            Next labelGrp
        Next labelSet
        ' The searched sizes, powers and labels all reach the caller through this copy. The
        ' numeric labels set in the first pass are replaced.
        detail = work.Clone
    End Sub

    ''' <summary>
    ''' Performs the same steps as SearchSampleSizeVariant, in the same order and with the same
    ''' arguments, and gives the same results in detail.
    ''' </summary>
    Private Sub SearchSampleSize(ByRef searchValue As Double, ByRef props As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType, ByRef panel As Pass2023.PanelFrm)
        Dim equalLoop, unequalLoop, ratioLoop, controlLoop As WinRatioTypes.MALoopParmsType
        Dim work As WinRatioTypes.MCcntlPropDetailType
        Dim groupNo, setIdx, countSet, setNo, grp, labelNo As Integer
        Dim setLabels() As String
        Dim labelSetIdx, ratioIdx As Integer
        Dim trialNi As Double
        Dim unequalIdx, equalRatioIdx As Integer
        Dim trtLoops() As WinRatioTypes.MALoopParmsType
        Dim minPower As Double
        Dim loopIdx, trtGroup, minIdx As Integer
        Dim controlLoops() As WinRatioTypes.MALoopParmsType
        Dim minPowerControl, controlBase As Double
        Dim controlRatioIdx, controlLoopIdx, controlGroup, controlMinIdx, labelSet, labelGrp As Integer

        ' NumGroups comes only from sets 5 to MaxSets that have at least one group. It sets the
        ' upper bound for every per-group array below.
        detail.NumGroups = 0
        For countSet = 5 To detail.MaxSets
            If detail.NGroups(countSet) >= 1 Then detail.NumGroups = detail.NumGroups + detail.NGroups(countSet)
        Next countSet
        groupNo = 0
        ReDim detail.P(detail.NumGroups)
        ReDim detail.ARatio(detail.NumGroups)
        ReDim detail.Gcnt(detail.NumGroups)
        ReDim detail.SetLab(detail.NumGroups)
        setIdx = -1
        For setNo = 5 To detail.MaxSets
            setIdx = setIdx + 1
            ' This counter accumulates and is increased again in the label pass on work.
            If detail.NGroups(setNo) > 1 Then detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
            For grp = 1 To detail.NGroups(setNo)
                groupNo = groupNo + 1
                detail.P(groupNo) = detail.PSet(setNo)
                detail.ARatio(groupNo) = detail.MultSet(setNo)
                detail.SetLab(groupNo) = setIdx.ToString
                ' Only the first group of each set gets a nonzero Gcnt in this pass.
                If grp = 1 Then detail.Gcnt(groupNo) = detail.NGroups(setNo)
            Next grp
        Next setNo
        ReDim detail.Ni(detail.NumGroups)
        ReDim detail.Nc(detail.NumGroups)
        ' All search steps change the clone; detail is replaced only at the end.
        work = detail.Clone
        Select Case work.Nsearch
            Case Is = 0      'NBase, Ni variable, equal N's within set
                Call FormLauncher.ClampSampleSize(searchValue)
                For ratioIdx = 1 To work.NumGroups
                    work.ARatio(ratioIdx) = 1.0#
                Next ratioIdx
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = 0
                Call equalLoop.InitDefaults()
                Do
                    ' Each pass bids a new NBase, recomputes every group's power and tightens the
                    ' bracket from the minimum power.
                    Call NextBid(equalLoop.iter, equalLoop.Lower, equalLoop.Upper, work.NBase)
                    Call ComputeGroupPower(props, work)
                    Call FindMinPower(work.PowerCalc, work.NumGroups, equalLoop.MinPower)
                    equalLoop.ParmDbl = work.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(work.Power, equalLoop, searchValue, panel)
                Loop Until equalLoop.Lower = equalLoop.Upper Or equalLoop.Finish
            Case Is = 1      'NBase, Ni variable, unequal N's within set
                Call FormLauncher.ClampSampleSize(searchValue)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1
                Call unequalLoop.InitDefaults()
                ' NBase is fixed here; trialNi is the shared size bid for groups 2 to NumGroups.
                trialNi = 0.0
                Do
                    Call NextBid(unequalLoop.iter, unequalLoop.Lower, unequalLoop.Upper, trialNi)
                    For unequalIdx = 1 To work.NumGroups
                        If unequalIdx = 1 Then
                            work.Nc(1) = work.NBase
                            work.Ni(1) = work.NBase
                            work.N = work.NBase
                        Else
                            work.Nc(unequalIdx) = work.NBase
                            work.Ni(unequalIdx) = trialNi
                            work.N = work.N + work.Ni(unequalIdx)
                        End If
                    Next unequalIdx
                    Call ComputeGroupPower(props, work)
                    Call FindMinPower(work.PowerCalc, work.NumGroups, unequalLoop.MinPower)
                    unequalLoop.ParmDbl = trialNi
                    Call PowerSearchStep.UpdateBoundsFromParms(work.Power, unequalLoop, searchValue, panel)
                Loop Until unequalLoop.Lower = unequalLoop.Upper Or unequalLoop.Finish
            Case Is = 2      'NC Base variable, Ni as function fixed ratio to NC
                Call FormLauncher.ClampSampleSize(searchValue)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = 1
                Call ratioLoop.InitDefaults()
                Do
                    Call NextBid(ratioLoop.iter, ratioLoop.Lower, ratioLoop.Upper, work.NBase)
                    work.N = 0.0
                    For equalRatioIdx = 1 To work.NumGroups
                        work.Nc(equalRatioIdx) = work.Nc(1)
                        ' Ni scales NBase by each group's ratio and is kept non-negative. N is the
                        ' sum over all groups.
                        work.Ni(equalRatioIdx) = MathHelper.AbsValue(work.NBase * work.ARatio(equalRatioIdx))
                        work.N = work.N + work.Ni(equalRatioIdx)
                    Next
                    Call ComputeGroupPower(props, work)
                    Call FindMinPower(work.PowerCalc, work.NumGroups, ratioLoop.MinPower)
                    ratioLoop.ParmDbl = work.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(work.Power, ratioLoop, searchValue, panel)
                Loop Until ratioLoop.Lower = ratioLoop.Upper Or ratioLoop.Finish
            Case Is = 3
                Call FormLauncher.ClampSampleSize(searchValue)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1
                ' Gives each treatment group a separate bracket, so each group's size is solved on
                ' its own pairwise power.
                ReDim trtLoops(work.NumGroups)
                For loopIdx = 1 To work.NumGroups
                    Call trtLoops(loopIdx).InitDefaults()
                Next loopIdx
                ReDim work.PowerCalc(work.NumGroups)
                For trtGroup = 2 To work.NumGroups
                    Do
                        ' Group 1 and N are reset only while group 2 is being searched.
                        If trtGroup = 2 Then        'first time thru
                            work.Nc(1) = work.NBase
                            work.Ni(1) = work.NBase
                            work.N = work.NBase
                        End If
                        Call NextBid(trtLoops(trtGroup).iter, trtLoops(trtGroup).Lower, _
                                trtLoops(trtGroup).Upper, trtLoops(trtGroup).TrialNt)
                        work.Nc(trtGroup) = work.NBase
                        work.Ni(trtGroup) = trtLoops(trtGroup).TrialNt
                        work.N = work.N + work.Ni(trtGroup)
                        Call ComputePairwisePower(trtGroup, props, work)
                        ' The loop's power is this single group's pairwise power, not a minimum
                        ' across groups.
                        trtLoops(trtGroup).MinPower = work.PowerCalc(trtGroup)
                        trtLoops(trtGroup).ParmDbl = trtLoops(trtGroup).TrialNt
                        Call PowerSearchStep.UpdateBoundsFromParms(work.Power, trtLoops(trtGroup), searchValue, panel)
                    Loop Until trtLoops(trtGroup).Lower = trtLoops(trtGroup).Upper Or trtLoops(trtGroup).Finish
                Next trtGroup
                minPower = 1
                For minIdx = 2 To work.NumGroups
                    If work.PowerCalc(minIdx) < minPower Then minPower = work.PowerCalc(minIdx)
                Next
            Case Is = 4            'NBase variable, NC = fixed ratio * NBase
                Call FormLauncher.ClampSampleSize(searchValue)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = 1
                Call controlLoop.InitDefaults()
                Do
                    ' The first phase finds NBase with ratio-scaled Ni. The second phase then
                    ' searches each treatment group's size against a control of NBase times
                    ' ARatio(1).
                    Call NextBid(controlLoop.iter, controlLoop.Lower, controlLoop.Upper, work.NBase)
                    work.N = 0.0
                    For controlRatioIdx = 1 To work.NumGroups
                        work.Nc(controlRatioIdx) = work.Nc(1)
                        work.Ni(controlRatioIdx) = MathHelper.AbsValue(work.NBase * work.ARatio(controlRatioIdx))
                        work.N = work.N + work.Ni(controlRatioIdx)
                    Next
                    Call ComputeGroupPower(props, work)
                    Call FindMinPower(work.PowerCalc, work.NumGroups, controlLoop.MinPower)
                    controlLoop.ParmDbl = work.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(work.Power, controlLoop, searchValue, panel)
                Loop Until controlLoop.Lower = controlLoop.Upper Or controlLoop.Finish
                controlBase = work.NBase
                Call FormLauncher.ClampSampleSize(searchValue)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1
                ReDim controlLoops(work.NumGroups)
                For controlLoopIdx = 1 To work.NumGroups
                    Call controlLoops(controlLoopIdx).InitDefaults()
                Next
                ReDim work.PowerCalc(work.NumGroups)
                For controlGroup = 2 To work.NumGroups
                    Do
                        ' Reset on every pass, so N always equals Nc(1) plus the current trial
                        ' size for this group.
                        work.Nc(1) = work.NBase * work.ARatio(1)
                        work.Ni(1) = work.Nc(1)
                        work.N = work.Nc(1)
                        Call NextBid(controlLoops(controlGroup).iter, controlLoops(controlGroup).Lower, controlLoops(controlGroup).Upper, controlLoops(controlGroup).TrialNt)
                        work.Nc(controlGroup) = work.Nc(1)
                        work.Ni(controlGroup) = controlLoops(controlGroup).TrialNt
                        work.N = work.N + work.Ni(controlGroup)
                        Call ComputePairwisePower(controlGroup, props, work)
                        controlLoops(controlGroup).MinPower = work.PowerCalc(controlGroup)
                        controlLoops(controlGroup).ParmDbl = controlLoops(controlGroup).TrialNt
                        Call PowerSearchStep.UpdateBoundsFromParms(work.Power, controlLoops(controlGroup), searchValue, panel)
                    Loop Until controlLoops(controlGroup).Lower = controlLoops(controlGroup).Upper Or controlLoops(controlGroup).Finish
                Next controlGroup
                minPowerControl = 1.0
                For controlMinIdx = 2 To work.NumGroups
                    If work.PowerCalc(controlMinIdx) < minPowerControl Then minPowerControl = work.PowerCalc(controlMinIdx)
                Next
        End Select
        ' Entry 0 is blank, so set 5 reads entry 1. Sets beyond index 15 would fall outside this
        ' array.
        setLabels = New String() {"", _
            StringTable.GetResourceString(1453580), _
            StringTable.GetResourceString(3505), _
            StringTable.GetResourceString(3485), _
            StringTable.GetResourceString(3465), _
            StringTable.GetResourceString(3428), _
            StringTable.GetResourceString(264510), _
            StringTable.GetResourceString(124839), _
            StringTable.GetResourceString(124833), _
            StringTable.GetResourceString(276827), _
            StringTable.GetResourceString(271094), _
            StringTable.GetResourceString(276830)}
        labelNo = 0
        ReDim work.P(work.NumGroups)
        ReDim work.Gcnt(work.NumGroups)
        ReDim work.SetLab(work.NumGroups)
        labelSetIdx = -1
        ' Rebuilds P, SDi, labels and group counts for every group from its set before the result
        ' is copied out.
        For labelSet = 5 To work.MaxSets
            labelSetIdx = labelSetIdx + 1
            If work.NGroups(labelSet) > 1 Then work.MultipleTreatmentSets = work.MultipleTreatmentSets + 1
            For labelGrp = 1 To work.NGroups(labelSet)
                labelNo = labelNo + 1
                work.P(labelNo) = work.PSet(labelSet)
                work.SDi(labelNo) = work.SDset(labelSet) * work.SD
                ' Groups from multi-group sets get their group number appended to the set label.
                work.SetLab(labelNo) = setLabels(labelSetIdx + 1)
                If work.NGroups(labelSet) > 1 Then
                    work.SetLab(labelNo) = work.SetLab(labelNo) & labelGrp.ToString
                End If
                work.Gcnt(labelNo) = work.NGroups(labelSet)
            Next labelGrp
        Next labelSet
        ' The caller's detail receives the searched sizes and powers along with the rebuilt
        ' labels.
        detail = work.Clone
    End Sub

    ''' <summary>
    ''' Returns the smallest value in powers(2) to powers(count), starting from 1. Index 1 and
    ''' values above 1 never lower the result. When count is below 2 the result is 1. For example,
    ''' powers(2)=0.8 and powers(3)=0.65 give 0.65.
    ''' </summary>
    Private Sub FindMinPower(ByRef powers As Double(), ByRef count As Integer, ByRef minPower As Double)
        Dim i As Integer
        minPower = 1
        For i = 2 To count
            If powers(i) < minPower Then minPower = powers(i)
        Next
    End Sub
End Module
