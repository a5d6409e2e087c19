''' <summary>
''' Power, sample-size and input-parsing routines for ratio and contrast designs, all working
''' through ByRef structures and arrays. ComputeCaseRow and InitializeEquivalenceCase normalize one
''' design's inputs, record them in column J of the grid A, and copy the structure to Y. The power
''' routines read critical values that earlier calls leave in the structure: ComputeCriticalLimit
''' must run before ComputePowerTrial, and ComputeLogLimits before ComputeLogPower. Text parsers
''' turn user specifications (number lists, a spreadsheet column, prefixed percentages) into arrays
''' read from index 1, with index 0 holding a total in ParseWeights. Other routines compute contrast
''' effect sizes, a bisection-style search driven by ProbabilityIterator, t quantiles and covariance
''' summaries for a random-block structure.
''' </summary>
Module ContrastCalculator
    ''' <summary>
    ''' Prepares one case from the inputs in X. It resets iteration state, records the raw N1 and N2
    ''' in rows 7 and 8 of column X.J of A, and turns them into two group sizes according to UseR.
    ''' It then computes the critical limit and copies the finished structure into Y, whose fields
    ''' fill rows 1 to 6 and 9 of the same column. Rows 3 and 4 both receive COV.
    ''' </summary>
    Public Sub ComputeCaseRow(ByRef X As DesignCalculations.PASSEquivRType, ByRef Y As DesignCalculations.PASSEquivRType, ByRef A(,) As Double)
        Dim xx As Double, yy As Double, x1 As Double

        '(1) Initialize
        X.Finish = 0
        X.iter = 0
        X.Power = 1 - X.Beta
        ' Old1 and Old2 start at -1.7E+308, the same near-minimum Double marker used elsewhere in
        ' this module.
        X.Old1 = -1.7E+308
        X.Old2 = -1.7E+308

        ' The untransformed inputs are stored before UseR rewrites N1 and N2 below, so the grid
        ' keeps the entered values.
        A(7, X.J) = X.N1
        A(8, X.J) = X.N2
        ' UseR 0 takes N1 and N2 as the two group sizes. UseR 1 reads N2 as a multiplier of N1, so
        ' N1 = 20 and N2 = 1.5 give 20 and 30. UseR 2 reads N1 as a total and N2 as the percent in
        ' group 1, so N1 = 100 and N2 = 30 give 30 and 70. Group 1 is raised to at least 1 in
        ' these three cases, and any other UseR leaves xx and yy at 0.
        Select Case X.UseR
            Case 0
                xx = MathHelper.AbsValue(X.N1)
                If xx < 1 Then
                    xx = 1
                End If
                yy = MathHelper.AbsValue(X.N2)
            Case 1
                xx = MathHelper.AbsValue(X.N1)
                If xx < 1 Then
                    xx = 1
                End If
                x1 = xx * X.N2
                yy = Math.Abs(MathHelper.AbsValue(x1))
            Case 2
                x1 = MathHelper.AbsValue(X.N1) * X.N2 / 100
                xx = Math.Abs(MathHelper.AbsValue(x1))
                If xx < 1 Then
                    xx = 1
                End If
                yy = Math.Abs(X.N1 - xx)
        End Select
        X.N1 = xx
        X.N2 = yy

        ' Group 2 is floored at 1 for every UseR, so the 1/N2 below cannot divide by zero.
        If X.N2 < 1 Then
            X.N2 = 1
        End If
        ' Uses the Sigma already in X. ComputeCriticalLimit recomputes Sigma from COV and
        ' overwrites SigmaXbar unless both sizes are 1.
        X.SigmaXbar = X.Sigma * Math.Sqrt(1 / X.N1 + 1 / X.N2)
        ComputeCriticalLimit(X)
        ' Y is assigned only after ComputeCriticalLimit, so it carries Sigma, DF and Xa as well as
        ' the adjusted sizes.
        Y = X
        A(1, Y.J) = Y.EVal
        A(2, Y.J) = Y.RVal
        A(3, Y.J) = Y.COV
        A(4, Y.J) = Y.COV
        A(5, Y.J) = Y.Alpha
        A(6, Y.J) = Y.Beta
        A(9, Y.J) = Y.HoldInputPower
    End Sub

    ''' <summary>
    ''' Computes the critical value Xa for the difference in log means. Sigma is the log-scale
    ''' standard deviation implied by the coefficient of variation, sqrt(ln(COV² + 1)); COV = 0.3
    ''' gives about 0.294. With N1 = N2 = 10, the standard error is 0.294 × sqrt(0.2) ≈ 0.131 on 18
    ''' degrees of freedom, and Xa is that times the t quantile at T1.
    ''' </summary>
    Public Sub ComputeCriticalLimit(ByRef J As DesignCalculations.PASSEquivRType)
        'Critical value of the test statistic
        Dim T1 As Double
        ' AltHypo 1 takes the upper quantile at 1 - Alpha. Every other value takes the quantile at
        ' Alpha, which is negative for Alpha below 0.5.
        Select Case J.AltHypo
            Case 1
                'One-tail
                T1 = 1 - J.Alpha
            Case Else
                'Two-tail
                T1 = J.Alpha
        End Select
        J.Sigma = Math.Sqrt(Math.Log(J.COV * J.COV + 1))
        ' When the sizes cannot give positive degrees of freedom, Xa falls back to 5 degrees of
        ' freedom scaled by Sigma alone. SigmaXbar and DF then keep whatever they held before.
        If J.N1 > 0 And J.N2 > 0 And J.N1 + J.N2 > 2 Then
            J.SigmaXbar = J.Sigma * Math.Sqrt(1 / J.N1 + 1 / J.N2)
            J.DF = J.N1 + J.N2 - 2
            J.Xa = DistributionFunctions.InverseStudentTCdf(T1, J.DF) * J.SigmaXbar
        Else
            J.Xa = DistributionFunctions.InverseStudentTCdf(T1, 5) * J.Sigma
        End If
    End Sub

    ''' <summary>
    ''' Computes power and beta for the current sizes. It reads Xa and SigmaXbar without setting
    ''' them, so ComputeCriticalLimit must have run on this structure with the same N1, N2 and COV.
    ''' When it has, (XX - YY) / SigmaXbar equals DelF and the two cancel in XaF. That leaves XaF =
    ''' Xa / SigmaXbar, the t critical value, while DelF is the noncentrality.
    ''' </summary>
    Public Sub ComputePowerTrial(ByRef J As DesignCalculations.PASSEquivRType)
        Dim XX As Double, YY As Double, DelF As Double, XaF As Double
        J.Sigma = Math.Sqrt(Math.Log(J.COV * J.COV + 1))
        J.DF = J.N1 + J.N2 - 2

        ' R0Val is the margin ratio built from EVal. TestType 0 with HighMeans 0, or another
        ' TestType with HighMeans nonzero, gives 1 - |EVal|; the other two combinations give 1 +
        ' |EVal|. For example, EVal = 0.2 gives 0.8 or 1.2.
        If J.TestType = 0 Then
            'equiv
            If J.HighMeans = 0 Then
                J.R0Val = 1 - Math.Abs(J.EVal)
            Else
                J.R0Val = 1 + Math.Abs(J.EVal)
            End If
        Else
            'infer
            If J.HighMeans = 0 Then
                J.R0Val = 1 + Math.Abs(J.EVal)
            Else
                J.R0Val = 1 - Math.Abs(J.EVal)
            End If
        End If

        ' Logs of non-positive ratios are replaced by -9 instead of raising an error.
        If J.R0Val > 0 Then
            XX = Math.Log(J.R0Val)
        Else
            XX = -9
        End If
        If J.RVal > 0 Then
            YY = Math.Log(J.RVal)
        Else
            YY = -9
        End If

        ' Equal logs would make the noncentrality exactly zero, so YY is nudged by 1e-10 times
        ' twice Sigma.
        If XX - YY = 0 Then
            YY = XX + 0.0000000001 * (J.Sigma + J.Sigma)
        End If
        DelF = (XX - YY) / (J.Sigma * Math.Sqrt(1 / J.N1 + 1 / J.N2))
        XaF = (J.Xa - (XX - YY)) / J.SigmaXbar + DelF
        ' AltHypo 1 treats the noncentral t CDF at XaF as beta; every other value treats it as
        ' power.
        Select Case J.AltHypo
            Case 1
                J.BetaTrial = DistributionFunctions.NoncentralTCdf2(XaF, J.DF, DelF)
                J.PowerTrial = 1 - J.BetaTrial
            Case Else
                J.PowerTrial = DistributionFunctions.NoncentralTCdf2(XaF, J.DF, DelF)
                J.BetaTrial = 1 - J.PowerTrial
        End Select
    End Sub

    ''' <summary>
    ''' Sets up an equivalence case from the total size N. It clears iteration fields, defaults
    ''' Alpha and passes N, N1 and N2 to MathHelper.ComputeSampleSizes. It then writes R0Val, RVal,
    ''' COV, Alpha, Beta and N into rows 1 to 6 of column X.J of A. RMean is zeroed only in the copy
    ''' Y.
    ''' </summary>
    Public Sub InitializeEquivalenceCase(ByRef X As DesignCalculations.PASSEquivRType, ByRef Y As DesignCalculations.PASSEquivRType, ByRef A(,) As Double)
        '(1) Initialize
        X.Finish = 0
        X.iter = 0
        X.Old1 = -1.7E+308
        X.Old2 = -1.7E+308

        ' A non-positive Alpha is replaced by 0.05 before it is stored, so row 4 records 0.05 in
        ' that case.
        If X.Alpha <= 0 Then
            X.Alpha = 0.05
        End If

        ' The trial beta starts at the target Beta.
        X.BetaTrial = X.Beta
        X.Power = 1 - X.Beta

        MathHelper.ComputeSampleSizes(X.N, X.N1, X.N2)

        Y = X
        Y.RMean = 0
        A(1, X.J) = Y.R0Val
        A(2, X.J) = Y.RVal
        A(3, X.J) = Y.COV
        A(4, X.J) = Y.Alpha
        A(5, X.J) = Y.Beta
        A(6, X.J) = Y.N
    End Sub

    ''' <summary>
    ''' Computes the log ratios and critical limits for total size N with N - 2 degrees of freedom.
    ''' ComputeLogPower reads Sm, SigmaXbar, DF, Xa, Xa1 and Xa2 from here, so this must run again
    ''' whenever N, COV, Alpha or AltHypo change.
    ''' </summary>
    Public Sub ComputeLogLimits(ByRef X As DesignCalculations.PASSEquivRType)
        'Critical value of the test statistic
        Dim T1 As Double
        ' Non-positive ratios map to -9, matching ComputePowerTrial.
        If X.R0Val > 0 Then
            X.LnR0Val = Math.Log(Math.Abs(X.R0Val))
        Else
            X.LnR0Val = -9
        End If
        If X.RVal > 0 Then
            X.LnRVal = Math.Log(Math.Abs(X.RVal))
        Else
            X.LnRVal = -9
        End If

        ' Sm is the log-scale standard deviation from COV scaled by Globals.SqrtOfTwo, and the
        ' standard error divides it by sqrt(N).
        X.Sm = (Math.Sqrt(Math.Log(X.COV * X.COV + 1))) * Globals.SqrtOfTwo
        X.SigmaXbar = X.Sm * Math.Sqrt(1 / X.N)
        X.DF = X.N - 2
        ' AltHypo 2 uses the upper quantile at 1 - Alpha and AltHypo 1 the quantile at Alpha. Any
        ' other value uses Alpha / 2 to build a two-sided pair of limits.
        Select Case X.AltHypo
            Case 2
                T1 = 1 - X.Alpha
            Case 1
                T1 = X.Alpha
            Case Else
                T1 = X.Alpha / 2
        End Select
        T1 = DistributionFunctions.InverseStudentTCdf(T1, X.DF)
        Select Case X.AltHypo
            Case 1, 2
                X.Xa = T1 * X.SigmaXbar
            ' The two-sided limits are T1 × SigmaXbar and its negative. With Alpha = 0.05, T1 is
            ' the 0.025 quantile, which is negative, so Xa2 starts below Xa1 and the swap leaves
            ' Xa1 as the lower limit.
            Case Else
                X.Xa2 = T1 * X.SigmaXbar
                X.Xa1 = (-T1 * X.SigmaXbar)
                If X.Xa1 > X.Xa2 Then
                    MathHelper.Swap(X.Xa1, X.Xa2)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Computes power and beta from the limits set by ComputeLogLimits. Del is the noncentrality of
    ''' the log-ratio difference, and each XaF is a limit standardized by SigmaXbar and shifted by
    ''' Del.
    ''' </summary>
    Public Sub ComputeLogPower(ByRef J As DesignCalculations.PASSEquivRType)
        'This calculates beta at the CV
        Dim R0 As Double, R1 As Double, Del As Double
        Dim XaF1 As Double, XaF2 As Double, Phi1 As Double, Phi2 As Double

        R0 = J.LnR0Val
        R1 = J.LnRVal
        ' As in ComputePowerTrial, identical ratios are separated slightly so Del is not exactly
        ' zero, here by 1e-8 × Sm.
        If R0 - R1 = 0 Then
            R1 = R0 + 0.00000001 * J.Sm
        End If
        ' When Sm or SigmaXbar is zero, the standardizations use fixed multipliers (100 for Del,
        ' 1000 for XaF) instead of dividing by zero.
        If J.Sm > 0 Then
            Del = (R0 - R1) / (J.Sm * Math.Sqrt(1 / J.N))
        Else
            Del = (R0 - R1) / Math.Sqrt(J.N) * 100
        End If
        ' AltHypo 2 treats the CDF at its limit as beta and AltHypo 1 treats it as power,
        ' mirroring the quantile choice in ComputeLogLimits.
        Select Case J.AltHypo
            Case 2
                If J.SigmaXbar > 0 Then
                    XaF1 = (J.Xa - (R0 - R1)) / J.SigmaXbar + Del
                Else
                    XaF1 = (J.Xa - (R0 - R1)) * 1000 + Del
                End If
                J.BetaTrial = DistributionFunctions.NoncentralTCdf2(XaF1, J.DF, Del)
                J.PowerTrial = 1 - J.BetaTrial
            Case 1
                If J.SigmaXbar > 0 Then
                    XaF1 = (J.Xa - (R0 - R1)) / J.SigmaXbar + Del
                Else
                    XaF1 = (J.Xa - (R0 - R1)) * 1000 + Del
                End If
                J.PowerTrial = DistributionFunctions.NoncentralTCdf2(XaF1, J.DF, Del)
                J.BetaTrial = 1 - J.PowerTrial
            ' In the two-sided case, beta is the probability between the two standardized limits,
            ' CDF(XaF2) - CDF(XaF1). The swap keeps XaF1 as the lower limit so the difference is
            ' not negative.
            Case Else
                If J.SigmaXbar > 0 Then
                    XaF2 = (J.Xa2 - (R0 - R1)) / J.SigmaXbar + Del
                    XaF1 = (J.Xa1 - (R0 - R1)) / J.SigmaXbar + Del
                Else
                    XaF2 = (J.Xa2 - (R0 - R1)) * 1000 + Del
                    XaF1 = (J.Xa1 - (R0 - R1)) * 1000 + Del
                End If
                If XaF2 < XaF1 Then
                    MathHelper.Swap(XaF2, XaF1)
                End If

                Phi1 = DistributionFunctions.NoncentralTCdf2(XaF1, J.DF, Del)
                Phi2 = DistributionFunctions.NoncentralTCdf2(XaF2, J.DF, Del)
                J.BetaTrial = Phi2 - Phi1
                J.PowerTrial = 1 - J.BetaTrial
        End Select
    End Sub

    ''' <summary>
    ''' Reads the values for one input field from text T into Y(1..N) and checks them against Min
    ''' and Max. T is either a spreadsheet column reference, marked by a resource-table token, or a
    ''' list of numbers. Every failure puts M followed by a message into Ret and exits. Ret is not
    ''' cleared on success, so a caller sees its earlier content when every check passes.
    ''' </summary>
    Public Sub ParseValueRange(ByRef T$, ByRef M$, ByRef Min#, ByRef Max#, ByRef Y#(), ByRef N%, ByRef Ret$, ByVal Spreadsheet1 As Pass2023.SpreadsheetFrm)
        '
        'Find valid data for analysis
        '
        Dim VarName() As String, BB As String
        Dim A As Double, B As Integer, DD As Integer
        Dim Part0 As String
        Dim VarComp As Integer
        Dim VarNo() As Integer
        Dim I As Integer
        Dim ValType As ConfigValues.ValueType

        '(1) Check for general validity of T
        N = 0
        BB = Trim(UCase(T))

        ' Empty or blank text is an error, with N left at 0.
        If Len(BB) = 0 Then
            Ret = M & StringTable.GetResourceString(2035058)
            Exit Sub
        End If

        '(2) Test if data is entered as x-range or a list

        If InStr(BB, StringTable.GetResourceString(114738), CompareMethod.Binary) > 0 Then
            '(*Input is an X-range*)
            Part0 = StringTable.GetResourceString(114738)
            ' The marker token is stripped before the rest is expanded into column indices.
            NumberFormatter.StripLeftChar(BB, Part0)
            If Len(BB) < 1 Then
                Ret = M & StringTable.GetResourceString(2721323)
                Exit Sub
            End If
            VarComp = 0

            PanelRangeParser.ExpandCellIndices(VarComp, BB, N, VarNo, Spreadsheet1)
            If N = 0 Then
                Ret = M & StringTable.GetResourceString(2721390)
                Exit Sub
            End If
            ' Exactly one column is allowed; no column, or two or more, are rejected with separate
            ' messages.
            If N >= 2 Then
                Ret = M & StringTable.GetResourceString(2721513)
                Exit Sub
            End If

            ' N changes from the column count to the row count up to the last non-empty cell, and
            ' Y is resized to match.
            N = FormatSettings.FindLastNonEmptyRow(Spreadsheet1, VarNo(1))
            ReDim Y(N)

            With ValType
                .InternalType = 0
                .VarNo = VarNo(1)
            End With
            For I = 1 To N
                ValType.Row = I
                A = CDbl(FormatSettings.ReadVariableValue(ValType, Spreadsheet1))
                ' A cell read as -1.7E+308 counts as 0.
                If A = -1.7E+308 Then A = 0
                Y(I) = A
            Next

        Else

            ' In the list form, tokens are split into VarName from index 1. The first token that
            ' MathHelper.StringToNumber flags with DD = 1 is reported by its text.
            N = SeriesSpecParser.SplitList(BB, VarName)

            ReDim Y(N)
            '(5) Check data for validity

            For I = 1 To N
                Call MathHelper.StringToNumber(VarName(I), Y(I), DD)
                If DD = 1 Then
                    Ret = M & StringTable.GetResourceString(2721638) & VarName(I)
                    Exit Sub
                End If
            Next I

        End If

        ' The range check runs for both forms and stops at the first value outside [Min, Max],
        ' naming that value.
        For B = 1 To N
            If Y(B) < Min Then
                Ret = M & StringTable.GetResourceString(2721681) & Y(B) & StringTable.GetResourceString(2721724)
                Exit Sub
            End If
            If Y(B) > Max Then
                Ret = M & StringTable.GetResourceString(2721681) & Y(B) & StringTable.GetResourceString(2721749)
                Exit Sub
            End If
        Next B

    End Sub

    ''' <summary>
    ''' Searches for a value v between 0 and 1 for which the Trial from ProbabilityIterator.FindBeta
    ''' equals v, after A(5, J) is set from v. Each pass halves the step (0.25, 0.125, ...) and
    ''' tests the centre UpperLimit and the centre plus and minus the step. The centre moves to the
    ''' candidate with the smaller mismatch |Trial - candidate|. Each pass also appends a progress
    ''' line to RefForm's notes.
    ''' </summary>
    Public Sub SolveAlphaByBisection(ByRef iter As Integer, ByRef XaF As Double, ByRef A(,) As Double, ByRef J As Integer, ByRef F As Double, ByRef NewV0 As Double, ByRef X As WinRatioTypes.PassMATtest2Type, ByRef RefForm As Pass2023.PanelFrm)
        Dim Vc As Double, Va As Double, Trial As Double, V1 As Double
        Dim LowerLimit As Double, V01 As Double
        ' The entry value of A(5, J) is kept in V0 because A(5, J) is overwritten for every
        ' candidate. On exit, A(5, J) holds the value for the last candidate tried, the lower one.
        Dim V0 As Double = A(5, J)
        Dim N1 As Integer, N2 As Integer
        Dim P0 As Double, P1 As Double
        Dim UpperLimit As Double = 0.5
        LowerLimit = 0.5
        Dim A0 As Double, A1 As Double, A2 As Double, E1 As Double, E2 As Double
        Dim L2 As Double, Q0 As Double, D0 As Double, D1 As Double, L1 As Double
        Dim V02 As Double, Z0 As Double, Z1 As Double, Z2 As Double
        Dim DM0 As Double, DM1 As Double, DM2 As Double, E3 As Double, Q1 As Double, Q2 As Double
        Dim Acc As Double
        Dim NNN As Pass2023.PanelFrm

        Do
            LowerLimit = LowerLimit / 2
            V02 = UpperLimit + LowerLimit
            V01 = UpperLimit - LowerLimit

            ' Each candidate v maps to A(5, J) = (1 - v) × A(9, J) × V0 / ((XaF - A(9, J)) × (1 -
            ' V0)). FindMinimumN and then FindBeta follow, and FindBeta yields Trial.
            A(5, J) = (1 - UpperLimit) * A(9, J) * V0 / ((XaF - A(9, J)) * (1 - V0))
            ProbabilityIterator.FindMinimumN(N1, N2, J, E1, E2, P0, P1, D0, D1, Vc, Va, A0, A1, A, F, L1, L2, V1, DM0, DM1, DM2, X)
            ProbabilityIterator.FindBeta(iter, P0, P1, V1, A0, A1, A2, D0, D1, E3, DM0, DM1, DM2, L1, Trial, Q0, Q1, Q2, X)
            Z1 = Trial - UpperLimit
            A(5, J) = (1 - V02) * A(9, J) * V0 / ((XaF - A(9, J)) * (1 - V0))
            ProbabilityIterator.FindMinimumN(N1, N2, J, E1, E2, P0, P1, D0, D1, Vc, Va, A0, A1, A, F, L1, L2, V1, DM0, DM1, DM2, X)
            ProbabilityIterator.FindBeta(iter, P0, P1, V1, A0, A1, A2, D0, D1, E3, DM0, DM1, DM2, L1, Trial, Q0, Q1, Q2, X)
            Z2 = Trial - V02
            A(5, J) = (1 - V01) * A(9, J) * V0 / ((XaF - A(9, J)) * (1 - V0))
            ProbabilityIterator.FindMinimumN(N1, N2, J, E1, E2, P0, P1, D0, D1, Vc, Va, A0, A1, A, F, L1, L2, V1, DM0, DM1, DM2, X)
            ProbabilityIterator.FindBeta(iter, P0, P1, V1, A0, A1, A2, D0, D1, E3, DM0, DM1, DM2, L1, Trial, Q0, Q1, Q2, X)
            Z0 = Trial - V01
            ' Ties keep the current centre. The upper candidate wins over the lower one whenever
            ' it beats the centre.
            If Math.Abs(Z2) < Math.Abs(Z1) Then
                UpperLimit = V02
            ElseIf Math.Abs(Z0) < Math.Abs(Z1) Then
                UpperLimit = V01
            Else
                UpperLimit = UpperLimit
            End If
            NNN = RefForm
            ' The logged value is 1 - Trial from the third evaluation, the lower candidate.
            RtfFormatting.AppendText(NNN.RichTextBox_Notes, StringTable.GetResourceString(2512088) & (1 - Trial))

            ' Convergence is judged on the upper candidate's mismatch. The loop also stops once
            ' the step underflows so that centre plus step equals centre minus step. NewV0 returns
            ' that upper candidate, V02, not the centre.
            Acc = Math.Abs(Z2)
        Loop Until Acc < X.PowConverge OrElse V02 = V01
        NewV0 = V02
    End Sub

    ''' <summary>
    ''' Returns the Student t quantile at probability Uab for v degrees of freedom. It uses the fact
    ''' that t² / (v + t²) follows a beta(1/2, v/2) distribution: with x the beta quantile at 2p -
    ''' 1, t = sqrt(v × x / (1 - x)). Above 600 degrees of freedom the normal quantile is used.
    ''' </summary>
    Public Function ComputeZQuantile(ByRef Uab As Double, ByRef v As Double) As Double
        Dim CN As Double, DEV As Double, XL As Double
        Dim NegLb As Integer
        Dim ADJ As Double, ChSqL As Double
        ' Order matters here: Uab at or below 0 returns 0 before the 1e-15 test, so only tiny
        ' positive probabilities return -999999.
        If Uab >= 1.0# Then
            ComputeZQuantile = 999999.0#
        ElseIf Uab <= 0.0# Then
            ComputeZQuantile = 0.0#
        ElseIf Uab <= 1.0E-15 Then
            ComputeZQuantile = -999999.0#
        ElseIf v > 600.0# Then
            ComputeZQuantile = DistributionFunctions.InverseNormalNewtonRefined(Uab)
        ElseIf v < 0.0# Then
            ComputeZQuantile = 0.0#
        Else
            CN = 0.5
            DEV = v / 2.0#
            ' Both tails use the same beta quantile: p = 0.975 and p = 0.025 each give ADJ = 0.95,
            ' and the lower tail flips the sign afterwards.
            If Uab >= 0.5 Then
                ADJ = 2.0# * Uab - 1.0#
                NegLb = 0
            Else
                NegLb = -1
                ADJ = 2.0# * (1.0# - Uab) - 1.0#
            End If

            XL = DistributionFunctions.InverseBeta(ADJ, CN, DEV)
            ChSqL = v * XL / (1.0# - XL)
            ChSqL = Math.Sqrt(ChSqL)
            If NegLb <> 0 Then
                ChSqL = -ChSqL
            End If

            ComputeZQuantile = ChSqL
        End If

    End Function

    ''' <summary>
    ''' Fills Weights(1..Count) from Spec and accumulates their sum in Weights(0), which starts at 0
    ''' because ReDim clears the array. A leading resource-table token gives equal weights of 1 and
    ''' a sum of Count.
    ''' </summary>
    Public Sub ParseWeights(ByRef Spec As String, ByRef Count As Double, ByRef Weights() As Double)
        Dim I As Integer
        Dim N As Integer = CInt(Count)
        ReDim Weights(N)
        Dim NTokens As Integer
        Dim Tokens() As String
        If Left(Spec, 1) = StringTable.GetResourceString(264510) Then
            For I = 1 To N
                Weights(I) = 1
            Next I
            Weights(0) = Count
        Else
            NTokens = SeriesSpecParser.SplitList(Spec, Tokens)
            ' Non-numeric tokens weigh 0, and positions past the last token repeat it. For
            ' example, "1,2" with Count 4 gives 1, 2, 2, 2 and Weights(0) = 7.
            For I = 1 To N
                If I <= NTokens Then
                    If IsNumeric(Tokens(I)) Then
                        Weights(I) = MathHelper.ParseNumber(Tokens(I))
                    Else
                        Weights(I) = 0
                    End If
                Else
                    Weights(I) = Weights(NTokens)
                End If
                Weights(0) = Weights(0) + Weights(I)
            Next I
        End If
    End Sub

    ''' <summary>
    ''' Returns in N the value ((zα √(P1(1-P1)) + zβ √(P2(1-P2))) / (P2 - P1))². For example, P1 =
    ''' 0.5, P2 = 0.7, two-sided Alpha 0.05 (zα 1.96) and Beta 0.2 (zβ 0.8416) give (0.98 + 0.386) /
    ''' 0.2 = 6.83, so N ≈ 46.6.
    ''' </summary>
    Public Sub ComputeRatioVariance(ByRef N As Double, ByRef P1 As Double, ByRef P2 As Double, ByRef Alpha As Double, ByRef Beta As Double, ByRef Sides As Integer, ByRef Limit As Double)
        Dim Diff As Double = P2 - P1
        If Math.Abs(Diff) > Globals.Tolerance Then
            Dim ZAlpha As Double, ZBeta As Double
            ' Only Sides = 2 halves Alpha. The absolute values make both z's positive whichever
            ' tail the inverse returns.
            If Sides = 2 Then
                Dim HalfAlpha As Double = Alpha / 2
                ZAlpha = Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(HalfAlpha))
            Else
                ZAlpha = Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(Alpha))
            End If
            ZBeta = Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(Beta))
            N = (ZAlpha * Math.Sqrt(P1 * (1 - P1)) + ZBeta * Math.Sqrt(P2 * (1 - P2))) / Diff
            N = N * N
            ' A positive Limit shrinks N to N × Limit / (N + Limit); with Limit 100, the 46.6
            ' above becomes about 31.8.
            If Limit > 0 Then
                N = N * Limit / (N + Limit)
            End If
        Else
            N = Globals.MaxIterations2
        End If
    End Sub

    ''' <summary>
    ''' Parses group means and an optional contrast and returns a standardized effect. Without a
    ''' usable contrast, the result is the Ns-weighted standard deviation of the means about their
    ''' weighted mean. With one, it is |Σ cᵢ mᵢ| / √(Σ cᵢ² / nᵢ) / √Ns(0). Coef is resized here, but
    ''' Means must already reach index N, and UseContrast is both input and output.
    ''' </summary>
    Public Function ComputeContrastStatistic(ByRef MeansText As String, ByRef ContrastText As String, ByRef NGroups As Double, ByRef Ns() As Double, ByRef Means() As Double, ByRef Coef() As Double, ByRef UseContrast As Integer) As Double
        Dim Poly(,) As Double
        Dim Tokens() As String
        Dim Item As Double
        Dim NLimit As Integer
        Dim SumW2 As Double
        Dim I As Integer
        Dim N As Integer = CInt(NGroups)
        ReDim Coef(N)
        Dim Kind As String
        Dim WMean As Double, MinCoef As Double
        Dim NTokens As Integer
        Dim WSum As Double
        Dim Degree As Integer
        Dim Work As String
        Dim SumSq As Double, Result As Double, CoefSum As Double, Dev As Double
        Dim Scores() As Double
        Dim NonZero As Integer
        Dim Orders() As Integer

        If Len(ContrastText) > 0 Then
            Kind = Left(ContrastText, 1)
            ' The first character of ContrastText picks the kind through resource-table tokens.
            ' One token turns contrasts off, one gives first-versus-rest coefficients, three give
            ' polynomial trends of degree 1, 2 or 3, and anything else is read as a typed
            ' coefficient list.
            Select Case Kind
                Case StringTable.GetResourceString(74384)
                    UseContrast = 0
                Case StringTable.GetResourceString(124839)
                    ' First-versus-rest gives -(N - 1) followed by N - 1 ones; with N = 4, the
                    ' coefficients are -3, 1, 1, 1 and sum to 0. UseContrast is not set in this
                    ' branch, so its incoming value decides whether they are used.
                    For I = 1 To N
                        If I = 1 Then
                            Coef(I) = -(N - 1)
                        Else
                            Coef(I) = 1
                        End If
                    Next I
                Case StringTable.GetResourceString(271088), StringTable.GetResourceString(276836), StringTable.GetResourceString(3465)
                    UseContrast = 1
                    If Kind = StringTable.GetResourceString(271088) Then
                        Degree = 1
                    ElseIf Kind = StringTable.GetResourceString(276836) Then
                        Degree = 2
                    Else
                        Degree = 3
                    End If
                    ' The degree is capped at N, and the group scores are 1 to N.
                    If Degree > N Then
                        Degree = N
                    End If
                    ReDim Scores(N)
                    ReDim Orders(N)
                    For I = 1 To N
                        Scores(I) = I
                    Next I
                    ContrastStatistics.BuildOrthogonalPolynomials(N, Degree, Orders, Scores, Poly)
                    ' MinCoef starts at 1.7E+308 and ends as the smallest coefficient magnitude
                    ' above 1e-9. Dividing by it rescales the polynomial row so its smallest
                    ' nonzero entry has magnitude 1.
                    MinCoef = Math.Abs(-1.7E+308)
                    For I = 1 To N
                        Coef(I) = Poly(Degree, I)
                        Item = Math.Abs(Coef(I))
                        If Item > 0.000000001 AndAlso Item < MinCoef Then
                            MinCoef = Item
                        End If
                    Next I
                    For I = 1 To N
                        Coef(I) = Poly(Degree, I) / MinCoef
                    Next I
                ' In a typed list, non-numeric and missing entries become 0. The means below
                ' differ: missing means repeat the last token.
                Case Else
                    UseContrast = 1
                    Work = Trim(ContrastText)
                    NTokens = SeriesSpecParser.SplitList(Work, Tokens)
                    For I = 1 To N
                        If I <= NTokens Then
                            If IsNumeric(Tokens(I)) Then
                                Coef(I) = MathHelper.EvaluateExpression(Tokens(I))
                            Else
                                Coef(I) = 0
                            End If
                        Else
                            Coef(I) = 0
                        End If
                    Next I
            End Select
            ' A contrast is dropped (UseContrast = 0) when all coefficients are zero or they do
            ' not sum to zero within 1e-7. The overall-spread statistic is then used instead.
            If UseContrast > 0 Then
                CoefSum = 0
                NonZero = 0
                For I = 1 To N
                    CoefSum = CoefSum + Coef(I)
                    If Coef(I) <> 0 Then
                        NonZero = 1
                    End If
                Next I
                If NonZero = 0 Then
                    UseContrast = 0
                End If
                If Math.Abs(CoefSum) > 0.0000001 Then
                    UseContrast = 0
                End If
            End If
        End If

        SumSq = 0
        ' Ns contributes to the weighted mean only up to its upper bound.
        NLimit = UBound(Ns)
        Work = Trim(MeansText)
        NTokens = SeriesSpecParser.SplitList(Work, Tokens)
        WMean = 0
        WSum = 0
        For I = 1 To N
            If I <= NTokens Then
                If IsNumeric(Tokens(I)) Then
                    Means(I) = MathHelper.EvaluateExpression(Tokens(I))
                Else
                    Means(I) = 0
                End If
            Else
                ' Means past the last token repeat it.
                Means(I) = Means(NTokens)
            End If
            If I <= NLimit Then
                WMean = WMean + Means(I) * Ns(I)
                WSum = WSum + Ns(I)
            End If
        Next I
        ' For example, means 10, 12 and 14 with 5 per group give a weighted mean of 12 and SumSq =
        ' 5 × (4 + 0 + 4) = 40. The result is sqrt(40 / 15) ≈ 1.633.
        If UseContrast = 0 Then
            If WSum > 0 Then
                WMean = WMean / WSum
            Else
                WMean = 0
            End If
            SumSq = 0
            For I = 1 To N
                Dev = Means(I) - WMean
                If I <= NLimit Then
                    SumSq = SumSq + Dev * Dev * Ns(I)
                End If
            Next I
            Result = Math.Sqrt(SumSq / WSum)
        Else
            SumSq = 0
            SumW2 = 0
            ' This loop reads Ns(1..N), so Ns must reach index N. Groups with a non-positive size
            ' add nothing to Σ cᵢ² / nᵢ.
            For I = 1 To N
                SumSq = SumSq + Coef(I) * Means(I)
                If Ns(I) > 0 Then
                    SumW2 = SumW2 + Coef(I) * Coef(I) / Ns(I)
                End If
            Next I
            SumSq = Math.Abs(SumSq)
            SumW2 = Math.Sqrt(Math.Abs(SumW2))
            If SumW2 > 0 Then
                Result = SumSq / SumW2 / Math.Sqrt(Ns(0))
            Else
                Result = 0
            End If
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Turns Spec into a single spread value in one of three ways. A resource-table marker followed
    ''' by a number gives that number's absolute value. A percent-style prefix is passed to
    ''' ParsePercentValue, which scales an entry of Values. Otherwise a list is read: one token is
    ''' the value itself, and several give the population standard deviation of Count entries.
    ''' </summary>
    Public Function ComputeSpreadValue(ByRef Spec As String, ByRef Count As Double, ByRef Values() As Double) As Double
        Dim E As Integer, Flag As Integer
        Dim G As Integer = CInt(Count)
        Dim H As Double
        Dim Items(G) As Object
        Dim NTokens As Integer
        Dim Tokens() As String
        Dim Work As String
        Dim Result As Double = 0
        Work = Spec
        Dim Diff As Double
        Dim Part As String
        ' After the marker and two further tokens are stripped, a remainder that is not numeric,
        ' or that MathHelper.StringToNumber flags, gives 1.
        If InStr(Work, StringTable.GetResourceString(323506), CompareMethod.Binary) <> 0 Then
            Part = StringTable.GetResourceString(323506)
            NumberFormatter.StripLeftChar(Work, Part)
            Part = StringTable.GetResourceString(3428)
            NumberFormatter.StripLeftChar(Work, Part)
            Part = StringTable.GetResourceString(178762)
            NumberFormatter.StripLeftChar(Work, Part)
            Work = Trim(Work)
            If IsNumeric(Work) Then
                MathHelper.StringToNumber(Work, Result, Flag)
                If Flag = 1 Then
                    Result = 1
                End If
                Result = Math.Abs(Result)
            Else
                Result = 1
            End If
        ElseIf (InStr(Work, StringTable.GetResourceString(3505), CompareMethod.Binary) Or InStr(Work, StringTable.GetResourceString(3485), CompareMethod.Binary) Or InStr(Work, StringTable.GetResourceString(3465), CompareMethod.Binary)) <> 0 Then
            Result = CDbl(ParsePercentValue(Work, Values))
        Else
            NTokens = SeriesSpecParser.SplitList(Work, Tokens)
            If NTokens = 1 Then
                Result = MathHelper.ParseNumber(Tokens(1))
            Else
                H = 0
                ' Missing entries repeat the last token, and both sums divide by Count, not by the
                ' number of tokens. For example, "2,4,6" with Count 3 gives mean 4, squared
                ' deviations summing to 8, and sqrt(8 / 3) ≈ 1.633. Items is Object, so the
                ' arithmetic is late-bound.
                For E = 1 To G
                    If E <= NTokens Then
                        If IsNumeric(Tokens(E)) Then
                            Items(E) = MathHelper.EvaluateExpression(Tokens(E))
                        Else
                            Items(E) = 0.0
                        End If
                    Else
                        Items(E) = Items(NTokens)
                    End If
                    H = H + Items(E)
                Next E
                H = H / Count
                Result = 0
                For E = 1 To G
                    Diff = Items(E) - H
                    Result = Result + Diff * Diff
                Next E
                Result = Math.Sqrt(Result / Count)
            End If
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Maps a prefixed value to a fraction of an entry in Values. The uppercased, trimmed Spec is
    ''' tested against resource-table prefixes of three, then two, then one character, and the first
    ''' match fixes the index (1 to 7) and how many characters to skip. The remainder is read as a
    ''' percent: with Values(4) = 80 and a remainder of 25, the result is 20. A missing or
    ''' non-numeric remainder uses the full entry, and text without a prefix is read as a plain
    ''' number, or 0.
    ''' </summary>
    Public Function ParsePercentValue(ByRef Spec As String, ByRef Values() As Double) As Object
        Dim Index As Integer, Skip As Integer
        Dim Factor As Double
        Dim Rest As String
        Dim Result As Double
        Dim Work As String = UCase(Trim(Spec))
        Dim First1 As String = Left(Work, 1)
        Dim First2 As String = Left(Work, 2)
        Dim First3 As String = Left(Work, 3)
        If First3 = StringTable.GetResourceString(1819690) Then
            Index = 7
            Skip = 3
        ElseIf First2 = StringTable.GetResourceString(1819685) Then
            Index = 4
            Skip = 2
        ElseIf First2 = StringTable.GetResourceString(2721776) Then
            Index = 5
            Skip = 2
        ElseIf First2 = StringTable.GetResourceString(2721781) Then
            Index = 6
            Skip = 2
        ElseIf First1 = StringTable.GetResourceString(3505) Then
            Index = 1
            Skip = 1
        ElseIf First1 = StringTable.GetResourceString(3485) Then
            Index = 2
            Skip = 1
        ElseIf First1 = StringTable.GetResourceString(3465) Then
            Index = 3
            Skip = 1
        Else
            Index = 0
        End If
        If Index > 0 Then
            Rest = Trim(Right(Work, Len(Work) - Skip))
            If IsNumeric(Rest) Then
                Factor = MathHelper.ParseNumber(Rest) / 100
            Else
                Factor = 1
            End If
            Result = Values(Index) * Factor
        ElseIf IsNumeric(Work) Then
            Result = MathHelper.ParseNumber(Work)
        Else
            Result = 0
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Resizes Alpha, Beta, Levels, Model and SigmaM to indices 0..7 and MeansIn and Term to 0..4,
    ''' discarding earlier contents. The return value is always Nothing.
    ''' </summary>
    Public Function InitializeRandomBlock(ByRef Block As WinRatioTypes.PassRndBlkType) As Object
        ReDim Block.Alpha(7)
        ReDim Block.Beta(7)
        ReDim Block.Levels(7)
        ReDim Block.Model(7)
        ReDim Block.SigmaM(7)
        ReDim Block.MeansIn(4)
        ReDim Block.Term(4)
        Return Nothing
    End Function

    Public Sub ComputeGroupMeanSd(ByRef Mean As Double, ByRef I As Integer, ByRef Block As WinRatioTypes.PassRndBlkType, ByRef SumSq As Double, ByRef Dev As Double, ByRef G As Integer)
        Mean = 0
        For I = 1 To Block.Levels(G)
            Mean = Mean + Block.Term(G).Means(I)
        Next I
        Mean = Mean / Block.Levels(G)
        SumSq = 0
        For I = 1 To Block.Levels(G)
            Dev = Block.Term(G).Means(I) - Mean
            SumSq = SumSq + Dev * Dev
        Next I
        Block.SigmaM(G) = Math.Sqrt(SumSq / Block.Levels(G))
    End Sub

    ''' <summary>
    ''' Summarizes the block's covariance matrix Vc, of order NTm and indexed from 1. It first forms
    ''' mean squares from the matrix's sums, then eigenvalues of its product with orthonormal
    ''' contrasts, and from those ECalc and the accumulated term G1. The scalar parameters are
    ''' ByRef, so the intermediate values reach the caller. DfW = Levels3 - 1 divides several terms.
    ''' </summary>
    Public Sub ComputeVarianceBounds(ByRef Block As WinRatioTypes.PassRndBlkType, ByRef NC As Integer, ByRef DfW As Double, ByRef PairCount As Double, ByRef Ones As Double, ByRef NormSq As Double, ByRef Ratio As Double, ByRef LinA As Double, ByRef LinB As Double, ByRef QuadA As Double, ByRef QuadB As Double, ByRef QuadC As Double, ByRef QuadD As Double, ByRef Tol As Double)
        NC = Block.NTm - 1
        DfW = Block.Levels3 - 1
        PairCount = 0
        Block.CovBar = 0
        Block.VarBar = 0
        Dim X As Integer, Y As Integer
        Dim Prod(,) As Double, Vecs(,) As Double
        Dim LinTerm() As Object, QuadTerm() As Object
        Dim C(,) As Double
        ' VarBar first sums the diagonal and CovBar the off-diagonal entries; PairCount ends at
        ' NTm × (NTm - 1).
        For X = 1 To Block.NTm
            Block.VarBar = Block.VarBar + Block.Vc(X, X)
            For Y = 1 To Block.NTm
                If X <> Y Then
                    Block.CovBar = Block.CovBar + Block.Vc(X, Y)
                    PairCount = PairCount + 1
                End If
            Next Y
        Next X
        If PairCount > 0 Then
            ' MSB uses the sum of all entries. MSW uses the diagonal sum minus the off-diagonal
            ' sum over DfW, both over Levels3, before the two sums become averages. A negative MSW
            ' is clamped to 0.
            Block.MSB = (Block.VarBar + Block.CovBar) / Block.Levels3
            Block.MSW = Block.VarBar / Block.Levels3 - Block.CovBar / Block.Levels3 / DfW
            Block.CovBar = Block.CovBar / PairCount
            Block.VarBar = Block.VarBar / Block.Levels3
            If Block.MSW < 0 Then
                Block.MSW = 0
            End If
        End If
        ' Row X of C has 1 in columns 1..X and -X in column X + 1, with zeros elsewhere from
        ' ReDim, and is then scaled to unit length. With NTm = 3 the rows are (1, -1, 0) / √2 and
        ' (1, 1, -2) / √6, orthogonal to each other and to a constant vector.
        ReDim C(NC, Block.NTm)
        For X = 1 To NC
            Ones = 0
            NormSq = 0
            For Y = 1 To Block.NTm
                If Y <= X Then
                    C(X, Y) = 1
                    Ones = Ones + 1
                ElseIf X + 1 = Y Then
                    C(X, Y) = -Ones
                End If
                NormSq = NormSq + C(X, Y) * C(X, Y)
            Next Y
            NormSq = Math.Sqrt(NormSq)
            If NormSq > 0 Then
                For Y = 1 To Block.NTm
                    C(X, Y) = C(X, Y) / NormSq
                Next Y
            End If
        Next X
        MatrixPrinter.MultiplyByTranspose(NC, Block.NTm, C, Block.Vc, Prod)
        ReDim Block.Eigen(NC)
        ReDim Vecs(NC, NC)
        MatrixPrinter.EigenDecompose(NC, 1, Prod, Block.Eigen, Vecs)
        Block.ESum = 0
        Block.E2Sum = 0
        For X = 1 To NC
            Block.ESum = Block.ESum + Block.Eigen(X)
            Block.E2Sum = Block.E2Sum + Block.Eigen(X) * Block.Eigen(X)
        Next X
        ' ECalc = (Σλ)² / (DfW × Σλ²). With all eigenvalues zero, ECalc is set to 1 and the
        ' routine returns before G1 is reset, so G1 keeps its previous value.
        If Block.E2Sum > 0 Then
            Block.ECalc = Block.ESum * Block.ESum / DfW / Block.E2Sum
        Else
            Block.ECalc = 1
            Exit Sub
        End If
        ReDim LinTerm(NC)
        ReDim QuadTerm(NC)
        Ratio = Block.ESum / Block.E2Sum
        LinA = 2 * Ratio / DfW
        LinB = 2 * Ratio * Ratio / DfW
        QuadA = 2 / DfW / Block.E2Sum
        QuadB = 8 * Block.ESum / Block.E2Sum / Block.E2Sum / DfW
        QuadC = 8 * Block.ESum * Block.ESum / Block.E2Sum / Block.E2Sum / Block.E2Sum / DfW
        QuadD = 2 * Ratio * Ratio / DfW
        Block.G1 = 0
        ' Each eigenvalue gets a linear term LinA - LinB λ and a quadratic term QuadA - QuadB λ +
        ' QuadC λ² - QuadD, built from the sums above.
        For X = 1 To NC
            LinTerm(X) = LinA - LinB * Block.Eigen(X)
            QuadTerm(X) = QuadA - QuadB * Block.Eigen(X) + QuadC * Block.Eigen(X) * Block.Eigen(X) - QuadD
        Next X
        Tol = 0.000001
        ' Only eigenvalues above Tol = 1e-6 contribute, and each adds its quadratic term times λ².
        ' Each pair whose relative gap exceeds Tol also adds LinTerm(X) λX λY / (λX - λY), which
        ' keeps near-equal pairs from dividing by almost zero.
        For X = 1 To NC
            If Block.Eigen(X) > Tol Then
                Block.G1 = Block.G1 + QuadTerm(X) * Block.Eigen(X) * Block.Eigen(X)
                For Y = 1 To NC
                    If Block.Eigen(Y) > Tol Then
                        If Math.Abs(Block.Eigen(X) - Block.Eigen(Y)) / Block.Eigen(Y) > Tol Then
                            Block.G1 = Block.G1 + LinTerm(X) * Block.Eigen(X) * Block.Eigen(Y) / (Block.Eigen(X) - Block.Eigen(Y))
                        End If
                    End If
                Next Y
            End If
        Next X
    End Sub
End Module
