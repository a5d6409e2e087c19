' Searches for per-group sample sizes or power in a multi-arm design where every group is compared
' with group 1. SearchSampleSize expands the treatment sets in slots 5 to MaxSets into numbered
' groups and works on a clone of the detail record. It then runs one of five searches chosen by
' Nsearch. Each search repeatedly takes a trial size from NextTrialValue, fills PowerCalc through
' ComputeGroupPower or ComputeSingleGroupPower, and hands the result to
' PowerSearchStep.UpdateBoundsFromParms until the bounds meet or Finish is set. The power routines
' share the same set-to-group expansion and Bonferroni alpha adjustment, and pass each
' comparison's power through MC.T(0). LoadDetailRow fills a detail record from one column of a
' parameter matrix.
Imports System.Math
Partial Module PowerSearchModule2

    ''' <summary>
    ''' Resets the caller's counters and copies column mL of MCl0 into M0. Rows 1 to 4 are power,
    ''' alpha, total size and base size, rows 5 to MaxSets are per-set values, and rows 16 to 18 are
    ''' SD, DU and DL. mL is only read.
    ''' </summary>
    Private Sub LoadDetailRow(ByRef kL As Integer, ByRef N As Integer, ByRef mL As Integer,
                              ByRef pC As Double, ByRef pCt As Double, ByRef M0 As WinRatioTypes.MCcntlPropDetailType, ByRef MCl0(,) As Double)

        kL = 0 : N = 0
        ' -1.7E+308 is close to the most negative Double, so pC and pCt start below any real
        ' result.
        pC = -1.7E+308
        pCt = -1.7E+308

        M0.Power = MCl0(1, mL)
        M0.Alpha = MCl0(2, mL)
        M0.N = MCl0(3, mL)
        M0.NBase = MCl0(4, mL)
        ' PSet is sized 0 to MaxSets so it can be indexed by set slot directly. Slots 0 to 4 stay
        ' 0 because only rows 5 and up are copied into it.
        M0.PSet = New Double(M0.MaxSets) {}
        For i As Integer = 5 To M0.MaxSets
            M0.PSet(i) = MCl0(i, mL)
        Next
        M0.SD = MCl0(16, mL)
        M0.DU = MCl0(17, mL)
        M0.DL = MCl0(18, mL)

    End Sub

    ''' <summary>
    ''' Computes the power of each group-versus-group-1 comparison and stores it in PowerCalc(2 to
    ''' NumGroups). PowerCalc(1) stays 0 after the ReDim.
    ''' </summary>
    Private Sub ComputeGroupPower(ByRef MC As WinRatioTypes.MCcntlPropType, ByRef M0 As WinRatioTypes.MCcntlPropDetailType)
        'THIS FILLS THE PARAMETERS OF M0 FOR THE MULTI-ARM LOOP
        Dim set_num As Integer = 0
        Dim GrLab() As String
        Dim iCtl As Integer
        Dim m, n, ffF As Double
        Dim j1, s1, jj As Integer
        Dim sg1, sg2 As Double
        Dim Ti As Double
        Dim Bi As Double
        Dim effChk As Double
        Dim sdCt, df, ni, nc As Double
        Dim labIdx As Integer
        iCtl = 5
        ' iCtl 5 is the control value passed to ComputeGroupSizes, and M0.N is then re-summed from
        ' whatever Ni holds after the call.
        LayoutBuilder5.ComputeGroupSizes(iCtl, M0)

        M0.N = 0.0#
        For j1 = 1 To M0.NumGroups
            M0.N = M0.N + M0.Ni(j1)
        Next j1

        ' Label table: index 0 is empty, and indexes 1 to 11 come from the string table, one per
        ' set slot starting at slot 5.
        GrLab = New String() {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485),
                              StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510),
                              StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827),
                              StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}

        set_num = 0
        ' Group arrays are sized 0 to NumGroups and filled from index 1. NumGroups must equal the
        ' sum of NGroups over the sets, or set_num runs past the end.
        ReDim M0.P(M0.NumGroups)
        ReDim M0.SDi(M0.NumGroups)
        ReDim M0.Gcnt(M0.NumGroups)
        ReDim M0.SetLab(M0.NumGroups)
        labIdx = -1

        ' Expands each set into NGroups(j1) groups in set order. Example: NGroups(5)=1 and
        ' NGroups(6)=2 give group 1 from slot 5 labelled GrLab(1), then groups 2 and 3 from slot 6
        ' labelled GrLab(2) plus suffix 1 and 2, both with Gcnt 2.
        For j1 = 5 To M0.MaxSets
            labIdx = labIdx + 1
            If M0.NGroups(j1) > 1 Then
                M0.MultipleTreatmentSets = M0.MultipleTreatmentSets + 1
            End If
            For jj = 1 To M0.NGroups(j1)
                set_num = set_num + 1
                M0.P(set_num) = M0.PSet(j1)
                ' Each group's SD is the set multiplier SDset times the common SD.
                M0.SDi(set_num) = M0.SDset(j1) * M0.SD
                M0.SetLab(set_num) = GrLab(labIdx + 1)
                If M0.NGroups(j1) > 1 Then
                    M0.SetLab(set_num) = M0.SetLab(set_num) & jj.ToString
                End If
                M0.Gcnt(set_num) = M0.NGroups(j1)
            Next
        Next

        ReDim M0.PowerCalc(M0.NumGroups)
        ' Alpha per comparison: option 0 keeps it, option 1 divides by the number of comparisons
        ' against group 1, and option 2 divides by a user-given count. For example, alpha 0.05
        ' with 4 groups under option 1 gives 0.05/3, about 0.0167. Any other option leaves
        ' MC.AdjAlpha as it was.
        Select Case MC.BonferroniOption
            Case 0
                MC.AdjAlpha = M0.Alpha
            Case 1
                MC.AdjAlpha = M0.Alpha / (M0.NumGroups - 1)
            Case 2
                MC.AdjAlpha = M0.Alpha / MC.BonferroniValue
        End Select
        M0.AdjAlpha = MC.AdjAlpha
        ' Group 1 is the reference: m, sg1 and nc come from it, while n, sg2 and ni come from
        ' group s1.
        For s1 = 2 To M0.NumGroups
            m = M0.P(1)
            n = M0.P(s1)
            sg1 = M0.SDi(1)
            sg2 = M0.SDi(s1)
            nc = M0.Ni(1)
            ni = M0.Ni(s1)
            ' Pooled degrees of freedom, e.g. sizes 20 and 25 give 43.
            df = nc + ni - 2.0#
            effChk = M0.DU
            ffF = M0.DL
            sdCt = Sqrt(sg1 * sg1 / nc + sg2 * sg2 / ni)
            ' Ti and Bi are outputs here and feed the next call. In both calls the compared
            ' group's values are passed before the reference group's.
            Call SampleSizeCalculations.CalculateSatterthwaiteCriticalValues(M0.AdjAlpha, ni, nc, df, Ti, Bi, sg2, sg1)

            Call SampleSizeCalculations.ComputeUnequalVarianceStatistic(M0.AdjAlpha, Ti, Bi, df, n, m,
                                ffF, effChk, sg2, sg1, ni, nc,
                                MC.T(0).BetaTrial, MC.T(0).PowerTrial)
            ' MC.T(0) is shared scratch, so after the loop its BetaTrial and PowerTrial hold only
            ' the last comparison. The per-comparison power survives only in PowerCalc.
            MC.T(0).ActAlpha = -1.7E+308
            M0.PowerCalc(s1) = MC.T(0).PowerTrial
        Next
    End Sub

    ''' <summary>
    ''' Repeats ComputeGroupPower step for step. A change to one must be made to the other, or the
    ''' two will give different powers for the same input.
    ''' </summary>
    Private Sub ComputeGroupPowerSecond(ByRef MC As WinRatioTypes.MCcntlPropType, ByRef M0 As WinRatioTypes.MCcntlPropDetailType)

        Dim set_num As Integer = 0
        Dim GrLab() As String
        Dim iCtl As Integer
        Dim m, n, ffF As Double
        Dim j1, s1, jj As Integer
        Dim sg1, sg2 As Double
        Dim Ti As Double
        Dim Bi As Double
        Dim effChk As Double
        Dim sdCt, df, ni, nc As Double
        Dim labIdx As Integer

        iCtl = 5
        LayoutBuilder5.ComputeGroupSizes(iCtl, M0)

        M0.N = 0.0#
        For j1 = 1 To M0.NumGroups
            M0.N = M0.N + M0.Ni(j1)
        Next j1

        GrLab = New String() {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485),
                              StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510),
                              StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827),
                              StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        set_num = 0
        ReDim M0.P(M0.NumGroups)
        ReDim M0.SDi(M0.NumGroups)
        ReDim M0.Gcnt(M0.NumGroups)
        ReDim M0.SetLab(M0.NumGroups)
        labIdx = -1

        For j1 = 5 To M0.MaxSets
            labIdx = labIdx + 1
            If M0.NGroups(j1) > 1 Then
                M0.MultipleTreatmentSets = M0.MultipleTreatmentSets + 1
            End If
            For jj = 1 To M0.NGroups(j1)
                set_num = set_num + 1
                M0.P(set_num) = M0.PSet(j1)
                M0.SDi(set_num) = M0.SDset(j1) * M0.SD
                M0.SetLab(set_num) = GrLab(labIdx + 1)
                If M0.NGroups(j1) > 1 Then
                    M0.SetLab(set_num) = M0.SetLab(set_num) & jj.ToString
                End If
                M0.Gcnt(set_num) = M0.NGroups(j1)
            Next
        Next

        ReDim M0.PowerCalc(M0.NumGroups)
        Select Case MC.BonferroniOption
            Case 0
                MC.AdjAlpha = M0.Alpha
            Case 1
                MC.AdjAlpha = M0.Alpha / (M0.NumGroups - 1)
            Case 2
                MC.AdjAlpha = M0.Alpha / MC.BonferroniValue
        End Select
        M0.AdjAlpha = MC.AdjAlpha
        For s1 = 2 To M0.NumGroups
            m = M0.P(1)
            n = M0.P(s1)
            sg1 = M0.SDi(1)
            sg2 = M0.SDi(s1)
            nc = M0.Ni(1)
            ni = M0.Ni(s1)
            df = nc + ni - 2.0#
            effChk = M0.DU
            ffF = M0.DL
            sdCt = Sqrt(sg1 * sg1 / nc + sg2 * sg2 / ni)
            Call SampleSizeCalculations.CalculateSatterthwaiteCriticalValues(M0.AdjAlpha, ni, nc, df, Ti, Bi, sg2, sg1)

            Call SampleSizeCalculations.ComputeUnequalVarianceStatistic(M0.AdjAlpha, Ti, Bi, df, n, m,
                                ffF, effChk, sg2, sg1, ni, nc,
                                MC.T(0).BetaTrial, MC.T(0).PowerTrial)
            MC.T(0).ActAlpha = -1.7E+308
            M0.PowerCalc(s1) = MC.T(0).PowerTrial
        Next
    End Sub

    ''' <summary>
    ''' Computes power for the one comparison of group s1 against group 1, using the Ni values the
    ''' caller has set, since ComputeGroupSizes is not called here. It writes only PowerCalc(s1) and
    ''' does not resize PowerCalc, so the caller must have sized it to at least s1.
    ''' </summary>
    Private Sub ComputeSingleGroupPower(ByRef s1 As Integer, ByRef MC As WinRatioTypes.MCcntlPropType, ByRef M0 As WinRatioTypes.MCcntlPropDetailType)

        ' N becomes the total of just the two compared groups, replacing any running total the
        ' caller built. For example, Ni(1)=50 and Ni(3)=40 give N=90.
        M0.N = M0.Ni(1) + M0.Ni(s1)
        Dim df, ffF, effChk As Double
        Dim set_num As Integer
        Dim GrLab() As String
        Dim labIdx As Integer
        Dim nc, ni, m, n, sg1, sg2, sdCt As Double
        Dim Ti As Double
        Dim Bi As Double
        Dim j1, jj As Integer

        GrLab = New String() {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485),
                              StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510),
                              StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827),
                              StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        set_num = 0
        ReDim M0.P(M0.NumGroups)
        ReDim M0.Gcnt(M0.NumGroups)
        ReDim M0.SetLab(M0.NumGroups)
        ReDim M0.SDi(M0.NumGroups)
        labIdx = -1

        For j1 = 5 To M0.MaxSets
            labIdx = labIdx + 1
            If M0.NGroups(j1) > 1 Then
                M0.MultipleTreatmentSets = M0.MultipleTreatmentSets + 1
            End If
            For jj = 1 To M0.NGroups(j1)
                set_num = set_num + 1
                M0.P(set_num) = M0.PSet(j1)
                M0.SDi(set_num) = M0.SDset(j1) * M0.SD
                M0.SetLab(set_num) = GrLab(labIdx + 1)
                If M0.NGroups(j1) > 1 Then
                    ' Here the suffix is s1, the group being evaluated, so every group of a
                    ' multi-group set gets the same suffix.
                    M0.SetLab(set_num) = M0.SetLab(set_num) & s1.ToString
                End If
                M0.Gcnt(set_num) = M0.NGroups(j1)
            Next
        Next

        Select Case MC.BonferroniOption
            Case 0
                MC.AdjAlpha = M0.Alpha
            Case 1
                MC.AdjAlpha = M0.Alpha / (M0.NumGroups - 1)
            Case 2
                MC.AdjAlpha = M0.Alpha / MC.BonferroniValue
        End Select
        M0.AdjAlpha = MC.AdjAlpha
        m = M0.P(1)
        n = M0.P(s1)
        sg1 = M0.SDi(1)
        sg2 = M0.SDi(s1)
        nc = M0.Ni(1)
        ni = M0.Ni(s1)
        df = nc + ni - 2.0#
        effChk = M0.DU
        ffF = M0.DL
        sdCt = Sqrt(sg1 * sg1 / nc + sg2 * sg2 / ni)
        Call SampleSizeCalculations.CalculateSatterthwaiteCriticalValues(M0.AdjAlpha, ni, nc, df, Ti, Bi, sg2, sg1)

        Call SampleSizeCalculations.ComputeUnequalVarianceStatistic(M0.AdjAlpha, Ti, Bi, df, n, m,
                            ffF, effChk, sg2, sg1, ni, nc,
                            MC.T(0).BetaTrial, MC.T(0).PowerTrial)
        ' Only the compared group's slot is written, so other slots keep the powers from earlier
        ' calls.
        M0.PowerCalc(s1) = MC.T(0).PowerTrial
    End Sub

    ''' <summary>
    ''' Runs the search selected by M0a.Nsearch on a clone of M0a and copies the result back at the
    ''' end. target is passed ByRef to ClampSampleSize before each search.
    ''' </summary>
    Private Sub SearchSampleSize(ByRef target As Double, ByRef MC As WinRatioTypes.MCcntlPropType, ByRef M0a As WinRatioTypes.MCcntlPropDetailType, ByRef frm As Pass2023.PanelFrm)

        Dim vC, j1, jj As Integer

        ' NumGroups counts groups, not sets: it is the sum of NGroups over slots 5 to MaxSets,
        ' skipping zero or negative counts. Example: counts 1, 2 and 0 give 3.
        M0a.NumGroups = 0
        For i As Integer = 5 To M0a.MaxSets
            If M0a.NGroups(i) >= 1 Then M0a.NumGroups = M0a.NumGroups + M0a.NGroups(i)
        Next
        Dim set_num As Integer = 0

        ReDim M0a.P(M0a.NumGroups)
        ReDim M0a.ARatio(M0a.NumGroups)
        ReDim M0a.Gcnt(M0a.NumGroups)
        ReDim M0a.SetLab(M0a.NumGroups)
        Dim labIdx As Integer = -1

        For k As Integer = 5 To M0a.MaxSets
            labIdx = labIdx + 1
            If M0a.NGroups(k) > 1 Then
                M0a.MultipleTreatmentSets = M0a.MultipleTreatmentSets + 1
            End If
            For m3 As Integer = 1 To M0a.NGroups(k)
                set_num = set_num + 1
                M0a.P(set_num) = M0a.PSet(k)
                ' Every group in a set takes that set's MultSet value as its allocation ratio.
                M0a.ARatio(set_num) = M0a.MultSet(k)
                ' Labels here are the set's zero-based position as text. They are replaced with
                ' string-table labels after the search.
                M0a.SetLab(set_num) = labIdx.ToString
                ' Gcnt is set only on a set's first group here, and the rest stay 0 until the
                ' final relabelling loop sets all of them.
                If m3 = 1 Then
                    M0a.Gcnt(set_num) = M0a.NGroups(k)
                End If
            Next
        Next

        ' Ni and Nc start at 0 for every group, and each search fills them.
        ReDim M0a.Ni(M0a.NumGroups)
        ReDim M0a.Nc(M0a.NumGroups)

        Dim M0 As WinRatioTypes.MCcntlPropDetailType
        ' The searches run on M0, so M0a keeps its setup until the final copy.
        M0 = M0a.Clone

        Dim Nt As Double
        Dim ssParms, ntParms, precParms, ratioParms As WinRatioTypes.MALoopParmsType

        Dim dl, R1Ratio As Double
        Select Case M0.Nsearch
            Case 0 ' Find Sample Size Given Power; multiple groups
                FormLauncher.ClampSampleSize(target)

                ' Case 0 sets every ratio to 1 before searching on NBase.
                For i As Integer = 1 To M0.NumGroups
                    M0.ARatio(i) = 1.0#
                Next

                ReDim M0.PowerCalc(M0.NumGroups)

                M0.InputPower = 0
                ssParms.InitDefaults()
                ' Each pass takes the next NBase trial, computes all comparison powers, reduces
                ' them to MinPower, and lets UpdateBoundsFromParms update Lower, Upper and Finish
                ' against target. The loop has no iteration cap of its own.
                Do
                    NextTrialValue(ssParms.iter, ssParms.Lower, ssParms.Upper, M0.NBase)

                    ComputeGroupPower(MC, M0)
                    FindMinimumPower(M0.PowerCalc, M0.NumGroups, ssParms.MinPower)
                    ssParms.ParmDbl = M0.NBase
                    PowerSearchStep.UpdateBoundsFromParms(M0.Power, ssParms, target, frm)
                Loop Until ssParms.Lower = ssParms.Upper Or ssParms.Finish

            Case 1 ' Find Power Given Sample Size; Multiple Groups
                FormLauncher.ClampSampleSize(target)
                ReDim M0.PowerCalc(M0.NumGroups)
                M0.InputPower = -1

                ntParms.InitDefaults()
                Nt = 0#
                Do
                    NextTrialValue(ntParms.iter, ntParms.Lower, ntParms.Upper, Nt)

                    ' Group 1 gets NBase and every other group gets the trial Nt. For example,
                    ' NBase 50, Nt 40 and three groups give N=130 here, but ComputeGroupPower then
                    ' re-sums N from Ni after ComputeGroupSizes runs.
                    For g As Integer = 1 To M0.NumGroups
                        If g = 1 Then
                            M0.Nc(1) = M0.NBase
                            M0.Ni(1) = M0.NBase
                            M0.N = M0.NBase
                        Else
                            M0.Nc(g) = M0.NBase
                            M0.Ni(g) = Nt
                            M0.N = M0.N + M0.Ni(g)
                        End If
                    Next

                    ComputeGroupPower(MC, M0)
                    FindMinimumPower(M0.PowerCalc, M0.NumGroups, ntParms.MinPower)
                    ntParms.ParmDbl = Nt
                    PowerSearchStep.UpdateBoundsFromParms(M0.Power, ntParms, target, frm)
                Loop Until ntParms.Lower = ntParms.Upper Or ntParms.Finish

            Case 2 ' Find Sample Size Given Precision, Multiple Groups
                FormLauncher.ClampSampleSize(target)
                ReDim M0.PowerCalc(M0.NumGroups)

                M0.InputPower = 1
                precParms.InitDefaults()
                Do
                    NextTrialValue(precParms.iter, precParms.Lower, precParms.Upper, M0.NBase)

                    M0.N = 0.0#
                    For i As Integer = 1 To M0.NumGroups
                        ' Every Nc copies Nc(1), and each Ni is the base times its ratio, kept
                        ' non-negative by AbsValue. NBase 30 with ratios 1 and 1.5 gives Ni of 30
                        ' and 45, so N is 75.
                        M0.Nc(i) = M0.Nc(1)
                        M0.Ni(i) = MathHelper.AbsValue(M0.NBase * M0.ARatio(i))
                        M0.N = M0.N + M0.Ni(i)
                    Next i

                    ComputeGroupPower(MC, M0)
                    FindMinimumPower(M0.PowerCalc, M0.NumGroups, precParms.MinPower)
                    precParms.ParmDbl = M0.NBase
                    PowerSearchStep.UpdateBoundsFromParms(M0.Power, precParms, target, frm)
                Loop Until precParms.Lower = precParms.Upper Or precParms.Finish

            Case 3 ' Find Power Given Precision, Multiple Groups
                FormLauncher.ClampSampleSize(target)
                ReDim M0.PowerCalc(M0.NumGroups)

                M0.InputPower = -1
                Dim minPrec As Double
                ' One search state per comparison, indexed by group. Index 1 is initialised but
                ' never searched.
                Dim RCPrecision(M0.NumGroups) As WinRatioTypes.MALoopParmsType

                For i As Integer = 1 To M0.NumGroups
                    RCPrecision(i).InitDefaults()
                Next
                ReDim M0.PowerCalc(M0.NumGroups)
                ' Each comparison vC is searched on its own until its bounds meet. Group 1 is
                ' reset to NBase only while vC is 2 and keeps that size afterwards.
                For vC = 2 To M0.NumGroups
                    Do
                        If vC = 2 Then
                            M0.Nc(1) = M0.NBase
                            M0.Ni(1) = M0.NBase
                            M0.N = M0.NBase
                        End If
                        NextTrialValue(RCPrecision(vC).iter, RCPrecision(vC).Lower, RCPrecision(vC).Upper,
                                   RCPrecision(vC).TrialNt)
                        M0.Nc(vC) = M0.NBase
                        M0.Ni(vC) = RCPrecision(vC).TrialNt
                        ' This running N is replaced by the pair total inside
                        ' ComputeSingleGroupPower.
                        M0.N = M0.N + M0.Ni(vC)

                        ComputeSingleGroupPower(vC, MC, M0)
                        ' MinPower here is the power of this one comparison, not a minimum over
                        ' groups.
                        RCPrecision(vC).MinPower = M0.PowerCalc(vC)
                        RCPrecision(vC).ParmDbl = RCPrecision(vC).TrialNt

                        PowerSearchStep.UpdateBoundsFromParms(M0.Power, RCPrecision(vC), target, frm)
                    Loop Until RCPrecision(vC).Lower = RCPrecision(vC).Upper _
                                      Or RCPrecision(vC).Finish
                Next

                ' minPrec ends as the lowest comparison power. It starts at 1.0, so any power of
                ' at most 1 can replace it.
                minPrec = 1.0#
                For s1 As Integer = 2 To M0.NumGroups
                    If M0.PowerCalc(s1) < minPrec Then minPrec = M0.PowerCalc(s1)
                Next

            ' Case 4 runs in two stages. First a joint search on NBase uses the set ratios, as in
            ' case 2. Then each comparison's size is searched separately, with group 1 fixed at
            ' NBase times ARatio(1).
            Case 4 ' Find Required Power Given Sample Size ratios; Multiple Groups
                FormLauncher.ClampSampleSize(target)
                ReDim M0.PowerCalc(M0.NumGroups)

                M0.InputPower = 1

                ratioParms.InitDefaults()
                Do
                    NextTrialValue(ratioParms.iter, ratioParms.Lower, ratioParms.Upper, M0.NBase)

                    M0.N = 0.0#
                    For i As Integer = 1 To M0.NumGroups
                        M0.Nc(i) = M0.Nc(1)
                        M0.Ni(i) = MathHelper.AbsValue(M0.NBase * M0.ARatio(i))
                        M0.N = M0.N + M0.Ni(i)
                    Next i

                    ComputeGroupPower(MC, M0)
                    FindMinimumPower(M0.PowerCalc, M0.NumGroups, ratioParms.MinPower)
                    ratioParms.ParmDbl = M0.NBase
                    PowerSearchStep.UpdateBoundsFromParms(M0.Power, ratioParms, target, frm)
                Loop Until ratioParms.Lower = ratioParms.Upper Or ratioParms.Finish
                ' R1Ratio keeps the NBase found by the first stage.
                R1Ratio = M0.NBase
                FormLauncher.ClampSampleSize(target)
                ReDim M0.PowerCalc(M0.NumGroups)

                M0.InputPower = -1

                Dim RCRatio(M0.NumGroups) As WinRatioTypes.MALoopParmsType
                For i As Integer = 1 To M0.NumGroups
                    RCRatio(i).InitDefaults()
                Next
                ReDim M0.PowerCalc(M0.NumGroups)

                For vC = 2 To M0.NumGroups
                    Do
                        ' Group 1 is reset on every pass from NBase and its ratio, so N starts
                        ' fresh before the trial size is added.
                        M0.Nc(1) = M0.NBase * M0.ARatio(1)
                        M0.Ni(1) = M0.Nc(1)
                        M0.N = M0.Nc(1)

                        NextTrialValue(RCRatio(vC).iter, RCRatio(vC).Lower, RCRatio(vC).Upper, RCRatio(vC).TrialNt)

                        M0.Nc(vC) = M0.Nc(1)
                        M0.Ni(vC) = RCRatio(vC).TrialNt
                        M0.N = M0.N + M0.Ni(vC)

                        ComputeSingleGroupPower(vC, MC, M0)
                        RCRatio(vC).MinPower = M0.PowerCalc(vC)
                        RCRatio(vC).ParmDbl = RCRatio(vC).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(M0.Power, RCRatio(vC), target, frm)
                    Loop Until RCRatio(vC).Lower = RCRatio(vC).Upper Or RCRatio(vC).Finish
                Next

                ' dl ends as the lowest power among comparisons 2 to NumGroups, starting from 1.0.
                dl = 1.0#
                For s1 As Integer = 2 To M0.NumGroups
                    If M0.PowerCalc(s1) < dl Then dl = M0.PowerCalc(s1)
                Next
        End Select

        ' Rebuilds P, Gcnt and labels with string-table names, replacing the numeric labels set
        ' before the search and setting Gcnt on every group. SDi is not resized here, so it relies
        ' on the size set by the power routine the search called.
        set_num = 0
        Dim GrLab() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485),
                                 StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510),
                                 StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827),
                                 StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}

        ReDim M0.P(M0.NumGroups)
        ReDim M0.Gcnt(M0.NumGroups)
        ReDim M0.SetLab(M0.NumGroups)
        labIdx = -1

        For j1 = 5 To M0.MaxSets
            labIdx = labIdx + 1
            If M0.NGroups(j1) > 1 Then
                M0.MultipleTreatmentSets = M0.MultipleTreatmentSets + 1
            End If
            For jj = 1 To M0.NGroups(j1)
                set_num = set_num + 1
                M0.P(set_num) = M0.PSet(j1)
                M0.SDi(set_num) = M0.SDset(j1) * M0.SD
                M0.SetLab(set_num) = GrLab(labIdx + 1)
                If M0.NGroups(j1) > 1 Then
                    M0.SetLab(set_num) = M0.SetLab(set_num) & jj.ToString
                End If
                M0.Gcnt(set_num) = M0.NGroups(j1)
            Next
        Next

        ' Copies the searched record back, so the caller sees the final sizes, powers and labels.
        M0a = M0.Clone
    End Sub
End Module
