' Turns one design column of a matrix into a detail record and computes normal-approximation power
' for each treatment group compared with group 1. LoadDetailFromMatrix fills power, alpha, N,
' NBase, Delta and the set proportions. ComputeGroupPowers and ComputeGroupPowersAlt then expand
' the sets into per-group proportions and labels, adjust alpha by the Bonferroni option, turn it
' into a critical Z and write one power per group into detail.PowerCalc. ComputePairPower does the
' same for a single pair and expects Ni and PowerCalc to be ready already. props and detail are
' shared ByRef state, and -1.7E+308 marks a value that was not computed.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Partial Module MultiGroupPower2

    ''' <summary>
    ''' Reads the given design column of matrix: row 1 power, 2 alpha, 3 N, 4 NBase, 16 Delta, and rows 5 to
    ''' MaxSets as set proportions. status1 and status2 are reset to 0, and result1 and result2 to the marker value.
    ''' </summary>
    Private Sub LoadDetailFromMatrix(ByRef status1 As Integer, ByRef status2 As Integer, ByRef column As Integer, ByRef result1 As Double, ByRef result2 As Double, ByRef detail As WinRatioTypes.MCcntlPropDetailType, ByRef matrix(,) As Double)
        status1 = 0
        status2 = 0
        ' -1.7E+308 is close to the most negative Double and serves as the "no result" marker that
        ' the power routines also write.
        result1 = -1.7E+308
        result2 = -1.7E+308
        detail.Power = matrix(1, column) ' power given
        detail.Alpha = matrix(2, column) ' alpha given
        detail.N = matrix(3, column) ' n
        detail.NBase = matrix(4, column) ' base for convert sets to groups
        detail.Delta = matrix(16, column) ' cc
        ' ReDim discards any earlier proportions. Entries 0 to 4 stay zero because the copy starts
        ' at 5, so each PSet index equals its matrix row.
        ReDim detail.PSet(detail.MaxSets)
        For i As Integer = 5 To detail.MaxSets
            detail.PSet(i) = matrix(i, column)
        Next i

    End Sub


    ''' <summary>
    ''' Recomputes group sizes, expands sets into groups, then fills PowerCalc(2..NumGroups) with
    ''' the power of each group against group 1; PowerCalc(1) is never written and stays 0.
    ''' </summary>
    Private Sub ComputeGroupPowers(ByRef props As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)
        Dim Beta As Double '  beta
        Dim j, NumSets As Integer
        Dim ProgRef() As String
        Dim GroupIndex, SetCount As Integer
        Dim P1, P2, SdevME, TCrit, TemCrit As Double
        Dim NG2, N11, N12, Delta As Double
        Dim NCPC As Integer
        Dim NGroups As Integer
        Dim prvTPP, ssee As Double
        Dim Tcrite, c As Double
        ' The power loop below reads Ni, NumGroups and NGroups after this call. N is then rebuilt
        ' as the sum of Ni, which replaces the N read from the matrix; for example Ni = 50, 100,
        ' 100 gives N = 250.
        LayoutBuilder5.ComputeGroupSizes(5, detail)
        detail.N = 0
        For j = 1 To detail.NumGroups
            detail.N = detail.N + detail.Ni(j)
        Next j
        ' Index 0 is an empty string that is never used, because SetCount starts at 1; only 11 set
        ' labels exist, so at most 11 sets, up to MaxSets = 15, can be labelled.
        ReDim ProgRef(11)
        ProgRef(0) = ""
        ProgRef(1) = StringTable.GetResourceString(1453580)
        ProgRef(2) = StringTable.GetResourceString(3505)
        ProgRef(3) = StringTable.GetResourceString(3485)
        ProgRef(4) = StringTable.GetResourceString(3465)
        ProgRef(5) = StringTable.GetResourceString(3428)
        ProgRef(6) = StringTable.GetResourceString(264510)
        ProgRef(7) = StringTable.GetResourceString(124839)
        ProgRef(8) = StringTable.GetResourceString(124833)
        ProgRef(9) = StringTable.GetResourceString(276827)
        ProgRef(10) = StringTable.GetResourceString(271094)
        ProgRef(11) = StringTable.GetResourceString(276830)

        ' The expansion assumes that NGroups(5..MaxSets) adds up to NumGroups, since P, Gcnt and
        ' SetLab are sized to NumGroups and GroupIndex runs over every group of every set.
        SetCount = 0 'calculate number of sets defined by inpu
        GroupIndex = 0
        ReDim detail.P(detail.NumGroups)
        ReDim detail.Gcnt(detail.NumGroups)
        ReDim detail.SetLab(detail.NumGroups)
        For NumSets = 5 To detail.MaxSets
            SetCount += 1
            ' MultipleTreatmentSets is only incremented here and never reset, so repeated calls
            ' keep adding to it.
            If detail.NGroups(NumSets) > 1 Then
                detail.MultipleTreatmentSets += 1
            End If

            ' for ngroups  = 1  for multiple group 
            For NGroups = 1 To detail.NGroups(NumSets)
                ' Example: NGroups(5) = 1 and NGroups(6) = 2 give group 1 with PSet(5) and the
                ' first label; groups 2 and 3 get PSet(6), the second label with "1" or "2"
                ' appended, and Gcnt = 2.
                GroupIndex += 1
                detail.P(GroupIndex) = detail.PSet(NumSets)
                detail.SetLab(GroupIndex) = ProgRef(SetCount)
                If detail.NGroups(NumSets) > 1 Then
                    detail.SetLab(GroupIndex) += NGroups.ToString
                End If
                detail.Gcnt(GroupIndex) = detail.NGroups(NumSets)
            Next NGroups
        Next NumSets
        ReDim detail.PowerCalc(detail.NumGroups)

        ' Example: Alpha 0.05 with four groups gives 0.05 / 3 ≈ 0.0167 under option 1. Option 2
        ' with BonferroniValue 5 gives 0.01.
        Select Case props.BonferroniOption ' adjusted alpha
            Case 0 ' none
                props.AdjAlpha = detail.Alpha
            Case 1 ' adjusted
                props.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
            Case 2 ' specify value
                props.AdjAlpha = detail.Alpha / props.BonferroniValue
        End Select
        ' An option other than 0, 1 or 2 leaves props.AdjAlpha as it was before the call.
        detail.AdjAlpha = props.AdjAlpha
        Beta = DistributionFunctions.InverseNormalNewtonRefined((props.AdjAlpha / detail.Sides))
        Dim x1 As Double ' Z value for Alph calc
        ' x1 is the tail area whose normal quantile becomes the critical Z; two-sided divides by
        ' Sides, so AdjAlpha 0.05 with Sides 2 gives 0.025.
        Select Case props.AltHypo
            Case 1 ' lower one sided
                x1 = detail.AdjAlpha
            Case 2 ' upper one sided
                x1 = 1 - detail.AdjAlpha
            Case 3 ' two sided
                x1 = detail.AdjAlpha / detail.Sides
        End Select
        Dim Z As Double ' Z value for Alph calc
        Z = DistributionFunctions.InverseNormalNewtonRefined(x1)
        ' Abs makes the lower and upper one-sided cases give the same positive Z, because 1 -
        ' AdjAlpha and AdjAlpha are mirror tails. For example, 0.95 and 0.05 both end near 1.645
        ' if the call returns the normal quantile.
        Z = Math.Abs(Z)
        ' Group 1 is the reference for every comparison. With fewer than two groups this loop does
        ' not run, and PowerCalc keeps the zeros from ReDim.
        For NGroups = 2 To detail.NumGroups
            P1 = detail.P(1)
            P2 = detail.P(NGroups)
            Delta = detail.Delta
            N11 = detail.Ni(1) 'primary sample size
            N12 = detail.Ni(NGroups) ' group 2 sample size
            ' NG2 is half the sum of the reciprocal sizes; N11 = 50 and N12 = 100 give (0.02 +
            ' 0.01) / 2 = 0.015. It only shifts the bounds when c = 1.
            NG2 = (1 / N12 + 1 / N11) / 2
            ' The approximation runs when either size exceeds MaxNExactPower or when approximation
            ' is forced or requested. In every other case the group gets the marker instead of a
            ' power.
            If (props.MaxNExactPower < N12) Or (props.MaxNExactPower < N11) Or props.ForceApprox Or props.CalcApproxPower Then
                ' ApproxUsedForExact records that sample size alone forced the approximation, not
                ' a request for it. It is set to 1 and never cleared here.
                If (props.CalcApproxPower = 0) And ((props.MaxNExactPower < N12) Or (props.MaxNExactPower < N11)) Then
                    props.ApproxUsedForExact = 1
                End If
                ' Find value for expect mean difference
                Select Case props.WhichTest
                    Case 0 ' CO
                        ' Pooled proportion weighted by size; N11 = 50, P1 = 0.3, N12 = 100, P2 =
                        ' 0.5 give (15 + 50) / 150 ≈ 0.433. It feeds the error under the null,
                        ' while SdevME uses the unpooled proportions.
                        prvTPP = (N11 * P1 + N12 * P2) / (N12 + N11)
                        ssee = PowerCalculator24.ComputeStandardError2(prvTPP, prvTPP, N12, N11, -1)
                        SdevME = PowerCalculator24.ComputeStandardError2(P2, P1, N12, N11, -1)
                        Tcrite = P2 - P1 - Delta
                        c = 0
                    Case 1 'CC
                        ssee = PowerCalculator24.ComputeStandardError2(P2, P1, N12, N11, -1)
                        SdevME = PowerCalculator24.ComputeStandardError2(P2, P1, N12, N11, -1)
                        Tcrite = P2 - P1 - Delta
                        c = 0
                    Case 2 ' coeqv
                        prvTPP = (N11 * P1 + N12 * P2) / (N12 + N11)
                        ssee = PowerCalculator24.ComputeStandardError2(prvTPP, prvTPP, N12, N11, -1)
                        SdevME = PowerCalculator24.ComputeStandardError2(P2, P1, N12, N11, -1)
                        Tcrite = P2 - P1 - Delta
                        ' c = 1 turns on the NG2 shift in the power formulas for the two
                        ' equivalence-style tests, 2 and 3; tests 0, 1 and all others use c = 0.
                        c = 1
                    Case 3 'cceqv
                        ssee = PowerCalculator24.ComputeStandardError2(P2, P1, N12, N11, -1)
                        SdevME = PowerCalculator24.ComputeStandardError2(P2, P1, N12, N11, -1)
                        Tcrite = P2 - P1 - Delta
                        c = 1
                    Case Else
                        ' test 4 all others
                        ' crit value
                        NCPC = 0
                        ' SolveOddsRatioBounds returns TCrit and TemCrit through ByRef, and they
                        ' take the place of the two proportions in the standard error under the
                        ' null.
                        PowerCalculator24.SolveOddsRatioBounds(NCPC, N12, N11, P2, P1, Delta, TCrit, TemCrit)
                        ssee = PowerCalculator24.ComputeStandardError2(TCrit, TemCrit, N12, N11, -1)
                        SdevME = PowerCalculator24.ComputeStandardError2(P2, P1, N12, N11, -1)
                        Tcrite = P2 - P1 - Delta
                        c = 0
                        If props.WhichTest = 6 Then  'csrtt1 correction
                            ' The factor is sqrt(N / (N - 1)) for the pair; N11 + N12 = 150 gives
                            ' sqrt(150 / 149) ≈ 1.0034, which slightly widens ssee.
                            ssee *= Math.Sqrt(Math.Abs((N12 + N11) / ((N12 + N11) - 1)))
                        End If
                End Select
                Select Case props.AltHypo
                    Case 1
                        ' Lower tail: the argument is (Tcrite - c·NG2 - Z·ssee) / SdevME. With c =
                        ' 0, Tcrite = 0.2, Z = 1.645 and ssee = SdevME = 0.06, it is (0.2 -
                        ' 0.0987) / 0.06 ≈ 1.69.
                        props.T(props.WhichTest).PowerTrial = DistributionFunctions.NormalCdf2(((Tcrite - (c * NG2)) - (Z * ssee)) / SdevME)
                        props.T(props.WhichTest).BetaTrial = 1 - props.T(props.WhichTest).PowerTrial
                    Case 2
                        ' Upper tail: this CDF value is beta, so power is its complement, computed
                        ' on the next line.
                        props.T(props.WhichTest).BetaTrial = DistributionFunctions.NormalCdf2(((Tcrite + (c * NG2)) + (Z * ssee)) / SdevME)
                        props.T(props.WhichTest).PowerTrial = 1 - props.T(props.WhichTest).BetaTrial
                    Case Else
                        ' Two-sided power is the lower-tail probability plus the upper-tail
                        ' probability beyond the shifted bound.
                        props.T(props.WhichTest).PowerTrial = DistributionFunctions.NormalCdf2(((Tcrite - (c * NG2)) - (Z * ssee)) / SdevME) + 1 - DistributionFunctions.NormalCdf2(((Tcrite + (c * NG2)) + (Z * ssee)) / SdevME)
                        props.T(props.WhichTest).BetaTrial = 1 - props.T(props.WhichTest).PowerTrial
                End Select
                ' Only approximate power is produced here, so the actual alpha of the test gets
                ' the marker.
                props.T(props.WhichTest).ActAlpha = -1.7E+308
                ' props.T(WhichTest) is overwritten for every group, so after the loop it holds only
                ' the last group; PowerCalc keeps each group's value.
                detail.PowerCalc(NGroups) = props.T(props.WhichTest).PowerTrial
            Else
                ' The marker means no approximate power was computed for this group. Callers must
                ' tell it apart from a real probability.
                detail.PowerCalc(NGroups) = -1.7E+308
            End If
        Next NGroups

    End Sub  'calculates power for defined sample size

    ''' <summary>
    ''' Performs the same steps in the same order as ComputeGroupPowers: group sizes, set expansion,
    ''' Bonferroni alpha, critical Z and per-group power into PowerCalc. It writes the same fields
    ''' of props and detail.
    ''' </summary>
    Private Sub ComputeGroupPowersAlt(ByRef props As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)
        Dim Beta As Double '  beta
        Dim j, NumSets As Integer
        Dim ProgRef() As String
        Dim GroupIndex, SetCount As Integer
        Dim P1, P2, SdevME, TCrit, TemCrit As Double
        Dim NG2, N11, N12, Delta As Double
        Dim NCPC As Integer
        Dim NGroups As Integer
        Dim prvTPP, ssee As Double
        Dim Tcrite, c As Double
        ' N is rebuilt from Ni after the group sizes are computed, exactly as in
        ' ComputeGroupPowers.
        LayoutBuilder5.ComputeGroupSizes(5, detail)
        detail.N = 0
        For j = 1 To detail.NumGroups
            detail.N = detail.N + detail.Ni(j)
        Next j
        ReDim ProgRef(11)
        ProgRef(0) = ""
        ProgRef(1) = StringTable.GetResourceString(1453580)
        ProgRef(2) = StringTable.GetResourceString(3505)
        ProgRef(3) = StringTable.GetResourceString(3485)
        ProgRef(4) = StringTable.GetResourceString(3465)
        ProgRef(5) = StringTable.GetResourceString(3428)
        ProgRef(6) = StringTable.GetResourceString(264510)
        ProgRef(7) = StringTable.GetResourceString(124839)
        ProgRef(8) = StringTable.GetResourceString(124833)
        ProgRef(9) = StringTable.GetResourceString(276827)
        ProgRef(10) = StringTable.GetResourceString(271094)
        ProgRef(11) = StringTable.GetResourceString(276830)

        SetCount = 0 'calculate number of sets defined by inpu
        GroupIndex = 0
        ReDim detail.P(detail.NumGroups)
        ReDim detail.Gcnt(detail.NumGroups)
        ReDim detail.SetLab(detail.NumGroups)
        ' P, Gcnt and SetLab are filled set by set, and a set with several groups gets a numeric
        ' suffix on each label.
        For NumSets = 5 To detail.MaxSets
            SetCount += 1
            If detail.NGroups(NumSets) > 1 Then
                detail.MultipleTreatmentSets += 1
            End If

            ' for ngroups  = 1  for multiple group 
            For NGroups = 1 To detail.NGroups(NumSets)
                GroupIndex += 1
                detail.P(GroupIndex) = detail.PSet(NumSets)
                detail.SetLab(GroupIndex) = ProgRef(SetCount)
                If detail.NGroups(NumSets) > 1 Then
                    detail.SetLab(GroupIndex) += NGroups.ToString
                End If
                detail.Gcnt(GroupIndex) = detail.NGroups(NumSets)
            Next NGroups
        Next NumSets
        ' Fresh sizing clears every power from an earlier call before the loop refills indexes 2
        ' and up.
        ReDim detail.PowerCalc(detail.NumGroups)

        Select Case props.BonferroniOption ' adjusted alpha
            Case 0 ' none
                props.AdjAlpha = detail.Alpha
            Case 1 ' adjusted
                props.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
            Case 2 ' specify value
                props.AdjAlpha = detail.Alpha / props.BonferroniValue
        End Select
        detail.AdjAlpha = props.AdjAlpha
        Beta = DistributionFunctions.InverseNormalNewtonRefined((props.AdjAlpha / detail.Sides))
        Dim x1 As Double ' Z value for Alph calc
        Select Case props.AltHypo
            Case 1 ' lower one sided
                x1 = detail.AdjAlpha
            Case 2 ' upper one sided
                x1 = 1 - detail.AdjAlpha
            Case 3 ' two sided
                x1 = detail.AdjAlpha / detail.Sides
        End Select
        Dim Z As Double ' Z value for Alph calc
        ' Z is the positive critical value shared by every comparison in the loop below, because
        ' AdjAlpha does not depend on the group.
        Z = DistributionFunctions.InverseNormalNewtonRefined(x1)
        Z = Math.Abs(Z)
        For NGroups = 2 To detail.NumGroups
            P1 = detail.P(1)
            P2 = detail.P(NGroups)
            Delta = detail.Delta
            N11 = detail.Ni(1) 'primary sample size
            N12 = detail.Ni(NGroups) ' group 2 sample size
            NG2 = (1 / N12 + 1 / N11) / 2
            ' Groups within MaxNExactPower are left with the marker unless approximation is forced
            ' or requested.
            If (props.MaxNExactPower < N12) Or (props.MaxNExactPower < N11) Or props.ForceApprox Or props.CalcApproxPower Then
                If (props.CalcApproxPower = 0) And ((props.MaxNExactPower < N12) Or (props.MaxNExactPower < N11)) Then
                    props.ApproxUsedForExact = 1
                End If
                ' Find value for expect mean difference
                Select Case props.WhichTest
                    Case 0 ' CO
                        prvTPP = (N11 * P1 + N12 * P2) / (N12 + N11)
                        ssee = PowerCalculator24.ComputeStandardError2(prvTPP, prvTPP, N12, N11, -1)
                        SdevME = PowerCalculator24.ComputeStandardError2(P2, P1, N12, N11, -1)
                        Tcrite = P2 - P1 - Delta
                        c = 0
                    Case 1 'CC
                        ssee = PowerCalculator24.ComputeStandardError2(P2, P1, N12, N11, -1)
                        SdevME = PowerCalculator24.ComputeStandardError2(P2, P1, N12, N11, -1)
                        Tcrite = P2 - P1 - Delta
                        c = 0
                    Case 2 ' coeqv
                        prvTPP = (N11 * P1 + N12 * P2) / (N12 + N11)
                        ssee = PowerCalculator24.ComputeStandardError2(prvTPP, prvTPP, N12, N11, -1)
                        SdevME = PowerCalculator24.ComputeStandardError2(P2, P1, N12, N11, -1)
                        Tcrite = P2 - P1 - Delta
                        c = 1
                    Case 3 'cceqv
                        ssee = PowerCalculator24.ComputeStandardError2(P2, P1, N12, N11, -1)
                        SdevME = PowerCalculator24.ComputeStandardError2(P2, P1, N12, N11, -1)
                        Tcrite = P2 - P1 - Delta
                        c = 1
                    Case Else
                        ' test 4 all others
                        ' crit value
                        NCPC = 0
                        PowerCalculator24.SolveOddsRatioBounds(NCPC, N12, N11, P2, P1, Delta, TCrit, TemCrit)
                        ssee = PowerCalculator24.ComputeStandardError2(TCrit, TemCrit, N12, N11, -1)
                        SdevME = PowerCalculator24.ComputeStandardError2(P2, P1, N12, N11, -1)
                        Tcrite = P2 - P1 - Delta
                        c = 0
                        ' Only test 6 takes the N / (N - 1) scaling of the null standard error.
                        If props.WhichTest = 6 Then  'csrtt1 correction
                            ssee *= Math.Sqrt(Math.Abs((N12 + N11) / ((N12 + N11) - 1)))
                        End If
                End Select
                Select Case props.AltHypo
                    Case 1
                        props.T(props.WhichTest).PowerTrial = DistributionFunctions.NormalCdf2(((Tcrite - (c * NG2)) - (Z * ssee)) / SdevME)
                        props.T(props.WhichTest).BetaTrial = 1 - props.T(props.WhichTest).PowerTrial
                    Case 2
                        props.T(props.WhichTest).BetaTrial = DistributionFunctions.NormalCdf2(((Tcrite + (c * NG2)) + (Z * ssee)) / SdevME)
                        props.T(props.WhichTest).PowerTrial = 1 - props.T(props.WhichTest).BetaTrial
                    Case Else
                        ' props.T(WhichTest) is overwritten on each pass, so after the loop it
                        ' holds the last group's trial values.
                        props.T(props.WhichTest).PowerTrial = DistributionFunctions.NormalCdf2(((Tcrite - (c * NG2)) - (Z * ssee)) / SdevME) + 1 - DistributionFunctions.NormalCdf2(((Tcrite + (c * NG2)) + (Z * ssee)) / SdevME)
                        props.T(props.WhichTest).BetaTrial = 1 - props.T(props.WhichTest).PowerTrial
                End Select
                props.T(props.WhichTest).ActAlpha = -1.7E+308
                ' Each group's power is kept by index in PowerCalc, which is what survives the
                ' loop.
                detail.PowerCalc(NGroups) = props.T(props.WhichTest).PowerTrial
            Else
                detail.PowerCalc(NGroups) = -1.7E+308
            End If
        Next NGroups

    End Sub  'calculates power for defined sample size



    ''' <summary>
    ''' Power for the single pair of group pairGroup against group 1. Ni must already be filled and
    ''' PowerCalc sized to hold index pairGroup, since neither is set here. T is not written.
    ''' </summary>
    Private Sub ComputePairPower(ByRef pairGroup As Integer, ByRef props As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)
        Dim Beta As Double '  beta
        Dim NumSets As Integer
        Dim ProgRef() As String
        Dim GroupIndex, SetCount As Integer
        Dim P1, P2, SdevME, TCrit, TemCrit As Double
        Dim NG2, N11, N12, Delta, AlphaTest As Double
        Dim NCPC As Integer
        Dim NGroups As Integer
        Dim prvTPP, ssee As Double
        Dim Tcrite, c As Double
        ' N here counts only the two groups being compared, unlike the group routines, which sum
        ' every group.
        detail.N = detail.Ni(1) + detail.Ni(pairGroup)
        ReDim ProgRef(11)
        ProgRef(0) = ""
        ProgRef(1) = StringTable.GetResourceString(1453580)
        ProgRef(2) = StringTable.GetResourceString(3505)
        ProgRef(3) = StringTable.GetResourceString(3485)
        ProgRef(4) = StringTable.GetResourceString(3465)
        ProgRef(5) = StringTable.GetResourceString(3428)
        ProgRef(6) = StringTable.GetResourceString(264510)
        ProgRef(7) = StringTable.GetResourceString(124839)
        ProgRef(8) = StringTable.GetResourceString(124833)
        ProgRef(9) = StringTable.GetResourceString(276827)
        ProgRef(10) = StringTable.GetResourceString(271094)
        ProgRef(11) = StringTable.GetResourceString(276830)

        SetCount = 0 'calculate number of sets defined by inpu
        GroupIndex = 0
        ' The set expansion is redone on each call, so P and the labels are rebuilt even though
        ' only two groups are used.
        ReDim detail.P(detail.NumGroups)
        ReDim detail.Gcnt(detail.NumGroups)
        ReDim detail.SetLab(detail.NumGroups)
        For NumSets = 5 To detail.MaxSets
            SetCount += 1
            If detail.NGroups(NumSets) > 1 Then
                detail.MultipleTreatmentSets += 1
            End If
            ' for ngroups  = 1  for multiple group 
            For NGroups = 1 To detail.NGroups(NumSets)
                GroupIndex += 1
                detail.P(GroupIndex) = detail.PSet(NumSets)
                detail.SetLab(GroupIndex) = ProgRef(SetCount)
                If detail.NGroups(NumSets) > 1 Then
                    detail.SetLab(GroupIndex) += NGroups.ToString
                End If
                detail.Gcnt(GroupIndex) = detail.NGroups(NumSets)
            Next NGroups
        Next NumSets

        Select Case props.BonferroniOption ' adjusted alpha
            Case 0 ' none
                props.AdjAlpha = detail.Alpha
            Case 1 ' adjusted
                ' Option 1 still divides by NumGroups - 1, so the alpha for one pair matches what
                ' the full multi-group run would use.
                props.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
            Case 2 ' specify value
                props.AdjAlpha = detail.Alpha / props.BonferroniValue
        End Select
        detail.AdjAlpha = props.AdjAlpha

        Beta = DistributionFunctions.InverseNormalNewtonRefined((props.AdjAlpha / detail.Sides))

        Dim x1 As Double ' Z value for Alph calc
        Select Case props.AltHypo
            Case 1 ' lower one sided
                x1 = detail.AdjAlpha

            Case 2 ' upper one sided
                x1 = 1 - detail.AdjAlpha

            Case 3 ' two sided
                x1 = detail.AdjAlpha / detail.Sides
        End Select
        Dim Z As Double ' Z value for Alph calc

        Z = DistributionFunctions.InverseNormalNewtonRefined(x1)
        Z = Math.Abs(Z)
        P1 = detail.P(1)
        P2 = detail.P(pairGroup)
        Delta = detail.Delta
        N11 = detail.Ni(1) 'primary sample size
        N12 = detail.Ni(pairGroup) ' group 2 sample size
        NG2 = (1 / N12 + 1 / N11) / 2
        ' Both values start at the marker; AlphaTest is never changed, and PowerTest keeps the
        ' marker when the approximation branch is skipped.
        AlphaTest = -1.7E+308
        Dim PowerTest As Double = -1.7E+308
        ' Same switch as in the group routines: oversized groups, ForceApprox or CalcApproxPower
        ' send the pair to the normal approximation.
        If (props.MaxNExactPower < N12) Or (props.MaxNExactPower < N11) Or props.ForceApprox Or props.CalcApproxPower Then
            If (props.CalcApproxPower = 0) And ((props.MaxNExactPower < N12) Or (props.MaxNExactPower < N11)) Then
                props.ApproxUsedForExact = 1
            End If
            ' Find value for expect mean difference
            Select Case props.WhichTest
                Case 0 ' CO
                    prvTPP = (N11 * P1 + N12 * P2) / (N12 + N11)
                    ssee = PowerCalculator24.ComputeStandardError2(prvTPP, prvTPP, N12, N11, -1)
                    SdevME = PowerCalculator24.ComputeStandardError2(P2, P1, N12, N11, -1)
                    Tcrite = P2 - P1 - Delta
                    c = 0
                Case 1 'CC
                    ssee = PowerCalculator24.ComputeStandardError2(P2, P1, N12, N11, -1)
                    SdevME = PowerCalculator24.ComputeStandardError2(P2, P1, N12, N11, -1)
                    Tcrite = P2 - P1 - Delta
                    c = 0
                Case 2 ' coeqv
                    prvTPP = (N11 * P1 + N12 * P2) / (N12 + N11)
                    ssee = PowerCalculator24.ComputeStandardError2(prvTPP, prvTPP, N12, N11, -1)
                    SdevME = PowerCalculator24.ComputeStandardError2(P2, P1, N12, N11, -1)
                    Tcrite = P2 - P1 - Delta
                    c = 1
                Case 3 'cceqv
                    ssee = PowerCalculator24.ComputeStandardError2(P2, P1, N12, N11, -1)
                    SdevME = PowerCalculator24.ComputeStandardError2(P2, P1, N12, N11, -1)
                    Tcrite = P2 - P1 - Delta
                    c = 1
                Case Else
                    ' test 4 all others
                    ' crit value
                    NCPC = 0
                    PowerCalculator24.SolveOddsRatioBounds(NCPC, N12, N11, P2, P1, Delta, TCrit, TemCrit)
                    ssee = PowerCalculator24.ComputeStandardError2(TCrit, TemCrit, N12, N11, -1)
                    SdevME = PowerCalculator24.ComputeStandardError2(P2, P1, N12, N11, -1)
                    Tcrite = P2 - P1 - Delta
                    c = 0
                    If props.WhichTest = 6 Then  'csrtt1 correction
                        ssee *= Math.Sqrt(Math.Abs((N12 + N11) / ((N12 + N11) - 1)))
                    End If
            End Select
            Select Case props.AltHypo
                Case 1
                    PowerTest = DistributionFunctions.NormalCdf2(((Tcrite - (c * NG2)) - (Z * ssee)) / SdevME)
                Case 2
                    ' Unlike the group routines, the upper-tail power is computed directly as one
                    ' minus the CDF, without storing beta anywhere.
                    PowerTest = 1 - DistributionFunctions.NormalCdf2(((Tcrite + (c * NG2)) + (Z * ssee)) / SdevME)
                Case Else
                    PowerTest = DistributionFunctions.NormalCdf2(((Tcrite - (c * NG2)) - (Z * ssee)) / SdevME) + 1 - DistributionFunctions.NormalCdf2(((Tcrite + (c * NG2)) + (Z * ssee)) / SdevME)
            End Select
            ' Only the slot for pairGroup is written. Other entries of PowerCalc are left as they
            ' were, so calls for different groups fill separate slots.
            detail.PowerCalc(pairGroup) = PowerTest
        Else
            PowerTest = -1.7E+308
            ' The marker goes into PowerCalc(pairGroup), so this slot never keeps a stale power
            ' from an earlier call.
            detail.PowerCalc(pairGroup) = PowerTest
        End If

    End Sub 'calculates power for defined sample size




End Module
