' Finds the sample sizes that reach a target power for a set of treatment groups described by a
' details record, using one of five search modes selected by Nsearch. Each method first flattens
' the per-set counts in NGroups(5..MaxSets) into per-group arrays, then does every search on a
' clone of the record. Each search repeats one cycle: NextTrialValue gives a candidate,
' ComputeTrialPower or ComputeTrialPowerForGroup fills PowerCalc, the weakest power is found, and
' PowerSearchStep.UpdateBoundsFromParms moves the bounds until Lower meets Upper or Finish is set.
' The finished clone gets display labels and is copied back into details;
' FindRequiredSampleSizeRepeat repeats the first method step for step.
Partial Module PowerCalculator8


    ''' <summary>
    ''' All four arguments are ByRef, and details is replaced as a whole at the end, so the caller's
    ''' record holds the search result afterwards.
    ''' </summary>
    Private Sub FindRequiredSampleSize(ByRef searchLimit As Double, ByRef props As WinRatioTypes.MCcntlPropType,
                                       ByRef details As WinRatioTypes.MCcntlPropDetailType, ByRef panel As Pass2023.PanelFrm)
        ' Counts the groups over sets 5 to MaxSets; sets with zero or negative NGroups add
        ' nothing, e.g. NGroups(5)=2, NGroups(6)=0, NGroups(7)=1 gives NumGroups=3.
        details.NumGroups = 0
        For j = 5 To details.MaxSets
            If details.NGroups(j) >= 1 Then
                details.NumGroups = details.NumGroups + details.NGroups(j)
            End If
        Next j

        Dim t = 0
        ' ReDim without Preserve clears these arrays to zero or Nothing; groups use indices
        ' 1..NumGroups and index 0 stays unused.
        ReDim details.P(details.NumGroups)
        ReDim details.ARatio(details.NumGroups)
        ReDim details.Gcnt(details.NumGroups)
        ReDim details.SetLab(details.NumGroups)
        ' The set index goes up for empty sets too, so in the example above set 7 gets SetLab "2",
        ' not "1".
        Dim setcount = -1
        For j = 5 To details.MaxSets
            setcount = setcount + 1
            If details.NGroups(j) > 1 Then
                details.MultipleTreatmentSets = details.MultipleTreatmentSets + 1
            End If
            ' Copies each set's PSet and MultSet to every group in it, so groups in one set share
            ' probability and allocation ratio.
            For g = 1 To details.NGroups(j)
                t = t + 1
                details.P(t) = details.PSet(j)
                details.ARatio(t) = details.MultSet(j)
                details.SetLab(t) = setcount.ToString
                ' Only a set's first group gets its group count here; the other groups keep the
                ' zero left by ReDim until the labelling pass fills them all.
                If g = 1 Then
                    details.Gcnt(t) = details.NGroups(j)
                End If
            Next g
        Next j
        ReDim details.Ni(details.NumGroups)
        ReDim details.Nc(details.NumGroups)
        ' The search works on this copy and touches details only through the Clone at the end.
        Dim temp = CType(details.Clone(), WinRatioTypes.MCcntlPropDetailType)
        With temp
            ' Nsearch picks the search mode; a value outside 0 to 4 skips every search but still
            ' relabels and copies the record back.
            Select Case .Nsearch
                Case 0
                    ' Every mode passes searchLimit through ClampSampleSize before searching and
                    ' later hands it to each bound update.
                    FormLauncher.ClampSampleSize(searchLimit)
                    ' Mode 0 forces every ratio to 1, so all groups are weighted equally and only
                    ' NBase is searched.
                    For kk = 1 To .NumGroups
                        .ARatio(kk) = 1.0
                    Next
                    ReDim .PowerCalc(.NumGroups)
                    .InputPower = 0
                    Dim tempAL As New WinRatioTypes.MALoopParmsType
                    tempAL.InitDefaults()
                    ' NBase is the candidate given to NextTrialValue, and the same value is stored
                    ' in ParmDbl so the bound update can compare it with the reached power.
                    Do
                        NextTrialValue(tempAL.iter, tempAL.Lower, tempAL.Upper, .NBase)
                        ComputeTrialPower(props, temp)
                        FindMinimumPower(.PowerCalc, .NumGroups, tempAL.MinPower)
                        tempAL.ParmDbl = .NBase
                        PowerSearchStep.UpdateBoundsFromParms(.Power, tempAL, searchLimit, panel)
                    Loop Until tempAL.Lower = tempAL.Upper Or tempAL.Finish

                ' Mode 1 keeps group 1 at NBase and searches one common size for every other
                ' group.
                Case 1
                    FormLauncher.ClampSampleSize(searchLimit)
                    ReDim .PowerCalc(.NumGroups)
                    .InputPower = -1
                    Dim tempN As New WinRatioTypes.MALoopParmsType
                    tempN.InitDefaults()
                    Dim SampleSize As Double = 0
                    Do
                        NextTrialValue(tempN.iter, tempN.Lower, tempN.Upper, SampleSize)
                        ' The total N is rebuilt on each pass; for NBase 100, three groups and a
                        ' trial of 150 it is 100+150+150=400.
                        For kk = 1 To .NumGroups
                            If kk = 1 Then
                                .Nc(1) = .NBase
                                .Ni(1) = .NBase
                                .N = .NBase
                            Else
                                .Nc(kk) = .NBase
                                .Ni(kk) = SampleSize
                                .N = .N + .Ni(kk)
                            End If
                        Next
                        ComputeTrialPower(props, temp)
                        FindMinimumPower(.PowerCalc, .NumGroups, tempN.MinPower)
                        tempN.ParmDbl = SampleSize
                        PowerSearchStep.UpdateBoundsFromParms(.Power, tempN, searchLimit, panel)
                    Loop Until tempN.Lower = tempN.Upper Or tempN.Finish

                ' Mode 2 searches NBase and sizes each group as NBase times its allocation ratio.
                Case 2
                    FormLauncher.ClampSampleSize(searchLimit)
                    ReDim .PowerCalc(.NumGroups)
                    .InputPower = 1
                    Dim tempNP As New WinRatioTypes.MALoopParmsType
                    tempNP.InitDefaults()
                    Do
                        NextTrialValue(tempNP.iter, tempNP.Lower, tempNP.Upper, .NBase)
                        ' Resetting N before the sum stops totals from earlier passes carrying
                        ' over.
                        .N = 0.0
                        For kk = 1 To .NumGroups
                            .Nc(kk) = .Nc(1)
                            ' For NBase 50 and ratios 1 and 2 this gives Ni 50 and 100 and N=150;
                            ' AbsValue keeps a negative ratio from giving a negative size.
                            .Ni(kk) = MathHelper.AbsValue(.NBase * .ARatio(kk))
                            .N = .N + .Ni(kk)
                        Next
                        ComputeTrialPower(props, temp)
                        FindMinimumPower(.PowerCalc, .NumGroups, tempNP.MinPower)
                        tempNP.ParmDbl = .NBase
                        PowerSearchStep.UpdateBoundsFromParms(.Power, tempNP, searchLimit, panel)
                    Loop Until tempNP.Lower = tempNP.Upper Or tempNP.Finish

                ' Mode 3 runs a separate search for each group from 2 upward, each with its own
                ' loop parameters in tempNi, while group 1 stays at NBase.
                Case 3
                    FormLauncher.ClampSampleSize(searchLimit)
                    ReDim .PowerCalc(.NumGroups)
                    .InputPower = -1
                    Dim tempNi(.NumGroups) As WinRatioTypes.MALoopParmsType
                    For kk = 1 To .NumGroups
                        tempNi(kk).InitDefaults()
                    Next
                    ReDim .PowerCalc(.NumGroups)
                    For kk = 2 To .NumGroups
                        Do
                            ' Group 1 and the starting N are set only while group 2 is being
                            ' searched.
                            If kk = 2 Then
                                .Nc(1) = .NBase
                                .Ni(1) = .NBase
                                .N = .NBase
                            End If
                            ' Each group's candidate goes into its own TrialNt, so searches for
                            ' different groups do not share bounds or counters.
                            NextTrialValue(tempNi(kk).iter, tempNi(kk).Lower, tempNi(kk).Upper, tempNi(kk).TrialNt)
                            .Nc(kk) = .NBase
                            .Ni(kk) = tempNi(kk).TrialNt
                            .N = .N + .Ni(kk)
                            ' Only group kk's power is computed, and that one value, not the
                            ' minimum over all groups, drives the bound update for this group.
                            ComputeTrialPowerForGroup(kk, props, temp)
                            tempNi(kk).MinPower = .PowerCalc(kk)
                            tempNi(kk).ParmDbl = tempNi(kk).TrialNt
                            PowerSearchStep.UpdateBoundsFromParms(.Power, tempNi(kk), searchLimit, panel)
                        Loop Until tempNi(kk).Lower = tempNi(kk).Upper Or tempNi(kk).Finish
                    Next
                    ' Takes the smallest power over groups 2..NumGroups, starting from 1.0, so
                    ' with fewer than two groups it stays 1.0.
                    Dim MinPwr = 1.0
                    For kk = 2 To .NumGroups
                        If .PowerCalc(kk) < MinPwr Then
                            MinPwr = .PowerCalc(kk)
                        End If
                    Next

                ' Mode 4 works in two phases: first a ratio-based search of NBase as in mode 2,
                ' then a per-group search built on that NBase.
                Case 4
                    FormLauncher.ClampSampleSize(searchLimit)
                    ReDim .PowerCalc(.NumGroups)
                    .InputPower = 1
                    Dim tempNR As New WinRatioTypes.MALoopParmsType
                    tempNR.InitDefaults()
                    Do
                        NextTrialValue(tempNR.iter, tempNR.Lower, tempNR.Upper, .NBase)
                        .N = 0.0
                        For kk = 1 To .NumGroups
                            .Nc(kk) = .Nc(1)
                            .Ni(kk) = MathHelper.AbsValue(.NBase * .ARatio(kk))
                            .N = .N + .Ni(kk)
                        Next
                        ComputeTrialPower(props, temp)
                        FindMinimumPower(.PowerCalc, .NumGroups, tempNR.MinPower)
                        tempNR.ParmDbl = .NBase
                        PowerSearchStep.UpdateBoundsFromParms(.Power, tempNR, searchLimit, panel)
                    Loop Until tempNR.Lower = tempNR.Upper Or tempNR.Finish

                    Dim tempR As Double = .NBase
                    FormLauncher.ClampSampleSize(searchLimit)
                    ReDim .PowerCalc(.NumGroups)
                    .InputPower = -1
                    Dim tempNi(.NumGroups) As WinRatioTypes.MALoopParmsType
                    For kk = 1 To .NumGroups
                        tempNi(kk).InitDefaults()
                    Next
                    ReDim .PowerCalc(.NumGroups)
                    ' Phase two searches each group from 2 upward alone, with group 1 fixed at the
                    ' NBase found in phase one.
                    For kk = 2 To .NumGroups
                        Do
                            ' Group 1 and N are reset at the start of every pass, so N counts only
                            ' group 1 and the current group; for NBase 80 and ARatio(1)=1.5,
                            ' Nc(1)=Ni(1)=120, and a trial of 90 gives N=210.
                            .Nc(1) = .NBase * .ARatio(1)
                            .Ni(1) = .Nc(1)
                            .N = .Nc(1)
                            NextTrialValue(tempNi(kk).iter, tempNi(kk).Lower, tempNi(kk).Upper, tempNi(kk).TrialNt)
                            .Nc(kk) = .Nc(1)
                            .Ni(kk) = tempNi(kk).TrialNt
                            .N = .N + .Ni(kk)
                            ' As in mode 3, this group's own power is the one handed to the bound
                            ' update.
                            ComputeTrialPowerForGroup(kk, props, temp)
                            tempNi(kk).MinPower = .PowerCalc(kk)
                            tempNi(kk).ParmDbl = tempNi(kk).TrialNt
                            PowerSearchStep.UpdateBoundsFromParms(.Power, tempNi(kk), searchLimit, panel)
                        Loop Until tempNi(kk).Lower = tempNi(kk).Upper Or tempNi(kk).Finish
                    Next
                    Dim MinPwr = 1.0
                    For kk = 2 To .NumGroups
                        If .PowerCalc(kk) < MinPwr Then
                            MinPwr = .PowerCalc(kk)
                        End If
                    Next
            End Select

            ' Entry 0 is never used because lookups use Setcount+1, which starts at 1; with twelve
            ' entries, MaxSets up to 15 stays in range.
            Dim SetLabels As String() = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
            'Set up to display redefiend sets
            Dim grcntr As Integer = 0
            ' Only P, Gcnt and SetLab are rebuilt; ARatio, Ni, Nc and PowerCalc keep the values
            ' the search left in them.
            ReDim .P(.NumGroups)
            ReDim .Gcnt(.NumGroups)
            ReDim .SetLab(.NumGroups)
            ' Reuses the same local set counter as the flattening pass, reset so set 5 maps to
            ' label entry 1.
            Setcount = -1
            For j = 5 To .MaxSets
                Setcount = Setcount + 1
                If .NGroups(j) > 1 Then
                    .MultipleTreatmentSets = .MultipleTreatmentSets + 1
                End If
                For g = 1 To .NGroups(j)
                    grcntr = grcntr + 1
                    .P(grcntr) = .PSet(j)
                    ' SetLab switches from the numeric set index written earlier to display text
                    ' from the string table.
                    .SetLab(grcntr) = SetLabels(Setcount + 1)
                    ' Groups in a set with several groups get their position appended, e.g. the
                    ' label followed by 1, then 2; a set with one group keeps the plain label.
                    If .NGroups(j) > 1 Then
                        .SetLab(grcntr) = .SetLab(grcntr) & g.ToString
                    End If
                    ' Unlike the first pass, every group now gets its set's group count, not only
                    ' the first.
                    .Gcnt(grcntr) = .NGroups(j)
                Next g
            Next j
        End With
        ' A fresh clone replaces the caller's record, so details does not share arrays with temp.
        details = CType(temp.Clone(), WinRatioTypes.MCcntlPropDetailType)
    End Sub

    ''' <summary>
    ''' Has the same signature and performs the same flattening, searches and relabelling as
    ''' FindRequiredSampleSize, so a change to one usually has to be made in the other too.
    ''' </summary>
    Private Sub FindRequiredSampleSizeRepeat(ByRef searchLimit As Double, ByRef props As WinRatioTypes.MCcntlPropType,
                                             ByRef details As WinRatioTypes.MCcntlPropDetailType, ByRef panel As Pass2023.PanelFrm)
        ' Group count is rebuilt from NGroups each call, so a second call starts from the same
        ' per-set counts.
        details.NumGroups = 0
        For j = 5 To details.MaxSets
            If details.NGroups(j) >= 1 Then
                details.NumGroups = details.NumGroups + details.NGroups(j)
            End If
        Next j

        Dim t = 0
        ReDim details.P(details.NumGroups)
        ReDim details.ARatio(details.NumGroups)
        ReDim details.Gcnt(details.NumGroups)
        ReDim details.SetLab(details.NumGroups)
        Dim setcount = -1
        ' Flattens sets into groups exactly as the first method does, copying PSet and MultSet to
        ' every group of a set.
        For j = 5 To details.MaxSets
            setcount = setcount + 1
            If details.NGroups(j) > 1 Then
                details.MultipleTreatmentSets = details.MultipleTreatmentSets + 1
            End If
            For g = 1 To details.NGroups(j)
                t = t + 1
                details.P(t) = details.PSet(j)
                details.ARatio(t) = details.MultSet(j)
                details.SetLab(t) = setcount.ToString
                If g = 1 Then
                    details.Gcnt(t) = details.NGroups(j)
                End If
            Next g
        Next j
        ReDim details.Ni(details.NumGroups)
        ReDim details.Nc(details.NumGroups)
        ' All search steps below write to this clone; the caller's record receives it only at the
        ' end.
        Dim temp = CType(details.Clone(), WinRatioTypes.MCcntlPropDetailType)
        With temp
            ' The same five modes as in FindRequiredSampleSize, keyed on Nsearch.
            Select Case .Nsearch
                Case 0
                    FormLauncher.ClampSampleSize(searchLimit)
                    For kk = 1 To .NumGroups
                        .ARatio(kk) = 1.0
                    Next
                    ReDim .PowerCalc(.NumGroups)
                    .InputPower = 0
                    Dim tempAL As New WinRatioTypes.MALoopParmsType
                    tempAL.InitDefaults()
                    Do
                        NextTrialValue(tempAL.iter, tempAL.Lower, tempAL.Upper, .NBase)
                        ComputeTrialPower(props, temp)
                        FindMinimumPower(.PowerCalc, .NumGroups, tempAL.MinPower)
                        tempAL.ParmDbl = .NBase
                        PowerSearchStep.UpdateBoundsFromParms(.Power, tempAL, searchLimit, panel)
                    Loop Until tempAL.Lower = tempAL.Upper Or tempAL.Finish

                ' Group 1 is held at NBase while one shared size for the other groups is searched.
                Case 1
                    FormLauncher.ClampSampleSize(searchLimit)
                    ReDim .PowerCalc(.NumGroups)
                    .InputPower = -1
                    Dim tempN As New WinRatioTypes.MALoopParmsType
                    tempN.InitDefaults()
                    Dim SampleSize As Double = 0
                    Do
                        NextTrialValue(tempN.iter, tempN.Lower, tempN.Upper, SampleSize)
                        For kk = 1 To .NumGroups
                            If kk = 1 Then
                                .Nc(1) = .NBase
                                .Ni(1) = .NBase
                                .N = .NBase
                            Else
                                .Nc(kk) = .NBase
                                .Ni(kk) = SampleSize
                                .N = .N + .Ni(kk)
                            End If
                        Next
                        ComputeTrialPower(props, temp)
                        FindMinimumPower(.PowerCalc, .NumGroups, tempN.MinPower)
                        tempN.ParmDbl = SampleSize
                        PowerSearchStep.UpdateBoundsFromParms(.Power, tempN, searchLimit, panel)
                    Loop Until tempN.Lower = tempN.Upper Or tempN.Finish

                ' NBase is searched with each group's size tied to it by its ratio.
                Case 2
                    FormLauncher.ClampSampleSize(searchLimit)
                    ReDim .PowerCalc(.NumGroups)
                    .InputPower = 1
                    Dim tempNP As New WinRatioTypes.MALoopParmsType
                    tempNP.InitDefaults()
                    Do
                        NextTrialValue(tempNP.iter, tempNP.Lower, tempNP.Upper, .NBase)
                        .N = 0.0
                        For kk = 1 To .NumGroups
                            .Nc(kk) = .Nc(1)
                            .Ni(kk) = MathHelper.AbsValue(.NBase * .ARatio(kk))
                            .N = .N + .Ni(kk)
                        Next
                        ComputeTrialPower(props, temp)
                        FindMinimumPower(.PowerCalc, .NumGroups, tempNP.MinPower)
                        tempNP.ParmDbl = .NBase
                        PowerSearchStep.UpdateBoundsFromParms(.Power, tempNP, searchLimit, panel)
                    Loop Until tempNP.Lower = tempNP.Upper Or tempNP.Finish

                ' Each group beyond the first gets its own search and its own bounds.
                Case 3
                    FormLauncher.ClampSampleSize(searchLimit)
                    ReDim .PowerCalc(.NumGroups)
                    .InputPower = -1
                    Dim tempNi(.NumGroups) As WinRatioTypes.MALoopParmsType
                    For kk = 1 To .NumGroups
                        tempNi(kk).InitDefaults()
                    Next
                    ReDim .PowerCalc(.NumGroups)
                    For kk = 2 To .NumGroups
                        Do
                            If kk = 2 Then
                                .Nc(1) = .NBase
                                .Ni(1) = .NBase
                                .N = .NBase
                            End If
                            NextTrialValue(tempNi(kk).iter, tempNi(kk).Lower, tempNi(kk).Upper, tempNi(kk).TrialNt)
                            .Nc(kk) = .NBase
                            .Ni(kk) = tempNi(kk).TrialNt
                            .N = .N + .Ni(kk)
                            ComputeTrialPowerForGroup(kk, props, temp)
                            tempNi(kk).MinPower = .PowerCalc(kk)
                            tempNi(kk).ParmDbl = tempNi(kk).TrialNt
                            PowerSearchStep.UpdateBoundsFromParms(.Power, tempNi(kk), searchLimit, panel)
                        Loop Until tempNi(kk).Lower = tempNi(kk).Upper Or tempNi(kk).Finish
                    Next
                    Dim MinPwr = 1.0
                    For kk = 2 To .NumGroups
                        If .PowerCalc(kk) < MinPwr Then
                            MinPwr = .PowerCalc(kk)
                        End If
                    Next

                ' Phase one sets NBase from the ratio-based search; phase two uses it for group 1
                ' while searching each other group alone.
                Case 4
                    FormLauncher.ClampSampleSize(searchLimit)
                    ReDim .PowerCalc(.NumGroups)
                    .InputPower = 1
                    Dim tempNR As New WinRatioTypes.MALoopParmsType
                    tempNR.InitDefaults()
                    Do
                        NextTrialValue(tempNR.iter, tempNR.Lower, tempNR.Upper, .NBase)
                        .N = 0.0
                        For kk = 1 To .NumGroups
                            .Nc(kk) = .Nc(1)
                            .Ni(kk) = MathHelper.AbsValue(.NBase * .ARatio(kk))
                            .N = .N + .Ni(kk)
                        Next
                        ComputeTrialPower(props, temp)
                        FindMinimumPower(.PowerCalc, .NumGroups, tempNR.MinPower)
                        tempNR.ParmDbl = .NBase
                        PowerSearchStep.UpdateBoundsFromParms(.Power, tempNR, searchLimit, panel)
                    Loop Until tempNR.Lower = tempNR.Upper Or tempNR.Finish

                    Dim tempR As Double = .NBase
                    FormLauncher.ClampSampleSize(searchLimit)
                    ReDim .PowerCalc(.NumGroups)
                    .InputPower = -1
                    Dim tempNi(.NumGroups) As WinRatioTypes.MALoopParmsType
                    For kk = 1 To .NumGroups
                        tempNi(kk).InitDefaults()
                    Next
                    ReDim .PowerCalc(.NumGroups)
                    For kk = 2 To .NumGroups
                        Do
                            .Nc(1) = .NBase * .ARatio(1)
                            .Ni(1) = .Nc(1)
                            .N = .Nc(1)
                            NextTrialValue(tempNi(kk).iter, tempNi(kk).Lower, tempNi(kk).Upper, tempNi(kk).TrialNt)
                            .Nc(kk) = .Nc(1)
                            .Ni(kk) = tempNi(kk).TrialNt
                            .N = .N + .Ni(kk)
                            ComputeTrialPowerForGroup(kk, props, temp)
                            tempNi(kk).MinPower = .PowerCalc(kk)
                            tempNi(kk).ParmDbl = tempNi(kk).TrialNt
                            PowerSearchStep.UpdateBoundsFromParms(.Power, tempNi(kk), searchLimit, panel)
                        Loop Until tempNi(kk).Lower = tempNi(kk).Upper Or tempNi(kk).Finish
                    Next
                    Dim MinPwr = 1.0
                    For kk = 2 To .NumGroups
                        If .PowerCalc(kk) < MinPwr Then
                            MinPwr = .PowerCalc(kk)
                        End If
                    Next
            End Select

            ' Display labels are built the same way as in the first method, indexed by set
            ' position plus one.
            Dim SetLabels As String() = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
            'Set up to display redefiend sets
            Dim grcntr As Integer = 0
            ReDim .P(.NumGroups)
            ReDim .Gcnt(.NumGroups)
            ReDim .SetLab(.NumGroups)
            Setcount = -1
            For j = 5 To .MaxSets
                Setcount = Setcount + 1
                If .NGroups(j) > 1 Then
                    .MultipleTreatmentSets = .MultipleTreatmentSets + 1
                End If
                For g = 1 To .NGroups(j)
                    grcntr = grcntr + 1
                    .P(grcntr) = .PSet(j)
                    .SetLab(grcntr) = SetLabels(Setcount + 1)
                    If .NGroups(j) > 1 Then
                        .SetLab(grcntr) = .SetLab(grcntr) & g.ToString
                    End If
                    .Gcnt(grcntr) = .NGroups(j)
                Next g
            Next j
        End With
        ' The searched and relabelled clone becomes the caller's record.
        details = CType(temp.Clone(), WinRatioTypes.MCcntlPropDetailType)
    End Sub

    ''' <summary>
    ''' Returns in minPower the smallest of powers(2..count), starting from 1.0, so a power above
    ''' 1.0 is never chosen and a count below 2 returns 1.0.
    ''' </summary>
    Private Sub FindMinimumPower(ByRef powers() As Double, ByRef count As Integer, ByRef minPower As Double)
        minPower = 1.0
        ' Index 1 is skipped, so group 1's power never sets the minimum; for powers(2)=0.85 and
        ' powers(3)=0.78 the result is 0.78.
        For j = 2 To count
            If powers(j) < minPower Then minPower = powers(j)
        Next
    End Sub

End Module
