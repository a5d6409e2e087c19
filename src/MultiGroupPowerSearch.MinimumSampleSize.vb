' Works out group sample sizes for a multi-group design by running a bounded search against the
' power value Pow. Each of the two routines flattens the sets numbered 5 to MaxSets into per-group
' arrays, then carries out a search on m_MCcntlDetailTemp using the strategy chosen by Nsearch.
' Every search pass calls AdvanceStep for the next trial value, computes power, records MinPower
' and ParmDbl, and hands the loop state to PowerSearchStep.UpdateBoundsFromParms until Lower
' equals Upper or Finish is set. The joint strategies judge each trial with FindMinimumPower,
' while the per-group strategies read one group's power at a time. Afterwards the group labels are
' rebuilt and the working structure is assigned back through the ByRef parameter, and
' FindMinimumSampleSizeWithExact repeats these steps unchanged.
Option Strict Off
Imports VB = Microsoft.VisualBasic
Imports System.math

Partial Module MultiGroupPowerSearch

    ''' <summary>
    ''' This Sub Calculates Power or N depending upon what is input.  Called by a number of routines.
    ''' </summary>
    Private Sub FindMinimumSampleSize(ByRef Pow As Double, ByRef MultCntl As WinRatioTypes.MCcntlPropType, ByRef m_MCcntlDetail As WinRatioTypes.MCcntlPropDetailType, ByRef EditForm As Pass2023.PanelFrm)
        ' Loop state (iter, Lower, Upper, MinPower, ParmDbl, Finish) for the single-search
        ' strategies; cases 3 and 4 keep one of these per group in CurLoops instead.
        Dim CurLoop As WinRatioTypes.MALoopParmsType
        Dim x As Integer
        Dim i As Integer

        ' Only sets from index 5 up are counted, and sets with zero groups add nothing. For
        ' example, NGroups(5)=1 and NGroups(6)=2 give NumGroups=3.
        m_MCcntlDetail.NumGroups = 0
        For i = 5 To m_MCcntlDetail.MaxSets
            If m_MCcntlDetail.NGroups(i) >= 1 Then
                m_MCcntlDetail.NumGroups = m_MCcntlDetail.NumGroups + m_MCcntlDetail.NGroups(i)
            End If
        Next i
        Dim Gcnt As Integer = 0
        ' ReDim without Preserve discards earlier contents; each array gets NumGroups+1 slots, so
        ' slot 0 is unused and groups run 1 to NumGroups.
        ReDim m_MCcntlDetail.P(m_MCcntlDetail.NumGroups)
        ReDim m_MCcntlDetail.ARatio(m_MCcntlDetail.NumGroups)
        ReDim m_MCcntlDetail.Gcnt(m_MCcntlDetail.NumGroups)
        ReDim m_MCcntlDetail.SetLab(m_MCcntlDetail.NumGroups)
        ' GrpLab starts at -1 so set 5 gets label 0; it advances for every set, including sets
        ' that hold no groups, so labels follow the set index rather than the count of non-empty
        ' sets.
        Dim GrpLab As Integer = -1
        For S = 5 To m_MCcntlDetail.MaxSets
            GrpLab = GrpLab + 1
            If m_MCcntlDetail.NGroups(S) > 1 Then
                ' MultipleTreatmentSets is added to, never reset here, so it counts on top of
                ' whatever value it held on entry.
                m_MCcntlDetail.MultipleTreatmentSets = m_MCcntlDetail.MultipleTreatmentSets + 1
            End If
            ' A set with NGroups(S)=0 runs this loop zero times and adds no group entries.
            For GCnt1 = 1 To m_MCcntlDetail.NGroups(S)
                Gcnt = Gcnt + 1
                ' Gcnt is the flat group index across all sets: with NGroups(5)=1 and
                ' NGroups(6)=2, group 1 takes PSet(5) and MultSet(5), and groups 2 and 3 both take
                ' PSet(6) and MultSet(6).
                m_MCcntlDetail.P(Gcnt) = m_MCcntlDetail.PSet(S)
                m_MCcntlDetail.ARatio(Gcnt) = m_MCcntlDetail.MultSet(S)
                m_MCcntlDetail.SetLab(Gcnt) = GrpLab.ToString
                ' Only the first group of each set records the set's group count; the rest stay 0
                ' from the ReDim, so the example above gives Gcnt = [_, 1, 2, 0].
                If GCnt1 = 1 Then m_MCcntlDetail.Gcnt(Gcnt) = m_MCcntlDetail.NGroups(S)
            Next
        Next S
        ' Ni and Nc are cleared to zeros sized to the new group count before the working copy is
        ' taken, so every strategy starts from zero sizes.
        ReDim m_MCcntlDetail.Ni(m_MCcntlDetail.NumGroups)
        ReDim m_MCcntlDetail.Nc(m_MCcntlDetail.NumGroups)
        ' All searching writes to this working structure; the ByRef parameter receives its final
        ' state only in the last statement.
        Dim m_MCcntlDetailTemp As WinRatioTypes.MCcntlPropDetailType = m_MCcntlDetail.Clone

        ' Nsearch picks the strategy; any value outside 0 to 4 skips searching and goes straight
        ' to relabelling.
        Select Case m_MCcntlDetailTemp.Nsearch
            Case 0
                ' Each strategy passes Pow to FormLauncher.ClampSampleSize before its loop starts,
                ' so the loop compares against Pow as it stands after that call.
                Call FormLauncher.ClampSampleSize(Pow)
                For i = 1 To m_MCcntlDetailTemp.NumGroups
                    ' Strategy 0 sets every allocation ratio to 1.0. The relabelling below does
                    ' not re-dimension ARatio, so these 1.0 values are what the caller gets back.
                    m_MCcntlDetailTemp.ARatio(i) = 1.0
                Next
                'c 'using previously calculated Nc and range of Power values, calculate the N required to 
                'c ' obtain each power value
                ReDim m_MCcntlDetailTemp.PowerCalc(m_MCcntlDetailTemp.NumGroups)
                ' InputPower differs by strategy: 0 here, -1 in cases 1 and 3 and in the second
                ' phase of case 4, 1 in case 2 and the first phase of case 4. It reaches the power
                ' routines through the working structure.
                m_MCcntlDetailTemp.InputPower = 0
                Call CurLoop.InitDefaults()
                ' The order inside the loop matters: AdvanceStep must set the new trial before
                ' power is computed, and MinPower and ParmDbl must be filled before
                ' UpdateBoundsFromParms reads CurLoop.
                Do
                    Call AdvanceStep(CurLoop.iter, CurLoop.Lower, CurLoop.Upper, m_MCcntlDetailTemp.NBase)
                    Call ComputePowerForGroups(MultCntl, m_MCcntlDetailTemp)
                    ' A trial is judged by its weakest treatment group; group 1 is not considered.
                    Call FindMinimumPower(m_MCcntlDetailTemp.PowerCalc, m_MCcntlDetailTemp.NumGroups, CurLoop.MinPower)
                    CurLoop.ParmDbl = m_MCcntlDetailTemp.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(m_MCcntlDetailTemp.Power, CurLoop, Pow, EditForm)
                Loop Until CurLoop.Lower = CurLoop.Upper Or CurLoop.Finish

            ' Strategy 1 searches a single value, factor, that is shared by every treatment
            ' group's size.
            Case 1
                'Vary the size of all the groups at same time - more bang for the buck
                'ONE search to find the one multiplier that gives the power
                Call FormLauncher.ClampSampleSize(Pow)
                ReDim m_MCcntlDetailTemp.PowerCalc(m_MCcntlDetailTemp.NumGroups)
                m_MCcntlDetailTemp.InputPower = -1
                Call CurLoop.InitDefaults()
                'c 'using previously calculated Nc and range of Power values, calculate the N required to 
                'c ' obtain each power value
                Dim factor As Double = 0
                Do
                    ' Here the searched quantity is factor; NBase keeps the value it had when the
                    ' working copy was taken.
                    Call AdvanceStep(CurLoop.iter, CurLoop.Lower, CurLoop.Upper, factor)
                    ' Group 1 and every Nc take NBase, and groups 2 onward take factor. With
                    ' NumGroups=3, NBase=20 and factor=15, the total N = 20 + 15 + 15 = 50.
                    For I = 1 To m_MCcntlDetailTemp.NumGroups
                        If I = 1 Then
                            m_MCcntlDetailTemp.Nc(1) = m_MCcntlDetailTemp.NBase
                            m_MCcntlDetailTemp.Ni(1) = m_MCcntlDetailTemp.NBase
                            m_MCcntlDetailTemp.N = m_MCcntlDetailTemp.NBase
                        Else
                            m_MCcntlDetailTemp.Nc(I) = m_MCcntlDetailTemp.NBase
                            m_MCcntlDetailTemp.Ni(I) = factor
                            m_MCcntlDetailTemp.N = m_MCcntlDetailTemp.N + m_MCcntlDetailTemp.Ni(I)
                        End If
                    Next
                    Call ComputePowerForGroups(MultCntl, m_MCcntlDetailTemp)
                    Call FindMinimumPower(m_MCcntlDetailTemp.PowerCalc, m_MCcntlDetailTemp.NumGroups, CurLoop.MinPower)
                    ' ParmDbl records the trial factor so that UpdateBoundsFromParms sees the
                    ' value that produced MinPower.
                    CurLoop.ParmDbl = factor
                    Call PowerSearchStep.UpdateBoundsFromParms(m_MCcntlDetailTemp.Power, CurLoop, Pow, EditForm)
                Loop Until CurLoop.Lower = CurLoop.Upper Or CurLoop.Finish

            Case 2
                'Vary the size of all the groups at same time - more bang for the buck
                Call FormLauncher.ClampSampleSize(Pow)
                ReDim m_MCcntlDetailTemp.PowerCalc(m_MCcntlDetailTemp.NumGroups)
                m_MCcntlDetailTemp.InputPower = 1
                Call CurLoop.InitDefaults()
                'c 'using previously calculated Nc and range of Power values, calculate the N required to 
                'c ' obtain each power value
                Do
                    ' Strategy 2 searches NBase itself and scales every group from it.
                    Call AdvanceStep(CurLoop.iter, CurLoop.Lower, CurLoop.Upper, m_MCcntlDetailTemp.NBase)
                    ' N is zeroed each pass so that it holds only the current trial's total.
                    m_MCcntlDetailTemp.N = 0
                    For GCnt = 1 To m_MCcntlDetailTemp.NumGroups
                        ' Every Nc copies Nc(1), which this strategy does not set itself.
                        m_MCcntlDetailTemp.Nc(GCnt) = m_MCcntlDetailTemp.Nc(1)
                        ' Each group is sized as the absolute value of NBase times its ratio. With
                        ' NBase=10 and ARatio = 1, 1.5, 2, the sizes are Ni = 10, 15, 20 and N =
                        ' 45; group 1 is included in the total.
                        m_MCcntlDetailTemp.Ni(GCnt) = MathHelper.AbsValue(m_MCcntlDetailTemp.NBase * m_MCcntlDetailTemp.ARatio(GCnt))
                        m_MCcntlDetailTemp.N = m_MCcntlDetailTemp.N + m_MCcntlDetailTemp.Ni(GCnt)
                    Next

                    Call ComputePowerForGroups(MultCntl, m_MCcntlDetailTemp)
                    Call FindMinimumPower(m_MCcntlDetailTemp.PowerCalc, m_MCcntlDetailTemp.NumGroups, CurLoop.MinPower)
                    CurLoop.ParmDbl = m_MCcntlDetailTemp.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(m_MCcntlDetailTemp.Power, CurLoop, Pow, EditForm)
                Loop Until CurLoop.Lower = CurLoop.Upper Or CurLoop.Finish

            Case 3
                'Vary sample size for each group one at a time
                Call FormLauncher.ClampSampleSize(Pow)
                ReDim m_MCcntlDetailTemp.PowerCalc(m_MCcntlDetailTemp.NumGroups)
                m_MCcntlDetailTemp.InputPower = -1
                ' One loop state per group lets each treatment group narrow its own bounds; slot 1
                ' is initialised but never searched, because x starts at 2.
                Dim CurLoops(m_MCcntlDetailTemp.NumGroups) As WinRatioTypes.MALoopParmsType
                For i = 1 To m_MCcntlDetailTemp.NumGroups
                    CurLoops(i).InitDefaults()
                Next
                ReDim m_MCcntlDetailTemp.PowerCalc(m_MCcntlDetailTemp.NumGroups)
                ' Treatment groups are searched one after another; each runs its own loop to
                ' completion before the next group starts.
                For x = 2 To m_MCcntlDetailTemp.NumGroups
                    Do
                        ' Only the first treatment group's search writes the control group's sizes
                        ' and resets N. For example, NBase=20 with a trial of 18 for group 2 gives
                        ' N = 38.
                        If x = 2 Then
                            m_MCcntlDetailTemp.Nc(1) = m_MCcntlDetailTemp.NBase
                            m_MCcntlDetailTemp.Ni(1) = m_MCcntlDetailTemp.NBase
                            m_MCcntlDetailTemp.N = m_MCcntlDetailTemp.NBase
                        End If
                        ' The trial value for group x goes to that group's own TrialNt, so its
                        ' bounds are independent of the other groups.
                        Call AdvanceStep(CurLoops(x).iter, CurLoops(x).Lower, CurLoops(x).Upper, CurLoops(x).TrialNt)
                        m_MCcntlDetailTemp.Nc(x) = m_MCcntlDetailTemp.NBase
                        m_MCcntlDetailTemp.Ni(x) = CurLoops(x).TrialNt
                        m_MCcntlDetailTemp.N = m_MCcntlDetailTemp.N + m_MCcntlDetailTemp.Ni(x)
                        ' Only group x's power is evaluated, and that power is used directly as
                        ' MinPower instead of taking a minimum over the groups.
                        Call ComputeGroupPower(x, MultCntl, m_MCcntlDetailTemp)
                        CurLoops(x).MinPower = m_MCcntlDetailTemp.PowerCalc(x)
                        CurLoops(x).ParmDbl = CurLoops(x).TrialNt

                        Call PowerSearchStep.UpdateBoundsFromParms(m_MCcntlDetailTemp.Power, CurLoops(x), Pow, EditForm)
                    Loop Until CurLoops(x).Lower = CurLoops(x).Upper Or CurLoops(x).Finish
                Next x
                Dim FinalPower As Double = 1.0
                For K = 2 To m_MCcntlDetailTemp.NumGroups
                    If m_MCcntlDetailTemp.PowerCalc(K) < FinalPower Then FinalPower = m_MCcntlDetailTemp.PowerCalc(K)
                Next K
            ' Strategy 4 runs in two phases: a joint NBase search like strategy 2, then per-group
            ' searches built on the NBase that phase ends with.
            Case 4
                'Vary the current group and the control group sample sizes
                ' ONE search to find the one multiplier that gives the power
                Call FormLauncher.ClampSampleSize(Pow)
                ReDim m_MCcntlDetailTemp.PowerCalc(m_MCcntlDetailTemp.NumGroups)
                m_MCcntlDetailTemp.InputPower = 1
                Call CurLoop.InitDefaults()
                Do
                    ' The first phase repeats the steps of strategy 2, with every group sized from
                    ' NBase and its ratio.
                    Call AdvanceStep(CurLoop.iter, CurLoop.Lower, CurLoop.Upper, m_MCcntlDetailTemp.NBase)
                    m_MCcntlDetailTemp.N = 0
                    For GCnt = 1 To m_MCcntlDetailTemp.NumGroups
                        m_MCcntlDetailTemp.Nc(GCnt) = m_MCcntlDetailTemp.Nc(1)
                        m_MCcntlDetailTemp.Ni(GCnt) = MathHelper.AbsValue(m_MCcntlDetailTemp.NBase * m_MCcntlDetailTemp.ARatio(GCnt))
                        m_MCcntlDetailTemp.N = m_MCcntlDetailTemp.N + m_MCcntlDetailTemp.Ni(GCnt)
                    Next
                    Call ComputePowerForGroups(MultCntl, m_MCcntlDetailTemp)
                    Call FindMinimumPower(m_MCcntlDetailTemp.PowerCalc, m_MCcntlDetailTemp.NumGroups, CurLoop.MinPower)
                    CurLoop.ParmDbl = m_MCcntlDetailTemp.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(m_MCcntlDetailTemp.Power, CurLoop, Pow, EditForm)
                Loop Until CurLoop.Lower = CurLoop.Upper Or CurLoop.Finish

                Dim BaseN As Double
                BaseN = m_MCcntlDetailTemp.NBase
                ' Pow goes through ClampSampleSize again before the second phase, which starts
                ' from a fresh PowerCalc and new loop states.
                Call FormLauncher.ClampSampleSize(Pow)
                'Now reset and do it the other way - by loop thru group sizes
                ReDim m_MCcntlDetailTemp.PowerCalc(m_MCcntlDetailTemp.NumGroups)
                m_MCcntlDetailTemp.InputPower = -1
                ' This CurLoops is declared inside this Case block and is separate from the one in
                ' strategy 3.
                Dim CurLoops(m_MCcntlDetailTemp.NumGroups) As WinRatioTypes.MALoopParmsType

                For I = 1 To m_MCcntlDetailTemp.NumGroups
                    CurLoops(I).InitDefaults()
                Next
                ReDim m_MCcntlDetailTemp.PowerCalc(m_MCcntlDetailTemp.NumGroups)
                For x = 2 To m_MCcntlDetailTemp.NumGroups
                    Do
                        ' Each pass resets the control group to NBase times ARatio(1), with NBase
                        ' as left by the first phase, and resets N to that value. For example,
                        ' NBase=20 and ARatio(1)=1.5 give Nc(1)=30, and a trial of 25 then gives
                        ' N=55.
                        m_MCcntlDetailTemp.Nc(1) = m_MCcntlDetailTemp.NBase * m_MCcntlDetailTemp.ARatio(1)
                        m_MCcntlDetailTemp.Ni(1) = m_MCcntlDetailTemp.Nc(1)
                        m_MCcntlDetailTemp.N = m_MCcntlDetailTemp.Nc(1)
                        Call AdvanceStep(CurLoops(x).iter, CurLoops(x).Lower, CurLoops(x).Upper, CurLoops(x).TrialNt)
                        ' Group x's Nc takes the control size just computed, and only Ni(x) varies
                        ' with the trial.
                        m_MCcntlDetailTemp.Nc(x) = m_MCcntlDetailTemp.Nc(1)
                        m_MCcntlDetailTemp.Ni(x) = CurLoops(x).TrialNt
                        m_MCcntlDetailTemp.N = m_MCcntlDetailTemp.N + m_MCcntlDetailTemp.Ni(x)

                        ' Power is evaluated for group x alone, and its bounds are updated from
                        ' that value.
                        Call ComputeGroupPower(x, MultCntl, m_MCcntlDetailTemp)
                        CurLoops(x).MinPower = m_MCcntlDetailTemp.PowerCalc(x)
                        CurLoops(x).ParmDbl = CurLoops(x).TrialNt
                        Call PowerSearchStep.UpdateBoundsFromParms(m_MCcntlDetailTemp.Power, CurLoops(x), Pow, EditForm)
                    Loop Until CurLoops(x).Lower = CurLoops(x).Upper Or CurLoops(x).Finish
                Next x
                Dim FinalPower1 As Double = 1.0
                For K = 2 To m_MCcntlDetailTemp.NumGroups
                    If m_MCcntlDetailTemp.PowerCalc(K) < FinalPower1 Then FinalPower1 = m_MCcntlDetailTemp.PowerCalc(K)
                Next K
        End Select
        'Reset some values
        Dim s1() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        ' MatSetNo rebuilds the same flat group order as Gcnt did at the start. Label lookup uses
        ' s1(GrpLab + 1), so set 5 reads s1(1) and set S reads s1(S - 4). With 12 entries, sets
        ' above 15 would raise an IndexOutOfRangeException, and entry 0 is never read.
        Dim MatSetNo As Integer = 0
        ' P, Gcnt and SetLab are rebuilt here; ARatio, Ni, Nc, N, NBase and PowerCalc keep the
        ' values left by the search.
        ReDim m_MCcntlDetailTemp.P(m_MCcntlDetailTemp.NumGroups)
        ReDim m_MCcntlDetailTemp.Gcnt(m_MCcntlDetailTemp.NumGroups)
        ReDim m_MCcntlDetailTemp.SetLab(m_MCcntlDetailTemp.NumGroups)
        GrpLab = -1

        For S = 5 To m_MCcntlDetailTemp.MaxSets
            GrpLab = GrpLab + 1
            If m_MCcntlDetailTemp.NGroups(S) > 1 Then
                m_MCcntlDetailTemp.MultipleTreatmentSets = m_MCcntlDetailTemp.MultipleTreatmentSets + 1
            End If
            ' The inner loop index restarts at 1 for each set and supplies the suffix for sets
            ' that hold several groups.
            For GCnt = 1 To m_MCcntlDetailTemp.NGroups(S)
                MatSetNo = MatSetNo + 1
                m_MCcntlDetailTemp.P(MatSetNo) = m_MCcntlDetailTemp.PSet(S)
                m_MCcntlDetailTemp.SetLab(MatSetNo) = s1(GrpLab + 1)

                If m_MCcntlDetailTemp.NGroups(S) > 1 Then
                    ' A set with several groups numbers its labels from 1: if its label is L and
                    ' it has 3 groups, they become L1, L2 and L3. A set with one group keeps the
                    ' plain label.
                    m_MCcntlDetailTemp.SetLab(MatSetNo) = m_MCcntlDetailTemp.SetLab(MatSetNo) + GCnt.ToString
                End If
                ' Unlike the first pass, every group here records its set's group count, so the
                ' earlier example becomes [_, 1, 2, 2].
                m_MCcntlDetailTemp.Gcnt(MatSetNo) = m_MCcntlDetailTemp.NGroups(S)
            Next
        Next S
        ' Only this assignment carries the search results and new labels back to the caller
        ' through the ByRef parameter.
        m_MCcntlDetail = m_MCcntlDetailTemp.Clone

    End Sub

    ''' <summary>
    ''' This Sub Calculates Power or N depending upon what is input.  Called by a number of routines.
    ''' </summary>
    Private Sub FindMinimumSampleSizeWithExact(ByRef Pow As Double, ByRef MultCntl As WinRatioTypes.MCcntlPropType, ByRef m_MCcntlDetail As WinRatioTypes.MCcntlPropDetailType, ByRef EditForm As Pass2023.PanelFrm)
        ' The loop state here serves the same single-search strategies as in
        ' FindMinimumSampleSize.
        Dim CurLoop As WinRatioTypes.MALoopParmsType
        Dim x As Integer
        Dim i As Integer

        ' Group counting starts from set 5, as in FindMinimumSampleSize, so the earlier sets never
        ' contribute.
        m_MCcntlDetail.NumGroups = 0
        For i = 5 To m_MCcntlDetail.MaxSets
            If m_MCcntlDetail.NGroups(i) >= 1 Then
                m_MCcntlDetail.NumGroups = m_MCcntlDetail.NumGroups + m_MCcntlDetail.NGroups(i)
            End If
        Next i
        Dim Gcnt As Integer = 0
        ReDim m_MCcntlDetail.P(m_MCcntlDetail.NumGroups)
        ReDim m_MCcntlDetail.ARatio(m_MCcntlDetail.NumGroups)
        ReDim m_MCcntlDetail.Gcnt(m_MCcntlDetail.NumGroups)
        ReDim m_MCcntlDetail.SetLab(m_MCcntlDetail.NumGroups)
        Dim GrpLab As Integer = -1
        ' Set labels here are the set's position counted from 0, and only the first group of each
        ' set stores the group count.
        For S = 5 To m_MCcntlDetail.MaxSets
            GrpLab = GrpLab + 1
            If m_MCcntlDetail.NGroups(S) > 1 Then
                m_MCcntlDetail.MultipleTreatmentSets = m_MCcntlDetail.MultipleTreatmentSets + 1
            End If
            For GCnt1 = 1 To m_MCcntlDetail.NGroups(S)
                Gcnt = Gcnt + 1
                m_MCcntlDetail.P(Gcnt) = m_MCcntlDetail.PSet(S)
                m_MCcntlDetail.ARatio(Gcnt) = m_MCcntlDetail.MultSet(S)
                m_MCcntlDetail.SetLab(Gcnt) = GrpLab.ToString
                If GCnt1 = 1 Then m_MCcntlDetail.Gcnt(Gcnt) = m_MCcntlDetail.NGroups(S)
            Next
        Next S
        ReDim m_MCcntlDetail.Ni(m_MCcntlDetail.NumGroups)
        ReDim m_MCcntlDetail.Nc(m_MCcntlDetail.NumGroups)
        ' From here on only the working structure is changed until the final assignment.
        Dim m_MCcntlDetailTemp As WinRatioTypes.MCcntlPropDetailType = m_MCcntlDetail.Clone

        ' The strategies are chosen by the same Nsearch values 0 to 4, and any other value leaves
        ' only the relabelling.
        Select Case m_MCcntlDetailTemp.Nsearch
            Case 0
                Call FormLauncher.ClampSampleSize(Pow)
                For i = 1 To m_MCcntlDetailTemp.NumGroups
                    m_MCcntlDetailTemp.ARatio(i) = 1.0
                Next
                'c 'using previously calculated Nc and range of Power values, calculate the N required to 
                'c ' obtain each power value
                ReDim m_MCcntlDetailTemp.PowerCalc(m_MCcntlDetailTemp.NumGroups)
                m_MCcntlDetailTemp.InputPower = 0
                Call CurLoop.InitDefaults()
                Do
                    Call AdvanceStep(CurLoop.iter, CurLoop.Lower, CurLoop.Upper, m_MCcntlDetailTemp.NBase)
                    Call ComputePowerForGroups(MultCntl, m_MCcntlDetailTemp)
                    Call FindMinimumPower(m_MCcntlDetailTemp.PowerCalc, m_MCcntlDetailTemp.NumGroups, CurLoop.MinPower)
                    CurLoop.ParmDbl = m_MCcntlDetailTemp.NBase
                    ' The loop ends once UpdateBoundsFromParms makes Lower equal Upper or sets
                    ' Finish.
                    Call PowerSearchStep.UpdateBoundsFromParms(m_MCcntlDetailTemp.Power, CurLoop, Pow, EditForm)
                Loop Until CurLoop.Lower = CurLoop.Upper Or CurLoop.Finish

            Case 1
                'Vary the size of all the groups at same time - more bang for the buck
                'ONE search to find the one multiplier that gives the power
                Call FormLauncher.ClampSampleSize(Pow)
                ReDim m_MCcntlDetailTemp.PowerCalc(m_MCcntlDetailTemp.NumGroups)
                m_MCcntlDetailTemp.InputPower = -1
                Call CurLoop.InitDefaults()
                'c 'using previously calculated Nc and range of Power values, calculate the N required to 
                'c ' obtain each power value
                Dim factor As Double = 0
                Do
                    ' factor sets every treatment group's Ni, while the control group and every Nc
                    ' stay at NBase.
                    Call AdvanceStep(CurLoop.iter, CurLoop.Lower, CurLoop.Upper, factor)
                    For I = 1 To m_MCcntlDetailTemp.NumGroups
                        If I = 1 Then
                            m_MCcntlDetailTemp.Nc(1) = m_MCcntlDetailTemp.NBase
                            m_MCcntlDetailTemp.Ni(1) = m_MCcntlDetailTemp.NBase
                            m_MCcntlDetailTemp.N = m_MCcntlDetailTemp.NBase
                        Else
                            m_MCcntlDetailTemp.Nc(I) = m_MCcntlDetailTemp.NBase
                            m_MCcntlDetailTemp.Ni(I) = factor
                            m_MCcntlDetailTemp.N = m_MCcntlDetailTemp.N + m_MCcntlDetailTemp.Ni(I)
                        End If
                    Next
                    Call ComputePowerForGroups(MultCntl, m_MCcntlDetailTemp)
                    Call FindMinimumPower(m_MCcntlDetailTemp.PowerCalc, m_MCcntlDetailTemp.NumGroups, CurLoop.MinPower)
                    CurLoop.ParmDbl = factor
                    Call PowerSearchStep.UpdateBoundsFromParms(m_MCcntlDetailTemp.Power, CurLoop, Pow, EditForm)
                Loop Until CurLoop.Lower = CurLoop.Upper Or CurLoop.Finish

            Case 2
                'Vary the size of all the groups at same time - more bang for the buck
                Call FormLauncher.ClampSampleSize(Pow)
                ReDim m_MCcntlDetailTemp.PowerCalc(m_MCcntlDetailTemp.NumGroups)
                m_MCcntlDetailTemp.InputPower = 1
                Call CurLoop.InitDefaults()
                'c 'using previously calculated Nc and range of Power values, calculate the N required to 
                'c ' obtain each power value
                Do
                    Call AdvanceStep(CurLoop.iter, CurLoop.Lower, CurLoop.Upper, m_MCcntlDetailTemp.NBase)
                    m_MCcntlDetailTemp.N = 0
                    ' Each group's Ni is the absolute value of NBase times ARatio, and N is
                    ' rebuilt from zero on every pass.
                    For GCnt = 1 To m_MCcntlDetailTemp.NumGroups
                        m_MCcntlDetailTemp.Nc(GCnt) = m_MCcntlDetailTemp.Nc(1)
                        m_MCcntlDetailTemp.Ni(GCnt) = MathHelper.AbsValue(m_MCcntlDetailTemp.NBase * m_MCcntlDetailTemp.ARatio(GCnt))
                        m_MCcntlDetailTemp.N = m_MCcntlDetailTemp.N + m_MCcntlDetailTemp.Ni(GCnt)
                    Next

                    Call ComputePowerForGroups(MultCntl, m_MCcntlDetailTemp)
                    Call FindMinimumPower(m_MCcntlDetailTemp.PowerCalc, m_MCcntlDetailTemp.NumGroups, CurLoop.MinPower)
                    CurLoop.ParmDbl = m_MCcntlDetailTemp.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(m_MCcntlDetailTemp.Power, CurLoop, Pow, EditForm)
                Loop Until CurLoop.Lower = CurLoop.Upper Or CurLoop.Finish

            Case 3
                'Vary sample size for each group one at a time
                Call FormLauncher.ClampSampleSize(Pow)
                ReDim m_MCcntlDetailTemp.PowerCalc(m_MCcntlDetailTemp.NumGroups)
                m_MCcntlDetailTemp.InputPower = -1
                ' Each treatment group gets its own bounds and iteration count, so one group's
                ' search does not narrow another's.
                Dim CurLoops(m_MCcntlDetailTemp.NumGroups) As WinRatioTypes.MALoopParmsType
                For i = 1 To m_MCcntlDetailTemp.NumGroups
                    CurLoops(i).InitDefaults()
                Next
                ReDim m_MCcntlDetailTemp.PowerCalc(m_MCcntlDetailTemp.NumGroups)
                For x = 2 To m_MCcntlDetailTemp.NumGroups
                    Do
                        If x = 2 Then
                            m_MCcntlDetailTemp.Nc(1) = m_MCcntlDetailTemp.NBase
                            m_MCcntlDetailTemp.Ni(1) = m_MCcntlDetailTemp.NBase
                            m_MCcntlDetailTemp.N = m_MCcntlDetailTemp.NBase
                        End If
                        ' Group x's trial size is written to Ni(x) before ComputeGroupPower
                        ' evaluates that group.
                        Call AdvanceStep(CurLoops(x).iter, CurLoops(x).Lower, CurLoops(x).Upper, CurLoops(x).TrialNt)
                        m_MCcntlDetailTemp.Nc(x) = m_MCcntlDetailTemp.NBase
                        m_MCcntlDetailTemp.Ni(x) = CurLoops(x).TrialNt
                        m_MCcntlDetailTemp.N = m_MCcntlDetailTemp.N + m_MCcntlDetailTemp.Ni(x)
                        Call ComputeGroupPower(x, MultCntl, m_MCcntlDetailTemp)
                        CurLoops(x).MinPower = m_MCcntlDetailTemp.PowerCalc(x)
                        CurLoops(x).ParmDbl = CurLoops(x).TrialNt

                        Call PowerSearchStep.UpdateBoundsFromParms(m_MCcntlDetailTemp.Power, CurLoops(x), Pow, EditForm)
                    Loop Until CurLoops(x).Lower = CurLoops(x).Upper Or CurLoops(x).Finish
                Next x
                Dim FinalPower As Double = 1.0
                For K = 2 To m_MCcntlDetailTemp.NumGroups
                    If m_MCcntlDetailTemp.PowerCalc(K) < FinalPower Then FinalPower = m_MCcntlDetailTemp.PowerCalc(K)
                Next K
            Case 4
                'Vary the current group and the control group sample sizes
                ' ONE search to find the one multiplier that gives the power
                Call FormLauncher.ClampSampleSize(Pow)
                ReDim m_MCcntlDetailTemp.PowerCalc(m_MCcntlDetailTemp.NumGroups)
                m_MCcntlDetailTemp.InputPower = 1
                Call CurLoop.InitDefaults()
                Do
                    Call AdvanceStep(CurLoop.iter, CurLoop.Lower, CurLoop.Upper, m_MCcntlDetailTemp.NBase)
                    m_MCcntlDetailTemp.N = 0
                    For GCnt = 1 To m_MCcntlDetailTemp.NumGroups
                        m_MCcntlDetailTemp.Nc(GCnt) = m_MCcntlDetailTemp.Nc(1)
                        m_MCcntlDetailTemp.Ni(GCnt) = MathHelper.AbsValue(m_MCcntlDetailTemp.NBase * m_MCcntlDetailTemp.ARatio(GCnt))
                        ' N sums every group's trial size, including group 1, before power is
                        ' computed.
                        m_MCcntlDetailTemp.N = m_MCcntlDetailTemp.N + m_MCcntlDetailTemp.Ni(GCnt)
                    Next
                    Call ComputePowerForGroups(MultCntl, m_MCcntlDetailTemp)
                    Call FindMinimumPower(m_MCcntlDetailTemp.PowerCalc, m_MCcntlDetailTemp.NumGroups, CurLoop.MinPower)
                    CurLoop.ParmDbl = m_MCcntlDetailTemp.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(m_MCcntlDetailTemp.Power, CurLoop, Pow, EditForm)
                Loop Until CurLoop.Lower = CurLoop.Upper Or CurLoop.Finish

                Dim BaseN As Double
                BaseN = m_MCcntlDetailTemp.NBase
                Call FormLauncher.ClampSampleSize(Pow)
                'Now reset and do it the other way - by loop thru group sizes
                ReDim m_MCcntlDetailTemp.PowerCalc(m_MCcntlDetailTemp.NumGroups)
                m_MCcntlDetailTemp.InputPower = -1
                Dim CurLoops(m_MCcntlDetailTemp.NumGroups) As WinRatioTypes.MALoopParmsType

                For I = 1 To m_MCcntlDetailTemp.NumGroups
                    CurLoops(I).InitDefaults()
                Next
                ReDim m_MCcntlDetailTemp.PowerCalc(m_MCcntlDetailTemp.NumGroups)
                For x = 2 To m_MCcntlDetailTemp.NumGroups
                    Do
                        ' The second phase fixes the control size at NBase times ARatio(1) on
                        ' every pass, then adds group x's trial to form N.
                        m_MCcntlDetailTemp.Nc(1) = m_MCcntlDetailTemp.NBase * m_MCcntlDetailTemp.ARatio(1)
                        m_MCcntlDetailTemp.Ni(1) = m_MCcntlDetailTemp.Nc(1)
                        m_MCcntlDetailTemp.N = m_MCcntlDetailTemp.Nc(1)
                        Call AdvanceStep(CurLoops(x).iter, CurLoops(x).Lower, CurLoops(x).Upper, CurLoops(x).TrialNt)
                        m_MCcntlDetailTemp.Nc(x) = m_MCcntlDetailTemp.Nc(1)
                        m_MCcntlDetailTemp.Ni(x) = CurLoops(x).TrialNt
                        m_MCcntlDetailTemp.N = m_MCcntlDetailTemp.N + m_MCcntlDetailTemp.Ni(x)

                        Call ComputeGroupPower(x, MultCntl, m_MCcntlDetailTemp)
                        CurLoops(x).MinPower = m_MCcntlDetailTemp.PowerCalc(x)
                        CurLoops(x).ParmDbl = CurLoops(x).TrialNt
                        Call PowerSearchStep.UpdateBoundsFromParms(m_MCcntlDetailTemp.Power, CurLoops(x), Pow, EditForm)
                    Loop Until CurLoops(x).Lower = CurLoops(x).Upper Or CurLoops(x).Finish
                Next x
                Dim FinalPower1 As Double = 1.0
                For K = 2 To m_MCcntlDetailTemp.NumGroups
                    If m_MCcntlDetailTemp.PowerCalc(K) < FinalPower1 Then FinalPower1 = m_MCcntlDetailTemp.PowerCalc(K)
                Next K
        End Select
        'Reset some values
        Dim s1() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        ' Labels come from the resource table indexed by set position, and a numeric suffix is
        ' added when a set holds more than one group.
        Dim MatSetNo As Integer = 0
        ReDim m_MCcntlDetailTemp.P(m_MCcntlDetailTemp.NumGroups)
        ReDim m_MCcntlDetailTemp.Gcnt(m_MCcntlDetailTemp.NumGroups)
        ReDim m_MCcntlDetailTemp.SetLab(m_MCcntlDetailTemp.NumGroups)
        GrpLab = -1

        For S = 5 To m_MCcntlDetailTemp.MaxSets
            GrpLab = GrpLab + 1
            If m_MCcntlDetailTemp.NGroups(S) > 1 Then
                m_MCcntlDetailTemp.MultipleTreatmentSets = m_MCcntlDetailTemp.MultipleTreatmentSets + 1
            End If
            For GCnt = 1 To m_MCcntlDetailTemp.NGroups(S)
                MatSetNo = MatSetNo + 1
                m_MCcntlDetailTemp.P(MatSetNo) = m_MCcntlDetailTemp.PSet(S)
                m_MCcntlDetailTemp.SetLab(MatSetNo) = s1(GrpLab + 1)

                If m_MCcntlDetailTemp.NGroups(S) > 1 Then
                    m_MCcntlDetailTemp.SetLab(MatSetNo) = m_MCcntlDetailTemp.SetLab(MatSetNo) + GCnt.ToString
                End If
                m_MCcntlDetailTemp.Gcnt(MatSetNo) = m_MCcntlDetailTemp.NGroups(S)
            Next
        Next S
        ' As in the first routine, results reach the caller only through this final assignment.
        m_MCcntlDetail = m_MCcntlDetailTemp.Clone

    End Sub

    ''' <summary>
    ''' Returns the smallest power among the treatment groups (group 2 onward), starting from 1.
    ''' </summary>
    Private Sub FindMinimumPower(ByRef PowerCalc() As Double, ByRef NumGroups As Integer, ByRef MinPower As Double)
        ' The starting value is 1.0, so with fewer than two groups the result stays 1.0, and a
        ' group power above 1.0 never replaces it.
        MinPower = 1.0
        Dim i As Integer
        ' Index 1 is skipped. For example, PowerCalc = _, 0.95, 0.82, 0.77 gives MinPower = 0.77
        ' even though group 1 is shown with 0.95.
        For i = 2 To NumGroups
            If PowerCalc(i) < MinPower Then MinPower = PowerCalc(i)
        Next i
    End Sub

End Module
