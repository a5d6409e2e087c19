' Finds group sample sizes that meet a power target for groups arranged in sets. Each search
' routine first flattens the set inputs, held at indices 5 through MaxSets, into per-group arrays
' numbered from 1. It then runs the search on a clone and copies the clone back into detail at the
' end. Nsearch picks which sizes are trial values. Each loop takes a trial from NextBound, fills
' PowerCalc through ComputeGroupPower or ComputePairPower, reduces that to one power, and lets
' PowerSearchStep.UpdateBoundsFromParms narrow Lower and Upper until they meet or Finish is set.
' Group labels and counts are then rebuilt for the printout.
Partial Friend Module PowerSearch3
#Region "Private Subroutines"
    ''' <summary>
    ''' Results come back through the ByRef detail, which is overwritten by the searched clone. Its
    ''' set arrays (NGroups, PSet, MultSet) must be filled for indices 5 to MaxSets before the call.
    ''' </summary>
    Private Sub RunPowerSearch(ByRef limit As Double, ByRef props As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType, ByRef panel As Pass2023.PanelFrm)
        Dim work As WinRatioTypes.MCcntlPropDetailType
        Dim Params, truepowerloopParms As WinRatioTypes.MALoopParmsType
        Dim cx, i, j, k As Int32
        Dim numb, setnum, groupnum As Int32
        Dim F2, n, truepower As Double
        Dim n1(), n3() As WinRatioTypes.MALoopParmsType
        Dim s1() As String

        ' Sums the groups over every set that has at least one. For example, NGroups(5)=1 and
        ' NGroups(6)=2 give NumGroups=3.
        detail.NumGroups = 0
        For cx = 5 To detail.MaxSets
            If detail.NGroups(cx) >= 1 Then detail.NumGroups = detail.NumGroups + detail.NGroups(cx)
        Next
        numb = 0
        ' ReDim without Preserve discards old per-group values, so every slot from 1 to NumGroups
        ' is refilled below. Slot 0 is never used.
        ReDim detail.P(detail.NumGroups), detail.ARatio(detail.NumGroups), detail.Gcnt(detail.NumGroups), detail.SetLab(detail.NumGroups)
        ' Starts at -1 so the first set (cx=5) is labelled "0".
        setnum = -1
        For cx = 5 To detail.MaxSets
            setnum = setnum + 1
            If detail.NGroups(cx) > 1 Then detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
            For i = 1 To detail.NGroups(cx)
                numb = numb + 1
                detail.P(numb) = detail.PSet(cx)
                detail.ARatio(numb) = detail.MultSet(cx)
                detail.SetLab(numb) = setnum.ToString()
                ' Only the first group of a set records the set's size. With the example above,
                ' Gcnt ends up as 1, 2, 0 for groups 1 to 3.
                If i = 1 Then detail.Gcnt(numb) = detail.NGroups(cx)
            Next
        Next
        ' Clears all trial sizes to zero before any search writes into them.
        ReDim detail.Ni(detail.NumGroups), detail.Nc(detail.NumGroups)
        ' The search mutates only this copy. Detail gets it back in one assignment at the end.
        work = CType(detail.Clone, WinRatioTypes.MCcntlPropDetailType)
        ' Each case defines a different unknown. The bracket state lives in Params,
        ' truepowerloopParms, n1 or n3, and a loop ends when Lower equals Upper or Finish is
        ' raised.
        Select Case work.Nsearch
            Case 0 'Sample size for specified power
                FormLauncher.ClampSampleSize(limit)
                ' Forces equal group sizes, so the single trial NBase stands for every group.
                For j = 1 To work.NumGroups
                    work.ARatio(j) = 1.0 'Will try constant sample sizes for all groups 11/26/2002
                Next
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = 0
                Params.InitDefaults()
                Do
                    ' NextBound writes the next trial into NBase from the current iteration count
                    ' and bracket.
                    NextBound(Params.iter, Params.Lower, Params.Upper, work.NBase)
                    ComputeGroupPower(props, work)

                    ' The search is driven by the weakest group's power. Group 1 is left out of
                    ' the minimum.
                    FindMinPower(work.PowerCalc, work.NumGroups, Params.MinPower) 'min power over two or more groups

                    Params.ParmDbl = work.NBase
                    ' Hands the trial value and its minimum power to the step routine, which moves
                    ' Lower, Upper or Finish and may consult limit and panel.
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, Params, limit, panel)
                Loop Until (Params.Lower = Params.Upper) Or Params.Finish
            Case 1
                FormLauncher.ClampSampleSize(limit)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1
                truepowerloopParms.InitDefaults()
                n = 0.0
                ' Here NBase stays fixed, and the trial n is the size shared by groups 2 onward.
                Do
                    NextBound(truepowerloopParms.iter, truepowerloopParms.Lower, truepowerloopParms.Upper, n)
                    ' Group 1 gets NBase in both arms and starts N. Every later group pairs NBase
                    ' with the trial n and adds it to N, so N = NBase + (NumGroups-1)*n.
                    For i = 1 To work.NumGroups
                        If i = 1 Then
                            work.Nc(1) = work.NBase
                            work.Ni(1) = work.NBase
                            work.N = work.NBase
                        Else
                            work.Nc(i) = work.NBase
                            work.Ni(i) = n
                            work.N = work.N + work.Ni(i)
                        End If
                    Next
                    ComputeGroupPower(props, work)
                    FindMinPower(work.PowerCalc, work.NumGroups, truepowerloopParms.MinPower) 'min power over two or more groups

                    truepowerloopParms.ParmDbl = n
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, truepowerloopParms, limit, panel)
                Loop Until (truepowerloopParms.Lower = truepowerloopParms.Upper) Or truepowerloopParms.Finish
            Case 2 ' control group size specified, rest of groups sample size solved

                FormLauncher.ClampSampleSize(limit)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = 1
                Params.InitDefaults()
                Do
                    NextBound(Params.iter, Params.Lower, Params.Upper, work.NBase)
                    ' N is rebuilt from zero on each trial, so it always equals the sum of the
                    ' current Ni.
                    work.N = 0
                    For i = 1 To work.NumGroups
                        ' Every group's control size is copied from group 1's entry.
                        work.Nc(i) = work.Nc(1)
                        ' Each group scales the trial by its own ratio. For example, NBase=40 with
                        ' ARatio=1.5 gives Ni=60.
                        work.Ni(i) = MathHelper.AbsValue(work.NBase * work.ARatio(i))
                        work.N = work.N + work.Ni(i)
                    Next
                    ComputeGroupPower(props, work)
                    FindMinPower(work.PowerCalc, work.NumGroups, Params.MinPower) 'min power over two or more groups

                    Params.ParmDbl = work.NBase
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, Params, limit, panel)
                Loop Until (Params.Lower = Params.Upper) Or Params.Finish
            Case 3
                FormLauncher.ClampSampleSize(limit)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1
                ReDim n1(work.NumGroups)
                For j = 1 To work.NumGroups
                    n1(j).InitDefaults()
                Next
                ReDim work.PowerCalc(work.NumGroups)
                ' Solves each group from 2 on separately, with its own bracket in n1(k), against a
                ' fixed NBase.
                For k = 2 To work.NumGroups
                    Do
                        ' Group 1 and the N total are reset only while k is 2. For later k, N
                        ' keeps growing with every trial.
                        If k = 2 Then work.Nc(1) = work.NBase : work.Ni(1) = work.NBase : work.N = work.NBase
                        NextBound(n1(k).iter, n1(k).Lower, n1(k).Upper, n1(k).TrialNt)
                        work.Nc(k) = work.NBase
                        work.Ni(k) = n1(k).TrialNt
                        work.N = work.N + work.Ni(k)
                        ' Only the power for group k is computed, and that single value replaces
                        ' the minimum in the bracket update.
                        ComputePairPower(k, props, work)
                        n1(k).MinPower = work.PowerCalc(k)
                        n1(k).ParmDbl = n1(k).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, n1(k), limit, panel)
                    Loop Until (n1(k).Lower = n1(k).Upper) Or n1(k).Finish
                Next

                ' Takes the lowest power found among groups 2 onward. For example, powers 0.83 and
                ' 0.79 give F2=0.79.
                F2 = 1.0
                For j = 2 To work.NumGroups
                    If F2 > work.PowerCalc(j) Then F2 = work.PowerCalc(j)
                Next
            Case 4
                FormLauncher.ClampSampleSize(limit)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = 1

                Params.InitDefaults()
                ' First phase: the same ratio-scaled search as case 2, solving for NBase.
                Do
                    NextBound(Params.iter, Params.Lower, Params.Upper, work.NBase)
                    work.N = 0
                    For i = 1 To work.NumGroups
                        work.Nc(i) = work.Nc(1)
                        work.Ni(i) = MathHelper.AbsValue(work.NBase * work.ARatio(i))
                        work.N = work.N + work.Ni(i)
                    Next
                    ComputeGroupPower(props, work)
                    FindMinPower(work.PowerCalc, work.NumGroups, Params.MinPower) 'min power over two or more groups

                    Params.ParmDbl = work.NBase
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, Params, limit, panel)
                Loop Until (Params.Lower = Params.Upper) Or Params.Finish

                ' Keeps the NBase that the first phase settled on.
                truepower = work.NBase

                FormLauncher.ClampSampleSize(limit)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1
                ReDim n3(work.NumGroups)
                For j = 1 To work.NumGroups
                    n3(j).InitDefaults()
                Next
                ReDim work.PowerCalc(work.NumGroups)
                ' Second phase: each group from 2 on is searched alone in n3(k), with group 1
                ' fixed at NBase*ARatio(1).
                For k = 2 To work.NumGroups
                    Do
                        ' Unlike case 3, group 1 and N are reset on every trial, so N is always
                        ' group 1's size plus the current trial.
                        work.Nc(1) = work.NBase * work.ARatio(1) : work.Ni(1) = work.Nc(1) : work.N = work.Nc(1)
                        NextBound(n3(k).iter, n3(k).Lower, n3(k).Upper, n3(k).TrialNt)
                        ' Group k's control size follows group 1's.
                        work.Nc(k) = work.Nc(1)
                        work.Ni(k) = n3(k).TrialNt
                        work.N = work.N + work.Ni(k)
                        ComputePairPower(k, props, work)
                        n3(k).MinPower = work.PowerCalc(k)
                        n3(k).ParmDbl = n3(k).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, n3(k), limit, panel)
                    Loop Until (n3(k).Lower = n3(k).Upper) Or n3(k).Finish
                Next

                ' Same minimum over groups 2 onward as in case 3.
                F2 = 1.0
                For j = 2 To work.NumGroups
                    If F2 > work.PowerCalc(j) Then F2 = work.PowerCalc(j)
                Next
        End Select
        '      Create case definition printout
        ReDim s1(11)
        ' Index 0 is never used as a label, because set labels start at s1(1). Only eleven set
        ' labels exist, for cx 5 through 15.
        s1(0) = ""
        s1(1) = StringTable.GetResourceString(1453580)
        s1(2) = StringTable.GetResourceString(3505)
        s1(3) = StringTable.GetResourceString(3485)
        s1(4) = StringTable.GetResourceString(3465)
        s1(5) = StringTable.GetResourceString(3428)
        s1(6) = StringTable.GetResourceString(264510)
        s1(7) = StringTable.GetResourceString(124839)
        s1(8) = StringTable.GetResourceString(124833)
        s1(9) = StringTable.GetResourceString(276827)
        s1(10) = StringTable.GetResourceString(271094)
        s1(11) = StringTable.GetResourceString(276830)

        j = 0
        ' P, Gcnt and SetLab are rebuilt on the clone. ARatio and the searched sizes keep the
        ' values the search left.
        ReDim work.P(work.NumGroups), work.Gcnt(work.NumGroups), work.SetLab(work.NumGroups)
        ' Counts sets from 0, matching setnum above, so groupnum+1 chooses the set's text label.
        groupnum = -1
        For cx = 5 To work.MaxSets
            groupnum = groupnum + 1
            If work.NGroups(cx) > 1 Then work.MultipleTreatmentSets = work.MultipleTreatmentSets + 1
            For i = 1 To work.NGroups(cx)
                j = j + 1
                work.P(j) = work.PSet(cx)
                ' With sets of 1 and 2 groups, the labels become s1(1), then s1(2) plus "1" and
                ' s1(2) plus "2".
                work.SetLab(j) = s1(groupnum + 1)
                ' A suffix is added only when a set has more than one group, to tell those groups
                ' apart.
                If work.NGroups(cx) > 1 Then work.SetLab(j) += i.ToString
                ' Unlike the first pass, every group now carries its set's group count, giving 1,
                ' 2, 2 in the example.
                work.Gcnt(j) = work.NGroups(cx)
            Next
        Next
        ' Hands the searched sizes, powers and labels back to the caller's record.
        detail = CType(work.Clone, WinRatioTypes.MCcntlPropDetailType)
    End Sub

    '     begin logrankts
    Private Sub RunPowerSearchAlt(ByRef limit As Double, ByRef props As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType, ByRef panel As Pass2023.PanelFrm)
        ' Repeats RunPowerSearch step for step: the same flattening, the same five Nsearch cases,
        ' the same helper calls and the same label rebuild. A change to one routine must be made
        ' to the other to keep them matching.
        Dim work As WinRatioTypes.MCcntlPropDetailType
        Dim Params, truepowerloopParms As WinRatioTypes.MALoopParmsType
        Dim cx, i, j, k As Int32
        Dim numb, setnum, groupnum As Int32
        Dim F2, n, truepower As Double
        Dim n1(), n3() As WinRatioTypes.MALoopParmsType
        Dim s1() As String

        ' Same total group count as in RunPowerSearch, taken from sets 5 to MaxSets.
        detail.NumGroups = 0
        For cx = 5 To detail.MaxSets
            If detail.NGroups(cx) >= 1 Then detail.NumGroups = detail.NumGroups + detail.NGroups(cx)
        Next
        numb = 0
        ReDim detail.P(detail.NumGroups), detail.ARatio(detail.NumGroups), detail.Gcnt(detail.NumGroups), detail.SetLab(detail.NumGroups)
        setnum = -1
        For cx = 5 To detail.MaxSets
            setnum = setnum + 1
            If detail.NGroups(cx) > 1 Then detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
            For i = 1 To detail.NGroups(cx)
                numb = numb + 1
                detail.P(numb) = detail.PSet(cx)
                detail.ARatio(numb) = detail.MultSet(cx)
                detail.SetLab(numb) = setnum.ToString()
                If i = 1 Then detail.Gcnt(numb) = detail.NGroups(cx)
            Next
        Next
        ReDim detail.Ni(detail.NumGroups), detail.Nc(detail.NumGroups)
        ' Searches on a clone, which is copied back to detail only at the end.
        work = CType(detail.Clone, WinRatioTypes.MCcntlPropDetailType)
        ' Case numbers mean the same here as in RunPowerSearch.
        Select Case work.Nsearch
            Case 0 'Sample size for specified power
                FormLauncher.ClampSampleSize(limit)
                For j = 1 To work.NumGroups
                    work.ARatio(j) = 1.0 'Will try constant sample sizes for all groups 11/26/2002
                Next
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = 0
                Params.InitDefaults()
                Do
                    NextBound(Params.iter, Params.Lower, Params.Upper, work.NBase)
                    ComputeGroupPower(props, work)

                    FindMinPower(work.PowerCalc, work.NumGroups, Params.MinPower) 'min power over two or more groups

                    Params.ParmDbl = work.NBase
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, Params, limit, panel)
                Loop Until (Params.Lower = Params.Upper) Or Params.Finish
            Case 1
                FormLauncher.ClampSampleSize(limit)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1
                truepowerloopParms.InitDefaults()
                n = 0.0
                ' The trial n is the shared size of groups 2 onward, while group 1 keeps NBase.
                Do
                    NextBound(truepowerloopParms.iter, truepowerloopParms.Lower, truepowerloopParms.Upper, n)
                    For i = 1 To work.NumGroups
                        If i = 1 Then
                            work.Nc(1) = work.NBase
                            work.Ni(1) = work.NBase
                            work.N = work.NBase
                        Else
                            work.Nc(i) = work.NBase
                            work.Ni(i) = n
                            work.N = work.N + work.Ni(i)
                        End If
                    Next
                    ComputeGroupPower(props, work)
                    FindMinPower(work.PowerCalc, work.NumGroups, truepowerloopParms.MinPower) 'min power over two or more groups

                    truepowerloopParms.ParmDbl = n
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, truepowerloopParms, limit, panel)
                Loop Until (truepowerloopParms.Lower = truepowerloopParms.Upper) Or truepowerloopParms.Finish
            Case 2 ' control group size specified, rest of groups sample size solved

                FormLauncher.ClampSampleSize(limit)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = 1
                Params.InitDefaults()
                Do
                    ' Each group's size is NBase scaled by its ratio, and N is rebuilt from zero
                    ' on every trial.
                    NextBound(Params.iter, Params.Lower, Params.Upper, work.NBase)
                    work.N = 0
                    For i = 1 To work.NumGroups
                        work.Nc(i) = work.Nc(1)
                        work.Ni(i) = MathHelper.AbsValue(work.NBase * work.ARatio(i))
                        work.N = work.N + work.Ni(i)
                    Next
                    ComputeGroupPower(props, work)
                    FindMinPower(work.PowerCalc, work.NumGroups, Params.MinPower) 'min power over two or more groups

                    Params.ParmDbl = work.NBase
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, Params, limit, panel)
                Loop Until (Params.Lower = Params.Upper) Or Params.Finish
            Case 3
                FormLauncher.ClampSampleSize(limit)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1
                ReDim n1(work.NumGroups)
                For j = 1 To work.NumGroups
                    n1(j).InitDefaults()
                Next
                ReDim work.PowerCalc(work.NumGroups)
                ' Separate bracket per group in n1(k), with power taken from ComputePairPower for
                ' that group alone.
                For k = 2 To work.NumGroups
                    Do
                        If k = 2 Then work.Nc(1) = work.NBase : work.Ni(1) = work.NBase : work.N = work.NBase
                        NextBound(n1(k).iter, n1(k).Lower, n1(k).Upper, n1(k).TrialNt)
                        work.Nc(k) = work.NBase
                        work.Ni(k) = n1(k).TrialNt
                        work.N = work.N + work.Ni(k)
                        ComputePairPower(k, props, work)
                        n1(k).MinPower = work.PowerCalc(k)
                        n1(k).ParmDbl = n1(k).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, n1(k), limit, panel)
                    Loop Until (n1(k).Lower = n1(k).Upper) Or n1(k).Finish
                Next

                F2 = 1.0
                For j = 2 To work.NumGroups
                    If F2 > work.PowerCalc(j) Then F2 = work.PowerCalc(j)
                Next
            Case 4
                FormLauncher.ClampSampleSize(limit)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = 1

                Params.InitDefaults()
                Do
                    NextBound(Params.iter, Params.Lower, Params.Upper, work.NBase)
                    work.N = 0
                    For i = 1 To work.NumGroups
                        work.Nc(i) = work.Nc(1)
                        work.Ni(i) = MathHelper.AbsValue(work.NBase * work.ARatio(i))
                        work.N = work.N + work.Ni(i)
                    Next
                    ComputeGroupPower(props, work)
                    FindMinPower(work.PowerCalc, work.NumGroups, Params.MinPower) 'min power over two or more groups

                    Params.ParmDbl = work.NBase
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, Params, limit, panel)
                Loop Until (Params.Lower = Params.Upper) Or Params.Finish

                ' Keeps the NBase from the ratio search before the per-group phase starts.
                truepower = work.NBase

                FormLauncher.ClampSampleSize(limit)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1
                ReDim n3(work.NumGroups)
                For j = 1 To work.NumGroups
                    n3(j).InitDefaults()
                Next
                ReDim work.PowerCalc(work.NumGroups)
                ' Group 1 is reset to NBase*ARatio(1) on every trial before group k's size is
                ' tried.
                For k = 2 To work.NumGroups
                    Do
                        work.Nc(1) = work.NBase * work.ARatio(1) : work.Ni(1) = work.Nc(1) : work.N = work.Nc(1)
                        NextBound(n3(k).iter, n3(k).Lower, n3(k).Upper, n3(k).TrialNt)
                        work.Nc(k) = work.Nc(1)
                        work.Ni(k) = n3(k).TrialNt
                        work.N = work.N + work.Ni(k)
                        ComputePairPower(k, props, work)
                        n3(k).MinPower = work.PowerCalc(k)
                        n3(k).ParmDbl = n3(k).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, n3(k), limit, panel)
                    Loop Until (n3(k).Lower = n3(k).Upper) Or n3(k).Finish
                Next

                F2 = 1.0
                For j = 2 To work.NumGroups
                    If F2 > work.PowerCalc(j) Then F2 = work.PowerCalc(j)
                Next
        End Select
        '      Create case definition printout
        ReDim s1(11)
        ' Labels start at s1(1), and only sets 5 through 15 have one.
        s1(0) = ""
        s1(1) = StringTable.GetResourceString(1453580)
        s1(2) = StringTable.GetResourceString(3505)
        s1(3) = StringTable.GetResourceString(3485)
        s1(4) = StringTable.GetResourceString(3465)
        s1(5) = StringTable.GetResourceString(3428)
        s1(6) = StringTable.GetResourceString(264510)
        s1(7) = StringTable.GetResourceString(124839)
        s1(8) = StringTable.GetResourceString(124833)
        s1(9) = StringTable.GetResourceString(276827)
        s1(10) = StringTable.GetResourceString(271094)
        s1(11) = StringTable.GetResourceString(276830)

        j = 0
        ' Rebuilds the printout arrays from the set inputs. The searched sizes stay as they are.
        ReDim work.P(work.NumGroups), work.Gcnt(work.NumGroups), work.SetLab(work.NumGroups)
        groupnum = -1
        For cx = 5 To work.MaxSets
            groupnum = groupnum + 1
            If work.NGroups(cx) > 1 Then work.MultipleTreatmentSets = work.MultipleTreatmentSets + 1
            For i = 1 To work.NGroups(cx)
                j = j + 1
                work.P(j) = work.PSet(cx)
                ' Set text from the resource table, plus a group index when the set holds several
                ' groups.
                work.SetLab(j) = s1(groupnum + 1)
                If work.NGroups(cx) > 1 Then work.SetLab(j) += i.ToString
                work.Gcnt(j) = work.NGroups(cx)
            Next
        Next
        ' The caller receives the searched clone.
        detail = CType(work.Clone, WinRatioTypes.MCcntlPropDetailType)
    End Sub

    ''' <summary>
    ''' Returns, in minPower, the smallest power among groups 2 to numGroups. Index 1 is never read.
    ''' </summary>
    Private Sub FindMinPower(ByRef powers() As Double, ByRef numGroups As Int32, ByRef minPower As Double)
        Dim i As Int32
        ' Starts at 1.0, the highest a power can be. If numGroups is below 2, no entry is read and
        ' the result stays 1.0.
        minPower = 1.0
        ' For example, powers 0.95, 0.82 and 0.77 at indices 1 to 3 give 0.77. The 0.95 in group 1
        ' is ignored.
        For i = 2 To numGroups
            If powers(i) < minPower Then minPower = powers(i)
        Next
    End Sub
#End Region
End Module
