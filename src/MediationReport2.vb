''' <summary>
''' Builds a power-analysis report for a test of a mediated effect. It reads settings and value
''' lists from the panel array Lev and expands every combination of alpha, power, N, beta M, X–M
''' correlation, sigma M and psi. For each case it either computes power directly or searches for N
''' or beta M. ComputePower holds the closed-form power calculation, and SetUpBracket copies one
''' case from the MN matrix into the shared MediationType P and resets the search state before each
''' solve. GenerateReport writes each solved case as a report line and an optional dropout statement
''' into the document Current, then adds definitions, references and up to three plots.
''' </summary>
Module MediationReport2
    ''' <summary>
    ''' ProcNum selects the section title and the plot procedure id, Lev supplies every setting
    ''' through Values2(0), and PanelFrm receives progress notes and the plots. Parameter rows 1 to
    ''' 7 (alpha, power, N, beta M, correlation, sigma M, psi) index NC, Ix, Indexes and MN alike.
    ''' </summary>
    Public Sub GenerateReport(ByRef ProcNum As Integer, ByRef Lev() As PanelObjects.PanelObjType, ByRef PanelFrm As Pass2023.PanelFrm)
        Dim BetaOut As Double
        Dim Ptt As PanelObjects.PassChartTitlesType
        Dim PA As Integer
        Dim ErrMsg As String
        Dim Current As PanelObjects.HeType
        Dim IterCount As Integer
        Dim IterLimit, BracketLo, BracketHi, PowerOfT As Double
        Dim NPages As Integer
        Dim Dropouts() As String
        Dim P As WinRatioTypes.MediationType
        Dim F1 As String
        Dim Hdr1(), Hdr2(), Hdr3(), Hdr4(), Hdr5(), Hdr6(), Hdr7(), Hdr8() As String
        Dim AlphaV(0) As Double
        Dim Tol As Double
        Dim BetaMV(0) As Double
        Dim CorrV(0) As Double
        Dim MN(,) As Double
        Dim PowerDec, AlphaDec, BetaMDec, CorrXMDec, SigmaMDec, PsiDec, NPsiDec As Integer
        Dim B2B As Double
        Dim Indexes(,) As Integer
        Dim NumCases As Integer
        Dim StepMode As Integer
        Dim LB As Double
        Dim NumReps As Integer
        Dim NumCombos As Double
        Dim NV(0) As Double
        Dim ArgArray As Object
        Dim DR As Double
        Dim PowerV(0) As Double
        Dim PsiV(0) As Double
        Dim ProbStr As String
        Dim Definitions() As String
        Dim Title As String
        Dim SectionTitle() As String
        Dim Ruler() As PanelObjects.RulerType
        Dim Part(1) As PanelObjects.SectionListType
        Dim SigmaV(0) As Double
        Dim HeaderDone As Integer
        Dim UB As Double
        Dim Row As Integer
        Dim IxPower, IxN, IxBetaM, IxCorr, IxSigma, IxPsi, IxAlpha As Integer
        ' Breal and Bhugh are the extreme limits handed to ParseSequence, so a list given one of
        ' them is held back on that side only by a tiny positive or a huge value.
        Const Breal As Double = 1.0E-200
        Const Bhugh As Double = 1.0E+200

        ' NumParameters must be set before the three Dim statements below, because their bounds
        ' are evaluated at run time from it; the parsing and loops use slots 1 to 7 of NC.
        P.P.NumParameters = 7
        Dim NC(P.P.NumParameters) As Integer
        Dim Ix(P.P.NumParameters + 1) As Integer
        Dim ReportSN(P.P.NumParameters + 1) As String

        Globals.ProgressCount = 0

        Cursor.Current = Cursors.WaitCursor
        Globals.ProgressCount = 0

        RtfFormatting.AppendText(PanelFrm.RichTextBox_Notes, Globals.InfoMessages(53))
        ' From here on any run-time error jumps to ET, which restores the cursor, shows a load
        ' error and resumes at ExitProc so editing is re-enabled.
        On Error GoTo ET

        ' Only slots 1, 4 and 6 are filled; the array is later handed to ReadSectionLists, and
        ' slot 6 is appended to the notes once the plots are done.
        ReDim SectionTitle(6)

        SectionTitle(1) = Globals.Procedures(ProcNum).SectionTitle
        SectionTitle(4) = StringTable.GetResourceString(87639)
        SectionTitle(6) = StringTable.GetResourceString(245105)

        Tol = Globals.Tolerance2

        With P
            .ShowRef = System.Math.Abs(Lev(161).Values2(0))

            ' The SolveFor codes 2, 3 and 4 equal the parameter rows of power, N and beta M, so
            ' the same number picks the MN row that gets the solved value and later serves as the
            ' plot Y-axis parameter.
            Select Case Lev(10).Values2(0)
                Case 0
                    .SolveFor = 2 'Power
                Case 1
                    .SolveFor = 3 'Sample size
                Case 2
                    .SolveFor = 4 'Beta M
            End Select

            .AltHypo = Lev(14).Values2(0) 'Alt Hyp
            .MType = Lev(92).Values2(0) 'Mediation type (Simple, Parallel)
            .XType = Lev(91).Values2(0) 'X type  (Fixed, Random)

            ' IterLimit goes to ClampSampleSize here and to UpdateBoundsAndLog in the searches;
            ' after each search, IterCount reaching IterLimit marks the solved value with the
            ' -1.7E+308 sentinel.
            FormLauncher.ClampSampleSize(IterLimit)

            .HortAxis = Lev(23).Values2(0) 'X Axis Val
            .Grouping = Lev(24).Values2(0) 'Series
            .ShowReports = System.Math.Abs(Lev(11).Values2(0))
            .ShowDefs = System.Math.Abs(Lev(47).Values2(0))
            .P.ShowPlots = System.Math.Abs(Lev(12).Values2(0))
            .P.Show3VarPlots = System.Math.Abs(Lev(50).Values2(0))
            .P.Show4VarPlots = System.Math.Abs(Lev(51).Values2(0))
            .DecimalRptProbs = Lev(20).Values2(0) 'Prob Decimal Places
            .DecimalMeans = Lev(22).Values2(0)  'Mean Decimal Places
            PowerDec = Lev(20).Values2(0)
            AlphaDec = Lev(90).Values2(0)
            BetaMDec = Lev(30).Values2(0)
            CorrXMDec = Lev(31).Values2(0)
            SigmaMDec = Lev(32).Values2(0)
            PsiDec = Lev(33).Values2(0)
            NPsiDec = Lev(34).Values2(0)

            ' Statement is the number of leading cases that get a dropout text. It is 5000, the
            ' combination cap, when the entry matches that resource string, and otherwise the
            ' absolute value of the entry; it is capped at NumCombos after parsing.
            If Lev(112).Values2(0) = StringTable.GetResourceString(246387) Then
                .Statement = 5000
            Else
                .Statement = System.Math.Abs(CInt(Lev(112).Values2(0))) 'Report Dropouts
            End If
            ' A zero in Lev(28) turns dropout statements off whatever Lev(112) holds.
            If System.Math.Abs(Lev(28).Values2(0)) = 0 Then .Statement = 0
            .P.DecimalPltProbs = Lev(21).Values2(0)
        End With 'P

        Title = Trim(Lev(13).Values2(0)) 'Report Title

        ' The chart flags in P.C and P.P are set from Lev here, before P.P is filled in for the
        ' plots.
        Call PlotHelpers.SetChartDisplayFlags(2, P.C, P.P, Lev)

        ReDim Ruler(2)
        ' Ruler(2) gets eleven tab positions and Ruler(1) four; Ruler(1) lays out the dropout
        ' section, and the whole Ruler array goes to LayoutRulers with the plots.
        ArgumentBridge.SetRulerTabs10(Ruler(2), 11, 0.5, 1.7, 2.5, 3.3, 3.7, 4.4, 4.8, 5.5, 5.9, 6.6, 7.0, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1)
        ArgumentBridge.SetRulerTabs(Ruler(1), 4, 0.5, 4.4, 5.5, 6.6, 0.0, 0.0, 0.0, 0, 1, 1, 1, 0, 0, 0)

        'Sets up titles in report for power table
        ReportSN(0) = Lev(150).Values2(0) 'Table Name
        ' The ReportSN labels are handed to AlphaBetaArray for the plots, and ReportSN(0) also
        ' becomes the test name in Ptt.
        ReportSN(3) = Lev(152).Values2(0)
        ReportSN(1) = Lev(153).Values2(0)
        ReportSN(2) = Lev(155).Values2(0)
        ReportSN(4) = Lev(151).Values2(0)

        'Set up Col names
        ReportSN(5) = Lev(156).Values2(0)

        ' The label in ReportSN(6) depends on the mediation type, because sigma M is entered from
        ' a different field for each type.
        Select Case P.MType
            Case 0 'Simple Mediation
                ReportSN(6) = Lev(157).Values2(0)
            Case 1 'Multiple Mediation
                ReportSN(6) = Lev(160).Values2(0)
        End Select

        ReportSN(7) = Lev(158).Values2(0)

        ' Ix carries one plot setting per parameter row from Lev into AlphaBetaArray; row 3, N,
        ' gets 0.
        Ix(2) = Lev(21).Values2(0)
        Ix(3) = 0
        Ix(1) = Lev(95).Values2(0)
        Ix(4) = Lev(97).Values2(0)
        Ix(6) = Lev(99).Values2(0)
        Ix(5) = Lev(98).Values2(0)
        Ix(7) = Lev(93).Values2(0)

        P.P.PowerId = 2

        ' Current collects the whole document: headers, report lines, dropout text, definitions
        ' and plots are all written into it.
        ArgumentBridge.ResetDocument(Current)

        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0

        ArgumentBridge.ResetPageTitle(Current.PageTitle)
        Current.PageTitle.Title = SectionTitle(1)

        'Varying power
        NC(2) = FormLauncher.ParseSequence(UCase(Trim(Lev(9).Values2(0))), 0.9999999999999999, Breal, PowerV, 2, P.SolveFor, ErrMsg, "", True, 0)
        ' Each ParseSequence call turns one text entry into a value array read from index 1,
        ' checked against the two limits given (for power, below 1 and above Breal). It returns
        ' the count stored in NC. Any non-empty ErrMsg stops the run at ErrBox before any case is
        ' computed.
        If ErrMsg > "" Then GoTo ErrBox

        'Varying N
        NC(3) = FormLauncher.ParseSequence(UCase(Trim(Lev(7).Values2(0))), Bhugh, 2.0, NV, 3, P.SolveFor, ErrMsg, "", True, 0)
        ' N is checked against the limits 2.0 and Bhugh.
        If ErrMsg > "" Then GoTo ErrBox

        'Varying beta m
        NC(4) = FormLauncher.ParseSequence(UCase(Trim(Lev(1).Values2(0))), Bhugh, -Bhugh, BetaMV, 4, P.SolveFor, ErrMsg, "", True, 0)
        ' Beta M entries may take either sign, since its limits are -Bhugh and Bhugh, but the beta
        ' M search below only explores positive values.
        If ErrMsg > "" Then GoTo ErrBox

        'Vary alpha
        NC(1) = FormLauncher.ParseSequence(UCase(Trim(Lev(8).Values2(0))), 0.9999999999999999, Breal, AlphaV, 1, P.SolveFor, ErrMsg, "", True, 0)
        If ErrMsg > "" Then GoTo ErrBox

        'Varying rho xm
        NC(5) = FormLauncher.ParseSequence(UCase(Trim(Lev(2).Values2(0))), 0.9999999999999999, Breal, CorrV, 5, P.SolveFor, ErrMsg, "", True, 0)
        If ErrMsg > "" Then GoTo ErrBox

        ' For multiple mediation, sigma M comes from another field and is limited below 1, in line
        ' with the SigmaM*(1 - SigmaM) variance used in ComputePower.
        Select Case P.MType
            Case 0
                'Varying sigma m
                NC(6) = FormLauncher.ParseSequence(UCase(Trim(Lev(4).Values2(0))), Bhugh, Breal, SigmaV, 6, P.SolveFor, ErrMsg, "", True, 0)
            Case 1
                'Varying sigma m
                NC(6) = FormLauncher.ParseSequence(UCase(Trim(Lev(35).Values2(0))), 0.9999999999999999, Breal, SigmaV, 6, P.SolveFor, ErrMsg, "", True, 0)
        End Select
        If ErrMsg > "" Then GoTo ErrBox

        'Varying psi
        NC(7) = FormLauncher.ParseSequence(UCase(Trim(Lev(5).Values2(0))), 1.0, Breal, PsiV, 7, P.SolveFor, ErrMsg, "", True, 0)
        ' Psi is limited to at most 1.0, and ComputePower also rejects psi above 1.
        If ErrMsg > "" Then GoTo ErrBox

        ' The product is formed in Double so long lists cannot overflow Integer before the cap
        ' check. For example, three values in each of the seven lists give 3^7 = 2187 cases, which
        ' passes, while four each give 16384 and stop at ErrBox.
        NumCombos = CDbl(NC(2)) * CDbl(NC(3)) * NC(1)
        NumCombos *= CDbl(NC(4)) * CDbl(NC(6)) * NC(5) * NC(7)
        If NumCombos > 5000 Then
            ErrMsg = Globals.InfoMessages(600)
            GoTo ErrBox
        End If

        ' MN holds each case's parameter values and Indexes its 1-based position in every list,
        ' with parameter rows 0 to 7 and case columns 1 to NumCombos.
        ReDim MN(P.P.NumParameters, CInt(NumCombos))
        ReDim Indexes(P.P.NumParameters, CInt(NumCombos))
        ' Dropouts gets one slot per reported case, indexed by case number from 1.
        If P.Statement <> 0 Then
            If P.Statement > NumCombos Then P.Statement = CInt(NumCombos)
            ReDim Dropouts(P.Statement)
        End If

        NumCases = 0
        HeaderDone = 0
        ' Power is the outermost loop and alpha the innermost, so consecutive case numbers change
        ' alpha first. With two alphas and two psi values, cases 1 and 2 use the first psi and
        ' cases 3 and 4 the second.
        For IxPower = 1 To NC(2)
            For IxN = 1 To NC(3)
                For IxBetaM = 1 To NC(4)
                    For IxCorr = 1 To NC(5)
                        For IxSigma = 1 To NC(6)
                            For IxPsi = 1 To NC(7)
                                For IxAlpha = 1 To NC(1)
                                    NumCases = NumCases + 1
                                    ' A progress note with the running case count is added every
                                    ' 20 cases.
                                    If (NumCases Mod 20) = 0 Then RtfFormatting.AppendText(PanelFrm.RichTextBox_Notes, StringTable.GetResourceString(246579) & CStr(NumCases))

                                    Indexes(2, NumCases) = IxPower
                                    Indexes(3, NumCases) = IxN
                                    Indexes(1, NumCases) = IxAlpha
                                    Indexes(4, NumCases) = IxBetaM
                                    Indexes(6, NumCases) = IxSigma
                                    Indexes(5, NumCases) = IxCorr
                                    Indexes(7, NumCases) = IxPsi

                                    MN(2, NumCases) = PowerV(IxPower)
                                    MN(3, NumCases) = NV(IxN)
                                    MN(1, NumCases) = AlphaV(IxAlpha)
                                    MN(4, NumCases) = BetaMV(IxBetaM)
                                    MN(6, NumCases) = SigmaV(IxSigma)
                                    MN(5, NumCases) = CorrV(IxCorr)
                                    MN(7, NumCases) = PsiV(IxPsi)

                                    ' Each mode first loads the case into P through SetUpBracket.
                                    ' For power, the value computed from the case's N goes
                                    ' straight into row 2. For N and beta M, P.Power holds the
                                    ' target power from PowerV, and the row of the solved
                                    ' parameter is replaced by the search result.
                                    Select Case P.SolveFor
                                        Case 2
                                            'Solving for power
                                            Call SetUpBracket(PA, IterCount, NumCases, BracketLo, BracketHi, MN, P)
                                            Call ComputePower(BetaOut, PowerOfT, P)

                                            DR = PowerOfT
                                            MN(2, NumCases) = PowerOfT

                                        Case 3
                                            'Solving for sample size
                                            StepMode = 2
                                            Call SetUpBracket(PA, IterCount, NumCases, BracketLo, BracketHi, MN, P)

                                            ' The N search starts with the range 3 to
                                            ' Globals.MaxIterations2. It ends only when
                                            ' UpdateBoundsAndLog leaves LB equal to UB or sets PA.
                                            LB = 3
                                            UB = Globals.MaxIterations2

                                            'Start iterating
                                            Do
                                                IterCount = IterCount + 1
                                                B2B = UB - LB

                                                'Check to see if range of n is very small -> return low end
                                                If B2B <= 1 Then
                                                    LB = UB
                                                    B2B = 0
                                                End If

                                                ' Wide ranges are probed close to their low end.
                                                ' With LB 3 and UB 100003 the trial is 3 + 100000 *
                                                ' 0.0005 = 53, and with a range of 500 it is LB +
                                                ' 50. From a range of 110 down, plain halving takes
                                                ' over.
                                                If B2B > 9000 Then
                                                    P.N = Fix(LB + B2B * 0.0005)
                                                ElseIf B2B > 1010 Then
                                                    P.N = Fix(LB + B2B * 0.01)
                                                ElseIf B2B > 110 Then
                                                    P.N = Fix(LB + B2B * 0.1)
                                                Else
                                                    P.N = Fix((LB + UB) / 2)
                                                End If

                                                ' DR carries the trial value into
                                                ' UpdateBoundsAndLog, together with the target
                                                ' P.Power and the achieved PowerOfT.
                                                DR = P.N 'Seed
                                                Call ComputePower(BetaOut, PowerOfT, P)

                                                Call PowerSearchStep.UpdateBoundsAndLog(P.Power, PowerOfT, StepMode, UB, LB, DR, PA, BracketHi, BracketLo, IterCount, IterLimit, PanelFrm)
                                            Loop Until LB = UB Or PA
                                            MN(2, NumCases) = PowerOfT
                                            MN(3, NumCases) = P.N
                                            ' Reaching the iteration limit replaces N with the
                                            ' sentinel, which leaves the N column of this case
                                            ' blank.
                                            If IterCount >= IterLimit Then MN(3, NumCases) = -1.7E+308

                                        Case 4
                                            'Solving for beta m
                                            Call SetUpBracket(PA, IterCount, NumCases, BracketLo, BracketHi, MN, P)

                                            ' The beta M search halves the range between 1E-11 and
                                            ' 1E+102, so the first trial is about 5E+101 and only
                                            ' positive effects are found. It stops when the bounds
                                            ' lie within Globals.Tolerance2 of each other or PA is
                                            ' set.
                                            LB = 1.0E-11
                                            UB = 1.0E+102
                                            StepMode = 2

                                            'Start iterating
                                            Do
                                                IterCount = IterCount + 1

                                                'Check to see if range is very small -> return low end
                                                If System.Math.Abs(UB - LB) <= Tol Then LB = UB
                                                P.BetaM = (LB + UB) / 2

                                                DR = P.BetaM 'Seed
                                                Call ComputePower(BetaOut, PowerOfT, P)

                                                Call PowerSearchStep.UpdateBoundsAndLog(P.Power, PowerOfT, StepMode, UB, LB, DR, PA, BracketHi, BracketLo, IterCount, IterLimit, PanelFrm)
                                            Loop Until System.Math.Abs(LB - UB) < Tol Or PA

                                            MN(4, NumCases) = P.BetaM
                                            MN(2, NumCases) = PowerOfT
                                            ' The same sentinel marks a beta M search that ran out
                                            ' of iterations, leaving the beta M column blank.
                                            If IterCount >= IterLimit Then MN(4, NumCases) = -1.7E+308

                                    End Select

                                    'Saving the solution as formatted strings for the report
                                    ReDim ArgArray(10)
                                    ArgArray(1) = NumberFormatter.FormatValue(MN(2, NumCases), PowerDec)

                                    'N
                                    If MN(3, NumCases) <> -1.7E+308 Then
                                        ArgArray(2) = NumberFormatter.FormatValue(MN(3, NumCases), 0)
                                    End If

                                    ' Beta M is read from P, which SetUpBracket or the beta M
                                    ' search left holding this case's value.
                                    If MN(4, NumCases) <> -1.7E+308 Then ArgArray(4) = NumberFormatter.FormatValue(P.BetaM, BetaMDec)
                                    ArgArray(5) = NumberFormatter.FormatValue(P.CorrXM, CorrXMDec)
                                    ArgArray(6) = NumberFormatter.FormatValue(P.SigmaM, SigmaMDec)
                                    ArgArray(7) = NumberFormatter.FormatValue(P.Psi, PsiDec)

                                    'N and psi
                                    If P.Psi > 0 And P.N > 0 Then
                                        ArgArray(9) = NumberFormatter.FormatValue(P.Psi * P.N, NPsiDec)
                                    End If

                                    'Alpha
                                    If MN(1, NumCases) <> -1.7E+308 Then
                                        ArgArray(8) = NumberFormatter.FormatValue(MN(1, NumCases), AlphaDec)
                                    End If

                                    ' HeaderDone makes the header block run only for the first
                                    ' reported case, and the flag is passed on to
                                    ' WriteRulerSection after the loop.
                                    If P.ShowReports = 1 Then
                                        If HeaderDone = 0 Then
                                            Current.PageTitle.Line1a = Title
                                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(246747), 0, Current)
                                            Call ArgumentBridge.WritePanelValue(Lev, Current, True, "")

                                            ' Besides the subheadings, F1 receives the test-form
                                            ' text for the chosen AltHypo, and that text is
                                            ' appended to every dropout statement.
                                            Select Case P.AltHypo
                                                Case 1
                                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, StringTable.GetResourceString(1435451), 0, Current, 3)
                                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(2040617), 0, Current, 3)
                                                    F1 = StringTable.GetResourceString(1441915)
                                                Case 0
                                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, StringTable.GetResourceString(1241721), 0, Current, 3)
                                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(2040698), 0, Current, 3)
                                                    F1 = StringTable.GetResourceString(1441934)
                                            End Select

                                            ' Each header array lists one column's labels, with
                                            ' index 0 at the top. Rows 4 down to 0 are read from
                                            ' every array, so each needs at least five entries.
                                            Hdr1 = New String() {StringTable.GetResourceString(277655), "", "", "", "", "", "", ""}
                                            Hdr2 = New String() {StringTable.GetResourceString(74384), StringTable.GetResourceString(1219912), StringTable.GetResourceString(1219921), "", "", "", "", ""}
                                            Hdr3 = New String() {StringTable.GetResourceString(1093227), StringTable.GetResourceString(2040936), StringTable.GetResourceString(1263520), StringTable.GetResourceString(2040929), "", "", "", ""}
                                            Hdr4 = New String() {StringTable.GetResourceString(1093626), StringTable.GetResourceString(2040945), StringTable.GetResourceString(2040920), StringTable.GetResourceString(1721674), "", ""}

                                            Select Case P.MType
                                                Case 0 'Simple Mediation
                                                    Hdr5 = New String() {StringTable.GetResourceString(1093237), StringTable.GetResourceString(2040936), StringTable.GetResourceString(1270741), StringTable.GetResourceString(1270748), "", ""}

                                                Case 1 'Multiple Mediation
                                                    Hdr5 = New String() {StringTable.GetResourceString(2245075), StringTable.GetResourceString(2245092), StringTable.GetResourceString(247186), "", "", ""}

                                            End Select
                                            Hdr6 = New String() {StringTable.GetResourceString(1094681), StringTable.GetResourceString(2245103), StringTable.GetResourceString(1800479), StringTable.GetResourceString(247186), "", ""}
                                            Hdr7 = New String() {StringTable.GetResourceString(247586), "", "", "", "", "", "", ""}
                                            Hdr8 = New String() {StringTable.GetResourceString(264510), StringTable.GetResourceString(313088), StringTable.GetResourceString(178737), StringTable.GetResourceString(124964), "", "", "", ""}

                                            ' The header rows go out from Row 4 to Row 0, each
                                            ' call taking the Row-th entry of every array. Hdr8 is
                                            ' passed third, the position the N times psi value
                                            ' takes in each data line.
                                            Row = 4
                                            Call ArgumentBridge.InvokeLateCall(Hdr1(Row), 0, Hdr2(Row), 0, Hdr8(Row), 0, Hdr3(Row), 0, Hdr4(Row), 0, Hdr5(Row), 0, Hdr6(Row), 0, Hdr7(Row), 0, Current)
                                            Row = 3
                                            Call ArgumentBridge.InvokeLateCall(Hdr1(Row), 0, Hdr2(Row), 0, Hdr8(Row), 0, Hdr3(Row), 0, Hdr4(Row), 0, Hdr5(Row), 0, Hdr6(Row), 0, Hdr7(Row), 0, Current)
                                            Row = 2
                                            Call ArgumentBridge.InvokeLateCall(Hdr1(Row), 0, Hdr2(Row), 0, Hdr8(Row), 0, Hdr3(Row), 0, Hdr4(Row), 0, Hdr5(Row), 0, Hdr6(Row), 0, Hdr7(Row), 0, Current)
                                            Row = 1
                                            Call ArgumentBridge.InvokeLateCall(Hdr1(Row), 0, Hdr2(Row), 0, Hdr8(Row), 0, Hdr3(Row), 0, Hdr4(Row), 0, Hdr5(Row), 0, Hdr6(Row), 0, Hdr7(Row), 0, Current)
                                            Row = 0
                                            Call ArgumentBridge.InvokeLateCall(Hdr1(Row), 0, Hdr2(Row), 0, Hdr8(Row), 0, Hdr3(Row), 0, Hdr4(Row), 0, Hdr5(Row), 0, Hdr6(Row), 0, Hdr7(Row), 0, Current)

                                            'Highlight the column being solved for
                                            Select Case P.SolveFor
                                                ' The highlighted label is the same resource text as
                                                ' the top header of the power, N or beta M column.
                                                Case 2 'Solving for power
                                                    ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), Current)
                                                Case 3 'Solving for n
                                                    ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), Current)
                                                Case 4 'Solving for beta m
                                                    ArgumentBridge.HighlightColumn(StringTable.GetResourceString(1093227), Current)
                                            End Select

                                            ' Setting the flag makes later cases skip the header
                                            ' block. Every data line below lists power, N, N times
                                            ' psi, beta M, correlation, sigma M, psi and alpha in
                                            ' that order.
                                            HeaderDone = 1
                                        End If

                                        'This is how the values in a report line are ordered
                                        ArgumentBridge.AppendNumberedValues(ArgArray(1), 2,
                                                                          ArgArray(2), 2,
                                                                          ArgArray(9), 2,
                                                                          ArgArray(4), 2,
                                                                          ArgArray(5), 2,
                                                                          ArgArray(6), 2,
                                                                          ArgArray(7), 2,
                                                                          ArgArray(8), 2,
                                                                          Current, "", 0)

                                    End If

                                    ' Only the first P.Statement cases get a dropout statement.
                                    ' When Statement is zero, Dropouts is never allocated and this
                                    ' block never runs, since NumCases starts at 1.
                                    If NumCases <= P.Statement Then
                                        ' The fixed sentence parts come first. Each field is then
                                        ' added by AppendText with its label, the formatted value
                                        ' and a closing text.
                                        Dropouts(NumCases) = StringTable.GetResourceString(2245116)

                                        Dropouts(NumCases) = Dropouts(NumCases) & StringTable.GetResourceString(2245292)
                                        Dropouts(NumCases) = Dropouts(NumCases) & StringTable.GetResourceString(2041302)
                                        Dropouts(NumCases) = Dropouts(NumCases) & StringTable.GetResourceString(2042217)
                                        Dropouts(NumCases) = Dropouts(NumCases) & StringTable.GetResourceString(2245442)
                                        Dropouts(NumCases) = Dropouts(NumCases) & StringTable.GetResourceString(2245547)

                                        'n
                                        Dropouts(NumCases) = NumberFormatter.AppendText(Dropouts(NumCases), StringTable.GetResourceString(265301), ArgArray(2), StringTable.GetResourceString(249219))

                                        ' Power enters the statement as a whole percentage; for
                                        ' example, 0.8297 becomes 83.
                                        If MN(2, NumCases) <> -1.7E+308 Then
                                            ProbStr = NumberFormatter.FormatValue(MN(2, NumCases) * 100, 0)
                                        Else
                                            ProbStr = StringTable.GetResourceString(249219)
                                        End If

                                        'power
                                        Dropouts(NumCases) = NumberFormatter.AppendText(Dropouts(NumCases), StringTable.GetResourceString(250618), ProbStr, StringTable.GetResourceString(249219))

                                        'n psi
                                        Dropouts(NumCases) = NumberFormatter.AppendText(Dropouts(NumCases), StringTable.GetResourceString(2245658), ArgArray(9), StringTable.GetResourceString(249219))

                                        'alpha
                                        Dropouts(NumCases) = NumberFormatter.AppendText(Dropouts(NumCases), StringTable.GetResourceString(250625), ArgArray(8), StringTable.GetResourceString(249219))

                                        'beta m
                                        Dropouts(NumCases) = NumberFormatter.AppendText(Dropouts(NumCases), StringTable.GetResourceString(2245667), ArgArray(4), StringTable.GetResourceString(249219))

                                        'test form
                                        Dropouts(NumCases) = NumberFormatter.AppendText(Dropouts(NumCases), StringTable.GetResourceString(2043011), F1, StringTable.GetResourceString(249219))

                                        'rho xm
                                        Dropouts(NumCases) = NumberFormatter.AppendText(Dropouts(NumCases), StringTable.GetResourceString(265322), ArgArray(5), StringTable.GetResourceString(249219))

                                        'sigma m
                                        Dropouts(NumCases) = NumberFormatter.AppendText(Dropouts(NumCases), StringTable.GetResourceString(1254170), ArgArray(6), StringTable.GetResourceString(249219))

                                        'psi
                                        Dropouts(NumCases) = NumberFormatter.AppendText(Dropouts(NumCases), StringTable.GetResourceString(2245676), ArgArray(7), StringTable.GetResourceString(249219))

                                    End If
                                Next
                            Next
                        Next
                    Next
                Next
            Next
        Next

        'All done with the loop

        If Globals.Flags.IsEnabled Then
            ' When Globals.Flags is enabled, only the first case's N is exported, and the report,
            ' definitions and plots are skipped.
            Globals.Flags.ExportPlot(ProcNum, MN(3, 1))
            GoTo ExitProc
        End If

        ' Definitions and the layout settings are added only when the report table was written.
        If P.ShowReports = 1 Then
            If P.ShowDefs <> 0 Then
                Call ArgumentBridge.AddDefinitionParts(StringTable.GetResourceString(2245687), Current, 3)
                Call ArgumentBridge.AddDefinitionParts(StringTable.GetResourceString(2043230), Current, 3)
                Select Case P.MType
                    Case 0 'Simple Mediation
                        Call ArgumentBridge.AddDefinitionParts(StringTable.GetResourceString(2245772), Current, 3)

                    Case 1 'Multiple Mediation
                        Call ArgumentBridge.AddDefinitionParts(StringTable.GetResourceString(2245861), Current, 3)
                End Select

                Call ArgumentBridge.AddDefinitionParts("", Current, 3)

                ' NumReps of 14 sizes Definitions to indexes 0 through 14 and is passed as the
                ' count to AddDefinitionLines.
                NumReps = 14
                ReDim Definitions(NumReps)
                Definitions(0) = StringTable.GetResourceString(154765)
                Definitions(6) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value0)
                Definitions(7) = StringTable.GetResourceString(2245942)
                Definitions(8) = StringTable.GetResourceString(2246001)
                Definitions(9) = StringTable.GetResourceString(2246048)
                Definitions(10) = StringTable.GetResourceString(2044429)
                ' As with sigma M, definition 11 depends on the mediation type.
                Select Case P.MType
                    Case 0 'Simple Mediation

                        Definitions(11) = StringTable.GetResourceString(2044565)

                    Case 1 'Multiple Mediation

                        Definitions(11) = StringTable.GetResourceString(2246167)
                End Select

                Definitions(12) = StringTable.GetResourceString(2246433)

                Definitions(14) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group1Value10)

                ArgumentBridge.AddDefinitionLines(NumReps, Definitions, Current)
            End If 'P.ShowDefs...

            ' The page layout for the report table is fixed here, once all lines and definitions
            ' are in Current.
            ArgumentBridge.ApplyReportSettings(Current, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

        End If

        'Display results from the analysis in the report
        Call DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 7, Dropouts, P.Statement, HeaderDone, Ruler(1), Title, Current)

        Call P.Dropout.WriteResults(Title, P.Statement, Current, 0)

        ' The reference block is written only when ShowRef is non-zero.
        If P.ShowRef <> 0 Then
            NumReps = 1
            ReDim Definitions(NumReps)
            Definitions(0) = StringTable.GetResourceString(87650)
            Definitions(1) = StringTable.GetResourceString(2045597)
            Call DropoutTables.WriteGroupHeader(NumReps, Definitions, Current, False)
        End If

        If P.P.ShowPlots = 1 Or P.P.Show3VarPlots = 1 Or P.P.Show4VarPlots = 1 Then

            ' AlphaBetaArray receives every case with its list positions and values, and the three
            ' plot passes below draw from that.
            Ptt.TestName = ReportSN(0) 'Name of test used in plot
            P.P.ProcIDNum = CType(ProcNum, Pass2023.Enums.ProcId)
            P.P.PowerDisplay = ChartBuilder.PowerDisplayModes.RCDisplay

            Call P.P.AlphaBetaArray(NumCombos, NC, Ix, Indexes, MN, ReportSN, Ptt, PowerV, True)

            ' The three plot passes share P.P, so each one resets subtype, axes, legend,
            ' interactivity and show-when before calling ApplyPlotOption. The Y axis is always the
            ' solved parameter row given by SolveFor.
            P.P.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
            P.P.iYAxisParm = P.SolveFor
            P.P.iXAxisParm = Lev(23).Values2(0)
            P.P.iLegendParm = Lev(24).Values2(0)
            P.P.Interactive = Lev(25).Values2(0)
            P.P.ShowWhen = Lev(70).Values2(0)

            ChartBuilder.ApplyPlotOption(Lev(17).Values2(0), P.P, PanelFrm)

            P.P.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
            P.P.iYAxisParm = P.SolveFor
            P.P.iXAxisParm = Lev(62).Values2(0)
            P.P.iZAxisParm = Lev(63).Values2(0)
            P.P.iLegendParm = Lev(64).Values2(0)
            P.P.Interactive = Lev(53).Values2(0)
            P.P.ShowWhen = Lev(71).Values2(0)

            ChartBuilder.ApplyPlotOption(Lev(52).Values2(0), P.P, PanelFrm)

            P.P.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
            P.P.iYAxisParm = P.SolveFor
            P.P.iXAxisParm = Lev(62).Values2(0)
            P.P.iZAxisParm = Lev(63).Values2(0)
            P.P.iLegendParm = Lev(64).Values2(0)
            P.P.Interactive = Lev(55).Values2(0)
            P.P.ShowWhen = Lev(72).Values2(0)

            ChartBuilder.ApplyPlotOption(Lev(54).Values2(0), P.P, PanelFrm)

            RtfFormatting.AppendText(PanelFrm.RichTextBox_Notes, SectionTitle(6))

            Current.PictureSizeFlag = 1 'Take default (1 pic vertical on page)
            Current.FirstSectionTitle = 1 'Don't need to put it out again

            'Update the plots
            If P.ShowReports = 1 Then Call ArgumentBridge.WriteEmptyLine(Current)

            ' LayoutRulers writes the prepared plots into Current under the plot section title.
            Call ArgumentBridge.LayoutRulers(P.P, Ruler, Current, StringTable.GetResourceString(87639))

        End If

        ' Section lists and the user notes are added last, whether or not plots were made.
        Call ArgumentBridge.ReadSectionLists(0, NPages, Part, SectionTitle)
        'Put in user notes
        Call PanelFrm.ShowPanelNotes(CInt(Lev(94).Values2(0)), Current)

ExitProc:
        ' ExitProc is the shared exit for a normal finish, the export shortcut and run-time
        ' errors: editing is re-enabled and the cursor restored.
        Call ArgumentBridge.EnableEditing(True)

        Cursor.Current = Cursors.Default
        Exit Sub
ET:
        Cursor.Current = Cursors.Default
        Call SeriesSpecParser.ShowLoadError()
        Resume ExitProc
' ErrBox handles input problems found before any case is computed. It restores the cursor and
' shows ErrMsg, and then the Sub ends.
ErrBox:
        Cursor.Current = Cursors.Default
        MsgBox(ErrMsg, MsgBoxStyle.OkOnly)
    End Sub

    'Computes beta and power of the test of the indirect effect
    Private Sub ComputePower(ByRef Beta As Double, ByRef Power As Double, ByRef P As WinRatioTypes.MediationType)
        Dim OK1 As Integer
        Dim se As Double
        Dim sigmasq As Double
        Dim Denom As Double
        Dim conT As Double
        Dim chisq As Double

        ' Power is computed only when beta M is non-zero, sigma M and the X–M correlation are
        ' positive, and psi lies in (0, 1]. Otherwise Beta is 1 and Power is the -1.7E+308
        ' sentinel, which later shows as a blank.
        OK1 = 0
        If P.BetaM <> 0 Then
            If P.SigmaM > 0 AndAlso P.CorrXM > 0 AndAlso P.Psi > 0 And P.Psi <= 1 Then
                OK1 = 1
            End If
        End If

        If OK1 = 1 Then
            ' For simple mediation the mediator variance is SigmaM squared. For multiple mediation
            ' SigmaM acts as a proportion and the variance is SigmaM*(1 - SigmaM), which peaks at
            ' 0.25 when SigmaM is 0.5.
            If P.MType = 0 Then
                sigmasq = P.SigmaM * P.SigmaM
            Else
                sigmasq = P.SigmaM * (1 - P.SigmaM)
            End If

            '1 - Corr^2
            Denom = 1 - P.CorrXM * P.CorrXM
            ' se is the squared noncentrality N·βM²·σ²·(1−ρ²)·ψ. For example, N 100, beta M 0.3,
            ' sigma M 1 (simple), correlation 0.5 and psi 1 give 100 × 0.09 × 1 × 0.75 × 1 = 6.75.
            se = P.N * P.BetaM * P.BetaM * sigmasq * Denom * P.Psi

            ' conT is set to 1 here, so the division below leaves se unchanged.
            conT = 1

            If conT > 0 Then
                Dim z As Double

                'Two-tailed test halves alpha
                Dim Alph2 As Double
                ' AltHypo 1 splits alpha over two tails for the critical value; any other value
                ' uses alpha as it is.
                If P.AltHypo = 1 Then
                    Alph2 = 2
                Else
                    Alph2 = 1
                End If

                ' The square root turns the squared noncentrality into a z-scale shift; for the
                ' example, the square root of 6.75 is about 2.598.
                chisq = Math.Sqrt(Math.Abs(se / conT))

                ' With alpha 0.05 and AltHypo 0 the critical value is 1.645, giving z ≈ 0.953 and
                ' power ≈ 0.83. With AltHypo 1 it is 1.960, giving z ≈ 0.638 and power ≈ 0.74.
                ' Only one tail enters the power.
                z = chisq - DistributionFunctions.InverseNormalNewtonRefined(1 - P.Alpha / Alph2)

                Beta = 1 - DistributionFunctions.NormalCdf2(z)
                Power = 1 - Beta
            Else
                Beta = 1
                Power = -1.7E+308
            End If
        Else
            Beta = 1
            Power = -1.7E+308
        End If
    End Sub

    'Loads one case into P and resets the bracket
    Private Sub SetUpBracket(ByRef PA As Integer, ByRef IterCount As Integer, ByRef CaseNum As Integer, ByRef LB As Double, ByRef UB As Double, ByRef MN(,) As Double, ByRef P As WinRatioTypes.MediationType)

        ' Copies column CaseNum of MN into P (row 1 alpha through row 7 psi) and sets P.Beta to
        ' one minus the target power. It clears PA and IterCount so the next search starts fresh,
        ' and sets both bracket values to the -1.7E+308 sentinel. Callers pass BracketLo and
        ' BracketHi here, not the LB and UB search bounds.
        PA = 0 'False
        IterCount = 0
        P.Power = MN(2, CaseNum)
        P.Beta = 1 - P.Power
        P.N = MN(3, CaseNum)
        P.Alpha = MN(1, CaseNum)
        P.BetaM = MN(4, CaseNum)
        P.SigmaM = MN(6, CaseNum)
        P.CorrXM = MN(5, CaseNum)
        P.Psi = MN(7, CaseNum)
        LB = -1.7E+308
        UB = -1.7E+308
    End Sub

    Private Enum ReportStep As Integer
        Step0 = 0
        Step1 = 1
        Step2 = 2
        Step3 = 3
        Step4 = 4
        Step5 = 5
        Step6 = 6
        Step7 = 7
    End Enum

End Module
