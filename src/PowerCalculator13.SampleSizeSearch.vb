' Expands the per-set inputs into one entry per treatment group, then searches for the group
' sample sizes that meet a power requirement. Both search methods follow the same steps. They fill
' P, ARatio, SetLab and Gcnt from the sets starting at index 5, run the search chosen by Nsearch
' on a clone called calc, rebuild the display labels on calc, and finally copy calc back into
' details. Each search loop runs AdvanceTier to get a trial value, computes power, and passes the
' result to PowerSearchStep.UpdateBoundsFromParms. It repeats until Lower equals Upper or Finish
' is set. FindMinimumPower gives the smallest power among groups 2 and up, and that value is what
' most of the searches pass on.
Imports GroupSequential.WinRatioTypes
Imports Pass2023

Partial Module PowerCalculator13
    ''' <summary>
    ''' Works on calc and writes details only once, at the end, so details keeps its incoming search
    ''' fields until the whole search and relabelling have finished.
    ''' </summary>
    Private Sub FindSampleSizeForPower(ByRef sampleSize As Double, ByRef props As MCcntlPropType, ByRef details As MCcntlPropDetailType, ByRef panel As PanelFrm)

        ' Only sets from index 5 to MaxSets are counted, and a set whose NGroups is zero or
        ' negative adds nothing to NumGroups.
        details.NumGroups = 0

        For i As Integer = 5 To details.MaxSets Step 1
            If details.NGroups(i) >= 1 Then
                details.NumGroups = details.NumGroups + details.NGroups(i)
            End If
        Next i

        Dim groupIdx As Integer = 0

        ' VB array bounds are inclusive, so each array has NumGroups + 1 slots. Slot 0 is never
        ' filled, and groups are numbered from 1.
        details.P = New Double(details.NumGroups) {}
        details.ARatio = New Double(details.NumGroups) {}
        details.Gcnt = New Integer(details.NumGroups) {}
        details.SetLab = New String(details.NumGroups) {}

        ' setIdx is the set's position counted from 0, so the set at index 5 is labelled "0", the
        ' set at index 6 is labelled "1", and so on.
        Dim setIdx As Integer = -1
        For j As Integer = 5 To details.MaxSets Step 1
            setIdx = setIdx + 1
            If details.NGroups(j) > 1 Then
                ' MultipleTreatmentSets is not zeroed here, so each set with more than one group
                ' adds to whatever value it already holds.
                details.MultipleTreatmentSets = details.MultipleTreatmentSets + 1
            End If

            ' For example, with NGroups(5)=1 and NGroups(6)=2, groups 1 to 3 take P from PSet(5),
            ' PSet(6) and PSet(6), and SetLab becomes "0", "1", "1". Gcnt(1)=1 and Gcnt(2)=2,
            ' while Gcnt(3) stays 0 because only the first group of a set records the count.
            For k As Integer = 1 To details.NGroups(j) Step 1
                groupIdx = groupIdx + 1
                details.P(groupIdx) = details.PSet(j)
                details.ARatio(groupIdx) = details.MultSet(j)
                details.SetLab(groupIdx) = setIdx.ToString()
                If k = 1 Then details.Gcnt(groupIdx) = details.NGroups(j)
            Next k
        Next j

        ' Ni and Nc start as fresh arrays of zeros, and every search below writes its trial sizes
        ' into calc's copies of them.
        details.Ni = New Double(details.NumGroups) {}
        details.Nc = New Double(details.NumGroups) {}
        Dim calc As MCcntlPropDetailType = CType(details.Clone(), MCcntlPropDetailType)

        ' Nsearch chooses how one trial value is spread across the groups. Cases 0, 2 and 4 vary
        ' NBase, case 1 varies a shared size for every group after the first, and cases 3 and 4
        ' bracket each group on its own.
        Select Case calc.Nsearch

            Case 0

                ' sampleSize is ByRef here and is also passed to every UpdateBoundsFromParms call,
                ' so the caller sees any change either one makes.
                FormLauncher.ClampSampleSize(sampleSize)
                ' Case 0 overwrites every allocation ratio on calc with 1. ARatio is not
                ' reallocated later, so these 1s are what gets copied back to details.
                For x As Integer = 1 To calc.NumGroups Step 1
                    calc.ARatio(x) = 1
                Next x
                calc.PowerCalc = New Double(calc.NumGroups) {}
                calc.InputPower = 0
                Dim parms As MALoopParmsType
                parms.InitDefaults()
                ' CInt(True) is -1, so the Or in the Loop Until is nonzero, and the loop stops,
                ' when the bounds meet or when Finish is set.
                Do
                    ' AdvanceTier uses the bracket state in parms to write the next trial into
                    ' calc.NBase, and the power computed next is for that trial.
                    AdvanceTier(parms.iter, parms.Lower, parms.Upper, calc.NBase)
                    ComputeBonferroniGroupPower(props, calc)
                    ' Group 1 is left out of the minimum, so MinPower is the weakest power among
                    ' groups 2 and up.
                    FindMinimumPower(calc.PowerCalc, calc.NumGroups, parms.MinPower)
                    parms.ParmDbl = calc.NBase
                    PowerSearchStep.UpdateBoundsFromParms(calc.Power, parms, sampleSize, panel)
                Loop Until (CInt(parms.Lower = parms.Upper) Or parms.Finish)

            ' Group 1 is held at NBase while dbl, the searched value, becomes Ni for every other
            ' group. For example, NBase 100, dbl 40 and 3 groups give N = 100 + 40 + 40 = 180.
            Case 1
                FormLauncher.ClampSampleSize(sampleSize)
                calc.PowerCalc = New Double(calc.NumGroups) {}
                calc.InputPower = -1
                Dim parms As MALoopParmsType
                parms.InitDefaults()
                ' dbl starts at 0 for each search, and after that only AdvanceTier sets it.
                Dim dbl As Double = 0.0
                Do
                    AdvanceTier(parms.iter, parms.Lower, parms.Upper, dbl)
                    For l As Integer = 1 To calc.NumGroups Step 1
                        If l = 1 Then
                            calc.Nc(1) = calc.NBase
                            calc.Ni(1) = calc.NBase
                            calc.N = calc.NBase
                        Else
                            calc.Nc(l) = calc.NBase
                            calc.Ni(l) = dbl
                            calc.N = calc.N + calc.Ni(l)
                        End If
                    Next l
                    ComputeBonferroniGroupPower(props, calc)
                    FindMinimumPower(calc.PowerCalc, calc.NumGroups, parms.MinPower)
                    ' ParmDbl records the trial that produced MinPower, which is dbl here rather
                    ' than NBase.
                    parms.ParmDbl = dbl
                    PowerSearchStep.UpdateBoundsFromParms(calc.Power, parms, sampleSize, panel)
                Loop Until (CInt(parms.Lower = parms.Upper) Or parms.Finish)

            ' Each group's size is NBase scaled by its own ratio, and the absolute value keeps a
            ' negative ratio from giving a negative size. For example, NBase 50 with ratios 1, 2
            ' and 0.5 gives Ni of 50, 100 and 25, so N = 175.
            Case 2
                FormLauncher.ClampSampleSize(sampleSize)
                calc.PowerCalc = New Double(calc.NumGroups) {}
                calc.InputPower = 1
                Dim parms As MALoopParmsType
                parms.InitDefaults()
                Do
                    AdvanceTier(parms.iter, parms.Lower, parms.Upper, calc.NBase)
                    ' N is rebuilt from zero on every trial so that it is exactly the sum of the
                    ' Ni values just set.
                    calc.N = 0.0
                    For m As Integer = 1 To calc.NumGroups Step 1
                        ' Every group's Nc copies group 1's Nc, which this case never assigns.
                        calc.Nc(m) = calc.Nc(1)
                        calc.Ni(m) = MathHelper.AbsValue(calc.NBase * calc.ARatio(m))
                        calc.N = calc.N + calc.Ni(m)

                    Next m
                    ComputeBonferroniGroupPower(props, calc)
                    FindMinimumPower(calc.PowerCalc, calc.NumGroups, parms.MinPower)
                    parms.ParmDbl = calc.NBase
                    PowerSearchStep.UpdateBoundsFromParms(calc.Power, parms, sampleSize, panel)
                Loop Until (CInt(parms.Lower = parms.Upper) Or parms.Finish)

            ' Each group from 2 up is bracketed one at a time with its own MALoopParmsType entry,
            ' so it keeps its own iteration history and Finish flag.
            Case 3
                FormLauncher.ClampSampleSize(sampleSize)
                calc.PowerCalc = New Double(calc.NumGroups) {}
                calc.InputPower = -1
                ' set up array of Looping parameters so we don't lose iteration history
                ' when we bracket successive groups
                Dim dblp() As MALoopParmsType = New MALoopParmsType(calc.NumGroups) {}
                For i5 As Integer = 1 To calc.NumGroups Step 1
                    dblp(i5).InitDefaults()
                Next i5

                ' initialize
                calc.PowerCalc = New Double(calc.NumGroups) {}
                For j5 As Integer = 2 To calc.NumGroups Step 1
                    ' bracket solutions for each group using saved parameters.
                    Do
                        ' N is set back to NBase only while group 2 is being bracketed. For later
                        ' groups, each trial adds onto the value N already holds.
                        If j5 = 2 Then
                            calc.Nc(1) = calc.NBase
                            calc.Ni(1) = calc.NBase
                            calc.N = calc.NBase
                        End If

                        ' The trial goes into that group's TrialNt rather than NBase, so NBase
                        ' stays fixed throughout this case.
                        AdvanceTier(dblp(j5).iter, dblp(j5).Lower, dblp(j5).Upper, dblp(j5).TrialNt)
                        calc.Nc(j5) = calc.NBase
                        calc.Ni(j5) = dblp(j5).TrialNt
                        calc.N = calc.N + calc.Ni(j5)
                        ' Only group j5's power is computed, and that single value stands in as
                        ' MinPower for its bracket.
                        ComputeGroupPowerForIndex(j5, props, calc)
                        dblp(j5).MinPower = calc.PowerCalc(j5)
                        dblp(j5).ParmDbl = dblp(j5).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(calc.Power, dblp(j5), sampleSize, panel)

                    Loop Until (CInt(dblp(j5).Lower = dblp(j5).Upper) Or dblp(j5).Finish)
                Next j5


                ' The minimum starts at 1.0 and scans groups 2 and up, as FindMinimumPower does,
                ' but over the per-group results of the case 3 loop.
                Dim mincriticalpower As Double = 1.0
                For j6 As Integer = 2 To calc.NumGroups Step 1
                    If calc.PowerCalc(j6) < mincriticalpower Then mincriticalpower = calc.PowerCalc(j6)
                Next j6

            ' Case 4 runs in two phases: first the shared-NBase search with ratios from case 2,
            ' then per-group bracketing like case 3 with the NBase that phase found.
            Case 4
                FormLauncher.ClampSampleSize(sampleSize)
                calc.PowerCalc = New Double(calc.NumGroups) {}
                calc.InputPower = 1
                Dim parms As MALoopParmsType
                parms.InitDefaults()
                Do
                    AdvanceTier(parms.iter, parms.Lower, parms.Upper, calc.NBase)
                    calc.N = 0.0
                    For m As Integer = 1 To calc.NumGroups Step 1
                        calc.Nc(m) = calc.Nc(1)
                        calc.Ni(m) = MathHelper.AbsValue(calc.NBase * calc.ARatio(m))
                        calc.N = calc.N + calc.Ni(m)
                    Next m
                    ComputeBonferroniGroupPower(props, calc)
                    FindMinimumPower(calc.PowerCalc, calc.NumGroups, parms.MinPower)
                    parms.ParmDbl = calc.NBase
                    PowerSearchStep.UpdateBoundsFromParms(calc.Power, parms, sampleSize, panel)
                Loop Until (CInt(parms.Lower = parms.Upper) Or parms.Finish)

                ' cumn takes the NBase that the first phase left on calc.
                Dim cumn As Double = calc.NBase
                FormLauncher.ClampSampleSize(sampleSize)
                ' PowerCalc and the loop parameters are reset so that nothing from the first phase
                ' feeds into the per-group brackets.
                calc.PowerCalc = New Double(calc.NumGroups) {}
                calc.InputPower = -1
                Dim dblp() As MALoopParmsType = New MALoopParmsType(calc.NumGroups) {}
                For i7 As Integer = 1 To calc.NumGroups Step 1
                    dblp(i7).InitDefaults()
                Next i7

                ' initialize
                calc.PowerCalc = New Double(calc.NumGroups) {}
                For j7 As Integer = 2 To calc.NumGroups Step 1
                    ' bracket solutions for each group using saved parameters.
                    Do
                        ' Group 1 is set again on every trial as NBase × ARatio(1), so N always
                        ' equals group 1's size plus the current trial for group j7.
                        calc.Nc(1) = calc.NBase * calc.ARatio(1)
                        calc.Ni(1) = calc.Nc(1)
                        calc.N = calc.Nc(1)
                        AdvanceTier(dblp(j7).iter, dblp(j7).Lower, dblp(j7).Upper, dblp(j7).TrialNt)
                        ' Unlike case 3, the group being bracketed shares group 1's scaled Nc
                        ' instead of the raw NBase.
                        calc.Nc(j7) = calc.Nc(1)
                        calc.Ni(j7) = dblp(j7).TrialNt
                        calc.N = calc.N + calc.Ni(j7)
                        ComputeGroupPowerForIndex(j7, props, calc)
                        dblp(j7).MinPower = calc.PowerCalc(j7)
                        dblp(j7).ParmDbl = dblp(j7).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(calc.Power, dblp(j7), sampleSize, panel)

                    Loop Until (CInt(dblp(j7).Lower = dblp(j7).Upper) Or dblp(j7).Finish)
                Next j7


                ' Takes the lowest per-group power from the second phase, ignoring group 1.
                Dim mincriticalpower As Double = 1.0
                For j6 As Integer = 2 To calc.NumGroups Step 1
                    If calc.PowerCalc(j6) < mincriticalpower Then mincriticalpower = calc.PowerCalc(j6)
                Next j6


        End Select

        ' Slot 0 is empty. Slots 1 to 11 hold display labels read from the string table, one for
        ' each set position.
        Dim labels(11) As String
        labels(0) = ""
        labels(1) = StringTable.GetResourceString(1453580)
        labels(2) = StringTable.GetResourceString(3505)
        labels(3) = StringTable.GetResourceString(3485)
        labels(4) = StringTable.GetResourceString(3465)
        labels(5) = StringTable.GetResourceString(3428)
        labels(6) = StringTable.GetResourceString(264510)
        labels(7) = StringTable.GetResourceString(124839)
        labels(8) = StringTable.GetResourceString(124833)
        labels(9) = StringTable.GetResourceString(276827)
        labels(10) = StringTable.GetResourceString(271094)
        labels(11) = StringTable.GetResourceString(276830)

        ' strlab and labels are the same array, so they are two names for one set of strings.
        Dim strlab() As String = labels
        Dim i4 As Integer = 0

        ' Only P, Gcnt and SetLab are rebuilt. ARatio, Ni, Nc, PowerCalc and N keep the values the
        ' search left.
        calc.P = New Double(calc.NumGroups) {}
        calc.Gcnt = New Integer(calc.NumGroups) {}
        calc.SetLab = New String(calc.NumGroups) {}

        Dim ic As Integer = -1
        ' ic counts sets from 0 and picks label ic + 1. The label array ends at slot 11, so
        ' MaxSets above 15 would run past its end.
        For i8 As Integer = 5 To calc.MaxSets Step 1
            ic = ic + 1
            If calc.NGroups(i8) > 1 Then
                calc.MultipleTreatmentSets = calc.MultipleTreatmentSets + 1
            End If

            For j9 As Integer = 1 To calc.NGroups(i8) Step 1
                i4 = i4 + 1

                calc.P(i4) = calc.PSet(i8)
                calc.SetLab(i4) = strlab(ic + 1)
                ' A set with several groups numbers its groups from 1. For example, label "T" over
                ' 3 groups becomes "T1", "T2" and "T3", while a set with one group keeps "T".
                If calc.NGroups(i8) > 1 Then
                    calc.SetLab(i4) = calc.SetLab(i4) & j9.ToString
                End If
                ' Unlike the first pass, every group now records its set's group count, so Gcnt(3)
                ' in the earlier example becomes 2.
                calc.Gcnt(i4) = calc.NGroups(i8)
            Next j9

        Next i8

        ' Because details is ByRef, the caller gets the searched sizes, powers and rebuilt labels
        ' through this assignment.
        details = CType(calc.Clone(), MCcntlPropDetailType)

    End Sub

    ''' <summary>
    ''' Runs the same expansion, search and relabelling steps as FindSampleSizeForPower, in the same
    ''' order, and writes its result back through details the same way.
    ''' </summary>
    Private Sub FindSampleSizeBySearch(ByRef sampleSize As Double, ByRef props As MCcntlPropType, ByRef details As MCcntlPropDetailType, ByRef panel As PanelFrm)
        details.NumGroups = 0

        ' NumGroups is the total number of groups across sets 5 to MaxSets, and it sets the size
        ' of every per-group array that follows.
        For i As Integer = 5 To details.MaxSets Step 1
            If details.NGroups(i) >= 1 Then
                details.NumGroups = details.NumGroups + details.NGroups(i)
            End If
        Next i

        Dim groupIdx As Integer = 0

        details.P = New Double(details.NumGroups) {}
        details.ARatio = New Double(details.NumGroups) {}
        details.Gcnt = New Integer(details.NumGroups) {}
        details.SetLab = New String(details.NumGroups) {}

        Dim setIdx As Integer = -1
        For j As Integer = 5 To details.MaxSets Step 1
            setIdx = setIdx + 1
            If details.NGroups(j) > 1 Then
                details.MultipleTreatmentSets = details.MultipleTreatmentSets + 1
            End If

            For k As Integer = 1 To details.NGroups(j) Step 1
                groupIdx = groupIdx + 1
                details.P(groupIdx) = details.PSet(j)
                details.ARatio(groupIdx) = details.MultSet(j)
                details.SetLab(groupIdx) = setIdx.ToString()
                ' Gcnt is filled only for the first group of each set at this stage, and it is
                ' filled for every group once the search is done.
                If k = 1 Then details.Gcnt(groupIdx) = details.NGroups(j)
            Next k
        Next j

        details.Ni = New Double(details.NumGroups) {}
        details.Nc = New Double(details.NumGroups) {}
        ' From here on the search changes only calc, and details stays as it is until the final
        ' assignment.
        Dim calc As MCcntlPropDetailType = CType(details.Clone(), MCcntlPropDetailType)

        ' The meaning of each Nsearch value matches the cases in FindSampleSizeForPower.
        Select Case calc.Nsearch

            Case 0

                FormLauncher.ClampSampleSize(sampleSize)
                For x As Integer = 1 To calc.NumGroups Step 1
                    calc.ARatio(x) = 1
                Next x
                calc.PowerCalc = New Double(calc.NumGroups) {}
                calc.InputPower = 0
                Dim parms As MALoopParmsType
                parms.InitDefaults()
                Do
                    AdvanceTier(parms.iter, parms.Lower, parms.Upper, calc.NBase)
                    ComputeBonferroniGroupPower(props, calc)
                    FindMinimumPower(calc.PowerCalc, calc.NumGroups, parms.MinPower)
                    parms.ParmDbl = calc.NBase
                    PowerSearchStep.UpdateBoundsFromParms(calc.Power, parms, sampleSize, panel)
                Loop Until (CInt(parms.Lower = parms.Upper) Or parms.Finish)

            Case 1
                FormLauncher.ClampSampleSize(sampleSize)
                calc.PowerCalc = New Double(calc.NumGroups) {}
                calc.InputPower = -1
                Dim parms As MALoopParmsType
                parms.InitDefaults()
                Dim dbl As Double = 0.0
                Do
                    ' AdvanceTier writes the shared size for the non-first groups into dbl, while
                    ' NBase is left untouched.
                    AdvanceTier(parms.iter, parms.Lower, parms.Upper, dbl)
                    For l As Integer = 1 To calc.NumGroups Step 1
                        If l = 1 Then
                            calc.Nc(1) = calc.NBase
                            calc.Ni(1) = calc.NBase
                            calc.N = calc.NBase
                        Else
                            calc.Nc(l) = calc.NBase
                            calc.Ni(l) = dbl
                            calc.N = calc.N + calc.Ni(l)
                        End If
                    Next l
                    ComputeBonferroniGroupPower(props, calc)
                    FindMinimumPower(calc.PowerCalc, calc.NumGroups, parms.MinPower)
                    parms.ParmDbl = dbl
                    PowerSearchStep.UpdateBoundsFromParms(calc.Power, parms, sampleSize, panel)
                Loop Until (CInt(parms.Lower = parms.Upper) Or parms.Finish)

            Case 2
                FormLauncher.ClampSampleSize(sampleSize)
                calc.PowerCalc = New Double(calc.NumGroups) {}
                calc.InputPower = 1
                Dim parms As MALoopParmsType
                parms.InitDefaults()
                Do
                    AdvanceTier(parms.iter, parms.Lower, parms.Upper, calc.NBase)
                    ' N is cleared so that the loop below leaves it equal to the sum of this
                    ' trial's Ni values.
                    calc.N = 0.0
                    For m As Integer = 1 To calc.NumGroups Step 1
                        calc.Nc(m) = calc.Nc(1)
                        calc.Ni(m) = MathHelper.AbsValue(calc.NBase * calc.ARatio(m))
                        calc.N = calc.N + calc.Ni(m)

                    Next m
                    ComputeBonferroniGroupPower(props, calc)
                    FindMinimumPower(calc.PowerCalc, calc.NumGroups, parms.MinPower)
                    parms.ParmDbl = calc.NBase
                    PowerSearchStep.UpdateBoundsFromParms(calc.Power, parms, sampleSize, panel)
                Loop Until (CInt(parms.Lower = parms.Upper) Or parms.Finish)

            Case 3
                FormLauncher.ClampSampleSize(sampleSize)
                calc.PowerCalc = New Double(calc.NumGroups) {}
                calc.InputPower = -1
                ' set up array of Looping parameters so we don't lose iteration history
                ' when we bracket successive groups
                Dim dblp() As MALoopParmsType = New MALoopParmsType(calc.NumGroups) {}
                For i5 As Integer = 1 To calc.NumGroups Step 1
                    dblp(i5).InitDefaults()
                Next i5

                ' initialize
                calc.PowerCalc = New Double(calc.NumGroups) {}
                ' Group 1 is not bracketed. Groups 2 and up each converge in turn before the next
                ' group starts.
                For j5 As Integer = 2 To calc.NumGroups Step 1
                    ' bracket solutions for each group using saved parameters.
                    Do
                        If j5 = 2 Then
                            calc.Nc(1) = calc.NBase
                            calc.Ni(1) = calc.NBase
                            calc.N = calc.NBase
                        End If

                        AdvanceTier(dblp(j5).iter, dblp(j5).Lower, dblp(j5).Upper, dblp(j5).TrialNt)
                        calc.Nc(j5) = calc.NBase
                        calc.Ni(j5) = dblp(j5).TrialNt
                        calc.N = calc.N + calc.Ni(j5)
                        ComputeGroupPowerForIndex(j5, props, calc)
                        ' The single group's power is placed in MinPower so that
                        ' UpdateBoundsFromParms judges this bracket on that group alone.
                        dblp(j5).MinPower = calc.PowerCalc(j5)
                        dblp(j5).ParmDbl = dblp(j5).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(calc.Power, dblp(j5), sampleSize, panel)

                    Loop Until (CInt(dblp(j5).Lower = dblp(j5).Upper) Or dblp(j5).Finish)
                Next j5


                Dim mincriticalpower As Double = 1.0
                For j6 As Integer = 2 To calc.NumGroups Step 1
                    If calc.PowerCalc(j6) < mincriticalpower Then mincriticalpower = calc.PowerCalc(j6)
                Next j6

            Case 4
                FormLauncher.ClampSampleSize(sampleSize)
                calc.PowerCalc = New Double(calc.NumGroups) {}
                calc.InputPower = 1
                Dim parms As MALoopParmsType
                parms.InitDefaults()
                Do
                    AdvanceTier(parms.iter, parms.Lower, parms.Upper, calc.NBase)
                    calc.N = 0.0
                    For m As Integer = 1 To calc.NumGroups Step 1
                        calc.Nc(m) = calc.Nc(1)
                        calc.Ni(m) = MathHelper.AbsValue(calc.NBase * calc.ARatio(m))
                        calc.N = calc.N + calc.Ni(m)
                    Next m
                    ComputeBonferroniGroupPower(props, calc)
                    FindMinimumPower(calc.PowerCalc, calc.NumGroups, parms.MinPower)
                    parms.ParmDbl = calc.NBase
                    PowerSearchStep.UpdateBoundsFromParms(calc.Power, parms, sampleSize, panel)
                Loop Until (CInt(parms.Lower = parms.Upper) Or parms.Finish)

                ' The per-group phase starts from the NBase that the shared search settled on.
                Dim cumn As Double = calc.NBase
                FormLauncher.ClampSampleSize(sampleSize)
                calc.PowerCalc = New Double(calc.NumGroups) {}
                calc.InputPower = -1
                Dim dblp() As MALoopParmsType = New MALoopParmsType(calc.NumGroups) {}
                For i7 As Integer = 1 To calc.NumGroups Step 1
                    dblp(i7).InitDefaults()
                Next i7

                ' initialize
                calc.PowerCalc = New Double(calc.NumGroups) {}
                For j7 As Integer = 2 To calc.NumGroups Step 1
                    ' bracket solutions for each group using saved parameters.
                    Do
                        ' Group 1's size is rebuilt on each trial, so N never carries over between
                        ' trials or groups.
                        calc.Nc(1) = calc.NBase * calc.ARatio(1)
                        calc.Ni(1) = calc.Nc(1)
                        calc.N = calc.Nc(1)
                        AdvanceTier(dblp(j7).iter, dblp(j7).Lower, dblp(j7).Upper, dblp(j7).TrialNt)
                        calc.Nc(j7) = calc.Nc(1)
                        calc.Ni(j7) = dblp(j7).TrialNt
                        calc.N = calc.N + calc.Ni(j7)
                        ComputeGroupPowerForIndex(j7, props, calc)
                        dblp(j7).MinPower = calc.PowerCalc(j7)
                        dblp(j7).ParmDbl = dblp(j7).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(calc.Power, dblp(j7), sampleSize, panel)

                    Loop Until (CInt(dblp(j7).Lower = dblp(j7).Upper) Or dblp(j7).Finish)
                Next j7


                Dim mincriticalpower As Double = 1.0
                For j6 As Integer = 2 To calc.NumGroups Step 1
                    If calc.PowerCalc(j6) < mincriticalpower Then mincriticalpower = calc.PowerCalc(j6)
                Next j6


        End Select

        ' The labels are indexed by set position plus one, and slot 0 is left empty.
        Dim labels(11) As String
        labels(0) = ""
        labels(1) = StringTable.GetResourceString(1453580)
        labels(2) = StringTable.GetResourceString(3505)
        labels(3) = StringTable.GetResourceString(3485)
        labels(4) = StringTable.GetResourceString(3465)
        labels(5) = StringTable.GetResourceString(3428)
        labels(6) = StringTable.GetResourceString(264510)
        labels(7) = StringTable.GetResourceString(124839)
        labels(8) = StringTable.GetResourceString(124833)
        labels(9) = StringTable.GetResourceString(276827)
        labels(10) = StringTable.GetResourceString(271094)
        labels(11) = StringTable.GetResourceString(276830)

        Dim strlab() As String = labels
        Dim i4 As Integer = 0

        calc.P = New Double(calc.NumGroups) {}
        calc.Gcnt = New Integer(calc.NumGroups) {}
        calc.SetLab = New String(calc.NumGroups) {}

        Dim ic As Integer = -1
        ' Label, P and Gcnt are assigned set by set in the same order as the first expansion, so
        ' each group index refers to the same group in both passes.
        For i8 As Integer = 5 To calc.MaxSets Step 1
            ic = ic + 1
            If calc.NGroups(i8) > 1 Then
                calc.MultipleTreatmentSets = calc.MultipleTreatmentSets + 1
            End If

            For j9 As Integer = 1 To calc.NGroups(i8) Step 1
                i4 = i4 + 1

                calc.P(i4) = calc.PSet(i8)
                calc.SetLab(i4) = strlab(ic + 1)
                If calc.NGroups(i8) > 1 Then
                    calc.SetLab(i4) = calc.SetLab(i4) & j9.ToString
                End If
                calc.Gcnt(i4) = calc.NGroups(i8)
            Next j9

        Next i8

        ' Copying calc back hands the caller its searched values, including ratios overwritten in
        ' case 0.
        details = CType(calc.Clone(), MCcntlPropDetailType)

    End Sub

    ''' <summary>
    ''' Gives the smallest power among groups 2 to count. Group 1 is skipped, and if count is below
    ''' 2 the result is 1.0.
    ''' </summary>
    Private Sub FindMinimumPower(ByRef powers() As Double, ByRef count As Integer, ByRef minPower As Double)

        ' Starting at 1.0 means a power above 1 can never become the minimum.
        minPower = 1.0
        ' For example, powers 0.95, 0.82 and 0.77 for groups 1 to 3 with count 3 give 0.77, and
        ' group 1's 0.95 is never looked at.
        For i As Integer = 2 To count Step 1
            If powers(i) < minPower Then minPower = powers(i)
        Next i

    End Sub

End Module
