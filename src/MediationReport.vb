''' <summary>
''' Computes the power of a test of the indirect (mediated) effect in a single-mediator model, or
''' solves for sample size or for one of the two path coefficients, over every combination of the
''' value lists entered on the panel. The results then go into a report table, optional statement
''' sentences, dropout figures and plots. RunMediationAnalysis reads settings from the panel array
''' and parses eight value lists into the columns of the Probs grid. For each column it calls
''' CleanMediationENTRIES to load the shared MediationType record, then calls ComputeMediationPower
''' once, or repeatedly inside a search loop. Rows of Probs and PositionGrid follow one fixed order:
''' 1 alpha, 2 power, 3 N, 4 ThetaX, 5 BetaM, 6 SigmaX, 7 SigmaM, 8 SigmaE. The SolveFor codes 2 to
''' 5 reuse those row numbers, so the solved parameter's row is overwritten with the answer. The
''' record carries values between calls, so CleanMediationENTRIES must run before each combination
''' is solved.
''' </summary>
Friend Module MediationReport

    ''' <summary>
    ''' Drives the whole procedure for one panel. It reads each setting from the first Values2
    ''' element of a PanelObjs entry at a fixed index, and it leaves by one of three labels. A
    ''' normal run and any runtime error both end at FinishUp. A parse failure or too many
    ''' combinations go to ShowError, which shows ErrMsg and exits without producing any report.
    ''' </summary>
    Public Sub RunMediationAnalysis(ByRef ProcIndex As Integer, ByRef PanelObjs() As PanelObjects.PanelObjType, ByRef Frm As Pass2023.PanelFrm)
        'Purpose: Cause display of Mediation Effect Power Procedure Output
        Dim CombinedAlpha As Double
        Dim Ttl As PanelObjects.PassChartTitlesType                  'Titles type
        Dim CalcExceeded As Integer
        Dim ErrMsg As String
        Dim Pttl As PanelObjects.HeType                 'report header
        Dim Iterations As Integer
        Dim MaxIter As Double
        Dim SearchLow As Double
        Dim SearchHigh As Double
        Dim Gain As Double
        Dim SectionCount As Integer
        Dim alabel() As String     ' report labels for report
        Dim MData As WinRatioTypes.MediationType                        'Type variable contains the data for the procedure
        Dim SigXHead() As String
        Dim SigMHead() As String
        Dim AlphaValues() As Double
        Dim Prec As Double                 'tolerance for computations
        Dim BetaMValues() As Double
        Dim Probs(,) As Double
        Dim NumRulers As Integer
        Dim DecAlpha As Integer
        Dim DecBeta As Integer
        Dim DecPower As Integer
        Dim DecSigE As Integer
        Dim DecSigM As Integer
        Dim DecSigX As Integer
        Dim DecTheta As Integer
        Dim Diff As Double
        Dim nvar() As Integer
        Dim PositionGrid(,) As Integer
        Dim ProcCode As Integer = 534
        ReDim AlphaValues(0)
        Dim ScreenCount As Integer
        Dim SubNum As Integer
        Dim NewN As Double
        Dim NumLabels As Integer
        Dim NumValues() As Integer
        Dim TotalCombinations As Double
        Dim NValueList() As Double
        Dim NonSigBoxVec As Object
        Dim CurrentValue As Double
        Dim PositionVec() As Integer
        Dim ParmLabels() As String
        Dim rBWVec() As Double
        Dim rMediationEffectVec() As Double
        Dim PowerValues(0) As Double
        Dim XVals() As Double
        Dim MVals() As Double
        Dim PowerString As String
        Dim PrintLabels() As String
        Dim SubTitle As String
        Dim MedReportLabels() As String
        Dim Rulers() As PanelObjects.RulerType
        Dim ListTitles() As PanelObjects.SectionListType
        Dim SigmaEValues() As Double
        Dim SigmaMValues() As Double
        Dim SigmaXValues() As Double
        Dim ThetaXValues(0) As Double
        ReDim BetaMValues(0)
        ReDim NValueList(0)
        ReDim XVals(0)
        ReDim MVals(0)
        ReDim SigmaEValues(0)
        ReDim SigmaXValues(0)
        ReDim SigmaMValues(0)
        ReDim ListTitles(1)
        Dim DropCount As Integer
        Dim OldN As Double
        Dim ExtraLabels(1) As String
        ' Eight parameters use indices 1 to 8, and slot 0 of each per-parameter array is spare.
        ' The nvar and ParmLabels arrays get one extra slot, and ParmLabels(0) holds the test name
        ' used as the plot title.
        MData.P.NumParameters = 8
        ReDim NumValues(MData.P.NumParameters)
        ReDim nvar(MData.P.NumParameters + 1)
        ReDim rMediationEffectVec(MData.P.NumParameters)
        ReDim rBWVec(MData.P.NumParameters)
        ReDim ParmLabels(MData.P.NumParameters + 1)
        ReDim PositionVec(MData.P.NumParameters)
        Globals.ProgressCount = 0
        Cursor.Current = Cursors.WaitCursor
        Globals.ProgressCount = 0
        Dim iPower, [iN], iTheta, iBeta, iSigX, iSigM, iSigE, iAlpha, LineNum As Integer
        Dim PowerHead(), NHead(), ThetaHead(), BetaHead(), AlphaHead(), SigEHead(), ABHead(), SEHead() As String

        ' Progress and status text for the user goes to the notes box on the form, both here and
        ' every 20 combinations inside the loop.
        RtfFormatting.AppendText(Frm.RichTextBox_Notes, Globals.InfoMessages(53))
        ' From here on, any runtime error jumps to ErrLabel, which restores the cursor, reports
        ' the error and resumes at FinishUp.
        On Error GoTo ErrLabel
        ' Only slots 1, 4 and 6 are filled. Slot 1 becomes the page title, slot 6 is appended to
        ' the notes after plotting, and the array is handed to ReadSectionLists at the end.
        ReDim MedReportLabels(6)
        MedReportLabels(1) = Globals.VarColl(ProcIndex).Desc
        MedReportLabels(4) = StringTable.GetResourceString(87639)
        MedReportLabels(6) = StringTable.GetResourceString(245105)
        ' Prec is the convergence and acceptance tolerance for the ThetaX and BetaM bisections;
        ' the N search steps by whole numbers instead.
        Prec = Globals.Tolerance2
        ' Math.Abs turns a checkbox value of -1 into 1, so the later "= 1" and "<> 0" tests treat
        ' either sign as on. The same pattern is used for the other show flags below.
        MData.ShowRef = Math.Abs(PanelObjs(161).Values2(0))
        ' Maps the panel's choice index 0 to 3 onto the codes 2 to 5, which match the Probs rows
        ' of power, N, ThetaX and BetaM. Example: choice 1 gives SolveFor 3, so the N row is the
        ' one overwritten.
        Select Case PanelObjs(10).Values2(0)
            Case 0
                MData.SolveFor = 2
            Case 1
                MData.SolveFor = 3
            Case 2
                MData.SolveFor = 4
            Case 3
                MData.SolveFor = 5
        End Select
        ' ComputeMediationPower divides Alpha by 2 when AltHypo is 1 and by 1 otherwise. AltHypo 1
        ' therefore means the critical value uses half of alpha in each tail.
        MData.AltHypo = PanelObjs(14).Values2(0)
        ' For MType and XType, 0 treats the entered value as a standard deviation, and 1 treats it
        ' as a proportion p whose variance is p(1 - p). Both choices also pick which panel entries
        ' and labels are read below.
        MData.MType = PanelObjs(92).Values2(0)
        MData.XType = PanelObjs(91).Values2(0)
        ' MaxIter is not assigned anywhere else in this method. It is passed to UpdateBoundsAndLog
        ' and compared with Iterations after the N, ThetaX and BetaM searches.
        FormLauncher.ClampSampleSize(MaxIter)
        MData.HortAxis = PanelObjs(23).Values2(0)
        MData.Grouping = PanelObjs(24).Values2(0)
        MData.ShowReports = Math.Abs(PanelObjs(11).Values2(0))
        MData.ShowDefs = Math.Abs(PanelObjs(47).Values2(0))
        MData.P.ShowPlots = Math.Abs(PanelObjs(12).Values2(0))
        MData.P.Show3VarPlots = Math.Abs(PanelObjs(50).Values2(0))
        MData.P.Show4VarPlots = Math.Abs(PanelObjs(51).Values2(0))
        MData.DecimalRptProbs = PanelObjs(20).Values2(0)
        MData.DecimalMeans = PanelObjs(22).Values2(0)

        ' Column decimal places for the report. DecPower and DecTheta read the same panel entries
        ' as DecimalRptProbs and DecimalMeans.
        DecPower = PanelObjs(20).Values2(0)
        DecAlpha = PanelObjs(90).Values2(0)
        DecTheta = PanelObjs(22).Values2(0)
        DecBeta = PanelObjs(30).Values2(0)
        DecSigX = PanelObjs(31).Values2(0)
        DecSigM = PanelObjs(32).Values2(0)
        DecSigE = PanelObjs(33).Values2(0)
        ' A panel value equal to the given resource string selects 5000 statements, which is also
        ' the cap on combinations; any other value is taken as a count, ignoring its sign.
        If PanelObjs(112).Values2(0) = StringTable.GetResourceString(246387) Then
            MData.Statement = 5000
        Else
            MData.Statement = Math.Abs(CInt(PanelObjs(112).Values2(0)))
        End If

        ' A zero in PanelObjs(28) switches statements off. Statement 0 skips the alabel
        ' allocation, and no combination then satisfies ScreenCount <= Statement.
        If Math.Abs(PanelObjs(28).Values2(0)) = 0 Then MData.Statement = 0
        MData.P.DecimalPltProbs = PanelObjs(21).Values2(0)
        SubTitle = Trim(PanelObjs(13).Values2(0))
        PlotHelpers.SetChartDisplayFlags(2, MData.C, MData.P, PanelObjs)
        ' Rulers(1) gets four tab stops and is used for the statement section. Rulers(2) gets
        ' eleven and is reached only through the whole array passed to LayoutRulers when plots are
        ' drawn.
        NumRulers = 2
        ReDim Rulers(2)
        ArgumentBridge.SetRulerTabs10(Rulers(2), 11, 0.5, 1.7, 2.5, 3.3, 3.7, 4.4, 4.8, 5.5, 5.9, 6.6, 7.0, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1)
        ArgumentBridge.SetRulerTabs(Rulers(1), 4, 0.5, 4.4, 5.5, 6.6, 0.0, 0.0, 0.0, 0, 1, 1, 1, 0, 0, 0)

        ' ParmLabels is indexed by the same parameter numbers as Probs, so plots can label any
        ' row; slot 0 holds the test name.
        ParmLabels(0) = PanelObjs(150).Values2(0)
        ParmLabels(3) = PanelObjs(152).Values2(0)
        ParmLabels(1) = PanelObjs(153).Values2(0)
        ParmLabels(2) = PanelObjs(155).Values2(0)
        ParmLabels(4) = PanelObjs(154).Values2(0)
        ParmLabels(5) = PanelObjs(151).Values2(0)
        ' The SigmaX label comes from a different panel entry for a proportion than for a standard
        ' deviation, and the SigmaM label below follows the same rule.
        Select Case MData.XType
            Case 0
                ParmLabels(6) = PanelObjs(156).Values2(0)
            Case 1
                ParmLabels(6) = PanelObjs(159).Values2(0)
        End Select
        Select Case MData.MType
            Case 0
                ParmLabels(7) = PanelObjs(157).Values2(0)
            Case 1
                ParmLabels(7) = PanelObjs(160).Values2(0)
        End Select
        ParmLabels(8) = PanelObjs(158).Values2(0)

        ' nvar holds one panel-supplied setting per parameter for the plot routine, with N's slot
        ' fixed at 0. PanelObjs(21) feeds both nvar(2) and DecimalPltProbs.
        nvar(2) = PanelObjs(21).Values2(0)
        nvar(3) = 0
        nvar(1) = PanelObjs(95).Values2(0)
        nvar(4) = PanelObjs(96).Values2(0)
        nvar(5) = PanelObjs(97).Values2(0)
        nvar(7) = PanelObjs(99).Values2(0)
        nvar(6) = PanelObjs(98).Values2(0)
        nvar(8) = PanelObjs(93).Values2(0)

        MData.P.PowerId = 2

        ' Resets the report document and the global layout options before setting the page title,
        ' so nothing carries over from an earlier run.
        ArgumentBridge.ResetDocument(Pttl)
        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0
        ArgumentBridge.ResetPageTitle(Pttl.PageTitle)
        Pttl.PageTitle.Title = MedReportLabels(1)

        ReDim ExtraLabels(1)
        ' Each ParseSequence call fills one value list and returns how many values it holds, and
        ' the loops below read those lists from index 1 up to that count. The two numeric
        ' arguments differ by parameter: power and alpha get 0.9999999999999999 and 1.0E-200, N
        ' gets 1.0E+200 and 2.0, and the two paths get ±1.0E+200.
        NumValues(2) = FormLauncher.ParseSequence(UCase(Trim(PanelObjs(9).Values2(0))), 0.9999999999999999, 1.0E-200, PowerValues, 2, MData.SolveFor, ErrMsg, "", True, 0)
        ' The string comparison ErrMsg > "" is true for any non-empty message, so the first list
        ' that fails to parse stops the run before any computation.
        If ErrMsg > "" Then GoTo ShowError
        NumValues(3) = FormLauncher.ParseSequence(UCase(Trim(PanelObjs(7).Values2(0))), 1.0E+200, 2.0, NValueList, 3, MData.SolveFor, ErrMsg, "", True, 0)
        If ErrMsg > "" Then GoTo ShowError
        NumValues(4) = FormLauncher.ParseSequence(UCase(Trim(PanelObjs(3).Values2(0))), 1.0E+200, -1.0E+200, ThetaXValues, 4, MData.SolveFor, ErrMsg, "", True, 0)
        If ErrMsg > "" Then GoTo ShowError
        NumValues(5) = FormLauncher.ParseSequence(UCase(Trim(PanelObjs(1).Values2(0))), 1.0E+200, -1.0E+200, BetaMValues, 5, MData.SolveFor, ErrMsg, "", True, 0)
        If ErrMsg > "" Then GoTo ShowError
        NumValues(1) = FormLauncher.ParseSequence(UCase(Trim(PanelObjs(8).Values2(0))), 0.9999999999999999, 1.0E-200, AlphaValues, 1, MData.SolveFor, ErrMsg, "", True, 0)
        If ErrMsg > "" Then GoTo ShowError
        Select Case MData.XType
            Case 0
                ' A proportion for X is read from a different panel entry, with probability-style
                ' limits, than a standard deviation.
                NumValues(6) = FormLauncher.ParseSequence(UCase(Trim(PanelObjs(2).Values2(0))), 1.0E+100, 1.0E-200, SigmaXValues, 6, MData.SolveFor, ErrMsg, "", True, 0)
            Case 1
                NumValues(6) = FormLauncher.ParseSequence(UCase(Trim(PanelObjs(34).Values2(0))), 0.9999999999999999, 1.0E-200, SigmaXValues, 6, MData.SolveFor, ErrMsg, "", True, 0)
        End Select
        If ErrMsg > "" Then GoTo ShowError
        Select Case MData.MType
            Case 0
                NumValues(7) = FormLauncher.ParseSequence(UCase(Trim(PanelObjs(4).Values2(0))), 1.0E+200, 1.0E-200, SigmaMValues, 7, MData.SolveFor, ErrMsg, "", True, 0)
            Case 1
                NumValues(7) = FormLauncher.ParseSequence(UCase(Trim(PanelObjs(35).Values2(0))), 0.9999999999999999, 1.0E-200, SigmaMValues, 7, MData.SolveFor, ErrMsg, "", True, 0)
        End Select
        If ErrMsg > "" Then GoTo ShowError
        NumValues(8) = FormLauncher.ParseSequence(UCase(Trim(PanelObjs(5).Values2(0))), 1.0E+100, 1.0E-200, SigmaEValues, 8, MData.SolveFor, ErrMsg, "", True, 0)
        If ErrMsg > "" Then GoTo ShowError

        ' The product is formed in Double starting from CDbl so that eight list lengths cannot
        ' overflow Integer before the 5000 test. Example: 2 powers × 3 Ns × 1 × 1 × 1 × 1 × 1 × 2
        ' alphas gives 12 combinations.
        TotalCombinations = CDbl(NumValues(2)) * NumValues(3) * NumValues(1) * NumValues(4)
        TotalCombinations *= CDbl(NumValues(5)) * NumValues(7) * NumValues(6) * NumValues(8)
        ' The cap is checked before the ReDim below, so CInt(TotalCombinations) never exceeds
        ' 5000.
        If TotalCombinations > 5000 Then
            ErrMsg = Globals.InfoMessages(600)
            GoTo ShowError
        End If
        ' Both grids are indexed (parameter, combination). Combination numbers start at 1, so
        ' column 0, like row 0, stays unused.
        ReDim Probs(MData.P.NumParameters, CInt(TotalCombinations))
        ReDim PositionGrid(MData.P.NumParameters, CInt(TotalCombinations))
        ' Statement is clamped to the number of combinations, so alabel(ScreenCount) is always in
        ' range whenever ScreenCount <= Statement.
        If MData.Statement <> 0 Then
            If MData.Statement > TotalCombinations Then MData.Statement = CInt(TotalCombinations)
            ReDim alabel(MData.Statement)
        End If
        ' ScreenCount numbers the combinations from 1 and serves as the Probs column. DropCount
        ' goes from 0 to 1 once the table header is written, and is later passed to
        ' WriteRulerSection.
        ScreenCount = 0
        DropCount = 0
        ' Prepares the dropout table once, with the total combination count, before RecordN is
        ' called for each combination.
        MData.Dropout.Configure(DropoutTables.ProcedureType.OneGroupN, PanelObjs(102).Values2(0), PanelObjs(104).Values2(0), MData.SolveFor, 3, MData.ShowDefs, TotalCombinations, StringTable.GetResourceString(74384))
        ' The nesting fixes the column order: alpha changes fastest, then SigmaE, SigmaM, SigmaX,
        ' BetaM, ThetaX and N, with power slowest. Example: with 3 Ns and 2 alphas, column 1 is
        ' (N1, α1), column 2 is (N1, α2) and column 3 is (N2, α1).
        For iPower = 1 To NumValues(2)
            For [iN] = 1 To NumValues(3)
                For iTheta = 1 To NumValues(4)
                    For iBeta = 1 To NumValues(5)
                        For iSigX = 1 To NumValues(6)
                            For iSigM = 1 To NumValues(7)
                                For iSigE = 1 To NumValues(8)
                                    For iAlpha = 1 To NumValues(1)
                                        ScreenCount = ScreenCount + 1
                                        If ScreenCount Mod 20 = 0 Then
                                            RtfFormatting.AppendText(Frm.RichTextBox_Notes, StringTable.GetResourceString(246579) & CStr(ScreenCount))
                                        End If
                                        ' PositionGrid records which list entry each parameter
                                        ' took in this column. This lets the plot routine group
                                        ' columns by parameter value without comparing Doubles.
                                        PositionGrid(2, ScreenCount) = iPower
                                        PositionGrid(3, ScreenCount) = [iN]
                                        PositionGrid(1, ScreenCount) = iAlpha
                                        PositionGrid(4, ScreenCount) = iTheta
                                        PositionGrid(5, ScreenCount) = iBeta
                                        PositionGrid(7, ScreenCount) = iSigM
                                        PositionGrid(6, ScreenCount) = iSigX
                                        PositionGrid(8, ScreenCount) = iSigE
                                        ' Every row starts with the entered value; the Select
                                        ' below then overwrites the solved row with its answer or
                                        ' with the -1.7E+308 "no value" marker.
                                        Probs(2, ScreenCount) = PowerValues(iPower)
                                        Probs(3, ScreenCount) = NValueList([iN])
                                        Probs(1, ScreenCount) = AlphaValues(iAlpha)
                                        Probs(4, ScreenCount) = ThetaXValues(iTheta)
                                        Probs(5, ScreenCount) = BetaMValues(iBeta)
                                        Probs(7, ScreenCount) = SigmaMValues(iSigM)
                                        Probs(6, ScreenCount) = SigmaXValues(iSigX)
                                        Probs(8, ScreenCount) = SigmaEValues(iSigE)

                                        ' Each case first calls CleanMediationENTRIES to copy this
                                        ' column into MData and reset the iteration count, the
                                        ' exceeded flag and the search bounds. That call must come
                                        ' before any ComputeMediationPower call for the column.
                                        Select Case MData.SolveFor
                                            Case 2    'Solve for Power
                                                CleanMediationENTRIES(CalcExceeded, Iterations, ScreenCount, SearchLow, SearchHigh, Probs, MData)
                                                ' The first argument receives the Type II error (1 -
                                                ' power), and Gain receives the power. A combination
                                                ' that cannot be computed yields -1.7E+308, which
                                                ' then shows as a blank cell.
                                                ComputeMediationPower(CombinedAlpha, Gain, MData)
                                                CurrentValue = Gain
                                                Probs(2, ScreenCount) = Gain
                                            Case 3    'Solve for N
                                                SubNum = 2
                                                CleanMediationENTRIES(CalcExceeded, Iterations, ScreenCount, SearchLow, SearchHigh, Probs, MData)
                                                ' N is searched between 3 and
                                                ' Globals.MaxIterations2. NewN is the low bound and
                                                ' OldN the high bound, and UpdateBoundsAndLog moves
                                                ' them by reference after each trial.
                                                NewN = 3
                                                OldN = Globals.MaxIterations2
                                                Do
                                                    Iterations = Iterations + 1
                                                    Diff = OldN - NewN
                                                    ' Once the bounds are at most 1 apart, both are set
                                                    ' to OldN. The next trial then evaluates OldN
                                                    ' itself, and the loop condition holds unless the
                                                    ' update call moves the bounds apart again.
                                                    If Diff <= 1 Then
                                                        NewN = OldN
                                                        Diff = 0
                                                    End If
                                                    ' When the range is wide, each trial lands just
                                                    ' above the low bound rather than in the middle.
                                                    ' Example: NewN 3 and OldN 100000 give Diff 99997,
                                                    ' so the trial N is Fix(3 + 49.9985) = 52. Ranges of
                                                    ' 110 or less are halved.
                                                    If Diff > 9000 Then
                                                        MData.N = Fix(NewN + Diff * 0.0005)
                                                    ElseIf Diff > 1010 Then
                                                        MData.N = Fix(NewN + Diff * 0.01)
                                                    ElseIf Diff > 110 Then
                                                        MData.N = Fix(NewN + Diff * 0.1)
                                                    Else
                                                        MData.N = Fix((NewN + OldN) / 2)
                                                    End If
                                                    CurrentValue = MData.N
                                                    ComputeMediationPower(CombinedAlpha, Gain, MData)
                                                    ' Receives the target power and the achieved power
                                                    ' together with both bounds, the iteration count and
                                                    ' MaxIter. The loop depends on it to narrow the
                                                    ' bounds or to set CalcExceeded.
                                                    PowerSearchStep.UpdateBoundsAndLog(MData.Power, Gain, SubNum, OldN, NewN, CurrentValue, CalcExceeded, SearchHigh, SearchLow, Iterations, MaxIter, Frm)
                                                Loop Until (NewN = OldN) Or CalcExceeded
                                                Probs(2, ScreenCount) = Gain
                                                Probs(3, ScreenCount) = MData.N
                                                ' If the search reached the iteration cap, N is
                                                ' replaced by the marker so that the cell prints
                                                ' blank rather than showing an unconverged value.
                                                If Iterations >= MaxIter Then Probs(3, ScreenCount) = -1.7E+308
                                            Case 4    'Solve for the X-M path
                                                CleanMediationENTRIES(CalcExceeded, Iterations, ScreenCount, SearchLow, SearchHigh, Probs, MData)
                                                ' ThetaX is bisected from just above zero because
                                                ' ComputeMediationPower rejects a ThetaX of exactly
                                                ' 0. Example of the upper bound: a continuous M with
                                                ' SD 2 and a binary X with p 0.5 (SD 0.5) give OldN
                                                ' = 2 / 0.5 = 4.
                                                NewN = 0.00000000001
                                                ' The upper bound SD(M)/SD(X) is the ThetaX at
                                                ' which the implied X-M correlation reaches 1. Above
                                                ' it ComputeMediationPower has no residual variance
                                                ' for M, so the bisection stays inside the valid
                                                ' range.
                                                OldN = If(MData.MType = 0, MData.SigmaM, Math.Sqrt(MData.SigmaM * (1 - MData.SigmaM))) / If(MData.XType = 0, MData.SigmaX, Math.Sqrt(MData.SigmaX * (1 - MData.SigmaX)))
                                                SubNum = 2
                                                Do
                                                    Iterations = Iterations + 1
                                                    ' When the bounds are within Prec, NewN is set to
                                                    ' OldN, so the last trial sits exactly on the upper
                                                    ' bound.
                                                    If Math.Abs(OldN - NewN) <= Prec Then NewN = OldN
                                                    ' Midpoint trial. Example: with bounds 1.0E-11 and
                                                    ' 4, the first ThetaX tried is about 2.
                                                    MData.ThetaX = (NewN + OldN) / 2
                                                    CurrentValue = MData.ThetaX
                                                    ComputeMediationPower(CombinedAlpha, Gain, MData)
                                                    PowerSearchStep.UpdateBoundsAndLog(MData.Power, Gain, SubNum, OldN, NewN, CurrentValue, CalcExceeded, SearchHigh, SearchLow, Iterations, MaxIter, Frm)
                                                Loop Until (Math.Abs(NewN - OldN) < Prec) Or CalcExceeded
                                                ' The result is kept only if the achieved power
                                                ' reaches the target within Prec. Otherwise ThetaX,
                                                ' AB, SigmaAB and the power cell all become the
                                                ' marker, which shows that the target power cannot
                                                ' be reached inside the valid range.
                                                If (Gain - MData.Power) > -Prec Then
                                                    Probs(4, ScreenCount) = MData.ThetaX
                                                    Probs(2, ScreenCount) = Gain
                                                Else
                                                    MData.ThetaX = -1.7E+308
                                                    MData.AB = -1.7E+308
                                                    MData.SigmaAB = -1.7E+308
                                                    Probs(4, ScreenCount) = -1.7E+308
                                                    Probs(2, ScreenCount) = -1.7E+308
                                                End If
                                                ' Hitting the iteration cap blanks the path and
                                                ' effect values, but leaves whatever power the
                                                ' branch above stored.
                                                If Iterations >= MaxIter Then
                                                    MData.ThetaX = -1.7E+308
                                                    MData.AB = -1.7E+308
                                                    MData.SigmaAB = -1.7E+308
                                                    Probs(4, ScreenCount) = -1.7E+308
                                                End If
                                            Case 5    'Solve for the M-Y path
                                                CleanMediationENTRIES(CalcExceeded, Iterations, ScreenCount, SearchLow, SearchHigh, Probs, MData)
                                                ' BetaM does not enter r or the residual variance of
                                                ' M, so no correlation limit applies, and a very
                                                ' wide upper bound of 1.0E+102 is used instead.
                                                NewN = 0.00000000001
                                                OldN = 1.0E+102
                                                SubNum = 2
                                                Do
                                                    Iterations = Iterations + 1
                                                    If Math.Abs(OldN - NewN) <= Prec Then NewN = OldN
                                                    ' Midpoint trial between the current bounds.
                                                    ' Example: the first BetaM tried is about 5.0E+101.
                                                    MData.BetaM = (NewN + OldN) / 2
                                                    CurrentValue = MData.BetaM
                                                    ComputeMediationPower(CombinedAlpha, Gain, MData)
                                                    PowerSearchStep.UpdateBoundsAndLog(MData.Power, Gain, SubNum, OldN, NewN, CurrentValue, CalcExceeded, SearchHigh, SearchLow, Iterations, MaxIter, Frm)
                                                Loop Until (Math.Abs(NewN - OldN) < Prec) Or CalcExceeded
                                                ' This uses the same acceptance rule and marker
                                                ' handling as the ThetaX search, applied to row 5.
                                                If (Gain - MData.Power) > -Prec Then
                                                    Probs(5, ScreenCount) = MData.BetaM
                                                    Probs(2, ScreenCount) = Gain
                                                Else
                                                    MData.BetaM = -1.7E+308
                                                    MData.AB = -1.7E+308
                                                    MData.SigmaAB = -1.7E+308
                                                    Probs(5, ScreenCount) = -1.7E+308
                                                    Probs(2, ScreenCount) = -1.7E+308
                                                End If
                                                If Iterations >= MaxIter Then
                                                    MData.BetaM = -1.7E+308
                                                    MData.AB = -1.7E+308
                                                    MData.SigmaAB = -1.7E+308
                                                    Probs(5, ScreenCount) = -1.7E+308
                                                End If
                                        End Select

                                        ' Holds the formatted cells for one report row, at indices
                                        ' 1 to 10; index 0 is unused. Alpha sits in slot 8 but is
                                        ' printed fifth.
                                        NonSigBoxVec = New Object(10) {}
                                        ' Marker values leave the cell as Nothing, so the table
                                        ' and statements show a blank rather than -1.7E+308.
                                        If Probs(2, ScreenCount) <> -1.7E+308 Then
                                            NonSigBoxVec(1) = NumberFormatter.FormatValue(Probs(2, ScreenCount), DecPower)
                                        End If
                                        If Probs(3, ScreenCount) <> -1.7E+308 Then
                                            NonSigBoxVec(2) = NumberFormatter.FormatValue(Probs(3, ScreenCount), 0)
                                        End If
                                        If Probs(1, ScreenCount) <> -1.7E+308 Then
                                            NonSigBoxVec(8) = NumberFormatter.FormatValue(Probs(1, ScreenCount), DecAlpha)
                                        End If
                                        ' These are taken from MData rather than Probs, so they
                                        ' show the values left by the last ComputeMediationPower
                                        ' call, including any marker set by a failed search.
                                        NonSigBoxVec(3) = NumberFormatter.FormatValue(MData.ThetaX, DecTheta)
                                        NonSigBoxVec(4) = NumberFormatter.FormatValue(MData.BetaM, DecBeta)
                                        NonSigBoxVec(5) = NumberFormatter.FormatValue(MData.SigmaX, DecSigX)
                                        NonSigBoxVec(6) = NumberFormatter.FormatValue(MData.SigmaM, DecSigM)
                                        NonSigBoxVec(7) = NumberFormatter.FormatValue(MData.SigmaE, DecSigE)
                                        ' The indirect effect uses the larger of the ThetaX and
                                        ' BetaM decimal settings, and its standard error uses the
                                        ' larger of the SigmaX and SigmaM settings.
                                        NonSigBoxVec(9) = NumberFormatter.FormatValue(MData.AB, MathHelper.Max2(DecTheta, DecBeta))
                                        NonSigBoxVec(10) = NumberFormatter.FormatValue(MData.SigmaAB, MathHelper.Max2(DecSigX, DecSigM))
                                        ' Receives the formatted N cell, which is Nothing when N
                                        ' is the marker.
                                        MData.Dropout.RecordN(NonSigBoxVec(2))

                                        ' The title, subheadings and column headers are written
                                        ' only before the first data row; setting DropCount to 1
                                        ' keeps them from repeating.
                                        If MData.ShowReports = 1 Then
                                            If DropCount = 0 Then
                                                Pttl.PageTitle.Line1a = SubTitle
                                                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(246747), 0, Pttl)
                                                ArgumentBridge.WritePanelValue(PanelObjs, Pttl, True, "")
                                                Select Case MData.AltHypo
                                                    Case 1
                                                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, StringTable.GetResourceString(1435451), 0, Pttl, 3)
                                                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(2248934), 0, Pttl, 3)
                                                    Case 0
                                                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, StringTable.GetResourceString(1241721), 0, Pttl, 3)
                                                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(2249031), 0, Pttl, 3)
                                                End Select
                                                ' Each array holds one column's header lines. Only
                                                ' entries 0 to 4 are ever printed, so the extra
                                                ' empty entries in some arrays are never read.
                                                PowerHead = {StringTable.GetResourceString(277655), "", "", "", "", "", "", ""}
                                                NHead = {StringTable.GetResourceString(74384), StringTable.GetResourceString(1219912), StringTable.GetResourceString(1219921), "", "", "", "", ""}
                                                ThetaHead = {StringTable.GetResourceString(1093222), StringTable.GetResourceString(2040920), StringTable.GetResourceString(1263520), StringTable.GetResourceString(2040929), "", "", "", ""}
                                                BetaHead = {StringTable.GetResourceString(1093227), StringTable.GetResourceString(2040936), StringTable.GetResourceString(1263520), StringTable.GetResourceString(2040929), "", "", "", ""}
                                                AlphaHead = {StringTable.GetResourceString(2249217), StringTable.GetResourceString(2249230), StringTable.GetResourceString(1263520), "", "", "", "", ""}
                                                Select Case MData.XType
                                                    Case 0
                                                        SigXHead = {StringTable.GetResourceString(1093232), StringTable.GetResourceString(2040920), StringTable.GetResourceString(1270741), StringTable.GetResourceString(1270748), "", ""}
                                                    Case 1
                                                        SigXHead = {StringTable.GetResourceString(2247556), StringTable.GetResourceString(1444953), StringTable.GetResourceString(247186), "", "", ""}
                                                End Select
                                                Select Case MData.MType
                                                    Case 0
                                                        SigMHead = {StringTable.GetResourceString(1093237), StringTable.GetResourceString(2040936), StringTable.GetResourceString(1270741), StringTable.GetResourceString(1270748), "", ""}
                                                    Case 1
                                                        SigMHead = {StringTable.GetResourceString(2245075), StringTable.GetResourceString(2245092), StringTable.GetResourceString(247186), "", "", ""}
                                                End Select
                                                SigEHead = {StringTable.GetResourceString(1093242), StringTable.GetResourceString(2040956), StringTable.GetResourceString(1270741), StringTable.GetResourceString(1270748), "", ""}
                                                ABHead = {StringTable.GetResourceString(2249245), StringTable.GetResourceString(2249230), StringTable.GetResourceString(2249264), StringTable.GetResourceString(1260981), "", ""}
                                                SEHead = {StringTable.GetResourceString(247586), "", "", "", "", "", "", ""}
                                                ' Header lines are emitted from entry 4 down to
                                                ' entry 0, so entry 0 is the line directly above the
                                                ' data rows.
                                                LineNum = 4
                                                ArgumentBridge.InvokeLateCall(PowerHead(LineNum), 0, NHead(LineNum), 0, ThetaHead(LineNum), 0, BetaHead(LineNum), 0, AlphaHead(LineNum), 0, SigXHead(LineNum), 0, SigMHead(LineNum), 0, SigEHead(LineNum), 0, ABHead(LineNum), 0, SEHead(LineNum), 0, Pttl)
                                                LineNum = 3
                                                ArgumentBridge.InvokeLateCall(PowerHead(LineNum), 0, NHead(LineNum), 0, ThetaHead(LineNum), 0, BetaHead(LineNum), 0, AlphaHead(LineNum), 0, SigXHead(LineNum), 0, SigMHead(LineNum), 0, SigEHead(LineNum), 0, ABHead(LineNum), 0, SEHead(LineNum), 0, Pttl)
                                                LineNum = 2
                                                ArgumentBridge.InvokeLateCall(PowerHead(LineNum), 0, NHead(LineNum), 0, ThetaHead(LineNum), 0, BetaHead(LineNum), 0, AlphaHead(LineNum), 0, SigXHead(LineNum), 0, SigMHead(LineNum), 0, SigEHead(LineNum), 0, ABHead(LineNum), 0, SEHead(LineNum), 0, Pttl)
                                                LineNum = 1
                                                ArgumentBridge.InvokeLateCall(PowerHead(LineNum), 0, NHead(LineNum), 0, ThetaHead(LineNum), 0, BetaHead(LineNum), 0, AlphaHead(LineNum), 0, SigXHead(LineNum), 0, SigMHead(LineNum), 0, SigEHead(LineNum), 0, ABHead(LineNum), 0, SEHead(LineNum), 0, Pttl)
                                                LineNum = 0
                                                ArgumentBridge.InvokeLateCall(PowerHead(LineNum), 0, NHead(LineNum), 0, ThetaHead(LineNum), 0, BetaHead(LineNum), 0, AlphaHead(LineNum), 0, SigXHead(LineNum), 0, SigMHead(LineNum), 0, SigEHead(LineNum), 0, ABHead(LineNum), 0, SEHead(LineNum), 0, Pttl)
                                                ' Each highlight string is the same resource as
                                                ' entry 0 of the matching column header, which marks
                                                ' the solved-for column.
                                                Select Case MData.SolveFor
                                                    Case 2
                                                        ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), Pttl)
                                                    Case 3
                                                        ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), Pttl)
                                                    Case 4
                                                        ArgumentBridge.HighlightColumn(StringTable.GetResourceString(1093222), Pttl)
                                                    Case 5
                                                        ArgumentBridge.HighlightColumn(StringTable.GetResourceString(1093227), Pttl)
                                                End Select
                                                DropCount = 1
                                            End If
                                            ' The column order here must match the header order:
                                            ' power, N, ThetaX, BetaM, alpha, SigmaX, SigmaM,
                                            ' SigmaE, AB and its standard error.
                                            ArgumentBridge.InvokeLateBound(NonSigBoxVec(1), 2, NonSigBoxVec(2), 2, NonSigBoxVec(3), 2, NonSigBoxVec(4), 2, NonSigBoxVec(8), 2, NonSigBoxVec(5), 2, NonSigBoxVec(6), 2, NonSigBoxVec(7), 2, NonSigBoxVec(9), 2, NonSigBoxVec(10), 2, Pttl, "", 0)
                                        End If

                                        ' Only the first Statement combinations, in loop order,
                                        ' get a sentence, built from fixed lead text followed by
                                        ' the formatted cells.
                                        If ScreenCount <= MData.Statement Then
                                            alabel(ScreenCount) = StringTable.GetResourceString(2249279)
                                            alabel(ScreenCount) &= StringTable.GetResourceString(2249455)
                                            alabel(ScreenCount) &= StringTable.GetResourceString(2249663)
                                            alabel(ScreenCount) &= StringTable.GetResourceString(2247798)
                                            alabel(ScreenCount) &= StringTable.GetResourceString(2245442)
                                            alabel(ScreenCount) &= StringTable.GetResourceString(2246812)
                                            ' Every AppendText call is passed, as its last
                                            ' argument, the same resource string that PowerString
                                            ' uses when power is unavailable.
                                            alabel(ScreenCount) = NumberFormatter.AppendText(alabel(ScreenCount), StringTable.GetResourceString(265301), NonSigBoxVec(2), StringTable.GetResourceString(249219))
                                            If Probs(2, ScreenCount) <> -1.7E+308 Then
                                                ' Power appears as a whole percent in the sentence.
                                                ' Example: 0.8 becomes "80".
                                                PowerString = NumberFormatter.FormatValue(Probs(2, ScreenCount) * 100, 0)
                                            Else
                                                PowerString = StringTable.GetResourceString(249219)
                                            End If
                                            alabel(ScreenCount) = NumberFormatter.AppendText(alabel(ScreenCount), StringTable.GetResourceString(250618), PowerString, StringTable.GetResourceString(249219))
                                            alabel(ScreenCount) = NumberFormatter.AppendText(alabel(ScreenCount), StringTable.GetResourceString(250625), NonSigBoxVec(8), StringTable.GetResourceString(249219))
                                            alabel(ScreenCount) = NumberFormatter.AppendText(alabel(ScreenCount), StringTable.GetResourceString(2245667), NonSigBoxVec(9), StringTable.GetResourceString(249219))
                                            alabel(ScreenCount) = NumberFormatter.AppendText(alabel(ScreenCount), StringTable.GetResourceString(1245533), NonSigBoxVec(3), StringTable.GetResourceString(249219))
                                            alabel(ScreenCount) = NumberFormatter.AppendText(alabel(ScreenCount), StringTable.GetResourceString(1262509), NonSigBoxVec(4), StringTable.GetResourceString(249219))
                                            alabel(ScreenCount) = NumberFormatter.AppendText(alabel(ScreenCount), StringTable.GetResourceString(1576227), NonSigBoxVec(5), StringTable.GetResourceString(249219))
                                            alabel(ScreenCount) = NumberFormatter.AppendText(alabel(ScreenCount), StringTable.GetResourceString(1254170), NonSigBoxVec(6), StringTable.GetResourceString(249219))
                                            alabel(ScreenCount) = NumberFormatter.AppendText(alabel(ScreenCount), StringTable.GetResourceString(1254161), NonSigBoxVec(7), StringTable.GetResourceString(249219))
                                        End If
                                    Next
                                Next
                            Next
                        Next
                    Next
                Next
            Next
        Next
        ' When the global flag is on, only the power in column 1 is exported, and every report,
        ' statement and plot step below is skipped.
        If Globals.Flags.IsEnabled Then
            Globals.Flags.ExportPlot(ProcIndex, Probs(2, 1))
        Else
            ' Definitions are printed only when both reports and definitions are switched on. The
            ' X and M wording follows XType and MType, so SD and proportion inputs get different
            ' text.
            If MData.ShowReports = 1 Then
                If MData.ShowDefs <> 0 Then
                    ArgumentBridge.AddDefinitionParts(StringTable.GetResourceString(2043031), Pttl, 3)
                    ArgumentBridge.AddDefinitionParts(StringTable.GetResourceString(2043086), Pttl, 3)
                    Select Case MData.XType
                        Case 0
                            ArgumentBridge.AddDefinitionParts(StringTable.GetResourceString(2249752), Pttl, 3)
                        Case 1
                            ArgumentBridge.AddDefinitionParts(StringTable.GetResourceString(2249886), Pttl, 3)
                    End Select
                    Select Case MData.MType
                        Case 0
                            ArgumentBridge.AddDefinitionParts(StringTable.GetResourceString(2245772), Pttl, 3)
                        Case 1
                            ArgumentBridge.AddDefinitionParts(StringTable.GetResourceString(2245861), Pttl, 3)
                    End Select
                    ArgumentBridge.AddDefinitionParts("", Pttl, 3)
                    ' The definition lines occupy slots 0 to 5 and 10 to 14. Slots 10 and 11
                    ' depend on XType and MType in the same way as the headings above.
                    NumLabels = 14
                    ReDim PrintLabels(NumLabels)
                    PrintLabels(0) = StringTable.GetResourceString(154765)
                    PrintLabels(1) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value0)
                    PrintLabels(2) = StringTable.GetResourceString(2247130)
                    PrintLabels(3) = StringTable.GetResourceString(2250011)
                    PrintLabels(4) = StringTable.GetResourceString(2250247)
                    PrintLabels(5) = StringTable.GetResourceString(2250465)
                    Select Case MData.XType
                        Case 0
                            PrintLabels(10) = StringTable.GetResourceString(2044502)
                        Case 1
                            PrintLabels(10) = StringTable.GetResourceString(2248585)
                    End Select
                    Select Case MData.MType
                        Case 0
                            PrintLabels(11) = StringTable.GetResourceString(2044565)
                        Case 1
                            PrintLabels(11) = StringTable.GetResourceString(2246167)
                    End Select
                    PrintLabels(12) = StringTable.GetResourceString(2250564)
                    PrintLabels(13) = StringTable.GetResourceString(2250651)
                    PrintLabels(14) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group1Value10)
                    ArgumentBridge.AddDefinitionLines(NumLabels, PrintLabels, Pttl)
                End If
                ' Applies the page layout to the accumulated table; this runs only when reports
                ' are shown.
                ArgumentBridge.ApplyReportSettings(Pttl, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
            End If
            ' Writes the statement sentences using Rulers(1). alabel has Statement + 1 slots, and
            ' DropCount tells the routine whether a table preceded it.
            DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 7, alabel, MData.Statement, DropCount, Rulers(1), SubTitle, Pttl)
            ' Emits the dropout figures gathered by RecordN during the loop.
            MData.Dropout.WriteResults(SubTitle, MData.Statement, Pttl, 0)
            ' The reference block is a five-line group written only when its checkbox is on.
            If MData.ShowRef <> 0 Then
                NumLabels = 4
                ReDim PrintLabels(NumLabels)
                PrintLabels(0) = StringTable.GetResourceString(87650)
                PrintLabels(1) = StringTable.GetResourceString(2250787)
                PrintLabels(2) = StringTable.GetResourceString(2251079)
                PrintLabels(3) = StringTable.GetResourceString(2251361)
                PrintLabels(4) = StringTable.GetResourceString(2045597)
                DropoutTables.WriteGroupHeader(NumLabels, PrintLabels, Pttl, False)
            End If
            ' Plotting runs if any of the three plot flags is exactly 1; the earlier Math.Abs
            ' calls make a checkbox value of -1 count too.
            If (MData.P.ShowPlots = 1) Or (MData.P.Show3VarPlots = 1) Or (MData.P.Show4VarPlots = 1) Then
                Ttl.TestName = ParmLabels(0)
                MData.P.ProcIDNum = ProcIndex
                MData.P.PowerDisplay = ChartBuilder.PowerDisplayModes.Power
                ' Passes the full grids, so the plot routine can pick any parameter row by number
                ' together with its list positions.
                MData.P.MediationPlot(TotalCombinations, NumValues, nvar, PositionGrid, Probs, ParmLabels, Ttl, PowerValues, True)

                ' Three plot passes share MData.P, so each pass sets every axis, legend,
                ' interaction and timing field it needs before calling ApplyPlotOption.
                MData.P.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
                ' The Y axis is the solved-for row, because SolveFor equals that parameter's Probs
                ' row number.
                MData.P.iYAxisParm = MData.SolveFor
                MData.P.iXAxisParm = PanelObjs(23).Values2(0)
                MData.P.iLegendParm = PanelObjs(24).Values2(0)
                MData.P.Interactive = PanelObjs(25).Values2(0)
                MData.P.ShowWhen = PanelObjs(70).Values2(0)
                ChartBuilder.ApplyPlotOption(PanelObjs(17).Values2(0), MData.P, Frm)

                ' The line pass reads its X, Z and legend parameters from panel entries 62 to 64
                ' instead of 23 and 24.
                MData.P.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
                MData.P.iYAxisParm = MData.SolveFor
                MData.P.iXAxisParm = PanelObjs(62).Values2(0)
                MData.P.iZAxisParm = PanelObjs(63).Values2(0)
                MData.P.iLegendParm = PanelObjs(64).Values2(0)
                MData.P.Interactive = PanelObjs(53).Values2(0)
                MData.P.ShowWhen = PanelObjs(71).Values2(0)
                ChartBuilder.ApplyPlotOption(PanelObjs(52).Values2(0), MData.P, Frm)

                ' The bar pass uses the same axis entries as the line pass, with its own
                ' interaction, timing and option entries.
                MData.P.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
                MData.P.iYAxisParm = MData.SolveFor
                MData.P.iXAxisParm = PanelObjs(62).Values2(0)
                MData.P.iZAxisParm = PanelObjs(63).Values2(0)
                MData.P.iLegendParm = PanelObjs(64).Values2(0)
                MData.P.Interactive = PanelObjs(55).Values2(0)
                MData.P.ShowWhen = PanelObjs(72).Values2(0)
                ChartBuilder.ApplyPlotOption(PanelObjs(54).Values2(0), MData.P, Frm)

                RtfFormatting.AppendText(Frm.RichTextBox_Notes, MedReportLabels(6))

                Pttl.PictureSizeFlag = 1
                Pttl.FirstSectionTitle = 1
                If MData.ShowReports = 1 Then
                    ArgumentBridge.WriteEmptyLine(Pttl)
                End If
                ' Places the plots using the whole Rulers array, which is the only route by which
                ' Rulers(2) gets used.
                ArgumentBridge.LayoutRulers(MData.P, Rulers, Pttl, StringTable.GetResourceString(87639))
            End If
            ' Collects section titles from MedReportLabels into ListTitles and SectionCount.
            ArgumentBridge.ReadSectionLists(0, SectionCount, ListTitles, MedReportLabels)
            ' Shows the finished document together with the notes text from panel entry 94.
            Frm.ShowPanelNotes(PanelObjs(94).Values2(0), Pttl)
        End If
' Normal exit point, also reached after ErrLabel; it re-enables editing and restores the cursor.
FinishUp:
        ArgumentBridge.EnableEditing(True)
        Cursor.Current = Cursors.Default
        Exit Sub
' Reached for any runtime error after the On Error statement; a generic load error is shown, then
' control resumes at FinishUp.
ErrLabel:
        Cursor.Current = Cursors.Default
        SeriesSpecParser.ShowLoadError()
        Resume FinishUp
' Reached for parse errors and the combination cap; it shows the stored message and then falls
' through to End Sub.
ShowError:
        Cursor.Current = Cursors.Default
        MsgBox(ErrMsg)
    End Sub

    ''' <summary>
    ''' Computes normal-approximation power for the product of the two paths and writes AB and its
    ''' standard error into md. BetaValue receives 1 - power. When the inputs give no valid
    ''' variance, BetaValue is 1 and PowerValue is the marker. Both searches and the direct power
    ''' case depend on this method, and it changes only these outputs and md's AB and SigmaAB
    ''' fields.
    ''' </summary>
    Private Sub ComputeMediationPower(ByRef BetaValue As Double, ByRef PowerValue As Double, ByRef md As WinRatioTypes.MediationType)
        Dim c As Integer = 0
        ' Computes only when both paths are nonzero and all three sigmas are positive. Any other
        ' input leaves c at 0 and returns the marker.
        If md.ThetaX <> 0 Then
            If md.BetaM <> 0 AndAlso md.SigmaM > 0 AndAlso md.SigmaX > 0 AndAlso md.SigmaE > 0 Then
                c = 1
            End If
        End If
        ' AB and SigmaAB are set to the marker first, so every early-out path leaves them blank in
        ' the report.
        md.AB = -1.7E+308
        md.SigmaAB = -1.7E+308
        If c = 1 Then
            ' Absolute values are used, so the sign of a path does not change AB or power; a
            ' negative ThetaX of -0.5 gives the same result as 0.5.
            Dim ht As Double = Math.Abs(md.ThetaX)
            Dim bt As Double = Math.Abs(md.BetaM)
            md.AB = ht * bt
            Dim r As Double
            Dim vary As Double
            Dim varb As Double
            Dim varym As Double
            Dim varm As Double
            ' For a proportion the variance is p(1 - p). Example: SigmaM 0.3 gives 0.21, whereas a
            ' continuous SigmaM of 0.3 gives 0.09.
            If md.MType = 0 Then
                varm = md.SigmaM * md.SigmaM
            Else
                varm = md.SigmaM * (1 - md.SigmaM)
            End If
            Dim varx As Double
            If md.XType = 0 Then
                varx = md.SigmaX * md.SigmaX
            Else
                varx = md.SigmaX * (1 - md.SigmaX)
            End If

            ' r is the X-M correlation implied by the X-M slope: ht times SD(X) over SD(M).
            ' With ThetaX 0.5 and both sigmas 1, r is 0.5, so M keeps 75% of its variance once
            ' X is taken out.
            r = ht * Math.Sqrt(varx) / Math.Sqrt(varm)
            ' Residual variance of M after X is taken out; it reaches zero or below once r is 1 or
            ' more.
            varym = varm * (1 - r * r)
            ' A residual variance of zero or less means the ThetaX is too large for the given
            ' sigmas. Power is then reported as unavailable rather than dividing by zero.
            If varym > 0 Then
                ' vary is the sampling variance of the X-M slope, which shrinks as N or the
                ' variance of X grows.
                vary = varym / (md.N * varx)
                ' varb is the sampling variance of the M-Y slope. Example: SigmaE 1, N 100 and
                ' varym 0.75 give 1 / 75, about 0.01333.
                varb = md.SigmaE * md.SigmaE / (md.N * varym)
                ' First-order (Sobel) standard error of the product of the paths: sqrt(θ²·var(β) +
                ' β²·var(θ)).
                md.SigmaAB = Math.Sqrt(Math.Abs(ht * ht * varb + bt * bt * vary))
                Dim adj1 As Double
                ' AltHypo 1 splits alpha across two tails; any other value uses the full alpha in
                ' one tail.
                If md.AltHypo = 1 Then
                    adj1 = 2
                Else
                    adj1 = 1
                End If
                ' Worked case: ThetaX 0.5, BetaM 0.5, all sigmas 1 continuous and N 100 give vary
                ' 0.0075, varb 0.01333 and SigmaAB about 0.0722, so Z is 0.25 / 0.0722, about
                ' 3.464.
                Dim Z As Double = ht * bt / md.SigmaAB
                Dim t2 As Double
                ' Taking these calls as the standard normal quantile and CDF, a two-sided alpha of
                ' 0.05 gives a critical value of 1.96. In the case above t2 is about 1.504, and
                ' the resulting power is about 0.934.
                t2 = Z - DistributionFunctions.InverseNormalNewtonRefined(1.0 - md.Alpha / adj1)
                BetaValue = 1.0 - DistributionFunctions.NormalCdf2(t2)
                PowerValue = 1 - BetaValue
            Else
                ' This branch gives the same outcome as the invalid-input branch below: a Type II
                ' error of 1 with power marked unavailable.
                BetaValue = 1
                PowerValue = -1.7E+308
            End If
        Else
            BetaValue = 1
            PowerValue = -1.7E+308
        End If
    End Sub

    ''' <summary>
    ''' Loads one Probs column into the shared record and resets the per-combination search state.
    ''' It must run before each combination is solved, because the searches rely on Iterations
    ''' starting at 0 and ExceededFlag being clear.
    ''' </summary>
    Private Sub CleanMediationENTRIES(ByRef ExceededFlag As Integer, ByRef Iterations As Integer, ByRef Row As Integer, ByRef LowBound As Double, ByRef HighBound As Double, ByRef Values(,) As Double, ByRef Data As WinRatioTypes.MediationType)
        ExceededFlag = 0
        Iterations = 0
        ' Row numbers map to fields in the fixed parameter order, and Beta is derived from the
        ' target power. Example: a power of 0.8 gives Beta 0.2.
        Data.Power = Values(2, Row)
        Data.Beta = 1 - Data.Power
        Data.N = Values(3, Row)
        Data.Alpha = Values(1, Row)
        Data.ThetaX = Values(4, Row)
        Data.BetaM = Values(5, Row)
        Data.SigmaM = Values(7, Row)
        Data.SigmaX = Values(6, Row)
        Data.SigmaE = Values(8, Row)
        ' Both search bounds start at the marker value, so UpdateBoundsAndLog begins each
        ' combination without any bound carried over from the previous one.
        LowBound = -1.7E+308
        HighBound = -1.7E+308
    End Sub

    ''' <summary>
    ''' Names the two integer values 0 and 1; because the enum is Private, it can be used only
    ''' within this module.
    ''' </summary>
    Private Enum YesNo2 As Integer
        No = 0
        Yes = 1
    End Enum

    ''' <summary>
    ''' Numbers nine report-column roles consecutively from 0 through 8; because the enum is
    ''' Private, these names can be used only inside this module.
    ''' </summary>
    Private Enum ReportColumn As Integer
        Blank = 0
        Title = 1
        Label = 2
        Predictor = 3
        Mediator = 4
        Outcome = 5
        Effect = 6
        Variance = 7
        Total = 8
    End Enum

End Module
