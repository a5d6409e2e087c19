' Searches for per-group sample sizes that reach a target power in a multiple-comparison design,
' using a bounded iterative search whose mode comes from the Nsearch field. Each solver first
' spreads the per-set settings into 1-based per-group arrays, then clones the detail record and
' runs the search on the clone. Each search step proposes a trial size with ComputeNextStep and
' computes powers with ComputeGroupPowers or ComputePairPower. FindMinimumPower or a single pair
' power reduces those powers, and PowerSearchStep.UpdateBoundsFromParms narrows the bounds or sets
' Finish. Finally the solver rebuilds group labels and counts and copies the clone back over the
' caller's record.
Partial Module MultipleComparisonPower

    ''' <summary>
    ''' Expands sets into groups, runs the search chosen by Nsearch on a working clone, relabels the
    ''' groups and returns the clone through the ByRef details argument.
    ''' </summary>
    Private Sub SolveSampleSize(ByRef sampleLimit As Double, ByRef props As WinRatioTypes.MCcntlPropType, ByRef details As WinRatioTypes.MCcntlPropDetailType, ByRef panel As Pass2023.PanelFrm)
        'Find Sample Size or Power


        Dim work As WinRatioTypes.MCcntlPropDetailType
        Dim groupNo, labelNo, h, i, j, k, setNo As Integer

        ' Only sets 5 through MaxSets are counted, and a set whose NGroups is below 1 adds
        ' nothing; for example NGroups(5)=2 and NGroups(6)=1 give NumGroups 3.
        details.NumGroups = 0
        For i = 5 To details.MaxSets
            If details.NGroups(i) >= 1 Then
                details.NumGroups = details.NumGroups + details.NGroups(i)
            End If
        Next i
        groupNo = 0
        ' ReDim without Preserve clears these arrays; an upper bound of NumGroups makes groups
        ' 1-based and leaves slot 0 unused.
        ReDim details.P(details.NumGroups)
        ReDim details.ARatio(details.NumGroups)
        ReDim details.Gcnt(details.NumGroups)
        ReDim details.SetLab(details.NumGroups)
        ' setNo starts at -1 and is incremented before use, so set index 5 becomes set number 0,
        ' index 6 becomes 1, and so on.
        setNo = -1
        For j = 5 To details.MaxSets
            setNo = setNo + 1
            ' MultipleTreatmentSets counts sets holding more than one group and is added to, not
            ' reset, here.
            If details.NGroups(j) > 1 Then
                details.MultipleTreatmentSets = details.MultipleTreatmentSets + 1
            End If
            ' Every group of set j inherits that set's PSet and MultSet; in the example groups 1
            ' and 2 take set 5's values and group 3 takes set 6's.
            For k = 1 To details.NGroups(j)
                groupNo = groupNo + 1
                details.P(groupNo) = details.PSet(j)
                details.ARatio(groupNo) = details.MultSet(j)
                details.SetLab(groupNo) = setNo.ToString
                ' Only the first group of a set records the set's group count, and the others keep
                ' 0 from the ReDim, so the example gives Gcnt 2, 0, 1.
                If k = 1 Then
                    details.Gcnt(groupNo) = details.NGroups(j)
                End If
            Next k
        Next j
        ' Trial sizes start from zero because these arrays are freshly cleared.
        ReDim details.Ni(details.NumGroups)
        ReDim details.Nc(details.NumGroups)
        ' All searching happens on this clone, so the caller's details change only at the final
        ' copy-back.
        work = CType(details.Clone, WinRatioTypes.MCcntlPropDetailType)

        ' Nsearch values other than 0 to 4 run no search, but the groups are still relabelled and
        ' copied back.
        Select Case work.Nsearch
            Case 0
                ' sampleLimit is clamped before each search and then passed to every bound update,
                ' which can use it to end the loop.
                FormLauncher.ClampSampleSize(sampleLimit)
                For h = 1 To work.NumGroups
                    ' This mode forces an allocation ratio of 1 for every group, and these ratios
                    ' stay in the record returned to the caller.
                    work.ARatio(h) = 1.0
                Next h
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = 0
                Dim parm1 As WinRatioTypes.MALoopParmsType
                parm1.InitDefaults()
                With parm1

                    ' Each pass has ComputeNextStep pick a new NBase from iter, Lower and Upper,
                    ' evaluates it, and lets the bound update shrink the interval; the loop stops
                    ' when the bounds meet or Finish is set.
                    Do
                        ComputeNextStep(.iter, .Lower, .Upper, work.NBase)
                        ComputeGroupPowers(props, work)

                        ' The search is steered by the weakest comparison, the smallest power
                        ' among groups 2 onward.
                        FindMinimumPower(work.PowerCalc, work.NumGroups, .MinPower)
                        ' ParmDbl passes the trial value to UpdateBoundsFromParms together with
                        ' MinPower.
                        .ParmDbl = work.NBase
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, parm1, sampleLimit, panel)
                    Loop Until .Lower = .Upper Or .Finish
                End With
            Case 1
                FormLauncher.ClampSampleSize(sampleLimit)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1
                Dim parm2 As WinRatioTypes.MALoopParmsType
                parm2.InitDefaults()
                With parm2

                    ' This mode keeps NBase fixed and searches one shared size OtherN for every
                    ' group after the first.
                    Dim OtherN As Double = 0
                    Do
                        ComputeNextStep(.iter, .Lower, .Upper, OtherN)
                        For h = 1 To work.NumGroups
                            ' Example: NBase 50, OtherN 30 and three groups give Nc 50, 50, 50, Ni
                            ' 50, 30, 30 and N 110.
                            If h = 1 Then
                                work.Nc(1) = work.NBase
                                work.Ni(1) = work.NBase
                                work.N = work.NBase
                            Else
                                work.Nc(h) = work.NBase
                                work.Ni(h) = OtherN
                                work.N = work.N + work.Ni(h)
                            End If
                        Next h
                        ComputeGroupPowers(props, work)

                        FindMinimumPower(work.PowerCalc, work.NumGroups, .MinPower)
                        .ParmDbl = OtherN
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, parm2, sampleLimit, panel)
                    Loop Until .Lower = .Upper Or .Finish
                End With
            Case 2
                FormLauncher.ClampSampleSize(sampleLimit)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = 1
                Dim parm3 As WinRatioTypes.MALoopParmsType
                parm3.InitDefaults()
                With parm3

                    Do
                        ComputeNextStep(.iter, .Lower, .Upper, work.NBase)
                        ' N is reset on each trial so the total reflects only the current sizes.
                        work.N = 0.0#
                        For h = 1 To work.NumGroups
                            ' Every group's comparison size copies group 1's Nc.
                            work.Nc(h) = work.Nc(1)
                            ' Each group's size scales NBase by its ratio, and AbsValue keeps it
                            ' non-negative; NBase 40 with ratios 1, 0.5, -2 gives 40, 20, 80 and N
                            ' 140.
                            work.Ni(h) = MathHelper.AbsValue(work.NBase * work.ARatio(h))
                            work.N = work.N + work.Ni(h)
                        Next h
                        ComputeGroupPowers(props, work)

                        FindMinimumPower(work.PowerCalc, work.NumGroups, .MinPower)
                        .ParmDbl = work.NBase
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, parm3, sampleLimit, panel)
                    Loop Until .Lower = .Upper Or .Finish
                End With
            Case 3
                FormLauncher.ClampSampleSize(sampleLimit)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1
                ' One loop-state record per group lets each group run its own search; the searches
                ' start at group 2, so index 1 only gets initialised.
                Dim parm4(work.NumGroups) As WinRatioTypes.MALoopParmsType
                For h = 1 To work.NumGroups
                    parm4(h).InitDefaults()
                Next h
                ReDim work.PowerCalc(work.NumGroups)
                ' Groups are solved one after another, each on its own TrialNt, while NBase stays
                ' fixed for group 1 and all comparison sizes.
                For i = 2 To work.NumGroups
                    Do
                        ' Group 1 and N are reset only while group 2 is searched; for later groups
                        ' N keeps its running value and grows by Ni(i) on each trial.
                        If i = 2 Then
                            work.Nc(1) = work.NBase
                            work.Ni(1) = work.NBase
                            work.N = work.NBase
                        End If
                        ComputeNextStep(parm4(i).iter, parm4(i).Lower, parm4(i).Upper, parm4(i).TrialNt)
                        work.Nc(i) = work.NBase
                        work.Ni(i) = parm4(i).TrialNt
                        work.N = work.N + work.Ni(i)
                        ' Only group i's pair power is computed, so PowerCalc(i) becomes MinPower
                        ' directly instead of going through FindMinimumPower.
                        ComputePairPower(i, props, work)
                        parm4(i).MinPower = work.PowerCalc(i)
                        parm4(i).ParmDbl = parm4(i).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, parm4(i), sampleLimit, panel)
                    Loop Until parm4(i).Lower = parm4(i).Upper Or parm4(i).Finish
                Next i
                ' After all groups are solved, this holds the smallest PowerCalc from group 2
                ' onward, never above 1.0.
                Dim PowerLimitOld As Double = 1.0#
                For h = 2 To work.NumGroups
                    If work.PowerCalc(h) < PowerLimitOld Then PowerLimitOld = work.PowerCalc(h)
                Next h
            Case 4
                FormLauncher.ClampSampleSize(sampleLimit)
                ReDim work.PowerCalc(work.NumGroups)
                ' The first phase searches NBase jointly, exactly as in mode 2.
                work.InputPower = 1
                Dim parm5 As WinRatioTypes.MALoopParmsType
                parm5.InitDefaults()
                With parm5

                    Do
                        ComputeNextStep(.iter, .Lower, .Upper, work.NBase)
                        work.N = 0.0#
                        For h = 1 To work.NumGroups
                            work.Nc(h) = work.Nc(1)
                            work.Ni(h) = MathHelper.AbsValue(work.NBase * work.ARatio(h))
                            work.N = work.N + work.Ni(h)
                        Next h
                        ComputeGroupPowers(props, work)

                        FindMinimumPower(work.PowerCalc, work.NumGroups, .MinPower)
                        .ParmDbl = work.NBase
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, parm5, sampleLimit, panel)
                    Loop Until .Lower = .Upper Or .Finish
                End With
                ' CaseOLimit records the NBase from the first phase, and the per-group phase below
                ' keeps using that NBase.
                Dim CaseOLimit As Double = work.NBase
                FormLauncher.ClampSampleSize(sampleLimit)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1
                Dim parm6(work.NumGroups) As WinRatioTypes.MALoopParmsType
                For h = 1 To work.NumGroups
                    parm6(h).InitDefaults()
                Next h
                ReDim work.PowerCalc(work.NumGroups)
                For i = 2 To work.NumGroups
                    Do
                        ' Group 1 is rebuilt from NBase times its ratio on every trial, and N
                        ' restarts from it, so N equals Nc(1) plus Ni(i); NBase 40, ratio 1.5 and
                        ' TrialNt 25 give Nc(1)=Ni(1)=60 and N=85.
                        work.Nc(1) = work.NBase * work.ARatio(1)
                        work.Ni(1) = work.Nc(1)
                        work.N = work.Nc(1)
                        ComputeNextStep(parm6(i).iter, parm6(i).Lower, parm6(i).Upper, parm6(i).TrialNt)
                        ' The searched group is compared at group 1's size while its own size
                        ' varies.
                        work.Nc(i) = work.Nc(1)
                        work.Ni(i) = parm6(i).TrialNt
                        work.N = work.N + work.Ni(i)
                        ComputePairPower(i, props, work)
                        parm6(i).MinPower = work.PowerCalc(i)
                        parm6(i).ParmDbl = parm6(i).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, parm6(i), sampleLimit, panel)
                    Loop Until parm6(i).Lower = parm6(i).Upper Or parm6(i).Finish
                Next i
                Dim PowerLimitOld As Double = 1.0#
                For h = 2 To work.NumGroups
                    If work.PowerCalc(h) < PowerLimitOld Then PowerLimitOld = work.PowerCalc(h)
                Next h
        End Select

        ' Index 0 of Lab is empty, so set number s reads its label from Lab(s+1).
        Dim Lab() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        labelNo = 0
        ' Only P, Gcnt and SetLab are rebuilt; ARatio, Ni, Nc and PowerCalc are not
        ' re-dimensioned, so the search results survive into the returned record.
        ReDim work.P(work.NumGroups)
        ReDim work.Gcnt(work.NumGroups)
        ReDim work.SetLab(work.NumGroups)
        setNo = -1
        For j = 5 To work.MaxSets
            setNo = setNo + 1
            If work.NGroups(j) > 1 Then
                work.MultipleTreatmentSets = work.MultipleTreatmentSets + 1
            End If
            For k = 1 To work.NGroups(j)
                labelNo = labelNo + 1
                work.P(labelNo) = work.PSet(j)
                ' The display label replaces the numeric one; a set with two groups gets the label
                ' plus "1" and "2", and a single-group set keeps the plain label.
                work.SetLab(labelNo) = Lab(setNo + 1)
                If work.NGroups(j) > 1 Then
                    work.SetLab(labelNo) = work.SetLab(labelNo) + k.ToString
                End If
                ' Unlike the first pass, every group of a set now records the set's group count.
                work.Gcnt(labelNo) = work.NGroups(j)
            Next k
        Next j
        ' The caller's record is replaced wholesale by the searched and relabelled clone.
        details = CType(work.Clone, WinRatioTypes.MCcntlPropDetailType)
    End Sub

    ''' <summary>
    ''' Runs the same expand, search, relabel and copy-back sequence as SolveSampleSize, with the
    ''' same parameters and ByRef results.
    ''' </summary>
    Private Sub SolveSampleSizeAlt(ByRef sampleLimit As Double, ByRef props As WinRatioTypes.MCcntlPropType, ByRef details As WinRatioTypes.MCcntlPropDetailType, ByRef panel As Pass2023.PanelFrm)
        'Find Sample Size or Power


        Dim work As WinRatioTypes.MCcntlPropDetailType
        Dim groupNo, labelNo, h, i, j, k, setNo As Integer

        ' Group totals again come only from sets 5 to MaxSets that hold at least one group.
        details.NumGroups = 0
        For i = 5 To details.MaxSets
            If details.NGroups(i) >= 1 Then
                details.NumGroups = details.NumGroups + details.NGroups(i)
            End If
        Next i
        groupNo = 0
        ReDim details.P(details.NumGroups)
        ReDim details.ARatio(details.NumGroups)
        ReDim details.Gcnt(details.NumGroups)
        ReDim details.SetLab(details.NumGroups)
        ' Each set's position from index 5 becomes a zero-based set number, stored as text until
        ' the relabelling below.
        setNo = -1
        For j = 5 To details.MaxSets
            setNo = setNo + 1
            If details.NGroups(j) > 1 Then
                details.MultipleTreatmentSets = details.MultipleTreatmentSets + 1
            End If
            For k = 1 To details.NGroups(j)
                groupNo = groupNo + 1
                details.P(groupNo) = details.PSet(j)
                details.ARatio(groupNo) = details.MultSet(j)
                details.SetLab(groupNo) = setNo.ToString
                ' Only the first group of each set keeps the group count at this stage.
                If k = 1 Then
                    details.Gcnt(groupNo) = details.NGroups(j)
                End If
            Next k
        Next j
        ReDim details.Ni(details.NumGroups)
        ReDim details.Nc(details.NumGroups)
        ' The search modifies only this clone until the copy-back at the end.
        work = CType(details.Clone, WinRatioTypes.MCcntlPropDetailType)

        ' Modes 0 to 4 pick which sizes vary; any other Nsearch just relabels.
        Select Case work.Nsearch
            Case 0
                FormLauncher.ClampSampleSize(sampleLimit)
                For h = 1 To work.NumGroups
                    work.ARatio(h) = 1.0
                Next h
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = 0
                Dim parm1 As WinRatioTypes.MALoopParmsType
                parm1.InitDefaults()
                With parm1

                    Do
                        ' NBase is the searched quantity here, with every ratio forced to 1 above.
                        ComputeNextStep(.iter, .Lower, .Upper, work.NBase)
                        ComputeGroupPowers(props, work)

                        FindMinimumPower(work.PowerCalc, work.NumGroups, .MinPower)
                        .ParmDbl = work.NBase
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, parm1, sampleLimit, panel)
                    Loop Until .Lower = .Upper Or .Finish
                End With
            Case 1
                FormLauncher.ClampSampleSize(sampleLimit)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1
                Dim parm2 As WinRatioTypes.MALoopParmsType
                parm2.InitDefaults()
                With parm2

                    Dim OtherN As Double = 0
                    Do
                        ' OtherN is the searched size shared by groups 2 onward, and NBase fixes
                        ' group 1 and all Nc values.
                        ComputeNextStep(.iter, .Lower, .Upper, OtherN)
                        For h = 1 To work.NumGroups
                            If h = 1 Then
                                work.Nc(1) = work.NBase
                                work.Ni(1) = work.NBase
                                work.N = work.NBase
                            Else
                                work.Nc(h) = work.NBase
                                work.Ni(h) = OtherN
                                work.N = work.N + work.Ni(h)
                            End If
                        Next h
                        ComputeGroupPowers(props, work)

                        FindMinimumPower(work.PowerCalc, work.NumGroups, .MinPower)
                        .ParmDbl = OtherN
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, parm2, sampleLimit, panel)
                    Loop Until .Lower = .Upper Or .Finish
                End With
            Case 2
                FormLauncher.ClampSampleSize(sampleLimit)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = 1
                Dim parm3 As WinRatioTypes.MALoopParmsType
                parm3.InitDefaults()
                With parm3

                    Do
                        ComputeNextStep(.iter, .Lower, .Upper, work.NBase)
                        work.N = 0.0#
                        ' Group sizes are absolute multiples of NBase, and N sums them from zero
                        ' on each trial.
                        For h = 1 To work.NumGroups
                            work.Nc(h) = work.Nc(1)
                            work.Ni(h) = MathHelper.AbsValue(work.NBase * work.ARatio(h))
                            work.N = work.N + work.Ni(h)
                        Next h
                        ComputeGroupPowers(props, work)

                        FindMinimumPower(work.PowerCalc, work.NumGroups, .MinPower)
                        .ParmDbl = work.NBase
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, parm3, sampleLimit, panel)
                    Loop Until .Lower = .Upper Or .Finish
                End With
            Case 3
                FormLauncher.ClampSampleSize(sampleLimit)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1
                Dim parm4(work.NumGroups) As WinRatioTypes.MALoopParmsType
                For h = 1 To work.NumGroups
                    parm4(h).InitDefaults()
                Next h
                ReDim work.PowerCalc(work.NumGroups)
                For i = 2 To work.NumGroups
                    Do
                        ' The reset of group 1 and N happens only in the first per-group search.
                        If i = 2 Then
                            work.Nc(1) = work.NBase
                            work.Ni(1) = work.NBase
                            work.N = work.NBase
                        End If
                        ComputeNextStep(parm4(i).iter, parm4(i).Lower, parm4(i).Upper, parm4(i).TrialNt)
                        work.Nc(i) = work.NBase
                        work.Ni(i) = parm4(i).TrialNt
                        work.N = work.N + work.Ni(i)
                        ' The loop for group i converges on that group's own pair power.
                        ComputePairPower(i, props, work)
                        parm4(i).MinPower = work.PowerCalc(i)
                        parm4(i).ParmDbl = parm4(i).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, parm4(i), sampleLimit, panel)
                    Loop Until parm4(i).Lower = parm4(i).Upper Or parm4(i).Finish
                Next i
                Dim PowerLimitOld As Double = 1.0#
                For h = 2 To work.NumGroups
                    If work.PowerCalc(h) < PowerLimitOld Then PowerLimitOld = work.PowerCalc(h)
                Next h
            Case 4
                FormLauncher.ClampSampleSize(sampleLimit)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = 1
                Dim parm5 As WinRatioTypes.MALoopParmsType
                parm5.InitDefaults()
                With parm5

                    Do
                        ComputeNextStep(.iter, .Lower, .Upper, work.NBase)
                        work.N = 0.0#
                        For h = 1 To work.NumGroups
                            work.Nc(h) = work.Nc(1)
                            work.Ni(h) = MathHelper.AbsValue(work.NBase * work.ARatio(h))
                            work.N = work.N + work.Ni(h)
                        Next h
                        ComputeGroupPowers(props, work)

                        FindMinimumPower(work.PowerCalc, work.NumGroups, .MinPower)
                        .ParmDbl = work.NBase
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, parm5, sampleLimit, panel)
                    Loop Until .Lower = .Upper Or .Finish
                End With
                ' The joint NBase found above is kept for the per-group searches that follow.
                Dim CaseOLimit As Double = work.NBase
                FormLauncher.ClampSampleSize(sampleLimit)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1
                Dim parm6(work.NumGroups) As WinRatioTypes.MALoopParmsType
                For h = 1 To work.NumGroups
                    parm6(h).InitDefaults()
                Next h
                ReDim work.PowerCalc(work.NumGroups)
                For i = 2 To work.NumGroups
                    Do
                        ' Group 1 is rebuilt from NBase and its ratio on every trial, so N never
                        ' carries over between trials.
                        work.Nc(1) = work.NBase * work.ARatio(1)
                        work.Ni(1) = work.Nc(1)
                        work.N = work.Nc(1)
                        ComputeNextStep(parm6(i).iter, parm6(i).Lower, parm6(i).Upper, parm6(i).TrialNt)
                        work.Nc(i) = work.Nc(1)
                        work.Ni(i) = parm6(i).TrialNt
                        work.N = work.N + work.Ni(i)
                        ComputePairPower(i, props, work)
                        parm6(i).MinPower = work.PowerCalc(i)
                        parm6(i).ParmDbl = parm6(i).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, parm6(i), sampleLimit, panel)
                    Loop Until parm6(i).Lower = parm6(i).Upper Or parm6(i).Finish
                Next i
                Dim PowerLimitOld As Double = 1.0#
                For h = 2 To work.NumGroups
                    If work.PowerCalc(h) < PowerLimitOld Then PowerLimitOld = work.PowerCalc(h)
                Next h
        End Select

        ' Labels are looked up by set number plus one, leaving slot 0 as an empty string.
        Dim Lab() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        labelNo = 0
        ReDim work.P(work.NumGroups)
        ReDim work.Gcnt(work.NumGroups)
        ReDim work.SetLab(work.NumGroups)
        setNo = -1
        For j = 5 To work.MaxSets
            setNo = setNo + 1
            If work.NGroups(j) > 1 Then
                work.MultipleTreatmentSets = work.MultipleTreatmentSets + 1
            End If
            For k = 1 To work.NGroups(j)
                labelNo = labelNo + 1
                work.P(labelNo) = work.PSet(j)
                ' Groups of multi-group sets get their position number appended to the set label.
                work.SetLab(labelNo) = Lab(setNo + 1)
                If work.NGroups(j) > 1 Then
                    work.SetLab(labelNo) = work.SetLab(labelNo) + k.ToString
                End If
                work.Gcnt(labelNo) = work.NGroups(j)
            Next k
        Next j
        ' Copying back the clone returns all search results and labels through details.
        details = CType(work.Clone, WinRatioTypes.MCcntlPropDetailType)
    End Sub

    ''' <summary>
    ''' Returns through minPower the lowest power among groups 2 to count, starting from 1.0; group
    ''' 1 is never examined, and a count below 2 leaves 1.0.
    ''' </summary>
    Private Sub FindMinimumPower(ByRef powers() As Double, ByRef count As Integer, ByRef minPower As Double)
        Dim index As Integer

        minPower = 1.0#
        For index = 2 To count
            ' Example: powers 0.2, 0.9, 0.7 in slots 1 to 3 with count 3 give 0.7, because slot
            ' 1's 0.2 is skipped.
            If powers(index) < minPower Then minPower = powers(index)
        Next index

    End Sub

End Module
