Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Partial Module MultiGroupPower2

    ''' <summary>
    ''' Reads design column d of h: row 1 power, 2 alpha, 3 N, 4 NBase, 16 Delta, and rows 5 to
    ''' MaxSets as set proportions. a and b are reset to 0, and e and f to the marker value.
    ''' </summary>
    Private Sub LoadDetailFromMatrix(ByRef a As Integer, ByRef b As Integer, ByRef d As Integer, ByRef e As Double, ByRef f As Double, ByRef g As WinRatioTypes.MCcntlPropDetailType, ByRef h(,) As Double)
        a = 0
        b = 0
        e = -1.7E+308
        f = -1.7E+308
        g.Power = h(1, d) ' power given
        g.Alpha = h(2, d) ' alpha given
        g.N = h(3, d) ' n
        g.NBase = h(4, d) ' base for convert sets to groups
        g.Delta = h(16, d) ' cc
        ' PSet keeps indices 0 to 4 at zero; set proportions live at 5 and above, matching the
        ' matrix rows.
        ReDim g.PSet(g.MaxSets)
        For i As Integer = 5 To g.MaxSets
            g.PSet(i) = h(i, d)
        Next i

    End Sub


    ''' <summary>
    ''' Fills per-group proportions and labels from the sets, derives the adjusted alpha and
    ''' critical Z, then stores the approximate power of each group against group 1 in PowerCalc.
    ''' </summary>
    Private Sub ComputeGroupPowers(ByRef a As WinRatioTypes.MCcntlPropType, ByRef b As WinRatioTypes.MCcntlPropDetailType)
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
        ' Group sizes Ni are filled first; N is then their sum over all groups.
        LayoutBuilder5.ComputeGroupSizes(5, b)
        b.N = 0
        For j = 1 To b.NumGroups
            b.N = b.N + b.Ni(j)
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
        ReDim b.P(b.NumGroups)
        ReDim b.Gcnt(b.NumGroups)
        ReDim b.SetLab(b.NumGroups)
        ' Sets start at index 5 and are flattened into groups in order, so group 1, the control
        ' for every comparison, is the first group of the first non-empty set. The group counts
        ' over all sets must not exceed NumGroups, or P is indexed past its end.
        For NumSets = 5 To b.MaxSets
            SetCount += 1
            If b.NGroups(NumSets) > 1 Then
                b.MultipleTreatmentSets += 1
            End If

            ' for ngroups  = 1  for multiple group 
            For NGroups = 1 To b.NGroups(NumSets)
                GroupIndex += 1
                ' Every group in a set shares the set's proportion.
                b.P(GroupIndex) = b.PSet(NumSets)
                ' SetCount runs from 1 for set 5, so MaxSets above 15 would index past ProgRef.
                b.SetLab(GroupIndex) = ProgRef(SetCount)
                If b.NGroups(NumSets) > 1 Then
                    ' Sets with more than one group get the group's position appended to the
                    ' label, e.g. the second group gets "2".
                    b.SetLab(GroupIndex) += NGroups.ToString
                End If
                ' Each group records how many groups its set has.
                b.Gcnt(GroupIndex) = b.NGroups(NumSets)
            Next NGroups
        Next NumSets
        ReDim b.PowerCalc(b.NumGroups)

        Select Case a.BonferroniOption ' adjusted alpha
            Case 0 ' none
                a.AdjAlpha = b.Alpha
            Case 1 ' adjusted
                ' One comparison per treatment group against group 1, e.g. alpha 0.05 over 5
                ' groups gives 0.05 / 4 = 0.0125.
                a.AdjAlpha = b.Alpha / (b.NumGroups - 1)
            Case 2 ' specify value
                a.AdjAlpha = b.Alpha / a.BonferroniValue
        End Select
        ' An option other than 0, 1 or 2 leaves a.AdjAlpha as it was before the call.
        b.AdjAlpha = a.AdjAlpha
        Beta = DistributionFunctions.InverseNormalNewtonRefined((a.AdjAlpha / b.Sides))
        Dim x1 As Double ' Z value for Alph calc
        Select Case a.AltHypo
            Case 1 ' lower one sided
                x1 = b.AdjAlpha
            Case 2 ' upper one sided
                ' Z is made positive below, so both one-sided cases use the same critical value,
                ' e.g. AdjAlpha 0.025 gives about 1.96.
                x1 = 1 - b.AdjAlpha
            Case 3 ' two sided
                ' Alpha is split across the sides, e.g. AdjAlpha 0.05 with Sides 2 gives 0.025 and
                ' a Z of about 1.96.
                x1 = b.AdjAlpha / b.Sides
        End Select
        Dim Z As Double ' Z value for Alph calc
        Z = DistributionFunctions.InverseNormalNewtonRefined(x1)
        Z = Math.Abs(Z)
        ' Group 1 is the control, and each later group is compared with it.
        For NGroups = 2 To b.NumGroups
            P1 = b.P(1)
            P2 = b.P(NGroups)
            Delta = b.Delta
            N11 = b.Ni(1) 'primary sample size
            N12 = b.Ni(NGroups) ' group 2 sample size
            ' Mean of the reciprocal group sizes, e.g. N11 = 100 and N12 = 50 give (0.01 + 0.02) /
            ' 2 = 0.015. It shifts the critical point only when c is 1.
            NG2 = (1 / N12 + 1 / N11) / 2
            ' The normal approximation runs when either group exceeds MaxNExactPower or an
            ' approximation is requested. Otherwise PowerCalc gets the large negative value, which
            ' marks that no power was computed here.
            If (a.MaxNExactPower < N12) Or (a.MaxNExactPower < N11) Or a.ForceApprox Or a.CalcApproxPower Then
                ' ApproxUsedForExact is raised only when group size forced the approximation, not
                ' when it was requested.
                If (a.CalcApproxPower = 0) And ((a.MaxNExactPower < N12) Or (a.MaxNExactPower < N11)) Then
                    a.ApproxUsedForExact = 1
                End If
                ' Find value for expect mean difference
                Select Case a.WhichTest
                    Case 0 ' CO
                        ' Size-weighted pooled proportion, e.g. P1 = 0.3 with 100 and P2 = 0.5
                        ' with 50 give 55 / 150 = 0.367. The null standard error uses it for both
                        ' groups.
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
                        ' TCrit and TemCrit come back from this call and take the place of the
                        ' observed proportions in the null standard error.
                        PowerCalculator24.SolveOddsRatioBounds(NCPC, N12, N11, P2, P1, Delta, TCrit, TemCrit)
                        ssee = PowerCalculator24.ComputeStandardError2(TCrit, TemCrit, N12, N11, -1)
                        SdevME = PowerCalculator24.ComputeStandardError2(P2, P1, N12, N11, -1)
                        Tcrite = P2 - P1 - Delta
                        c = 0
                        If a.WhichTest = 6 Then  'csrtt1 correction
                            ' Scales by sqrt(N / (N - 1)) over both groups, e.g. 150 subjects give
                            ' about 1.0034.
                            ssee *= Math.Sqrt(Math.Abs((N12 + N11) / ((N12 + N11) - 1)))
                        End If
                End Select
                Select Case a.AltHypo
                    Case 1
                        ' Lower one-sided power is Phi((P2 - P1 - Delta - c*NG2 - Z*ssee) /
                        ' SdevME). The null standard error places the critical point and the
                        ' alternative standard error scales the distance to it.
                        a.T(a.WhichTest).PowerTrial = DistributionFunctions.NormalCdf2(((Tcrite - (c * NG2)) - (Z * ssee)) / SdevME)
                        a.T(a.WhichTest).BetaTrial = 1 - a.T(a.WhichTest).PowerTrial
                    Case 2
                        ' The upper tail is computed as beta first, with the NG2 shift and Z*ssee
                        ' added, and power is its complement.
                        a.T(a.WhichTest).BetaTrial = DistributionFunctions.NormalCdf2(((Tcrite + (c * NG2)) + (Z * ssee)) / SdevME)
                        a.T(a.WhichTest).PowerTrial = 1 - a.T(a.WhichTest).BetaTrial
                    Case Else
                        ' Two-sided power adds both tail probabilities, each using the same Z
                        ' taken from AdjAlpha / Sides.
                        a.T(a.WhichTest).PowerTrial = DistributionFunctions.NormalCdf2(((Tcrite - (c * NG2)) - (Z * ssee)) / SdevME) + 1 - DistributionFunctions.NormalCdf2(((Tcrite + (c * NG2)) + (Z * ssee)) / SdevME)
                        a.T(a.WhichTest).BetaTrial = 1 - a.T(a.WhichTest).PowerTrial
                End Select
                ' The approximate path yields no actual alpha, so it is set to the marker value.
                a.T(a.WhichTest).ActAlpha = -1.7E+308
                ' a.T(WhichTest) is overwritten for every group, so after the loop it holds only
                ' the last group; PowerCalc keeps each group's value.
                b.PowerCalc(NGroups) = a.T(a.WhichTest).PowerTrial
            Else
                b.PowerCalc(NGroups) = -1.7E+308
            End If
        Next NGroups

    End Sub  'calculates power for defined sample size

    ''' <summary>
    ''' Same steps as ComputeGroupPowers. The two bodies match line for line, so a change to one
    ''' applies to the other.
    ''' </summary>
    Private Sub ComputeGroupPowersAlt(ByRef a As WinRatioTypes.MCcntlPropType, ByRef b As WinRatioTypes.MCcntlPropDetailType)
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
        LayoutBuilder5.ComputeGroupSizes(5, b)
        b.N = 0
        For j = 1 To b.NumGroups
            b.N = b.N + b.Ni(j)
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
        ReDim b.P(b.NumGroups)
        ReDim b.Gcnt(b.NumGroups)
        ReDim b.SetLab(b.NumGroups)
        For NumSets = 5 To b.MaxSets
            SetCount += 1
            If b.NGroups(NumSets) > 1 Then
                b.MultipleTreatmentSets += 1
            End If

            ' for ngroups  = 1  for multiple group 
            For NGroups = 1 To b.NGroups(NumSets)
                GroupIndex += 1
                b.P(GroupIndex) = b.PSet(NumSets)
                b.SetLab(GroupIndex) = ProgRef(SetCount)
                If b.NGroups(NumSets) > 1 Then
                    b.SetLab(GroupIndex) += NGroups.ToString
                End If
                b.Gcnt(GroupIndex) = b.NGroups(NumSets)
            Next NGroups
        Next NumSets
        ReDim b.PowerCalc(b.NumGroups)

        Select Case a.BonferroniOption ' adjusted alpha
            Case 0 ' none
                a.AdjAlpha = b.Alpha
            Case 1 ' adjusted
                a.AdjAlpha = b.Alpha / (b.NumGroups - 1)
            Case 2 ' specify value
                a.AdjAlpha = b.Alpha / a.BonferroniValue
        End Select
        b.AdjAlpha = a.AdjAlpha
        Beta = DistributionFunctions.InverseNormalNewtonRefined((a.AdjAlpha / b.Sides))
        Dim x1 As Double ' Z value for Alph calc
        Select Case a.AltHypo
            Case 1 ' lower one sided
                x1 = b.AdjAlpha
            Case 2 ' upper one sided
                x1 = 1 - b.AdjAlpha
            Case 3 ' two sided
                x1 = b.AdjAlpha / b.Sides
        End Select
        Dim Z As Double ' Z value for Alph calc
        Z = DistributionFunctions.InverseNormalNewtonRefined(x1)
        Z = Math.Abs(Z)
        For NGroups = 2 To b.NumGroups
            P1 = b.P(1)
            P2 = b.P(NGroups)
            Delta = b.Delta
            N11 = b.Ni(1) 'primary sample size
            N12 = b.Ni(NGroups) ' group 2 sample size
            NG2 = (1 / N12 + 1 / N11) / 2
            If (a.MaxNExactPower < N12) Or (a.MaxNExactPower < N11) Or a.ForceApprox Or a.CalcApproxPower Then
                If (a.CalcApproxPower = 0) And ((a.MaxNExactPower < N12) Or (a.MaxNExactPower < N11)) Then
                    a.ApproxUsedForExact = 1
                End If
                ' Find value for expect mean difference
                Select Case a.WhichTest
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
                        If a.WhichTest = 6 Then  'csrtt1 correction
                            ssee *= Math.Sqrt(Math.Abs((N12 + N11) / ((N12 + N11) - 1)))
                        End If
                End Select
                Select Case a.AltHypo
                    Case 1
                        a.T(a.WhichTest).PowerTrial = DistributionFunctions.NormalCdf2(((Tcrite - (c * NG2)) - (Z * ssee)) / SdevME)
                        a.T(a.WhichTest).BetaTrial = 1 - a.T(a.WhichTest).PowerTrial
                    Case 2
                        a.T(a.WhichTest).BetaTrial = DistributionFunctions.NormalCdf2(((Tcrite + (c * NG2)) + (Z * ssee)) / SdevME)
                        a.T(a.WhichTest).PowerTrial = 1 - a.T(a.WhichTest).BetaTrial
                    Case Else
                        a.T(a.WhichTest).PowerTrial = DistributionFunctions.NormalCdf2(((Tcrite - (c * NG2)) - (Z * ssee)) / SdevME) + 1 - DistributionFunctions.NormalCdf2(((Tcrite + (c * NG2)) + (Z * ssee)) / SdevME)
                        a.T(a.WhichTest).BetaTrial = 1 - a.T(a.WhichTest).PowerTrial
                End Select
                a.T(a.WhichTest).ActAlpha = -1.7E+308
                b.PowerCalc(NGroups) = a.T(a.WhichTest).PowerTrial
            Else
                b.PowerCalc(NGroups) = -1.7E+308
            End If
        Next NGroups

    End Sub  'calculates power for defined sample size



    ''' <summary>
    ''' Power for the single pair of group a against group 1. Ni must already be filled and
    ''' PowerCalc sized to hold index a, since neither is set here. T is not written.
    ''' </summary>
    Private Sub ComputePairPower(ByRef a As Integer, ByRef b As WinRatioTypes.MCcntlPropType, ByRef d As WinRatioTypes.MCcntlPropDetailType)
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
        ' N counts only the two compared groups.
        d.N = d.Ni(1) + d.Ni(a)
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
        ReDim d.P(d.NumGroups)
        ReDim d.Gcnt(d.NumGroups)
        ReDim d.SetLab(d.NumGroups)
        For NumSets = 5 To d.MaxSets
            SetCount += 1
            If d.NGroups(NumSets) > 1 Then
                d.MultipleTreatmentSets += 1
            End If
            ' for ngroups  = 1  for multiple group 
            For NGroups = 1 To d.NGroups(NumSets)
                GroupIndex += 1
                d.P(GroupIndex) = d.PSet(NumSets)
                d.SetLab(GroupIndex) = ProgRef(SetCount)
                If d.NGroups(NumSets) > 1 Then
                    d.SetLab(GroupIndex) += NGroups.ToString
                End If
                d.Gcnt(GroupIndex) = d.NGroups(NumSets)
            Next NGroups
        Next NumSets

        Select Case b.BonferroniOption ' adjusted alpha
            Case 0 ' none
                b.AdjAlpha = d.Alpha
            Case 1 ' adjusted
                b.AdjAlpha = d.Alpha / (d.NumGroups - 1)
            Case 2 ' specify value
                b.AdjAlpha = d.Alpha / b.BonferroniValue
        End Select
        d.AdjAlpha = b.AdjAlpha

        Beta = DistributionFunctions.InverseNormalNewtonRefined((b.AdjAlpha / d.Sides))

        Dim x1 As Double ' Z value for Alph calc
        Select Case b.AltHypo
            Case 1 ' lower one sided
                x1 = d.AdjAlpha

            Case 2 ' upper one sided
                x1 = 1 - d.AdjAlpha

            Case 3 ' two sided
                x1 = d.AdjAlpha / d.Sides
        End Select
        Dim Z As Double ' Z value for Alph calc

        Z = DistributionFunctions.InverseNormalNewtonRefined(x1)
        Z = Math.Abs(Z)
        P1 = d.P(1)
        P2 = d.P(a)
        Delta = d.Delta
        N11 = d.Ni(1) 'primary sample size
        N12 = d.Ni(a) ' group 2 sample size
        NG2 = (1 / N12 + 1 / N11) / 2
        AlphaTest = -1.7E+308
        Dim PowerTest As Double = -1.7E+308
        ' Same switch as ComputeGroupPowers: approximate power above MaxNExactPower or on request,
        ' otherwise the marker value.
        If (b.MaxNExactPower < N12) Or (b.MaxNExactPower < N11) Or b.ForceApprox Or b.CalcApproxPower Then
            If (b.CalcApproxPower = 0) And ((b.MaxNExactPower < N12) Or (b.MaxNExactPower < N11)) Then
                b.ApproxUsedForExact = 1
            End If
            ' Find value for expect mean difference
            Select Case b.WhichTest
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
                    If b.WhichTest = 6 Then  'csrtt1 correction
                        ssee *= Math.Sqrt(Math.Abs((N12 + N11) / ((N12 + N11) - 1)))
                    End If
            End Select
            Select Case b.AltHypo
                Case 1
                    PowerTest = DistributionFunctions.NormalCdf2(((Tcrite - (c * NG2)) - (Z * ssee)) / SdevME)
                Case 2
                    ' Unlike ComputeGroupPowers, power is taken straight as the complement of the
                    ' upper-tail value.
                    PowerTest = 1 - DistributionFunctions.NormalCdf2(((Tcrite + (c * NG2)) + (Z * ssee)) / SdevME)
                Case Else
                    PowerTest = DistributionFunctions.NormalCdf2(((Tcrite - (c * NG2)) - (Z * ssee)) / SdevME) + 1 - DistributionFunctions.NormalCdf2(((Tcrite + (c * NG2)) + (Z * ssee)) / SdevME)
            End Select
            d.PowerCalc(a) = PowerTest
        Else
            PowerTest = -1.7E+308
            d.PowerCalc(a) = PowerTest
        End If

    End Sub 'calculates power for defined sample size




End Module
