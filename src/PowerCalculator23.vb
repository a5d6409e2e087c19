' Computes approximate power for comparing each treatment group against group 1, which acts as the
' control, in a multi-group design of proportions. SampleSizesMatching2 loads one column of a
' parameter matrix into a detail record. The power routines then expand that record's per-set
' proportions into per-group arrays with labels, choose a Bonferroni-adjusted alpha, and evaluate
' a normal approximation built on the bounds DU and DL. ComputeTreatmentPower and
' ComputeTreatmentPowerLegacy cover every treatment group, and ComputePairPower covers a single
' group I. All of them share state through the ByRef Cntl and Cur records rather than through
' return values.
Imports System.Math

Partial Module PowerCalculator23
''' <summary>
''' Unpacks column N of X into Typ and clears the outputs, so a sample size search starts each trial
''' from a known state; X must have at least max(29, MaxSets) rows and a column N.
''' </summary>
Private Sub SampleSizesMatching2(ByRef ExactAns As Integer, ByRef Ans As Integer, ByRef N As Integer, ByRef Power As Double, ByRef Beta As Double, ByRef Typ As WinRatioTypes.MCcntlPropDetailType, ByRef X As Double(,))
    'Set ExactAns and Ans to zeros.  Necessary when doing sample size
    ExactAns = 0
    Ans = 0
    ' -1.7E+308 is the module's "no value" marker; it is close to the most negative Double, so no
    ' real power or beta can equal it.
    Beta = -1.7E+308
    Power = -1.7E+308
    ' Fixed row layout of X: 1 power, 2 alpha, 3 N, 4 NBase, 16 upper bound DU, 29 lower bound DL.
    Typ.Power = X(1, N)
    Typ.Alpha = X(2, N)
    Typ.N = X(3, N)
    Typ.NBase = X(4, N)
    Typ.DU = X(16, N)
    Typ.DL = X(29, N)
    ' PSet is resized to hold indices 0 through MaxSets, and only indices 5 and up are filled; the
    ' proportion sets always start at index 5, matching the K loops in the power routines.
    ReDim Typ.PSet(Typ.MaxSets)
    For I As Integer = 5 To Typ.MaxSets
        Typ.PSet(I) = X(I, N)
    Next I
End Sub
''' <summary>
''' Sets Cur.PowerCalc(S) to the approximate power for each treatment group S of 2 or more against
''' group 1, or to the -1.7E+308 marker when the approximate branch is not taken. It also leaves the
''' last group's power and beta in Cntl.T(Cntl.WhichTest).
''' </summary>
Private Sub ComputeTreatmentPower(ByRef Cntl As WinRatioTypes.MCcntlPropType, ByRef Cur As WinRatioTypes.MCcntlPropDetailType)
    'This routine should only be called from a sample size routine.
    'This function computes the beta and power for approx tests.
    Dim EDU, EDL As Double
    Dim K, S As Integer
    Dim DBETA, B, F1, NI, NT, P1, PT As Double
    Dim ZUpper, ZLower As Double
    Dim NBeta As Double
    Dim StringsIndex, StringCount As Integer
    Dim AVarhatU, AVarhatL, AvarPooled, AvarPooledL As Double
    Dim DOCU, DOCL, XPower, XNeg As Double
    Dim PTU, P1U, PTL, P1L, PowerTrial As Double
    ' Group sizes must be in Cur.Ni before the total is summed and before NI and NT are read in
    ' the loop below, so this call has to come first.
    Call LayoutBuilder5.ComputeGroupSizes(5, Cur)
    'SUM UP THE NI TO GET CURRENT TOTAL NUMBER OF PATIENTS, N...
    Cur.N = 0.0#
    For I As Integer = 1 To Cur.NumGroups
        Cur.N = Cur.N + Cur.Ni(I)
    Next I
    ' Index 0 is a blank placeholder, so proportion set K takes entry K-4: set 5 gets entry 1, set
    ' 6 gets entry 2, and so on. More than 11 sets would index past the end.
    Dim AllTreatmentsSequence() As String = {
        "",
        StringTable.GetResourceString(1453580),
        StringTable.GetResourceString(3505),
        StringTable.GetResourceString(3485),
        StringTable.GetResourceString(3465),
        StringTable.GetResourceString(3428),
        StringTable.GetResourceString(264510),
        StringTable.GetResourceString(124839),
        StringTable.GetResourceString(124833),
        StringTable.GetResourceString(276827),
        StringTable.GetResourceString(271094),
        StringTable.GetResourceString(276830)}

    StringsIndex = 0
    ReDim Cur.P(Cur.NumGroups)
    ReDim Cur.Gcnt(Cur.NumGroups)
    ReDim Cur.SetLab(Cur.NumGroups)
    StringCount = -1
    ' Flattens the sets into consecutive groups. For example, NGroups(5)=1 and NGroups(6)=2 give
    ' group 1 with PSet(5) and label entry 1, then groups 2 and 3 with PSet(6), labels entry 2
    ' with "1" and "2" appended, and Gcnt 2. NumGroups must equal the sum of the NGroups values,
    ' or P, SetLab and Gcnt overflow.
    For K = 5 To Cur.MaxSets
        StringCount += 1
        ' MultipleTreatmentSets is not reset here, so each call adds to whatever count Cur already
        ' carries.
        If Cur.NGroups(K) > 1 Then Cur.MultipleTreatmentSets += 1
        For S = 1 To Cur.NGroups(K)
            StringsIndex = StringsIndex + 1
            Cur.P(StringsIndex) = Cur.PSet(K)
            Cur.SetLab(StringsIndex) = AllTreatmentsSequence(StringCount + 1)
            If Cur.NGroups(K) > 1 Then Cur.SetLab(StringsIndex) &= S.ToString
            Cur.Gcnt(StringsIndex) = Cur.NGroups(K)
        Next S
    Next K
    ReDim Cur.PowerCalc(Cur.NumGroups)
    ' Option 1 divides alpha by the number of treatment-versus-control comparisons; for example,
    ' 0.05 with 3 groups gives 0.025. Option 2 uses a caller-supplied divisor. Any other value
    ' leaves Cntl.AdjAlpha as it was.
    Select Case Cntl.BonferroniOption
        Case 0
            Cntl.AdjAlpha = Cur.Alpha
        Case 1
            Cntl.AdjAlpha = Cur.Alpha / (Cur.NumGroups - 1)
        Case 2
            Cntl.AdjAlpha = Cur.Alpha / Cntl.BonferroniValue
    End Select
    Cur.AdjAlpha = Cntl.AdjAlpha
    F1 = DistributionFunctions.InverseNormalNewtonRefined(Cntl.AdjAlpha)
    F1 = Abs(F1)
    For S = 2 To Cur.NumGroups
        'DEFINE P_T AND P_C IN TERMS OF VARIABLE NAMES USED IN FORMULAS FROM TXHCHREV.DOC
        P1 = Cur.P(1)
        PT = Cur.P(S)
        EDU = Cur.DU
        EDL = Cur.DL
        'UPDATE LATEST VALUE OF NI = NUMBER OF PATIENTS IN CONTROL GROUPS AND NT = NUMBER OF PATIENTS IN TREATMENT GROUPS.
        NI = Cur.Ni(1)
        NT = Cur.Ni(S)
        ' DBETA only enters through B*DBETA, and B is set to 0 below, so it has no effect on the
        ' result at present.
        DBETA = (1.0# / NT + 1.0# / NI) * 0.5
        ZUpper = DistributionFunctions.InverseNormalNewtonRefined(1.0# - Cntl.AdjAlpha)
        ZLower = DistributionFunctions.InverseNormalNewtonRefined(Cntl.AdjAlpha)
        DBETA = (1.0# / NT + 1.0# / NI) * 0.5
        ' Taking Abs forces a positive upper and a negative lower critical value, whichever tail
        ' the inverse returns. With AdjAlpha 0.025 they come out as about ±1.96.
        ZUpper = Abs(ZUpper)
        ZLower = -Abs(ZLower)
        ' The normal approximation runs when either group exceeds MaxNExactPower, or when
        ' approximation is forced or requested. Otherwise no power is produced here.
        If (Cntl.MaxNExactPower < NT Or Cntl.MaxNExactPower < NI) Or Cntl.ForceApprox Or Cntl.CalcApproxPower Then
            ' Records that the approximation stood in for exact power only because of size. The
            ' flag is set to 1 here and never cleared in this module.
            If Cntl.CalcApproxPower = 0 And (Cntl.MaxNExactPower < NT Or Cntl.MaxNExactPower < NI) Then Cntl.ApproxUsedForExact = 1
            ' Solves for the pair of proportions (PTU, P1U) and (PTL, P1L) that sit at the upper
            ' and lower bounds, given the observed PT and P1 and the group sizes.
            Call PowerCalculator24.SolveOddsRatioBounds(2, NT, NI, PT, P1, EDU, PTU, P1U)
            Call PowerCalculator24.SolveOddsRatioBounds(2, NT, NI, PT, P1, EDL, PTL, P1L)
            AVarhatU = PowerCalculator24.ComputeLogOddsStdError(PTU, P1U, NT, NI)
            AVarhatL = PowerCalculator24.ComputeLogOddsStdError(PTL, P1L, NT, NI)
            ' AvarPooled and AvarPooledL come from the same arguments, so both tails are
            ' standardised by the standard error at the observed proportions.
            AvarPooled = PowerCalculator24.ComputeLogOddsStdError(PT, P1, NT, NI)
            AvarPooledL = PowerCalculator24.ComputeLogOddsStdError(PT, P1, NT, NI)
            ' The bound proportions must lie strictly between 0 and 1, or these denominators
            ' become zero.
            DOCU = (PT - PTU) / (PTU * (1.0# - PTU)) - (P1 - P1U) / (P1U * (1.0# - P1U))
            DOCL = (PT - PTL) / (PTL * (1.0# - PTL)) - (P1 - P1L) / (P1L * (1.0# - P1L))
            B = 0.0#
            If Cntl.WhichTest = 6 Then
                ' For test 6, the bound standard errors are scaled by sqrt(n/(n-1)) with n =
                ' NT+NI; for example, NT = NI = 50 gives sqrt(100/99), about 1.005.
                AVarhatU *= System.Math.Sqrt(System.Math.Abs(((NT + NI) / ((NT + NI) - 1))))
                AVarhatL *= System.Math.Sqrt(System.Math.Abs(((NT + NI) / ((NT + NI) - 1))))
            End If
            XPower = (DOCU + B * DBETA + ZUpper * AVarhatU) / AvarPooled
            XNeg = (DOCL - B * DBETA + ZLower * AVarhatL) / AvarPooledL
            ' Power is the normal probability between XPower and XNeg, clamped to the range 0 to 1
            ' so that beta = 1 - power stays in range too.
            PowerTrial = DistributionFunctions.NormalCdf2(XNeg) - DistributionFunctions.NormalCdf2(XPower)
            If PowerTrial < 0.0# Then PowerTrial = 0.0#
            If PowerTrial > 1.0# Then PowerTrial = 1.0#
            NBeta = 1.0# - PowerTrial
            ' Cntl.T is overwritten for every S, so after the loop it holds only the last
            ' treatment group's figures.
            Cntl.T(Cntl.WhichTest).PowerTrial = PowerTrial
            Cntl.T(Cntl.WhichTest).BetaTrial = NBeta
            Cntl.T(Cntl.WhichTest).ActAlpha = -1.7E+308
            Cur.PowerCalc(S) = Cntl.T(Cntl.WhichTest).PowerTrial
        Else
            ' Groups that do not take the approximate branch are marked with the sentinel; callers
            ' must skip them when evaluating power.
            Cur.PowerCalc(S) = -1.7E+308
        End If
    Next S
End Sub
''' <summary>
''' Performs the same steps as ComputeTreatmentPower, line for line: group sizes, per-group
''' expansion, Bonferroni alpha, and approximate power per treatment group, with results in
''' Cur.PowerCalc and Cntl.T.
''' </summary>
Private Sub ComputeTreatmentPowerLegacy(ByRef Cntl As WinRatioTypes.MCcntlPropType, ByRef Cur As WinRatioTypes.MCcntlPropDetailType)
    'This routine should only be called from a sample size routine.
    'This function computes the beta and power for approx tests.
    Dim EDU, EDL As Double
    Dim K, S As Integer
    Dim DBETA, B, F1, NI, NT, P1, PT As Double
    Dim ZUpper, ZLower As Double
    Dim NBeta As Double
    Dim StringsIndex, StringCount As Integer
    Dim AVarhatU, AVarhatL, AvarPooled, AvarPooledL As Double
    Dim DOCU, DOCL, XPower, XNeg As Double
    Dim PTU, P1U, PTL, P1L, PowerTrial As Double
    Call LayoutBuilder5.ComputeGroupSizes(5, Cur)
    'SUM UP THE NI TO GET CURRENT TOTAL NUMBER OF PATIENTS, N...
    Cur.N = 0.0#
    For I As Integer = 1 To Cur.NumGroups
        Cur.N = Cur.N + Cur.Ni(I)
    Next I
    Dim AllTreatmentsSequence() As String = {
        "",
        StringTable.GetResourceString(1453580),
        StringTable.GetResourceString(3505),
        StringTable.GetResourceString(3485),
        StringTable.GetResourceString(3465),
        StringTable.GetResourceString(3428),
        StringTable.GetResourceString(264510),
        StringTable.GetResourceString(124839),
        StringTable.GetResourceString(124833),
        StringTable.GetResourceString(276827),
        StringTable.GetResourceString(271094),
        StringTable.GetResourceString(276830)}

    StringsIndex = 0
    ReDim Cur.P(Cur.NumGroups)
    ReDim Cur.Gcnt(Cur.NumGroups)
    ReDim Cur.SetLab(Cur.NumGroups)
    StringCount = -1
    For K = 5 To Cur.MaxSets
        StringCount += 1
        If Cur.NGroups(K) > 1 Then Cur.MultipleTreatmentSets += 1
        For S = 1 To Cur.NGroups(K)
            StringsIndex = StringsIndex + 1
            Cur.P(StringsIndex) = Cur.PSet(K)
            Cur.SetLab(StringsIndex) = AllTreatmentsSequence(StringCount + 1)
            If Cur.NGroups(K) > 1 Then Cur.SetLab(StringsIndex) &= S.ToString
            Cur.Gcnt(StringsIndex) = Cur.NGroups(K)
        Next S
    Next K
    ReDim Cur.PowerCalc(Cur.NumGroups)
    Select Case Cntl.BonferroniOption
        Case 0
            Cntl.AdjAlpha = Cur.Alpha
        Case 1
            Cntl.AdjAlpha = Cur.Alpha / (Cur.NumGroups - 1)
        Case 2
            Cntl.AdjAlpha = Cur.Alpha / Cntl.BonferroniValue
    End Select
    Cur.AdjAlpha = Cntl.AdjAlpha
    F1 = DistributionFunctions.InverseNormalNewtonRefined(Cntl.AdjAlpha)
    F1 = Abs(F1)
    For S = 2 To Cur.NumGroups
        'DEFINE P_T AND P_C IN TERMS OF VARIABLE NAMES USED IN FORMULAS FROM TXHCHREV.DOC
        P1 = Cur.P(1)
        PT = Cur.P(S)
        EDU = Cur.DU
        EDL = Cur.DL
        'UPDATE LATEST VALUE OF NI = NUMBER OF PATIENTS IN CONTROL GROUPS AND NT = NUMBER OF PATIENTS IN TREATMENT GROUPS.
        NI = Cur.Ni(1)
        NT = Cur.Ni(S)
        DBETA = (1.0# / NT + 1.0# / NI) * 0.5
        ZUpper = DistributionFunctions.InverseNormalNewtonRefined(1.0# - Cntl.AdjAlpha)
        ZLower = DistributionFunctions.InverseNormalNewtonRefined(Cntl.AdjAlpha)
        DBETA = (1.0# / NT + 1.0# / NI) * 0.5
        ZUpper = Abs(ZUpper)
        ZLower = -Abs(ZLower)
        ' Branch rule is the same as in ComputeTreatmentPower: approximate when the size limit is
        ' exceeded or approximation is forced or requested.
        If (Cntl.MaxNExactPower < NT Or Cntl.MaxNExactPower < NI) Or Cntl.ForceApprox Or Cntl.CalcApproxPower Then
            If Cntl.CalcApproxPower = 0 And (Cntl.MaxNExactPower < NT Or Cntl.MaxNExactPower < NI) Then Cntl.ApproxUsedForExact = 1
            Call PowerCalculator24.SolveOddsRatioBounds(2, NT, NI, PT, P1, EDU, PTU, P1U)
            Call PowerCalculator24.SolveOddsRatioBounds(2, NT, NI, PT, P1, EDL, PTL, P1L)
            AVarhatU = PowerCalculator24.ComputeLogOddsStdError(PTU, P1U, NT, NI)
            AVarhatL = PowerCalculator24.ComputeLogOddsStdError(PTL, P1L, NT, NI)
            AvarPooled = PowerCalculator24.ComputeLogOddsStdError(PT, P1, NT, NI)
            AvarPooledL = PowerCalculator24.ComputeLogOddsStdError(PT, P1, NT, NI)
            DOCU = (PT - PTU) / (PTU * (1.0# - PTU)) - (P1 - P1U) / (P1U * (1.0# - P1U))
            DOCL = (PT - PTL) / (PTL * (1.0# - PTL)) - (P1 - P1L) / (P1L * (1.0# - P1L))
            B = 0.0#
            If Cntl.WhichTest = 6 Then
                AVarhatU *= System.Math.Sqrt(System.Math.Abs(((NT + NI) / ((NT + NI) - 1))))
                AVarhatL *= System.Math.Sqrt(System.Math.Abs(((NT + NI) / ((NT + NI) - 1))))
            End If
            XPower = (DOCU + B * DBETA + ZUpper * AVarhatU) / AvarPooled
            XNeg = (DOCL - B * DBETA + ZLower * AVarhatL) / AvarPooledL
            PowerTrial = DistributionFunctions.NormalCdf2(XNeg) - DistributionFunctions.NormalCdf2(XPower)
            If PowerTrial < 0.0# Then PowerTrial = 0.0#
            If PowerTrial > 1.0# Then PowerTrial = 1.0#
            NBeta = 1.0# - PowerTrial
            Cntl.T(Cntl.WhichTest).PowerTrial = PowerTrial
            Cntl.T(Cntl.WhichTest).BetaTrial = NBeta
            Cntl.T(Cntl.WhichTest).ActAlpha = -1.7E+308
            Cur.PowerCalc(S) = Cntl.T(Cntl.WhichTest).PowerTrial
        Else
            Cur.PowerCalc(S) = -1.7E+308 'If trial is outside the acceptable range then set the power to a very small number.  We shouldn't evaluate power where this is used.
        End If
    Next S
End Sub
Private Sub ComputePairPower(ByRef I As Integer, ByRef Cntl As WinRatioTypes.MCcntlPropType, ByRef Cur As WinRatioTypes.MCcntlPropDetailType)
    ' N here counts only the two groups being compared, not the whole design.
    Cur.N = Cur.Ni(1) + Cur.Ni(I)
    Dim AllTreatmentsSequence() As String = {
        "",
        StringTable.GetResourceString(1453580),
        StringTable.GetResourceString(3505),
        StringTable.GetResourceString(3485),
        StringTable.GetResourceString(3465),
        StringTable.GetResourceString(3428),
        StringTable.GetResourceString(264510),
        StringTable.GetResourceString(124839),
        StringTable.GetResourceString(124833),
        StringTable.GetResourceString(276827),
        StringTable.GetResourceString(271094),
        StringTable.GetResourceString(276830)}

    Dim StringsIndex As Integer = 0
    ' Re-expands P from PSet so that P(1) and P(I) reflect the current sets before they are read
    ' below.
    ReDim Cur.P(Cur.NumGroups)
    ReDim Cur.Gcnt(Cur.NumGroups)
    ReDim Cur.SetLab(Cur.NumGroups)
    Dim StringCount As Integer = -1
    For K As Integer = 5 To Cur.MaxSets
        StringCount += 1
        If Cur.NGroups(K) > 1 Then Cur.MultipleTreatmentSets += 1
        For S As Integer = 1 To Cur.NGroups(K)
            StringsIndex = StringsIndex + 1
            Cur.P(StringsIndex) = Cur.PSet(K)
            Cur.SetLab(StringsIndex) = AllTreatmentsSequence(StringCount + 1)
            If Cur.NGroups(K) > 1 Then Cur.SetLab(StringsIndex) &= S.ToString
            Cur.Gcnt(StringsIndex) = Cur.NGroups(K)
        Next S
    Next K

    Select Case Cntl.BonferroniOption
        Case 0
            Cntl.AdjAlpha = Cur.Alpha
        Case 1
            Cntl.AdjAlpha = Cur.Alpha / (Cur.NumGroups - 1)
        Case 2
            Cntl.AdjAlpha = Cur.Alpha / Cntl.BonferroniValue
    End Select
    Cur.AdjAlpha = Cntl.AdjAlpha
    ' Critical values are found once, because only one comparison is made; Cur.AdjAlpha was just
    ' copied from Cntl.AdjAlpha.
    Dim ZUpper As Double = DistributionFunctions.InverseNormalNewtonRefined(1.0# - Cur.AdjAlpha)
    Dim ZLower As Double = DistributionFunctions.InverseNormalNewtonRefined(Cur.AdjAlpha)
    ZUpper = Abs(ZUpper)
    ZLower = -Abs(ZLower)
    Dim P1 As Double = Cur.P(1)
    Dim PT As Double = Cur.P(I)
    Dim EDL As Double = Cur.DL
    Dim EDU As Double = Cur.DU
    'UPDATE LATEST VALUE OF NI = NUMBER OF PATIENTS IN CONTROL GROUPS AND NT = NUMBER OF PATIENTS IN TREATMENT GROUPS.
    Dim NI As Double = Cur.Ni(1)
    Dim NT As Double = Cur.Ni(I)
    Dim DBETA As Double = (1.0# / NT + 1.0# / NI) * 0.5
    Dim PowerTrial As Double = -1.7E+308
    Dim NBeta As Double = -1.7E+308
    ' Same branch rule and ApproxUsedForExact flag as in the all-group routines.
    If (Cntl.MaxNExactPower < NT Or Cntl.MaxNExactPower < NI) Or Cntl.ForceApprox Or Cntl.CalcApproxPower Then
        If Cntl.CalcApproxPower = 0 And (Cntl.MaxNExactPower < NT Or Cntl.MaxNExactPower < NI) Then Cntl.ApproxUsedForExact = 1
        Dim PTU, P1U, PTL, P1L As Double
        Call PowerCalculator24.SolveOddsRatioBounds(2, NT, NI, PT, P1, EDU, PTU, P1U)
        Call PowerCalculator24.SolveOddsRatioBounds(2, NT, NI, PT, P1, EDL, PTL, P1L)
        Dim AVarhatU As Double = PowerCalculator24.ComputeLogOddsStdError(PTU, P1U, NT, NI)
        Dim AVarhatL As Double = PowerCalculator24.ComputeLogOddsStdError(PTL, P1L, NT, NI)
        Dim AvarPooled As Double = PowerCalculator24.ComputeLogOddsStdError(PT, P1, NT, NI)
        Dim AvarPooledL As Double = PowerCalculator24.ComputeLogOddsStdError(PT, P1, NT, NI)
        Dim DOCU As Double = (PT - PTU) / (PTU * (1.0# - PTU)) - (P1 - P1U) / (P1U * (1.0# - P1U))
        Dim DOCL As Double = (PT - PTL) / (PTL * (1.0# - PTL)) - (P1 - P1L) / (P1L * (1.0# - P1L))
        Dim B As Double = 0.0#
        If Cntl.WhichTest = 6 Then
            AVarhatU *= System.Math.Sqrt(System.Math.Abs(((NT + NI) / ((NT + NI) - 1))))
            AVarhatL *= System.Math.Sqrt(System.Math.Abs(((NT + NI) / ((NT + NI) - 1))))
        End If
        Dim XPower As Double = (DOCU + B * DBETA + ZUpper * AVarhatU) / AvarPooled
        Dim XNeg As Double = (DOCL - B * DBETA + ZLower * AVarhatL) / AvarPooledL
        ' The raw normal difference is stored without clamping to 0 to 1, and Cntl.T is left
        ' untouched by this routine.
        PowerTrial = DistributionFunctions.NormalCdf2(XNeg) - DistributionFunctions.NormalCdf2(XPower)
        Cur.PowerCalc(I) = PowerTrial
    Else
        PowerTrial = -1.7E+308
        Cur.PowerCalc(I) = PowerTrial
    End If
End Sub
End Module
