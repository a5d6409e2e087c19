' Searches for the group sample sizes that reach a target power, then relabels the groups for
' display. Each search routine expands the per-set counts NGroups(5..MaxSets) into 1-based
' per-group arrays and works on a clone. Mode Nsearch then picks the search: one shared trial for
' all groups (cases 0 and 2), one size for arms 2 onward against a fixed group 1 (case 1), a
' separate pairwise search per arm (case 3), or a shared search followed by per-arm searches (case
' 4). Every search loop runs in the same order: AdvanceStep is handed the trial variable with the
' loop's counter and bounds, power is computed, and the weakest power goes to the loop record.
' PowerSearchStep.UpdateBoundsFromParms is called until the bounds meet or Finish is set, and the
' clone is copied back into mpa only at the very end.
Imports GroupSequential.WinRatioTypes

Partial Module PowerCalculator23

    ''' <summary>
    ''' Derives group arrays from the set table, runs the search chosen by Nsearch on a clone, and
    ''' writes the clone back to mpa; SSTDev goes to ClampSampleSize and UpdateBoundsFromParms, and
    ''' frm only to the latter.
    ''' </summary>
    Private Sub SearchSampleSize(ByRef SSTDev As Double,
                                 ByRef msa As MCcntlPropType,
                                 ByRef mpa As MCcntlPropDetailType,
                                 ByRef frm As Pass2023.PanelFrm)

        ' NumGroups is the total of the group counts from index 5 to MaxSets; sets with a count
        ' below 1 add nothing, e.g. counts 2, 0 and 1 give 3.
        mpa.NumGroups = 0
        For i = 5 To mpa.MaxSets
            If mpa.NGroups(i) >= 1 Then
                mpa.NumGroups = mpa.NumGroups + mpa.NGroups(i)
            End If
        Next i

        ' k walks the flattened 1-based group index, so element 0 of each array sized below is
        ' never filled.
        Dim k As Integer = 0
        ' ReDim without Preserve discards old contents, so every entry up to NumGroups is rebuilt
        ' by the loop that follows.
        ReDim mpa.P(mpa.NumGroups)
        ReDim mpa.ARatio(mpa.NumGroups)
        ReDim mpa.Gcnt(mpa.NumGroups)
        ReDim mpa.SetLab(mpa.NumGroups)
        ' LabNum starts at -1 so the set at index 5 is labelled 0, index 6 is labelled 1, and so
        ' on.
        Dim LabNum As Integer = -1

        For i = 5 To mpa.MaxSets
            LabNum = LabNum + 1
            ' MultipleTreatmentSets is increased, not reset, once for each set holding more than
            ' one group.
            If mpa.NGroups(i) > 1 Then mpa.MultipleTreatmentSets = mpa.MultipleTreatmentSets + 1
            For j = 1 To mpa.NGroups(i)
                k = k + 1
                mpa.P(k) = mpa.PSet(i)
                mpa.ARatio(k) = mpa.MultSet(i)
                mpa.SetLab(k) = LabNum.ToString()
                ' Only the first group of a set records the set's group count; e.g. a set of 3
                ' groups at k = 4..6 gives Gcnt 3 and then the ReDim default twice.
                If j = 1 Then mpa.Gcnt(k) = mpa.NGroups(i)
            Next j
        Next i

        ' Ni and Nc are sized only once NumGroups is final, so every search case can index them
        ' 1..NumGroups.
        ReDim mpa.Ni(mpa.NumGroups)
        ReDim mpa.Nc(mpa.NumGroups)

        ' All searching happens on mp2; mpa is overwritten from it only after the labels are
        ' rebuilt.
        Dim mp2 As MCcntlPropDetailType = mpa.Clone

        Select Case mp2.Nsearch  '0 = total sample size, 1=ni, 2=total sample size, 3 = ni, 4 = total sample size
            Case 0  '==========================================================================================================
                ' Each case passes SSTDev to FormLauncher.ClampSampleSize before its first trial.
                Call FormLauncher.ClampSampleSize(SSTDev)
                ' Case 0 forces every allocation ratio to 1 whatever MultSet held; these ratios
                ' reach mpa at the end because the relabel pass does not rebuild ARatio.
                For i = 1 To mp2.NumGroups
                    mp2.ARatio(i) = 1
                Next i
                ReDim mp2.PowerCalc(mp2.NumGroups)
                ' InputPower is 0 here, +1 in case 2 and case 4's first phase, and -1 wherever arm
                ' sizes are searched apart from NBase.
                mp2.InputPower = 0
                Dim parms As New MALoopParmsType()
                parms.InitDefaults()

                ' Only NBase is handed to AdvanceStep in this loop; Nc, Ni and N are not
                ' reassigned between trials.
                Do
                    Call AdvanceStep(parms.iter, parms.Lower, parms.Upper, mp2.NBase)
                    Call ComputeTreatmentPower(msa, mp2)
                    ' MinPower becomes the weakest power among groups 2..NumGroups, so the
                    ' worst-powered arm drives the search.
                    Call FindMinimumPower(mp2.PowerCalc, mp2.NumGroups, parms.MinPower)

                    parms.ParmDbl = mp2.NBase
                    ' ParmDbl carries the trial just tested, and UpdateBoundsFromParms receives it
                    ' with MinPower and the target mp2.Power; the Do ends when Lower equals Upper
                    ' or Finish is set.
                    Call PowerSearchStep.UpdateBoundsFromParms(mp2.Power, parms, SSTDev, frm)
                Loop Until (parms.Lower = parms.Upper) Or parms.Finish

            Case 1 '=====================================================================================================
                Call FormLauncher.ClampSampleSize(SSTDev)
                ReDim mp2.PowerCalc(mp2.NumGroups)
                mp2.InputPower = -1
                Dim parms As New MALoopParmsType()
                parms.InitDefaults()
                ' tmpNi is the single size searched for every arm after the first, while group 1
                ' stays at NBase.
                Dim tmpNi As Double = 0.0
                Do
                    Call AdvanceStep(parms.iter, parms.Lower, parms.Upper, tmpNi)
                    ' N is rebuilt on each pass: NumGroups 3, NBase 40 and tmpNi 25 give Nc = 40
                    ' for all groups, Ni = 40, 25, 25 and N = 90.
                    For i = 1 To mp2.NumGroups
                        If (i = 1) Then
                            mp2.Nc(1) = mp2.NBase
                            mp2.Ni(1) = mp2.NBase
                            mp2.N = mp2.NBase
                        Else
                            mp2.Nc(i) = mp2.NBase
                            mp2.Ni(i) = tmpNi
                            mp2.N = mp2.N + mp2.Ni(i)
                        End If
                    Next i
                    Call ComputeTreatmentPower(msa, mp2)
                    Call FindMinimumPower(mp2.PowerCalc, mp2.NumGroups, parms.MinPower)

                    parms.ParmDbl = tmpNi
                    Call PowerSearchStep.UpdateBoundsFromParms(mp2.Power, parms, SSTDev, frm)
                Loop Until (parms.Lower = parms.Upper) Or parms.Finish

            Case 2 '=========================================================================================================
                Call FormLauncher.ClampSampleSize(SSTDev)
                ReDim mp2.PowerCalc(mp2.NumGroups)
                mp2.InputPower = +1
                Dim parms As New MALoopParmsType()
                parms.InitDefaults()
                Do
                    ' Here NBase is the trial, and each group's size scales with its own ratio.
                    Call AdvanceStep(parms.iter, parms.Lower, parms.Upper, mp2.NBase)
                    ' N is zeroed before the sum so each trial's total stands alone.
                    mp2.N = 0
                    For i = 1 To mp2.NumGroups
                        ' Every group's Nc is copied from Nc(1), so all arms share the first
                        ' group's control size.
                        mp2.Nc(i) = mp2.Nc(1)
                        ' E.g. NBase 30 with ratios 1, 2 and 0.5 gives products 30, 60 and 15 for
                        ' Ni, so N = 105.
                        mp2.Ni(i) = MathHelper.AbsValue(mp2.NBase * mp2.ARatio(i))
                        mp2.N = mp2.N + mp2.Ni(i)
                    Next i
                    Call ComputeTreatmentPower(msa, mp2)
                    Call FindMinimumPower(mp2.PowerCalc, mp2.NumGroups, parms.MinPower)

                    parms.ParmDbl = mp2.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(mp2.Power, parms, SSTDev, frm)
                Loop Until (parms.Lower = parms.Upper) Or parms.Finish

            Case 3 '==========================================================================================================
                Call FormLauncher.ClampSampleSize(SSTDev)
                ReDim mp2.PowerCalc(mp2.NumGroups)
                mp2.InputPower = -1
                ' One loop record per group; record 1 is initialised but never searched, since
                ' group 1 is fixed at NBase.
                Dim parms(mp2.NumGroups) As MALoopParmsType
                For i = 1 To mp2.NumGroups
                    parms(i).InitDefaults()
                Next i

                Dim MINPOW As Double

                ReDim mp2.PowerCalc(mp2.NumGroups)
                ' Arms 2..NumGroups are searched one after another, each to convergence with its
                ' own bounds.
                For i = 2 To mp2.NumGroups
                    Do
                        ' Group 1 is set to NBase and N restarted only while arm 2 is searched;
                        ' for later arms N keeps adding each trial's Ni.
                        If (i = 2) Then
                            mp2.Nc(1) = mp2.NBase
                            mp2.Ni(1) = mp2.NBase
                            mp2.N = mp2.NBase
                        End If
                        Call AdvanceStep(parms(i).iter, parms(i).Lower, parms(i).Upper, parms(i).TrialNT)
                        mp2.Nc(i) = mp2.NBase
                        mp2.Ni(i) = parms(i).TrialNT
                        mp2.N = mp2.N + mp2.Ni(i)
                        ' Only PowerCalc(i) is read back after ComputePairPower, so each arm's
                        ' search follows its own pairwise power rather than a minimum across arms.
                        Call ComputePairPower(i, msa, mp2)
                        parms(i).MinPower = mp2.PowerCalc(i)

                        parms(i).ParmDbl = parms(i).TrialNT
                        Call PowerSearchStep.UpdateBoundsFromParms(mp2.Power, parms(i), SSTDev, frm)
                    Loop Until (parms(i).Lower = parms(i).Upper) Or parms(i).Finish
                Next i
                'set min power where n is computed and all other arms are based on these sample sizes
                MINPOW = 1
                ' MINPOW ends as the smallest of PowerCalc(2..NumGroups), capped at 1; e.g. arm
                ' powers 0.83 and 0.79 give 0.79.
                For i = 2 To mp2.NumGroups
                    If mp2.PowerCalc(i) < MINPOW Then MINPOW = mp2.PowerCalc(i)
                Next
            Case 4 '==========================================================================================================
                Call FormLauncher.ClampSampleSize(SSTDev)
                ReDim mp2.PowerCalc(mp2.NumGroups)
                mp2.InputPower = 1
                ' Phase one repeats the case 2 search to settle NBase, with sizes scaled by each
                ' group's ratio.
                Dim lop1 As New MALoopParmsType()
                lop1.InitDefaults()
                Do
                    Call AdvanceStep(lop1.iter, lop1.Lower, lop1.Upper, mp2.NBase)
                    mp2.N = 0
                    For i = 1 To mp2.NumGroups
                        mp2.Nc(i) = mp2.Nc(1)
                        mp2.Ni(i) = MathHelper.AbsValue(mp2.NBase * mp2.ARatio(i))
                        mp2.N = mp2.N + mp2.Ni(i)
                    Next i
                    Call ComputeTreatmentPower(msa, mp2)
                    Call FindMinimumPower(mp2.PowerCalc, mp2.NumGroups, lop1.MinPower)

                    lop1.ParmDbl = mp2.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(mp2.Power, lop1, SSTDev, frm)
                Loop Until (lop1.Lower = lop1.Upper) Or lop1.Finish

                ' Phase two's AdvanceStep calls write TrialNT, not NBase, so NBase keeps the
                ' phase-one result that nv1 also records.
                Dim nv1 As Double = mp2.NBase 'n in group 1 pilot
                Call FormLauncher.ClampSampleSize(SSTDev)
                ReDim mp2.PowerCalc(mp2.NumGroups)
                ' Phase two switches InputPower to -1 and sizes each arm separately against group
                ' 1.
                mp2.InputPower = -1
                Dim parms(mp2.NumGroups) As MALoopParmsType
                For i = 1 To mp2.NumGroups
                    parms(i).InitDefaults()
                Next i

                Dim MINPOW As Double
                ReDim mp2.PowerCalc(mp2.NumGroups)
                For i = 2 To mp2.NumGroups
                    Do
                        ' Group 1 is reset on every trial to NBase times its own ratio, and N
                        ' restarts from it; e.g. NBase 50, ARatio(1) 1.2 and TrialNT 45 give Nc(1)
                        ' = 60 and N = 105.
                        mp2.Nc(1) = mp2.NBase * mp2.ARatio(1)
                        mp2.Ni(1) = mp2.Nc(1)
                        mp2.N = mp2.Nc(1)
                        Call AdvanceStep(parms(i).iter, parms(i).Lower, parms(i).Upper, parms(i).TrialNT)
                        ' The current arm's control size follows group 1's.
                        mp2.Nc(i) = mp2.Nc(1)
                        mp2.Ni(i) = parms(i).TrialNT
                        mp2.N = mp2.N + mp2.Ni(i)
                        Call ComputePairPower(i, msa, mp2)
                        parms(i).MinPower = mp2.PowerCalc(i)

                        parms(i).ParmDbl = parms(i).TrialNT
                        Call PowerSearchStep.UpdateBoundsFromParms(mp2.Power, parms(i), SSTDev, frm)
                    Loop Until (parms(i).Lower = parms(i).Upper) Or parms(i).Finish
                Next i
                'set min power where n is computed and all other arms are based on these sample sizes
                MINPOW = 1
                ' Same minimum rule as in case 3, over the per-arm pairwise powers.
                For i = 2 To mp2.NumGroups
                    If mp2.PowerCalc(i) < MINPOW Then MINPOW = mp2.PowerCalc(i)
                Next

        End Select 'case

        ' Labels are indexed by set position plus one: entry 0 is empty, and the eleven resource
        ' strings name sets 5 through 15, so a MaxSets above 15 would index past the end.
        Dim SetNames() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505),
                                StringTable.GetResourceString(3485), StringTable.GetResourceString(3465),
                                StringTable.GetResourceString(3428), StringTable.GetResourceString(264510),
                                StringTable.GetResourceString(124839), StringTable.GetResourceString(124833),
                                StringTable.GetResourceString(276827), StringTable.GetResourceString(271094),
                                StringTable.GetResourceString(276830)}

        Dim TNum As Integer = 0
        ' P, Gcnt and SetLab are cleared and rebuilt, while ARatio, Ni, Nc and PowerCalc keep the
        ' search results.
        ReDim mp2.P(mp2.NumGroups)
        ReDim mp2.Gcnt(mp2.NumGroups)
        ReDim mp2.SetLab(mp2.NumGroups)

        Dim SetLabNum As Integer = -1

        For s = 5 To mp2.MaxSets
            SetLabNum = SetLabNum + 1
            ' This pass adds to MultipleTreatmentSets again on the clone, which already carries
            ' the first pass's count.
            If mp2.NGroups(s) > 1 Then mp2.MultipleTreatmentSets = mp2.MultipleTreatmentSets + 1
            For i = 1 To mp2.NGroups(s)
                TNum = TNum + 1
                mp2.P(TNum) = mp2.PSet(s)
                mp2.SetLab(TNum) = SetNames(SetLabNum + 1)
                ' A set with several groups gets a 1-based suffix; e.g. two groups in the set at
                ' index 6 become SetNames(2) followed by 1 and by 2, and a lone group keeps the
                ' bare name.
                If mp2.NGroups(s) > 1 Then mp2.SetLab(TNum) = mp2.SetLab(TNum) + i.ToString
                ' Unlike the first pass, every group now records its set's group count.
                mp2.Gcnt(TNum) = mp2.NGroups(s)
            Next i
        Next s

        ' The caller sees results only through this copy back into mpa.
        mpa = mp2.Clone

    End Sub

    ''' <summary>
    ''' Performs the same steps as SearchSampleSize in the same order: group expansion, the
    ''' Nsearch-selected search on a clone, relabelling from the resource names, and the copy back
    ''' into mpa.
    ''' </summary>
    Private Sub SearchSampleSizeLegacy(ByRef SSTDev As Double,
                                       ByRef msa As MCcntlPropType,
                                       ByRef mpa As MCcntlPropDetailType,
                                       ByRef frm As Pass2023.PanelFrm)

        ' Sets with zero or negative counts are skipped, so they add no groups.
        mpa.NumGroups = 0
        For i = 5 To mpa.MaxSets
            If mpa.NGroups(i) >= 1 Then
                mpa.NumGroups = mpa.NumGroups + mpa.NGroups(i)
            End If
        Next i

        Dim k As Integer = 0
        ReDim mpa.P(mpa.NumGroups)
        ReDim mpa.ARatio(mpa.NumGroups)
        ReDim mpa.Gcnt(mpa.NumGroups)
        ReDim mpa.SetLab(mpa.NumGroups)
        Dim LabNum As Integer = -1

        For i = 5 To mpa.MaxSets
            LabNum = LabNum + 1
            If mpa.NGroups(i) > 1 Then mpa.MultipleTreatmentSets = mpa.MultipleTreatmentSets + 1
            For j = 1 To mpa.NGroups(i)
                k = k + 1
                mpa.P(k) = mpa.PSet(i)
                ' Each group takes the allocation ratio and PSet value of the set it came from.
                mpa.ARatio(k) = mpa.MultSet(i)
                mpa.SetLab(k) = LabNum.ToString()
                If j = 1 Then mpa.Gcnt(k) = mpa.NGroups(i)
            Next j
        Next i

        ReDim mpa.Ni(mpa.NumGroups)
        ReDim mpa.Nc(mpa.NumGroups)

        ' Later steps resize arrays on mp2, so mpa stays as prepared here until the final copy.
        Dim mp2 As MCcntlPropDetailType = mpa.Clone

        Select Case mp2.Nsearch  '0 = total sample size, 1=ni, 2=total sample size, 3 = ni, 4 = total sample size
            Case 0  '==========================================================================================================
                Call FormLauncher.ClampSampleSize(SSTDev)
                For i = 1 To mp2.NumGroups
                    mp2.ARatio(i) = 1
                Next i
                ReDim mp2.PowerCalc(mp2.NumGroups)
                mp2.InputPower = 0
                Dim parms As New MALoopParmsType()
                parms.InitDefaults()

                Do
                    Call AdvanceStep(parms.iter, parms.Lower, parms.Upper, mp2.NBase)
                    Call ComputeTreatmentPower(msa, mp2)
                    ' Group 1's power is left out of the minimum that drives the bounds.
                    Call FindMinimumPower(mp2.PowerCalc, mp2.NumGroups, parms.MinPower)

                    parms.ParmDbl = mp2.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(mp2.Power, parms, SSTDev, frm)
                Loop Until (parms.Lower = parms.Upper) Or parms.Finish

            Case 1 '=====================================================================================================
                Call FormLauncher.ClampSampleSize(SSTDev)
                ReDim mp2.PowerCalc(mp2.NumGroups)
                mp2.InputPower = -1
                Dim parms As New MALoopParmsType()
                parms.InitDefaults()
                Dim tmpNi As Double = 0.0
                Do
                    ' Only tmpNi is searched; NBase, as held on entry, fixes group 1 and every Nc.
                    Call AdvanceStep(parms.iter, parms.Lower, parms.Upper, tmpNi)
                    For i = 1 To mp2.NumGroups
                        If (i = 1) Then
                            mp2.Nc(1) = mp2.NBase
                            mp2.Ni(1) = mp2.NBase
                            mp2.N = mp2.NBase
                        Else
                            mp2.Nc(i) = mp2.NBase
                            mp2.Ni(i) = tmpNi
                            mp2.N = mp2.N + mp2.Ni(i)
                        End If
                    Next i
                    Call ComputeTreatmentPower(msa, mp2)
                    Call FindMinimumPower(mp2.PowerCalc, mp2.NumGroups, parms.MinPower)

                    parms.ParmDbl = tmpNi
                    Call PowerSearchStep.UpdateBoundsFromParms(mp2.Power, parms, SSTDev, frm)
                Loop Until (parms.Lower = parms.Upper) Or parms.Finish

            Case 2 '=========================================================================================================
                Call FormLauncher.ClampSampleSize(SSTDev)
                ReDim mp2.PowerCalc(mp2.NumGroups)
                mp2.InputPower = +1
                Dim parms As New MALoopParmsType()
                parms.InitDefaults()
                Do
                    Call AdvanceStep(parms.iter, parms.Lower, parms.Upper, mp2.NBase)
                    mp2.N = 0
                    For i = 1 To mp2.NumGroups
                        mp2.Nc(i) = mp2.Nc(1)
                        ' Nc(1) is never assigned in this case, so every arm takes whatever Nc(1)
                        ' held before the loop.
                        mp2.Ni(i) = MathHelper.AbsValue(mp2.NBase * mp2.ARatio(i))
                        mp2.N = mp2.N + mp2.Ni(i)
                    Next i
                    Call ComputeTreatmentPower(msa, mp2)
                    Call FindMinimumPower(mp2.PowerCalc, mp2.NumGroups, parms.MinPower)

                    parms.ParmDbl = mp2.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(mp2.Power, parms, SSTDev, frm)
                Loop Until (parms.Lower = parms.Upper) Or parms.Finish

            Case 3 '==========================================================================================================
                Call FormLauncher.ClampSampleSize(SSTDev)
                ReDim mp2.PowerCalc(mp2.NumGroups)
                mp2.InputPower = -1
                Dim parms(mp2.NumGroups) As MALoopParmsType
                For i = 1 To mp2.NumGroups
                    parms(i).InitDefaults()
                Next i

                Dim MINPOW As Double

                ReDim mp2.PowerCalc(mp2.NumGroups)
                ' Each arm keeps the TrialNT at which its own search stopped, stored in Ni(i).
                For i = 2 To mp2.NumGroups
                    Do
                        If (i = 2) Then
                            mp2.Nc(1) = mp2.NBase
                            mp2.Ni(1) = mp2.NBase
                            mp2.N = mp2.NBase
                        End If
                        Call AdvanceStep(parms(i).iter, parms(i).Lower, parms(i).Upper, parms(i).TrialNT)
                        mp2.Nc(i) = mp2.NBase
                        mp2.Ni(i) = parms(i).TrialNT
                        mp2.N = mp2.N + mp2.Ni(i)
                        Call ComputePairPower(i, msa, mp2)
                        parms(i).MinPower = mp2.PowerCalc(i)

                        parms(i).ParmDbl = parms(i).TrialNT
                        Call PowerSearchStep.UpdateBoundsFromParms(mp2.Power, parms(i), SSTDev, frm)
                    Loop Until (parms(i).Lower = parms(i).Upper) Or parms(i).Finish
                Next i
                'set min power where n is computed and all other arms are based on these sample sizes
                MINPOW = 1
                For i = 2 To mp2.NumGroups
                    If mp2.PowerCalc(i) < MINPOW Then MINPOW = mp2.PowerCalc(i)
                Next
            Case 4 '==========================================================================================================
                Call FormLauncher.ClampSampleSize(SSTDev)
                ReDim mp2.PowerCalc(mp2.NumGroups)
                mp2.InputPower = 1
                Dim lop1 As New MALoopParmsType()
                lop1.InitDefaults()
                Do
                    ' NBase found by this loop is the base that phase two keeps for group 1.
                    Call AdvanceStep(lop1.iter, lop1.Lower, lop1.Upper, mp2.NBase)
                    mp2.N = 0
                    For i = 1 To mp2.NumGroups
                        mp2.Nc(i) = mp2.Nc(1)
                        mp2.Ni(i) = MathHelper.AbsValue(mp2.NBase * mp2.ARatio(i))
                        mp2.N = mp2.N + mp2.Ni(i)
                    Next i
                    Call ComputeTreatmentPower(msa, mp2)
                    Call FindMinimumPower(mp2.PowerCalc, mp2.NumGroups, lop1.MinPower)

                    lop1.ParmDbl = mp2.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(mp2.Power, lop1, SSTDev, frm)
                Loop Until (lop1.Lower = lop1.Upper) Or lop1.Finish

                Dim nv1 As Double = mp2.NBase 'n in group 1 pilot
                Call FormLauncher.ClampSampleSize(SSTDev)
                ReDim mp2.PowerCalc(mp2.NumGroups)
                mp2.InputPower = -1
                Dim parms(mp2.NumGroups) As MALoopParmsType
                For i = 1 To mp2.NumGroups
                    parms(i).InitDefaults()
                Next i

                Dim MINPOW As Double
                ReDim mp2.PowerCalc(mp2.NumGroups)
                For i = 2 To mp2.NumGroups
                    Do
                        ' Group 1's size is recomputed from NBase on each trial, so it never
                        ' drifts between arms.
                        mp2.Nc(1) = mp2.NBase * mp2.ARatio(1)
                        mp2.Ni(1) = mp2.Nc(1)
                        mp2.N = mp2.Nc(1)
                        Call AdvanceStep(parms(i).iter, parms(i).Lower, parms(i).Upper, parms(i).TrialNT)
                        mp2.Nc(i) = mp2.Nc(1)
                        mp2.Ni(i) = parms(i).TrialNT
                        mp2.N = mp2.N + mp2.Ni(i)
                        Call ComputePairPower(i, msa, mp2)
                        parms(i).MinPower = mp2.PowerCalc(i)

                        parms(i).ParmDbl = parms(i).TrialNT
                        Call PowerSearchStep.UpdateBoundsFromParms(mp2.Power, parms(i), SSTDev, frm)
                    Loop Until (parms(i).Lower = parms(i).Upper) Or parms(i).Finish
                Next i
                'set min power where n is computed and all other arms are based on these sample sizes
                MINPOW = 1
                For i = 2 To mp2.NumGroups
                    If mp2.PowerCalc(i) < MINPOW Then MINPOW = mp2.PowerCalc(i)
                Next

        End Select 'case

        ' The entry chosen for a set is SetLabNum + 1, never entry 0.
        Dim SetNames() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505),
                                StringTable.GetResourceString(3485), StringTable.GetResourceString(3465),
                                StringTable.GetResourceString(3428), StringTable.GetResourceString(264510),
                                StringTable.GetResourceString(124839), StringTable.GetResourceString(124833),
                                StringTable.GetResourceString(276827), StringTable.GetResourceString(271094),
                                StringTable.GetResourceString(276830)}

        Dim TNum As Integer = 0
        ReDim mp2.P(mp2.NumGroups)
        ReDim mp2.Gcnt(mp2.NumGroups)
        ReDim mp2.SetLab(mp2.NumGroups)

        Dim SetLabNum As Integer = -1

        ' The walk over sets matches the first pass, so TNum lines up with the group index k used
        ' earlier.
        For s = 5 To mp2.MaxSets
            SetLabNum = SetLabNum + 1
            If mp2.NGroups(s) > 1 Then mp2.MultipleTreatmentSets = mp2.MultipleTreatmentSets + 1
            For i = 1 To mp2.NGroups(s)
                TNum = TNum + 1
                mp2.P(TNum) = mp2.PSet(s)
                mp2.SetLab(TNum) = SetNames(SetLabNum + 1)
                If mp2.NGroups(s) > 1 Then mp2.SetLab(TNum) = mp2.SetLab(TNum) + i.ToString
                mp2.Gcnt(TNum) = mp2.NGroups(s)
            Next i
        Next s

        ' Copy-back is the last step, so an exception inside a search leaves mpa as prepared
        ' before the search.
        mpa = mp2.Clone

    End Sub

    ''' <summary>
    ''' Sets minPow to the smallest of powerValues(2..groupCount), starting from 1 and skipping
    ''' index 1; e.g. powers 0.5, 0.9 and 0.8 give 0.8, and a groupCount below 2 leaves minPow at 1.
    ''' </summary>
    Private Sub FindMinimumPower(ByRef powerValues() As Double, ByRef groupCount As Integer, ByRef minPow As Double)
        minPow = 1
        For i = 2 To groupCount
            If powerValues(i) < minPow Then minPow = powerValues(i)
        Next
    End Sub
End Module
