' Searches for group sample sizes by narrowing a pair of bounds against DetailType.Power, for
' treatment groups built from sets numbered 5 through MaxSets. Each routine first expands the
' per-set counts, proportions and multipliers into per-group arrays and takes a working copy with
' Clone. It then runs the search loop chosen by Nsearch: NextTrialValue proposes a size,
' ComputePairwisePower or ComputeGroupPower fills PowerCalc, and FindMinPower or a single group's
' value becomes MinPower. PowerSearchStep.UpdateBoundsFromParms then moves Lower or Upper, or sets
' Finish. Afterwards the group arrays are rebuilt with display labels and standard deviations, and
' the working copy is assigned back to the ByRef detail parameter.
Partial Module PowerCalculations5
    ''' <summary>
    ''' Works on DetailTypeLocal; the caller's structure receives the searched and relabelled result
    ''' only at the last step, when the working copy is cloned back into it.
    ''' </summary>
    Private Sub SearchSampleSizeLegacy( _
      ByRef SigLevel As Double, _
      ByRef gobjMc As WinRatioTypes.MCcntlPropType, _
      ByRef DetailTypeLocal As WinRatioTypes.MCcntlPropDetailType, _
      ByRef Pnl As Pass2023.PanelFrm _
        )
        ' NumGroups is rebuilt from zero, so repeated calls do not add to an earlier total.
        DetailTypeLocal.NumGroups = 0

        ' Sets with a zero or negative count add nothing, so NGroups(5)=1, NGroups(6)=3 and
        ' NGroups(7)=0 give NumGroups=4.
        For I As Integer = 5 To DetailTypeLocal.MaxSets
            If DetailTypeLocal.NGroups(I) < 1 Then : GoTo NextI
            End If
            DetailTypeLocal.NumGroups = DetailTypeLocal.NumGroups + DetailTypeLocal.NGroups(I)
NextI:
        Next I

        Dim Gcnt As Integer = 0

        ' ReDim without Preserve clears these arrays to defaults; slot 0 stays unused because the
        ' group counter starts at 1.
        ReDim DetailTypeLocal.P(DetailTypeLocal.NumGroups)
        ReDim DetailTypeLocal.ARatio(DetailTypeLocal.NumGroups)
        ReDim DetailTypeLocal.Gcnt(DetailTypeLocal.NumGroups)
        ReDim DetailTypeLocal.SetLab(DetailTypeLocal.NumGroups)
        ' SetNum starts at -1, so the first set (index 5) is labelled "0" in SetLab.
        Dim SetNum As Integer = -1

        For G As Integer = 5 To DetailTypeLocal.MaxSets

            SetNum = SetNum + 1
            If DetailTypeLocal.NGroups(G) <= 1 Then : GoTo nextg2
            End If
            ' MultipleTreatmentSets is incremented, not reset, so it adds to whatever the
            ' structure held on entry.
            DetailTypeLocal.MultipleTreatmentSets = DetailTypeLocal.MultipleTreatmentSets + 1

nextg2:
            ' A set with fewer than one group makes this loop run zero times; it takes no group
            ' slots but still advances SetNum.
            For GInSet As Integer = 1 To DetailTypeLocal.NGroups(G)
                Gcnt = Gcnt + 1
                DetailTypeLocal.P(Gcnt) = DetailTypeLocal.PSet(G)
                DetailTypeLocal.ARatio(Gcnt) = DetailTypeLocal.MultSet(G)
                DetailTypeLocal.SetLab(Gcnt) = SetNum.ToString
                If GInSet <> 1 Then : GoTo nextg4
                End If
                ' Only the first group of a set records the set size, and later groups keep the
                ' zero left by ReDim: with one group before a three-group set, Gcnt(2)=3 and
                ' Gcnt(3)=Gcnt(4)=0.
                DetailTypeLocal.Gcnt(Gcnt) = DetailTypeLocal.NGroups(G)
nextg4:
            Next GInSet
        Next G
            ' Ni and Nc are sized only once NumGroups is known, so every search branch can index
            ' groups 1 to NumGroups.
            ReDim DetailTypeLocal.Ni(DetailTypeLocal.NumGroups)
            ReDim DetailTypeLocal.Nc(DetailTypeLocal.NumGroups)
        ' The search branches modify the object returned by Clone; DetailTypeLocal is not written
        ' again until the final assignment.
        Dim DetailType As WinRatioTypes.MCcntlPropDetailType = DetailTypeLocal.Clone
        Select Case DetailType.Nsearch 'Code as of 4/26/01
            Case 0
                ' Each branch calls ClampSampleSize with SigLevel before searching; SigLevel is
                ' passed ByRef, so any change made there reaches the later UpdateBoundsFromParms
                ' calls.
                FormLauncher.ClampSampleSize(SigLevel)

                ' Equal allocation: every multiplier is forced to 1 before the search starts.
                For I1 As Integer = 1 To DetailType.NumGroups
                    DetailType.ARatio(I1) = 1
                Next I1
                ReDim DetailType.PowerCalc(DetailType.NumGroups)
                DetailType.InputPower = 0
                Dim IterLocal As WinRatioTypes.MALoopParmsType
                IterLocal.InitDefaults()

                ' NextTrialValue writes the next trial into NBase from Lower and Upper. Power is
                ' computed for that trial, and the smallest power over groups 2 to NumGroups
                ' becomes MinPower. UpdateBoundsFromParms then receives the trial in ParmDbl and
                ' moves a bound or sets Finish.
                Do
                    NextTrialValue(IterLocal.iter, IterLocal.Lower, IterLocal.Upper, DetailType.NBase)
                    ComputePairwisePower(gobjMc, DetailType)
                    FindMinPower(DetailType.PowerCalc, DetailType.NumGroups, IterLocal.MinPower)
                    IterLocal.ParmDbl = DetailType.NBase
                    PowerSearchStep.UpdateBoundsFromParms(DetailType.Power, IterLocal, SigLevel, Pnl)
                Loop Until IterLocal.Lower = IterLocal.Upper Or IterLocal.Finish

            '------------------------------------------------------------------------------------------------

            Case 1
                FormLauncher.ClampSampleSize(SigLevel)
                ReDim DetailType.PowerCalc(DetailType.NumGroups)
                ' InputPower is -1 here, 0 in branch 0 and 1 in branches 2 and 4; it is set on
                ' DetailType before the power routines receive it.
                DetailType.InputPower = -1
                Dim Iter1 As WinRatioTypes.MALoopParmsType
                Iter1.InitDefaults()

                ' NBase keeps its incoming value in this branch; only the size of groups 2 to
                ' NumGroups is searched, through NIni1.
                Dim NIni1 As Double = 0

                Do
                    NextTrialValue(Iter1.iter, Iter1.Lower, Iter1.Upper, NIni1)

                    ' Group 1 gets NBase for both counts; every other group gets NBase as Nc and
                    ' the trial as Ni. With NBase=20, NIni1=30 and three groups, N = 20+30+30 =
                    ' 80.
                    For Gcnt = 1 To DetailType.NumGroups
                        If Gcnt = 1 Then
                            DetailType.Nc(1) = DetailType.NBase
                            DetailType.Ni(1) = DetailType.NBase
                            DetailType.N = DetailType.NBase
                        Else
                            DetailType.Nc(Gcnt) = DetailType.NBase
                            DetailType.Ni(Gcnt) = NIni1
                            DetailType.N = DetailType.N + DetailType.Ni(Gcnt)
                        End If
                    Next Gcnt

                    ComputePairwisePower(gobjMc, DetailType)

                    FindMinPower(DetailType.PowerCalc, DetailType.NumGroups, Iter1.MinPower)
                    ' ParmDbl carries NIni1 rather than NBase, because NIni1 is the quantity
                    ' searched in this branch.
                    Iter1.ParmDbl = NIni1
                    PowerSearchStep.UpdateBoundsFromParms(DetailType.Power, Iter1, SigLevel, Pnl)
                Loop Until Iter1.Lower = Iter1.Upper Or Iter1.Finish

                '-----------------------------------------------------------------------------------------------

                'Calculate equal sample sizes for HochbergFinal and HolmFinal
            Case 2
                FormLauncher.ClampSampleSize(SigLevel)
                ReDim DetailType.PowerCalc(DetailType.NumGroups)
                DetailType.InputPower = 1

                Dim IterLocal As WinRatioTypes.MALoopParmsType
                IterLocal.InitDefaults()

                Do
                    NextTrialValue(IterLocal.iter, IterLocal.Lower, IterLocal.Upper, DetailType.NBase)
                    ' N is reset on each trial because it is re-summed from the groups below.
                    DetailType.N = 0#

                    For GCnt = 1 To DetailType.NumGroups
                        DetailType.Nc(GCnt) = DetailType.Nc(1)
                        ' Each group's Ni scales the trial NBase by its multiplier, taken as an
                        ' absolute value. NBase=25 with ARatio (1, 2, 0.5) gives Ni of 25, 50 and
                        ' 12.5, so N=87.5.
                        DetailType.Ni(GCnt) = MathHelper.AbsValue(DetailType.NBase * DetailType.ARatio(GCnt))
                        DetailType.N = DetailType.N + DetailType.Ni(GCnt)
                    Next GCnt

                    ComputePairwisePower(gobjMc, DetailType)
                    FindMinPower(DetailType.PowerCalc, DetailType.NumGroups, IterLocal.MinPower)
                    IterLocal.ParmDbl = DetailType.NBase
                    PowerSearchStep.UpdateBoundsFromParms(DetailType.Power, IterLocal, SigLevel, Pnl)
                Loop Until IterLocal.Lower = IterLocal.Upper Or IterLocal.Finish

            Case 3  'Calculate unequal sample sizes for HochbergFinal and HolmFinal
                FormLauncher.ClampSampleSize(SigLevel)
                ReDim DetailType.PowerCalc(DetailType.NumGroups)
                DetailType.InputPower = -1

                ' One loop-parameter record per group lets each group's size be searched with its
                ' own bounds.
                Dim Iter(DetailType.NumGroups) As WinRatioTypes.MALoopParmsType

                For K0 = 1 To DetailType.NumGroups
                    Iter(K0).InitDefaults()
                Next K0
                ReDim DetailType.PowerCalc(DetailType.NumGroups)
                'Treat the smallest value of N1 (N1=1<N2<...<Nm) as unknown.
                For GST = 2 To DetailType.NumGroups

                    ' Groups 2 to NumGroups are searched one after another. Each inner loop runs
                    ' until that group's bounds meet or Finish is set, and the size it settles on
                    ' stays in Ni while later groups are searched.
                    Do
                        ' Group 1 is set to NBase, and N restarts from it, only during the search
                        ' for group 2.
                        If GST = 2 Then
                            DetailType.Nc(1) = DetailType.NBase
                            DetailType.Ni(1) = DetailType.NBase
                            DetailType.N = DetailType.NBase
                        End If

                        NextTrialValue(Iter(GST).iter, Iter(GST).Lower, Iter(GST).Upper, Iter(GST).TrialNt)
                        DetailType.Nc(GST) = DetailType.NBase
                        DetailType.Ni(GST) = Iter(GST).TrialNt
                        DetailType.N = DetailType.N + DetailType.Ni(GST)
                        ' Only group GST's power is computed, and that single value serves as
                        ' MinPower for this group's bound update.
                        ComputeGroupPower(GST, gobjMc, DetailType)
                        Iter(GST).MinPower = DetailType.PowerCalc(GST)
                        Iter(GST).ParmDbl = Iter(GST).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(DetailType.Power, Iter(GST), SigLevel, Pnl)
                    Loop Until Iter(GST).Lower = Iter(GST).Upper Or Iter(GST).Finish

                Next GST

                'Check each value of PowerCalc for groups 2 to NumGroups.
                Dim MinPower As Double = 1
                ' The lowest PowerCalc among groups 2 to NumGroups is taken, starting from 1.
                For K0 = 2 To DetailType.NumGroups
                    If DetailType.PowerCalc(K0) < MinPower Then : MinPower = DetailType.PowerCalc(K0)
                    End If
                Next K0

            ' First runs the same equal-allocation search as branch 2, then an unequal per-group
            ' search in which group 1 is based on the final NBase from that first search.
            Case 4  'Calculate equal sample sizes for Dunnetts
                FormLauncher.ClampSampleSize(SigLevel)
                ReDim DetailType.PowerCalc(DetailType.NumGroups)
                DetailType.InputPower = 1

                Dim IterLocal As WinRatioTypes.MALoopParmsType
                IterLocal.InitDefaults()

                Do
                    NextTrialValue(IterLocal.iter, IterLocal.Lower, IterLocal.Upper, DetailType.NBase)
                    DetailType.N = 0#

                    For GCnt = 1 To DetailType.NumGroups
                        DetailType.Nc(GCnt) = DetailType.Nc(1)
                        DetailType.Ni(GCnt) = MathHelper.AbsValue(DetailType.NBase * DetailType.ARatio(GCnt))
                        DetailType.N = DetailType.N + DetailType.Ni(GCnt)
                    Next GCnt

                    ComputePairwisePower(gobjMc, DetailType)
                    FindMinPower(DetailType.PowerCalc, DetailType.NumGroups, IterLocal.MinPower)
                    IterLocal.ParmDbl = DetailType.NBase
                    PowerSearchStep.UpdateBoundsFromParms(DetailType.Power, IterLocal, SigLevel, Pnl)
                Loop Until IterLocal.Lower = IterLocal.Upper Or IterLocal.Finish

                Dim NEqual = DetailType.NBase

                'Call unequal sample size system
                FormLauncher.ClampSampleSize(SigLevel)
                ReDim DetailType.PowerCalc(DetailType.NumGroups)
                DetailType.InputPower = -1
                Dim Iter(DetailType.NumGroups) As WinRatioTypes.MALoopParmsType

                For K0 = 1 To DetailType.NumGroups
                    Iter(K0).InitDefaults()
                Next K0

                ReDim DetailType.PowerCalc(DetailType.NumGroups)
                'Treat the smallest value of N1 (N1=1<N2<...<Nm) as unknown.
                For GST = 2 To DetailType.NumGroups

                    Do
                        ' Group 1's size is NBase scaled by ARatio(1), and N restarts from it on
                        ' each trial. So NBase=40, ARatio(1)=1 and a trial of 55 give N = 40+55 =
                        ' 95.
                        DetailType.Nc(1) = DetailType.NBase * DetailType.ARatio(1)
                        DetailType.Ni(1) = DetailType.Nc(1)
                        DetailType.N = DetailType.Nc(1)
                        NextTrialValue(Iter(GST).iter, Iter(GST).Lower, Iter(GST).Upper, Iter(GST).TrialNt)
                        ' The group under test takes group 1's size as its Nc.
                        DetailType.Nc(GST) = DetailType.Nc(1)
                        DetailType.Ni(GST) = Iter(GST).TrialNt
                        DetailType.N = DetailType.N + DetailType.Ni(GST)
                        ComputeGroupPower(GST, gobjMc, DetailType)
                        Iter(GST).MinPower = DetailType.PowerCalc(GST)
                        Iter(GST).ParmDbl = Iter(GST).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(DetailType.Power, Iter(GST), SigLevel, Pnl)
                    Loop Until Iter(GST).Lower = Iter(GST).Upper Or Iter(GST).Finish

                Next GST

                Dim MinPower As Double = 1
                For K0 = 2 To DetailType.NumGroups
                    If DetailType.PowerCalc(K0) < MinPower Then : MinPower = DetailType.PowerCalc(K0)
                    End If
                Next K0
        End Select
        Dim GroupLabels() As String, GCount As Integer = 0
        ' Entry 0 is empty, and set 5 uses entry 1, set 6 entry 2, and so on. Twelve entries
        ' therefore cover at most eleven sets, which means MaxSets up to 15.
        Dim GroupLabels1() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        GroupLabels = GroupLabels1
        Dim NumSets = -1

        ' These arrays are cleared and refilled, while ARatio, Ni, Nc and PowerCalc keep the
        ' values left by the search.
        ReDim DetailType.P(DetailType.NumGroups)
        ReDim DetailType.Gcnt(DetailType.NumGroups)
        ReDim DetailType.SetLab(DetailType.NumGroups)

        For k As Integer = 5 To DetailType.MaxSets

            NumSets = NumSets + 1

            If DetailType.NGroups(k) <= 1 Then : GoTo NextNumGp
            End If
            DetailType.MultipleTreatmentSets = DetailType.MultipleTreatmentSets + 1

NextNumGp:
            For GInSet As Integer = 1 To DetailType.NGroups(k)
                GCount = GCount + 1
                DetailType.P(GCount) = DetailType.PSet(k)
                ' Each group's standard deviation is its set's factor times the common SD, so
                ' SDset(k)=1.5 and SD=10 give 15. SDi is not resized here, so it must already have
                ' NumGroups+1 slots.
                DetailType.SDi(GCount) = DetailType.SDset(k) * DetailType.SD
                DetailType.SetLab(GCount) = GroupLabels(NumSets + 1)
                ' Sets with more than one group get a running suffix, so a three-group set
                ' labelled L yields L1, L2 and L3; single-group sets keep the bare label.
                If DetailType.NGroups(k) > 1 Then : DetailType.SetLab(GCount) = DetailType.SetLab(GCount) + GInSet.ToString
                End If
                ' Unlike the first pass, every group now records the size of its set.
                DetailType.Gcnt(GCount) = DetailType.NGroups(k)
            Next GInSet
        Next k
        ' Everything set by the search and the relabelling becomes visible to the caller here.
        DetailTypeLocal = DetailType.Clone
    End Sub

        ''' <summary>
        ''' Same steps as the routine above, with the input in DetailType and the work done on
        ''' WorkType.
        ''' </summary>
        Private Sub SearchSampleSize(ByRef SigLevel As Double, ByRef McProps As WinRatioTypes.MCcntlPropType, _
                    ByRef DetailType As WinRatioTypes.MCcntlPropDetailType, _
                    ByRef Pnl As Pass2023.PanelFrm)
        DetailType.NumGroups = 0

        ' Only NGroups indices 5 through MaxSets are read; lower indices take no part in the group
        ' count.
        For I As Integer = 5 To DetailType.MaxSets
            If DetailType.NGroups(I) < 1 Then : GoTo NextI
            End If
            DetailType.NumGroups = DetailType.NumGroups + DetailType.NGroups(I)
NextI:
        Next I

        ' Gcnt is also the loop variable in search branches 1 to 4 (VB names ignore case), so its
        ' value after the setup loop is not kept.
        Dim Gcnt As Integer = 0

        ReDim DetailType.P(DetailType.NumGroups)
        ReDim DetailType.ARatio(DetailType.NumGroups)
        ReDim DetailType.Gcnt(DetailType.NumGroups)
        ReDim DetailType.SetLab(DetailType.NumGroups)
        Dim SetNum As Integer = -1

        For G As Integer = 5 To DetailType.MaxSets

            ' SetNum advances for every set, including empty ones, so labels follow set position
            ' rather than the count of non-empty sets.
            SetNum = SetNum + 1
            If DetailType.NGroups(G) <= 1 Then : GoTo nextg2
            End If
            DetailType.MultipleTreatmentSets = DetailType.MultipleTreatmentSets + 1

nextg2:
            For GInSet As Integer = 1 To DetailType.NGroups(G)
                Gcnt = Gcnt + 1
                DetailType.P(Gcnt) = DetailType.PSet(G)
                DetailType.ARatio(Gcnt) = DetailType.MultSet(G)
                DetailType.SetLab(Gcnt) = SetNum.ToString
                If GInSet <> 1 Then : GoTo nextg4
                End If
                DetailType.Gcnt(Gcnt) = DetailType.NGroups(G)
nextg4:
            Next GInSet
        Next G
            ReDim DetailType.Ni(DetailType.NumGroups)
            ReDim DetailType.Nc(DetailType.NumGroups)
        ' The working copy is the one searched; DetailType is replaced only at the end.
        Dim WorkType As WinRatioTypes.MCcntlPropDetailType = DetailType.Clone
        ' Nsearch selects the branch; a value outside 0 to 4 runs no search and goes straight to
        ' relabelling.
        Select Case WorkType.Nsearch 'Code as of 4/26/01
            Case 0
                FormLauncher.ClampSampleSize(SigLevel)

                For I1 As Integer = 1 To WorkType.NumGroups
                    WorkType.ARatio(I1) = 1
                Next I1
                ' PowerCalc is sized to NumGroups+1 before each search so FindMinPower can index
                ' groups 2 to NumGroups.
                ReDim WorkType.PowerCalc(WorkType.NumGroups)
                WorkType.InputPower = 0
                Dim IterLocal As WinRatioTypes.MALoopParmsType
                IterLocal.InitDefaults()

                Do
                    ' NBase itself is the trial variable here; Ni and Nc are not assigned in this
                    ' branch.
                    NextTrialValue(IterLocal.iter, IterLocal.Lower, IterLocal.Upper, WorkType.NBase)
                    ComputePairwisePower(McProps, WorkType)
                    FindMinPower(WorkType.PowerCalc, WorkType.NumGroups, IterLocal.MinPower)
                    IterLocal.ParmDbl = WorkType.NBase
                    PowerSearchStep.UpdateBoundsFromParms(WorkType.Power, IterLocal, SigLevel, Pnl)
                Loop Until IterLocal.Lower = IterLocal.Upper Or IterLocal.Finish

            '------------------------------------------------------------------------------------------------

            Case 1
                FormLauncher.ClampSampleSize(SigLevel)
                ReDim WorkType.PowerCalc(WorkType.NumGroups)
                WorkType.InputPower = -1
                Dim Iter1 As WinRatioTypes.MALoopParmsType
                Iter1.InitDefaults()

                Dim NIni1 As Double = 0

                Do
                    ' NIni1 starts at 0 and is overwritten by NextTrialValue before its first use.
                    NextTrialValue(Iter1.iter, Iter1.Lower, Iter1.Upper, NIni1)

                    For Gcnt = 1 To WorkType.NumGroups
                        If Gcnt = 1 Then
                            WorkType.Nc(1) = WorkType.NBase
                            WorkType.Ni(1) = WorkType.NBase
                            WorkType.N = WorkType.NBase
                        Else
                            WorkType.Nc(Gcnt) = WorkType.NBase
                            WorkType.Ni(Gcnt) = NIni1
                            WorkType.N = WorkType.N + WorkType.Ni(Gcnt)
                        End If
                    Next Gcnt

                    ComputePairwisePower(McProps, WorkType)

                    FindMinPower(WorkType.PowerCalc, WorkType.NumGroups, Iter1.MinPower)
                    Iter1.ParmDbl = NIni1
                    ' Both exit tests are evaluated on every pass, since Or does not
                    ' short-circuit.
                    PowerSearchStep.UpdateBoundsFromParms(WorkType.Power, Iter1, SigLevel, Pnl)
                Loop Until Iter1.Lower = Iter1.Upper Or Iter1.Finish

                '-----------------------------------------------------------------------------------------------

                'Calculate equal sample sizes for HochbergFinal and HolmFinal
            Case 2
                FormLauncher.ClampSampleSize(SigLevel)
                ReDim WorkType.PowerCalc(WorkType.NumGroups)
                WorkType.InputPower = 1

                Dim IterLocal As WinRatioTypes.MALoopParmsType
                IterLocal.InitDefaults()

                Do
                    NextTrialValue(IterLocal.iter, IterLocal.Lower, IterLocal.Upper, WorkType.NBase)
                    ' N is rebuilt from the per-group sizes on each trial, so an earlier trial's
                    ' total never carries over.
                    WorkType.N = 0#

                    For GCnt = 1 To WorkType.NumGroups
                        WorkType.Nc(GCnt) = WorkType.Nc(1)
                        ' ARatio still holds the set multipliers copied from MultSet here, unlike
                        ' branch 0, which forces them to 1.
                        WorkType.Ni(GCnt) = MathHelper.AbsValue(WorkType.NBase * WorkType.ARatio(GCnt))
                        WorkType.N = WorkType.N + WorkType.Ni(GCnt)
                    Next GCnt

                    ComputePairwisePower(McProps, WorkType)
                    FindMinPower(WorkType.PowerCalc, WorkType.NumGroups, IterLocal.MinPower)
                    IterLocal.ParmDbl = WorkType.NBase
                    PowerSearchStep.UpdateBoundsFromParms(WorkType.Power, IterLocal, SigLevel, Pnl)
                Loop Until IterLocal.Lower = IterLocal.Upper Or IterLocal.Finish

            Case 3  'Calculate unequal sample sizes for HochbergFinal and HolmFinal
                FormLauncher.ClampSampleSize(SigLevel)
                ReDim WorkType.PowerCalc(WorkType.NumGroups)
                WorkType.InputPower = -1

                ' The array spans indices 0 to NumGroups; InitDefaults runs on 1 to NumGroups, and
                ' the search uses only 2 to NumGroups.
                Dim Iter(WorkType.NumGroups) As WinRatioTypes.MALoopParmsType

                For K0 = 1 To WorkType.NumGroups
                    Iter(K0).InitDefaults()
                Next K0
                ReDim WorkType.PowerCalc(WorkType.NumGroups)
                'Treat the smallest value of N1 (N1=1<N2<...<Nm) as unknown.
                For GST = 2 To WorkType.NumGroups

                    Do
                        If GST = 2 Then
                            WorkType.Nc(1) = WorkType.NBase
                            WorkType.Ni(1) = WorkType.NBase
                            WorkType.N = WorkType.NBase
                        End If

                        ' TrialNt holds each group's current trial and remains in that group's
                        ' record after its loop ends.
                        NextTrialValue(Iter(GST).iter, Iter(GST).Lower, Iter(GST).Upper, Iter(GST).TrialNt)
                        WorkType.Nc(GST) = WorkType.NBase
                        WorkType.Ni(GST) = Iter(GST).TrialNt
                        WorkType.N = WorkType.N + WorkType.Ni(GST)
                        ComputeGroupPower(GST, McProps, WorkType)
                        ' MinPower for the bound update is this group's power alone, not the
                        ' minimum over all groups.
                        Iter(GST).MinPower = WorkType.PowerCalc(GST)
                        Iter(GST).ParmDbl = Iter(GST).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(WorkType.Power, Iter(GST), SigLevel, Pnl)
                    Loop Until Iter(GST).Lower = Iter(GST).Upper Or Iter(GST).Finish

                Next GST

                'Check each value of PowerCalc for groups 2 to NumGroups.
                Dim MinPower As Double = 1
                ' The minimum is taken only over groups 2 to NumGroups; group 1's PowerCalc is not
                ' included.
                For K0 = 2 To WorkType.NumGroups
                    If WorkType.PowerCalc(K0) < MinPower Then : MinPower = WorkType.PowerCalc(K0)
                    End If
                Next K0

            Case 4  'Calculate equal sample sizes for Dunnetts
                FormLauncher.ClampSampleSize(SigLevel)
                ReDim WorkType.PowerCalc(WorkType.NumGroups)
                WorkType.InputPower = 1

                Dim IterLocal As WinRatioTypes.MALoopParmsType
                IterLocal.InitDefaults()

                Do
                    ' The equal search moves NBase, and the value it leaves behind is the base for
                    ' the unequal stage below.
                    NextTrialValue(IterLocal.iter, IterLocal.Lower, IterLocal.Upper, WorkType.NBase)
                    WorkType.N = 0#

                    For GCnt = 1 To WorkType.NumGroups
                        WorkType.Nc(GCnt) = WorkType.Nc(1)
                        WorkType.Ni(GCnt) = MathHelper.AbsValue(WorkType.NBase * WorkType.ARatio(GCnt))
                        WorkType.N = WorkType.N + WorkType.Ni(GCnt)
                    Next GCnt

                    ComputePairwisePower(McProps, WorkType)
                    FindMinPower(WorkType.PowerCalc, WorkType.NumGroups, IterLocal.MinPower)
                    IterLocal.ParmDbl = WorkType.NBase
                    PowerSearchStep.UpdateBoundsFromParms(WorkType.Power, IterLocal, SigLevel, Pnl)
                Loop Until IterLocal.Lower = IterLocal.Upper Or IterLocal.Finish

                Dim NEqual = WorkType.NBase

                'Call unequal sample size system
                FormLauncher.ClampSampleSize(SigLevel)
                ' PowerCalc is cleared before the second stage, so the powers from the equal
                ' search are not kept.
                ReDim WorkType.PowerCalc(WorkType.NumGroups)
                WorkType.InputPower = -1
                Dim Iter(WorkType.NumGroups) As WinRatioTypes.MALoopParmsType

                For K0 = 1 To WorkType.NumGroups
                    Iter(K0).InitDefaults()
                Next K0

                ReDim WorkType.PowerCalc(WorkType.NumGroups)
                'Treat the smallest value of N1 (N1=1<N2<...<Nm) as unknown.
                For GST = 2 To WorkType.NumGroups

                    Do
                        ' Group 1 is recomputed on every trial, so N always starts from group 1's
                        ' size plus the group now being tested.
                        WorkType.Nc(1) = WorkType.NBase * WorkType.ARatio(1)
                        WorkType.Ni(1) = WorkType.Nc(1)
                        WorkType.N = WorkType.Nc(1)
                        NextTrialValue(Iter(GST).iter, Iter(GST).Lower, Iter(GST).Upper, Iter(GST).TrialNt)
                        WorkType.Nc(GST) = WorkType.Nc(1)
                        WorkType.Ni(GST) = Iter(GST).TrialNt
                        WorkType.N = WorkType.N + WorkType.Ni(GST)
                        ' ComputeGroupPower receives the group index, so each inner loop evaluates
                        ' only the group whose size it is moving.
                        ComputeGroupPower(GST, McProps, WorkType)
                        Iter(GST).MinPower = WorkType.PowerCalc(GST)
                        Iter(GST).ParmDbl = Iter(GST).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(WorkType.Power, Iter(GST), SigLevel, Pnl)
                    Loop Until Iter(GST).Lower = Iter(GST).Upper Or Iter(GST).Finish

                Next GST

                Dim MinPower As Double = 1
                For K0 = 2 To WorkType.NumGroups
                    If WorkType.PowerCalc(K0) < MinPower Then : MinPower = WorkType.PowerCalc(K0)
                    End If
                Next K0
        End Select
        Dim GroupLabels() As String, GCount As Integer = 0
        ' The labels are read from the string table on every call, and entry 0 stays empty because
        ' NumSets+1 starts at 1.
        Dim GroupLabels1() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        GroupLabels = GroupLabels1
        Dim NumSets = -1

        ReDim WorkType.P(WorkType.NumGroups)
        ReDim WorkType.Gcnt(WorkType.NumGroups)
        ReDim WorkType.SetLab(WorkType.NumGroups)

        For k As Integer = 5 To WorkType.MaxSets

            NumSets = NumSets + 1

            If WorkType.NGroups(k) <= 1 Then : GoTo NextNumGp
            End If
            ' This increment lands on the working copy, which already holds the count made during
            ' setup.
            WorkType.MultipleTreatmentSets = WorkType.MultipleTreatmentSets + 1

NextNumGp:
            For GInSet As Integer = 1 To WorkType.NGroups(k)
                GCount = GCount + 1
                WorkType.P(GCount) = WorkType.PSet(k)
                ' SDset(k) is a per-set factor applied to the single common SD, so groups in one
                ' set share a standard deviation.
                WorkType.SDi(GCount) = WorkType.SDset(k) * WorkType.SD
                WorkType.SetLab(GCount) = GroupLabels(NumSets + 1)
                ' The suffix is GInSet, counting from 1 within each set.
                If WorkType.NGroups(k) > 1 Then : WorkType.SetLab(GCount) = WorkType.SetLab(GCount) + GInSet.ToString
                End If
                ' Every group in a set stores the same set size.
                WorkType.Gcnt(GCount) = WorkType.NGroups(k)
            Next GInSet
        Next k
        ' The cloned working copy becomes the caller's DetailType, so every field set by the
        ' search and by relabelling is returned.
        DetailType = WorkType.Clone
    End Sub

    ''' <summary>
    ''' Returns in MinPower the smallest power among groups 2 to NumGroups, leaving group 1 out. The
    ''' starting value 1 caps the result, so it stays 1 when NumGroups is below 2 or all powers are
    ''' 1 or more. PowerCalc(2)=0.85 and PowerCalc(3)=0.78 give 0.78.
    ''' </summary>
    Private Sub FindMinPower(ByRef PowerCalc() As Double, ByRef NumGroups As Integer, ByRef MinPower As Double)
        MinPower = 1
        For I As Integer = 2 To NumGroups
            If PowerCalc(I) < MinPower Then : MinPower = PowerCalc(I)
            End If
        Next I
    End Sub
End Module
