' Searches for the group sample sizes that reach a target power, then labels each group for
' output. Each search routine first turns the per-set settings stored from index 5 to MaxSets
' (group counts, proportions, size multipliers) into 1-based per-group arrays. It then runs one of
' five searches, chosen by Nsearch, on a clone, rebuilds the group labels on that clone and copies
' it back into the caller's details. Every search repeats one cycle: NextTrialValue is handed the
' loop's counter, bounds and trial variable, ComputeGroupPower or ComputePairPower fills
' PowerCalc, a power is recorded in the loop record, and PowerSearchStep.UpdateBoundsFromParms
' narrows the bounds. The cycle repeats until Lower equals Upper or Finish is set.
Imports Pass2023
Partial Module PowerCalculations2

    ''' <summary>
    ''' Reads per-set inputs from details and returns its results by replacing details with the
    ''' searched clone. tolerance goes to FormLauncher.ClampSampleSize in each case and to every
    ''' bound update, and panel is only passed through. An Nsearch value outside 0 to 4 skips the
    ''' search and only relabels the groups.
    ''' </summary>
    Private Sub FindRequiredSampleSize(ByRef tolerance As Double, ByRef props As WinRatioTypes.MCcntlPropType, ByRef details As WinRatioTypes.MCcntlPropDetailType, ByRef panel As PanelFrm)
        With details
            Dim equalLoop As WinRatioTypes.MALoopParmsType
            Dim controlLoop As WinRatioTypes.MALoopParmsType
            Dim ratioLoop As WinRatioTypes.MALoopParmsType
            Dim allocLoop As WinRatioTypes.MALoopParmsType
            Dim work As New WinRatioTypes.MCcntlPropDetailType
            Dim i As Integer

            ' Only sets with at least one group add to NumGroups, and indexes below 5 are never
            ' read. Example: NGroups(5)=1, NGroups(6)=2 and NGroups(7)=0 give NumGroups=3.
            .NumGroups = 0
            For i = 5 To .MaxSets
                If .NGroups(i) >= 1 Then .NumGroups = .NumGroups + .NGroups(i)
            Next

            Dim l As Integer = 0
            ' ReDim without Preserve clears these arrays and sizes them 0 to NumGroups. Group
            ' numbers start at 1, so slot 0 stays unused.
            ReDim .P(.NumGroups)
            ReDim .ARatio(.NumGroups)
            ReDim .Gcnt(.NumGroups)
            ReDim .SetLab(.NumGroups)
            Dim iSet As Integer = -1
            For i = 5 To .MaxSets
                iSet = iSet + 1
                ' MultipleTreatmentSets is added to, not reset, so it counts sets with more than
                ' one group on top of whatever value details already held.
                If .NGroups(i) > 1 Then
                    .MultipleTreatmentSets = .MultipleTreatmentSets + 1
                End If
                ' l runs across all sets and gives each group a consecutive number. With the
                ' counts above, set 5 fills group 1 and set 6 fills groups 2 and 3, each copying
                ' its set's proportion and multiplier. SetLab gets the set position as text, which
                ' is replaced after the search.
                For j = 1 To .NGroups(i)
                    l = l + 1
                    .P(l) = .PSet(i)
                    .ARatio(l) = .MultSet(i)
                    .SetLab(l) = iSet.ToString
                    ' Gcnt holds the set's group count on the first group of the set only; the
                    ' other groups of that set keep the zero left by the ReDim.
                    If j = 1 Then
                        .Gcnt(l) = .NGroups(i)
                    End If
                Next
            Next

            ' Ni and Nc are cleared before the clone, so every search starts from zero sizes.
            ReDim .Ni(.NumGroups)
            ReDim .Nc(.NumGroups)

            ' All searching writes to work. The caller sees the outcome only when work is cloned
            ' back into details at the end.
            work = details.Clone

            ' Nsearch picks what is searched. 0 searches one common size with equal allocation. 1
            ' searches a shared size for groups 2 onward with group 1 fixed at NBase. 2 searches a
            ' base size scaled by each group's multiplier. 3 searches one size per group against a
            ' fixed group 1. 4 searches the scaled base size and then per-group sizes.
            Select Case work.Nsearch
                Case 0
                    Call FormLauncher.ClampSampleSize(tolerance)
                    ' Forcing every multiplier to 1.0 makes all groups equal, so NBase alone
                    ' carries the trial.
                    For m = 1 To work.NumGroups
                        work.ARatio(m) = 1.0
                    Next m

                    ReDim work.PowerCalc(work.NumGroups)
                    work.InputPower = 0
                    equalLoop.InitDefaults()
                    ' Each pass takes a trial NBase, computes every group's power, stores the
                    ' smallest in MinPower and records the trial in ParmDbl for the bound update.
                    ' The loop has no count limit of its own: it ends only when Lower equals Upper
                    ' or Finish is set.
                    Do
                        NextTrialValue(equalLoop.iter, equalLoop.Lower, equalLoop.Upper, work.NBase)
                        ComputeGroupPower(props, work)
                        ' Group 1 is left out of the minimum (see FindMinimumPower), so the
                        ' weakest of the other groups steers the search.
                        FindMinimumPower(work.PowerCalc, work.NumGroups, equalLoop.MinPower)
                        equalLoop.ParmDbl = work.NBase
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, equalLoop, tolerance, panel)
                        If ((equalLoop.Lower = equalLoop.Upper) Or equalLoop.Finish) Then Exit Do
                    Loop

                Case 1
                    Call FormLauncher.ClampSampleSize(tolerance)
                    ReDim work.PowerCalc(work.NumGroups)
                    work.InputPower = -1
                    controlLoop.InitDefaults()
                    Dim No As Double = 0.0#
                    ' The trial here is No, the size shared by groups 2 onward, while every
                    ' control count and group 1 stay at NBase. N is restarted at group 1 on each
                    ' pass, so it is the total for the current trial. Example: NumGroups=3,
                    ' NBase=50 and No=40 give N=50+40+40=130.
                    Do
                        NextTrialValue(controlLoop.iter, controlLoop.Lower, controlLoop.Upper, No)
                        For p = 1 To work.NumGroups
                            If Not p = 1 Then
                                work.Nc(p) = work.NBase
                                work.Ni(p) = No
                                work.N = work.N + work.Ni(p)
                            Else
                                work.Nc(1) = work.NBase
                                work.Ni(1) = work.NBase
                                work.N = work.NBase
                            End If
                        Next p
                        ComputeGroupPower(props, work)
                        FindMinimumPower(work.PowerCalc, work.NumGroups, controlLoop.MinPower)
                        ' ParmDbl records No rather than NBase, because No is the quantity being
                        ' searched.
                        controlLoop.ParmDbl = No
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, controlLoop, tolerance, panel)
                        If ((controlLoop.Lower = controlLoop.Upper) Or controlLoop.Finish) Then Exit Do
                    Loop

                Case 2
                    Call FormLauncher.ClampSampleSize(tolerance)
                    ReDim work.PowerCalc(work.NumGroups)
                    work.InputPower = 1
                    ratioLoop.InitDefaults()
                    Do
                        NextTrialValue(ratioLoop.iter, ratioLoop.Lower, ratioLoop.Upper, work.NBase)
                        ' N is zeroed on each pass and rebuilt as the sum of the scaled sizes.
                        ' Example: NBase=20 with multipliers 1, 2 and 0.5 gives Ni of 20, 40 and
                        ' 10 and N=70.
                        work.N = 0.0#
                        For p = 1 To work.NumGroups
                            ' Every control count is copied from Nc(1), so all groups share one
                            ' control size.
                            work.Nc(p) = work.Nc(1)
                            ' The absolute value keeps a scaled size non-negative even if the base
                            ' or multiplier is negative.
                            work.Ni(p) = MathHelper.AbsValue(work.NBase * work.ARatio(p))
                            work.N = work.N + work.Ni(p)
                        Next p
                        ComputeGroupPower(props, work)
                        FindMinimumPower(work.PowerCalc, work.NumGroups, ratioLoop.MinPower)
                        ratioLoop.ParmDbl = work.NBase
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, ratioLoop, tolerance, panel)
                        If ((ratioLoop.Lower = ratioLoop.Upper) Or ratioLoop.Finish) Then Exit Do
                    Loop

                Case 3
                    Call FormLauncher.ClampSampleSize(tolerance)
                    ReDim work.PowerCalc(work.NumGroups)
                    work.InputPower = -1
                    ' There is one loop record per group number. Only entries 2 onward drive a
                    ' search, each with its own bounds and iteration count.
                    Dim pairLoops(work.NumGroups) As WinRatioTypes.MALoopParmsType
                    For i = 1 To work.NumGroups
                        pairLoops(i).InitDefaults()
                    Next i
                    ReDim work.PowerCalc(work.NumGroups)
                    ' Groups are searched one at a time: group p's loop runs to its exit before
                    ' group p+1 starts. Ni(p) keeps group p's last trial while later groups are
                    ' searched, because later passes write only their own entries and group 1.
                    For p = 2 To work.NumGroups
                        Do
                            If p = 2 Then
                                work.Nc(1) = work.NBase
                                work.Ni(1) = work.NBase
                                work.N = work.NBase
                            End If
                            NextTrialValue(pairLoops(p).iter, pairLoops(p).Lower, pairLoops(p).Upper, pairLoops(p).TrialNt)
                            work.Nc(p) = work.NBase
                            work.Ni(p) = pairLoops(p).TrialNt
                            work.N = work.N + work.Ni(p)
                            ComputePairPower(p, props, work)
                            ' Each record is judged on its own group's entry in PowerCalc, not on
                            ' a minimum across groups.
                            pairLoops(p).MinPower = work.PowerCalc(p)
                            pairLoops(p).ParmDbl = pairLoops(p).TrialNt
                            PowerSearchStep.UpdateBoundsFromParms(work.Power, pairLoops(p), tolerance, panel)
                            If ((pairLoops(p).Lower = pairLoops(p).Upper) Or pairLoops(p).Finish) Then Exit Do
                        Loop
                    Next p

                    ' Starts at 1.0 and keeps the lowest power from groups 2 onward once all pair
                    ' searches are done, as FindMinimumPower does.
                    Dim MinPower As Double = 1.0#
                    For p = 2 To work.NumGroups
                        If work.PowerCalc(p) < MinPower Then MinPower = work.PowerCalc(p)
                    Next p

                ' Case 4 runs two searches in sequence. The first matches case 2 and settles
                ' NBase. The second reads that NBase to fix group 1's size at NBase times
                ' ARatio(1), so the first loop must finish before the pair searches begin.
                Case 4
                    Call FormLauncher.ClampSampleSize(tolerance)
                    ReDim work.PowerCalc(work.NumGroups)
                    work.InputPower = 1
                    allocLoop.InitDefaults()
                    Dim SumAlloc As Double
                    Do
                        NextTrialValue(allocLoop.iter, allocLoop.Lower, allocLoop.Upper, work.NBase)
                        work.N = 0.0#
                        For p = 1 To work.NumGroups
                            work.Nc(p) = work.Nc(1)
                            work.Ni(p) = MathHelper.AbsValue(work.NBase * work.ARatio(p))
                            work.N = work.N + work.Ni(p)
                        Next p
                        ComputeGroupPower(props, work)
                        FindMinimumPower(work.PowerCalc, work.NumGroups, allocLoop.MinPower)
                        allocLoop.ParmDbl = work.NBase
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, allocLoop, tolerance, panel)
                        If ((allocLoop.Lower = allocLoop.Upper) Or allocLoop.Finish) Then Exit Do
                    Loop

                    ' SumAlloc keeps the NBase that the first phase settled on.
                    SumAlloc = work.NBase
                    Call FormLauncher.ClampSampleSize(tolerance)
                    ReDim work.PowerCalc(work.NumGroups)
                    work.InputPower = -1
                    ' Fresh loop records give the second phase new bounds and counters instead of
                    ' the finished state of allocLoop.
                    Dim allocPairLoops(work.NumGroups) As WinRatioTypes.MALoopParmsType
                    For i = 1 To work.NumGroups
                        allocPairLoops(i).InitDefaults()
                    Next i
                    ReDim work.PowerCalc(work.NumGroups)
                    For p = 2 To work.NumGroups
                        Do
                            ' Group 1's counts and N are rebuilt on every pass, so N is group 1's
                            ' size plus the current trial for group p. Example: NBase=30,
                            ' ARatio(1)=2 and a trial of 45 give Nc(1)=Ni(1)=60 and N=105.
                            work.Nc(1) = work.NBase * work.ARatio(1)
                            work.Ni(1) = work.Nc(1)
                            work.N = work.Nc(1)
                            NextTrialValue(allocPairLoops(p).iter, allocPairLoops(p).Lower, allocPairLoops(p).Upper, allocPairLoops(p).TrialNt)
                            work.Nc(p) = work.Nc(1)
                            work.Ni(p) = allocPairLoops(p).TrialNt
                            work.N = work.N + work.Ni(p)
                            ComputePairPower(p, props, work)
                            allocPairLoops(p).MinPower = work.PowerCalc(p)
                            allocPairLoops(p).ParmDbl = allocPairLoops(p).TrialNt
                            PowerSearchStep.UpdateBoundsFromParms(work.Power, allocPairLoops(p), tolerance, panel)
                            If ((allocPairLoops(p).Lower = allocPairLoops(p).Upper) Or allocPairLoops(p).Finish) Then Exit Do
                        Loop
                    Next p

                    ' Same lowest-power scan over groups 2 onward as in case 3, applied after the
                    ' per-group searches of the second phase.
                    Dim MinPower As Double = 1.0#
                    For p = 2 To work.NumGroups
                        If work.PowerCalc(p) < MinPower Then MinPower = work.PowerCalc(p)
                    Next p

            End Select

            Dim setLabels() As String = {"", _
                            "GROUP SPECIFIC PARAMETERS", _
                            "DISPERSION", _
                            "INITIAL PROPORTION", _
                            "VALUE", _
                            "POWER METHOD", _
                            "SINGLE SAMPLE PROBABILITY", _
                            "TWO SAMPLE PROPORTIONS", _
                            "SINGLE SAMPLE PROPORTIONS", _
                            "TWO SAMPLE PROBABILITIES WITH H0: PI2-PI1=0", _
                            "SINGLE SAMPLE PROBABILITY (ANGULAR TRANSFORMATION)", _
                            "TWO SAMPLE PROBABILITIES (ANGULAR TRANSFORMATION)"}
            ' The clone's P, Gcnt and SetLab are rebuilt from the per-set fields. ARatio is not
            ' rebuilt, so values set during the search, such as the 1.0 multipliers of case 0,
            ' carry back into details.
            Dim groupNumber As Integer = 0
            ReDim work.P(work.NumGroups)
            ReDim work.Gcnt(work.NumGroups)
            ReDim work.SetLab(work.NumGroups)
            iSet = -1
            For i = 5 To work.MaxSets
                iSet = iSet + 1
                If work.NGroups(i) > 1 Then
                    work.MultipleTreatmentSets = work.MultipleTreatmentSets + 1
                End If
                For j = 1 To work.NGroups(i)
                    groupNumber = groupNumber + 1
                    work.P(groupNumber) = work.PSet(i)
                    ' setLabels has entries 0 to 11 and iSet starts at 0, so each set index i maps
                    ' to setLabels(i - 4). A MaxSets above 15 raises an index error here.
                    work.SetLab(groupNumber) = setLabels(iSet + 1)
                    ' A set with several groups gets its label numbered by position within the
                    ' set. Example: two groups at i=6 become DISPERSION1 and DISPERSION2, while a
                    ' set with one group keeps the bare label.
                    If work.NGroups(i) > 1 Then
                        work.SetLab(groupNumber) = work.SetLab(groupNumber) & j.ToString
                    End If
                    ' Unlike the first pass, every group here receives its set's group count, not
                    ' only the first group of the set.
                    work.Gcnt(groupNumber) = work.NGroups(i)
                Next
            Next
            ' details is passed ByRef, so this assignment hands the searched and relabelled copy
            ' back to the caller. No member is read through the With block after it.
            details = work.Clone
        End With
    End Sub

    ''' <summary>
    ''' Takes the same inputs and performs the same steps as FindRequiredSampleSize: turning sets
    ''' into groups, running the five Nsearch cases, relabelling, and ending by replacing details
    ''' with the searched clone. The two bodies match statement for statement, so a change made to
    ''' one does not reach the other.
    ''' </summary>
    Private Sub FindRequiredSampleSizeAlt(ByRef tolerance As Double, ByRef props As WinRatioTypes.MCcntlPropType, ByRef details As WinRatioTypes.MCcntlPropDetailType, ByRef panel As PanelFrm)
        With details
            Dim equalLoop As WinRatioTypes.MALoopParmsType
            Dim controlLoop As WinRatioTypes.MALoopParmsType
            Dim ratioLoop As WinRatioTypes.MALoopParmsType
            Dim allocLoop As WinRatioTypes.MALoopParmsType
            Dim work As New WinRatioTypes.MCcntlPropDetailType
            Dim i As Integer

            ' Same NumGroups count as above; sets with zero groups add nothing, and indexes below
            ' 5 are skipped.
            .NumGroups = 0
            For i = 5 To .MaxSets
                If .NGroups(i) >= 1 Then .NumGroups = .NumGroups + .NGroups(i)
            Next

            Dim l As Integer = 0
            ReDim .P(.NumGroups)
            ReDim .ARatio(.NumGroups)
            ReDim .Gcnt(.NumGroups)
            ReDim .SetLab(.NumGroups)
            Dim iSet As Integer = -1
            For i = 5 To .MaxSets
                iSet = iSet + 1
                If .NGroups(i) > 1 Then
                    .MultipleTreatmentSets = .MultipleTreatmentSets + 1
                End If
                For j = 1 To .NGroups(i)
                    l = l + 1
                    .P(l) = .PSet(i)
                    .ARatio(l) = .MultSet(i)
                    .SetLab(l) = iSet.ToString
                    If j = 1 Then
                        .Gcnt(l) = .NGroups(i)
                    End If
                Next
            Next

            ReDim .Ni(.NumGroups)
            ReDim .Nc(.NumGroups)

            ' Searching happens on this copy, and the caller's details change only at the final
            ' Clone.
            work = details.Clone

            ' Same meanings: 0 equal sizes, 1 fixed group 1 with a shared size for the rest, 2 a
            ' scaled base size, 3 per-group sizes, 4 a scaled base size followed by per-group
            ' sizes.
            Select Case work.Nsearch
                Case 0
                    Call FormLauncher.ClampSampleSize(tolerance)
                    For m = 1 To work.NumGroups
                        work.ARatio(m) = 1.0
                    Next m

                    ReDim work.PowerCalc(work.NumGroups)
                    work.InputPower = 0
                    equalLoop.InitDefaults()
                    Do
                        NextTrialValue(equalLoop.iter, equalLoop.Lower, equalLoop.Upper, work.NBase)
                        ComputeGroupPower(props, work)
                        FindMinimumPower(work.PowerCalc, work.NumGroups, equalLoop.MinPower)
                        equalLoop.ParmDbl = work.NBase
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, equalLoop, tolerance, panel)
                        If ((equalLoop.Lower = equalLoop.Upper) Or equalLoop.Finish) Then Exit Do
                    Loop

                Case 1
                    Call FormLauncher.ClampSampleSize(tolerance)
                    ReDim work.PowerCalc(work.NumGroups)
                    work.InputPower = -1
                    controlLoop.InitDefaults()
                    Dim No As Double = 0.0#
                    Do
                        ' No is the searched size for groups 2 onward. Group 1 stays at NBase, and
                        ' N restarts at NBase on every pass.
                        NextTrialValue(controlLoop.iter, controlLoop.Lower, controlLoop.Upper, No)
                        For p = 1 To work.NumGroups
                            If Not p = 1 Then
                                work.Nc(p) = work.NBase
                                work.Ni(p) = No
                                work.N = work.N + work.Ni(p)
                            Else
                                work.Nc(1) = work.NBase
                                work.Ni(1) = work.NBase
                                work.N = work.NBase
                            End If
                        Next p
                        ComputeGroupPower(props, work)
                        FindMinimumPower(work.PowerCalc, work.NumGroups, controlLoop.MinPower)
                        controlLoop.ParmDbl = No
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, controlLoop, tolerance, panel)
                        If ((controlLoop.Lower = controlLoop.Upper) Or controlLoop.Finish) Then Exit Do
                    Loop

                Case 2
                    Call FormLauncher.ClampSampleSize(tolerance)
                    ReDim work.PowerCalc(work.NumGroups)
                    work.InputPower = 1
                    ratioLoop.InitDefaults()
                    Do
                        NextTrialValue(ratioLoop.iter, ratioLoop.Lower, ratioLoop.Upper, work.NBase)
                        work.N = 0.0#
                        For p = 1 To work.NumGroups
                            work.Nc(p) = work.Nc(1)
                            ' Each size is NBase times the group's multiplier taken as an absolute
                            ' value. Example: NBase=20 with multiplier -0.5 gives 10.
                            work.Ni(p) = MathHelper.AbsValue(work.NBase * work.ARatio(p))
                            work.N = work.N + work.Ni(p)
                        Next p
                        ComputeGroupPower(props, work)
                        FindMinimumPower(work.PowerCalc, work.NumGroups, ratioLoop.MinPower)
                        ratioLoop.ParmDbl = work.NBase
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, ratioLoop, tolerance, panel)
                        If ((ratioLoop.Lower = ratioLoop.Upper) Or ratioLoop.Finish) Then Exit Do
                    Loop

                Case 3
                    Call FormLauncher.ClampSampleSize(tolerance)
                    ReDim work.PowerCalc(work.NumGroups)
                    work.InputPower = -1
                    Dim pairLoops(work.NumGroups) As WinRatioTypes.MALoopParmsType
                    For i = 1 To work.NumGroups
                        pairLoops(i).InitDefaults()
                    Next i
                    ReDim work.PowerCalc(work.NumGroups)
                    For p = 2 To work.NumGroups
                        Do
                            If p = 2 Then
                                work.Nc(1) = work.NBase
                                work.Ni(1) = work.NBase
                                work.N = work.NBase
                            End If
                            NextTrialValue(pairLoops(p).iter, pairLoops(p).Lower, pairLoops(p).Upper, pairLoops(p).TrialNt)
                            work.Nc(p) = work.NBase
                            work.Ni(p) = pairLoops(p).TrialNt
                            work.N = work.N + work.Ni(p)
                            ' The pair power for group p alone becomes that loop's MinPower, so
                            ' each group's search ends on its own bounds.
                            ComputePairPower(p, props, work)
                            pairLoops(p).MinPower = work.PowerCalc(p)
                            pairLoops(p).ParmDbl = pairLoops(p).TrialNt
                            PowerSearchStep.UpdateBoundsFromParms(work.Power, pairLoops(p), tolerance, panel)
                            If ((pairLoops(p).Lower = pairLoops(p).Upper) Or pairLoops(p).Finish) Then Exit Do
                        Loop
                    Next p

                    Dim MinPower As Double = 1.0#
                    For p = 2 To work.NumGroups
                        If work.PowerCalc(p) < MinPower Then MinPower = work.PowerCalc(p)
                    Next p

                Case 4
                    Call FormLauncher.ClampSampleSize(tolerance)
                    ReDim work.PowerCalc(work.NumGroups)
                    work.InputPower = 1
                    allocLoop.InitDefaults()
                    Dim SumAlloc As Double
                    Do
                        NextTrialValue(allocLoop.iter, allocLoop.Lower, allocLoop.Upper, work.NBase)
                        work.N = 0.0#
                        For p = 1 To work.NumGroups
                            work.Nc(p) = work.Nc(1)
                            work.Ni(p) = MathHelper.AbsValue(work.NBase * work.ARatio(p))
                            work.N = work.N + work.Ni(p)
                        Next p
                        ComputeGroupPower(props, work)
                        FindMinimumPower(work.PowerCalc, work.NumGroups, allocLoop.MinPower)
                        allocLoop.ParmDbl = work.NBase
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, allocLoop, tolerance, panel)
                        If ((allocLoop.Lower = allocLoop.Upper) Or allocLoop.Finish) Then Exit Do
                    Loop

                    ' The second phase reads the NBase left by the first, so the two Do loops must
                    ' run in this order.
                    SumAlloc = work.NBase
                    Call FormLauncher.ClampSampleSize(tolerance)
                    ReDim work.PowerCalc(work.NumGroups)
                    work.InputPower = -1
                    Dim allocPairLoops(work.NumGroups) As WinRatioTypes.MALoopParmsType
                    For i = 1 To work.NumGroups
                        allocPairLoops(i).InitDefaults()
                    Next i
                    ReDim work.PowerCalc(work.NumGroups)
                    For p = 2 To work.NumGroups
                        Do
                            ' Group 1's size is NBase times its multiplier and is rebuilt on each
                            ' pass, so N holds only group 1 plus the current trial.
                            work.Nc(1) = work.NBase * work.ARatio(1)
                            work.Ni(1) = work.Nc(1)
                            work.N = work.Nc(1)
                            NextTrialValue(allocPairLoops(p).iter, allocPairLoops(p).Lower, allocPairLoops(p).Upper, allocPairLoops(p).TrialNt)
                            work.Nc(p) = work.Nc(1)
                            work.Ni(p) = allocPairLoops(p).TrialNt
                            work.N = work.N + work.Ni(p)
                            ComputePairPower(p, props, work)
                            allocPairLoops(p).MinPower = work.PowerCalc(p)
                            allocPairLoops(p).ParmDbl = allocPairLoops(p).TrialNt
                            PowerSearchStep.UpdateBoundsFromParms(work.Power, allocPairLoops(p), tolerance, panel)
                            If ((allocPairLoops(p).Lower = allocPairLoops(p).Upper) Or allocPairLoops(p).Finish) Then Exit Do
                        Loop
                    Next p

                    Dim MinPower As Double = 1.0#
                    For p = 2 To work.NumGroups
                        If work.PowerCalc(p) < MinPower Then MinPower = work.PowerCalc(p)
                    Next p

            End Select

            Dim setLabels() As String = {"", _
                            "GROUP SPECIFIC PARAMETERS", _
                            "DISPERSION", _
                            "INITIAL PROPORTION", _
                            "VALUE", _
                            "POWER METHOD", _
                            "SINGLE SAMPLE PROBABILITY", _
                            "TWO SAMPLE PROPORTIONS", _
                            "SINGLE SAMPLE PROPORTIONS", _
                            "TWO SAMPLE PROBABILITIES WITH H0: PI2-PI1=0", _
                            "SINGLE SAMPLE PROBABILITY (ANGULAR TRANSFORMATION)", _
                            "TWO SAMPLE PROBABILITIES (ANGULAR TRANSFORMATION)"}
            Dim groupNumber As Integer = 0
            ReDim work.P(work.NumGroups)
            ReDim work.Gcnt(work.NumGroups)
            ReDim work.SetLab(work.NumGroups)
            iSet = -1
            ' Labels are rebuilt on the clone with numbered suffixes for sets with several groups,
            ' while ARatio keeps its searched values.
            For i = 5 To work.MaxSets
                iSet = iSet + 1
                If work.NGroups(i) > 1 Then
                    work.MultipleTreatmentSets = work.MultipleTreatmentSets + 1
                End If
                For j = 1 To work.NGroups(i)
                    groupNumber = groupNumber + 1
                    work.P(groupNumber) = work.PSet(i)
                    ' Set index i maps to setLabels(i - 4), so MaxSets must not exceed 15.
                    work.SetLab(groupNumber) = setLabels(iSet + 1)
                    If work.NGroups(i) > 1 Then
                        work.SetLab(groupNumber) = work.SetLab(groupNumber) & j.ToString
                    End If
                    work.Gcnt(groupNumber) = work.NGroups(i)
                Next
            Next
            ' Hands the result back through the ByRef details.
            details = work.Clone
        End With
    End Sub

    ''' <summary>
    ''' Returns, through minPower, the smallest of powers(2) to powers(count), starting from 1.0, so
    ''' index 0 and group 1 are skipped. Example: powers(1 to 3) = 0.95, 0.82 and 0.88 with count=3
    ''' give 0.82. With count below 2 the loop does not run and minPower stays 1.0, and values above
    ''' 1.0 never lower it.
    ''' </summary>
    Private Sub FindMinimumPower(ByRef powers() As Double, ByRef count As Integer, ByRef minPower As Double)
        Dim i As Integer
        minPower = 1.0#
        For i = 2 To count
            If powers(i) < minPower Then minPower = powers(i)
        Next i
    End Sub

End Module
