''' <summary>
''' Builds a regression power report that either computes power for every scenario or searches, per
''' scenario, for the sample size that reaches a target power. GenerateReport reads panel settings
''' from Obj, parses eight parameter lists into value arrays and visits every combination in nested
''' loops. For each combination, LoadScenario copies that column of the scenario grid into Reg, and
''' ComputePower derives two t-based power values from it. The grid X and the index table ScenWithin
''' share one row layout (1 power, 2 alpha, 3 N, 4 intercept, 5 slope, 6 minimum X, 7 maximum X, 8
''' dispersion), which LoadScenario reads, so all three must change together. After the loops, rows,
''' statements, definitions and plots are written to Report and shown on Frm.
''' </summary>
Module ReportBuilder11
    Public Sub GenerateReport(ByRef ProcNum As Int32, ByRef Obj As PanelObjects.PanelObjType(), ByRef Frm As Pass2023.PanelFrm)
        Dim ChartTitles As PanelObjects.PassChartTitlesType
        Dim Flag As Int32
        Dim ErrorMsg As String
        Dim Report As PanelObjects.HeType
        Dim Iterations As Int32
        Dim TrialCutOff As Double
        Dim BoundA As Double
        Dim BoundB As Double
        Dim SectionCount As Int32
        Dim Statements() As String
        Dim Reg As WinRatioTypes.DemRegType
        Dim iProcIDNum As Int32 = 823
        Dim Alpha(0) As Double
        Dim Tolerance As Double
        Dim X(,) As Double
        Dim NumHyps As Int32
        Dim BisectCalc As Double
        Dim PlotDecimals() As Int32
        Dim ScenWithin(,) As Int32
        Dim Counter As Int32
        Dim TrialNumHold As Int32
        Dim BisectOld As Double
        Dim DefCount As Int32
        Dim NumScens() As Int32
        Dim TotalN As Double
        Dim Qtext As Object
        Dim PowerTrial As Double
        Dim TempFactor() As Int32
        Dim ScenarioTitle() As String
        Dim CV() As Double
        Dim SD() As Double
        Dim PlotIteSelect() As Int32
        Dim TrialSelect As Int32
        Dim secondround As String
        Dim Definitions() As String
        Dim Iterate() As Int32
        Dim Response As String
        Dim Rulers() As PanelObjects.RulerType
        Dim Slope(0) As Double
        Dim Intercept(0) As Double
        Dim MaxX(0) As Double
        Dim Dispersion(0) As Double
        Dim MinX(0) As Double
        Dim N(0) As Double
        Dim Power(0) As Double
        Dim SectionList(1) As PanelObjects.SectionListType
        Dim InitialDefs As Int32
        Dim BisectNew As Double
        Dim ConfigTitle(1) As String

        Dim iPower As Int32
        Dim iAlpha As Int32
        Dim [iN] As Int32
        Dim iIntercept As Int32
        Dim iSlope As Int32
        Dim iMinX As Int32
        Dim iMaxX As Int32
        Dim iDisp As Int32
        Dim Column1() As String
        Dim Column2() As String
        Dim Column3() As String
        Dim Column4() As String
        Dim Column5() As String
        Dim Column6() As String
        Dim Column7() As String
        Dim Column8() As String
        Dim Column9() As String
        Dim Column10() As String
        Dim Column11() As String
        Dim II As Int32

        ' Eight parameter slots. Arrays sized from this count are read from index 1 by slot
        ' number. The +2 arrays also hold slots 9 and 10, which Iterate uses for the midpoint and
        ' SD decimals.
        Reg.P.NumParameters = 8

        ReDim NumScens(Reg.P.NumParameters)
        ReDim PlotDecimals(Reg.P.NumParameters + 2)
        ReDim Iterate(Reg.P.NumParameters + 2)
        ReDim SD(Reg.P.NumParameters)
        ReDim CV(Reg.P.NumParameters)
        ReDim ScenarioTitle(Reg.P.NumParameters + 2)
        ReDim TempFactor(Reg.P.NumParameters)

        Globals.ProgressCount = 0

        Cursor.Current = Cursors.WaitCursor

        Globals.ProgressCount = 0

        With Frm
            Call RtfFormatting.AppendText(.RichTextBox_Notes, Globals.InfoMessages(53))
        End With

        ' The handler is armed only from here, so the notes append above runs unprotected. Any
        ' later runtime error resets the cursor, shows the load error and resumes at EndPoint.
        On Error GoTo ErrHandler
        Dim Titles(6) As String

        Titles(1) = Globals.Procedures(ProcNum).Title
        Titles(4) = StringTable.GetResourceString(87639)
        Titles(6) = StringTable.GetResourceString(245105)

        Tolerance = Globals.Tolerance2

        ' A nonzero ShowRef adds the three-line group written near the end, after the dropout
        ' results.
        Reg.ShowRef = Math.Round(Obj(161).Values2(0))

        ' Panel choice 0 computes power (SolveFor 1) and choice 1 searches for N (SolveFor 3).
        ' These numbers equal the X rows for power and N, which lets the plots use SolveFor
        ' directly as the Y-axis slot. Any other value leaves SolveFor unset, and the per-scenario
        ' Select then runs neither branch.
        Select Case Obj(10).Values2(0)
            Case 0
                Reg.SolveFor = 1
            Case 1
                Reg.SolveFor = 3
        End Select

        ' This call is the only source of TrialCutOff in this method, and its value is later
        ' compared with the iteration count of the N search.
        Call FormLauncher.ClampSampleSize(TrialCutOff)

        Reg.HortAxis = Obj(23).Values2(0)
        Reg.Grouping = Obj(24).Values2(0)

        Reg.ShowReports = Math.Round(Obj(11).Values2(0))
        Reg.ShowDefs = Math.Round(Obj(47).Values2(0))

        Reg.P.ShowPlots = Math.Round(Obj(12).Values2(0))

        Reg.P.Show3VarPlots = Math.Round(Obj(50).Values2(0))
        Reg.P.Show4VarPlots = Math.Round(Obj(51).Values2(0))

        Reg.Search = Obj(14).Values2(0)

        Reg.CVorSD = Obj(36).Values2(0) 'Is Coefficient of Variation or S.D. to be used?

        TrialSelect = Obj(169).Values2(0)

        If Obj(112).Values2(0) = StringTable.GetResourceString(246387) Then
            Reg.Statement = 5000
        Else
            Reg.Statement = Math.Abs(CInt(Obj(112).Values2(0)))
        End If

        If Math.Round(Obj(28).Values2(0)) = 0 Then Reg.Statement = 0

        Reg.P.DecimalPltProbs = Obj(21).Values2(0)

        Response = Trim(Obj(13).Values2(0))

        Call PlotHelpers.SetChartDisplayFlags(2, Reg.C, Reg.P, Obj)

        NumHyps = 2

        ' Rulers(1) is later used by the statement section, while the whole array goes to
        ' LayoutRulers for the plot pages.
        ReDim Rulers(2)

        Call ArgumentBridge.SetRulerTabs10(Rulers(2), 11, 0.5, 1.7, 2.5, 3.3, 3.7, 4.4, 4.8, 5.5, 5.9, 6.6, 7, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1)

        Call ArgumentBridge.SetRulerTabs(Rulers(1), 4, 0.5, 4.4, 5.5, 6.6, 0, 0, 0, 0, 1, 1, 1, 0, 0, 0)

        ' Titles are stored by the same slot numbers as the X rows. Slot 0 becomes the chart test
        ' name, and slot 8 takes the CV or SD label to match the dispersion list that is parsed.
        ' In power mode, slot 1 is rebuilt per scenario.
        ScenarioTitle(0) = Obj(150).Values2(0)
        ScenarioTitle(1) = Obj(155).Values2(0)
        ScenarioTitle(3) = Obj(152).Values2(0)
        ScenarioTitle(2) = Obj(158).Values2(0)
        ScenarioTitle(5) = Obj(154).Values2(0)
        ScenarioTitle(4) = Obj(153).Values2(0)
        ScenarioTitle(6) = Obj(151).Values2(0)
        ScenarioTitle(7) = Obj(160).Values2(0)
        If Reg.CVorSD = 0 Then
            ScenarioTitle(8) = Obj(159).Values2(0)
        Else
            ScenarioTitle(8) = Obj(156).Values2(0)
        End If

        ' Decimal places for plotted values, by slot. N (slot 3) is fixed at zero decimals, and
        ' the minimum and maximum X slots share one panel setting.
        PlotDecimals(1) = Obj(21).Values2(0)

        PlotDecimals(3) = 0

        PlotDecimals(2) = Obj(93).Values2(0)

        PlotDecimals(4) = Obj(97).Values2(0)

        PlotDecimals(5) = Obj(98).Values2(0)

        PlotDecimals(6) = Obj(95).Values2(0)

        PlotDecimals(7) = Obj(95).Values2(0)

        PlotDecimals(9) = Obj(96).Values2(0)

        If Reg.CVorSD = 0 Then
            PlotDecimals(8) = Obj(91).Values2(0)
        Else
            PlotDecimals(8) = Obj(99).Values2(0)
        End If

        ' Maps a panel axis choice to a slot number. Entries 1 to 8 map to themselves and the
        ' others stay 0, so a choice outside 1 to 8 maps to 0.
        ReDim PlotIteSelect(18)

        PlotIteSelect(1) = 1

        PlotIteSelect(2) = 2

        PlotIteSelect(3) = 3

        PlotIteSelect(4) = 4

        PlotIteSelect(5) = 5

        PlotIteSelect(6) = 6

        PlotIteSelect(7) = 7

        PlotIteSelect(8) = 8

        ' Decimal places for ValueFormatter, by slot, with 9 for the midpoint and 10 for SD. Slot
        ' 1 formats both power trials, and slot 3 is fixed at 0 so N prints as an integer.
        Iterate(1) = Obj(20).Values2(0)

        Iterate(3) = 0

        Iterate(2) = Obj(92).Values2(0)

        Iterate(4) = Obj(90).Values2(0)

        Iterate(5) = Obj(30).Values2(0)

        Iterate(9) = Obj(33).Values2(0)

        Iterate(6) = Obj(31).Values2(0)
        Iterate(7) = Obj(31).Values2(0)
        Iterate(8) = Obj(34).Values2(0)

        Iterate(10) = Obj(32).Values2(0)

        Reg.P.PowerId = 1

        Call ArgumentBridge.ResetDocument(Report)

        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0

        Call ArgumentBridge.ResetPageTitle(Report.PageTitle)

        Report.PageTitle.Title = Titles(1)

        ReDim ConfigTitle(1)

        ' Each ParseSequence call fills a value array from the panel text and returns its count.
        ' The count is stored in NumScens under the slot that the array fills in X, and it bounds
        ' that slot's loop below, which reads the array from index 1. The first nonempty ErrorMsg
        ' jumps to ShowError, so later lists are never parsed.
        NumScens(1) = FormLauncher.ParseSequence(Trim(Obj(9).Values2(0)), 0.9999999999999999, 1.0E-200, Power, 1, Reg.SolveFor, ErrorMsg, "", True, 0)

        If ErrorMsg > "" Then GoTo ShowError

        NumScens(2) = FormLauncher.ParseSequence(Trim(Obj(8).Values2(0)), 0.9999999999999999, 1.0E-200, Alpha, 2, Reg.SolveFor, ErrorMsg, "", True, 0)

        If ErrorMsg > "" Then GoTo ShowError

        NumScens(3) = FormLauncher.ParseSequence(Trim(Obj(7).Values2(0)), 1.0E+200, 2, N, 3, Reg.SolveFor, ErrorMsg, "", True, 0)

        If ErrorMsg > "" Then GoTo ShowError

        NumScens(5) = FormLauncher.ParseSequence(Trim(Obj(2).Values2(0)), 1.0E+200, -1.0E+200, Slope, 5, Reg.SolveFor, ErrorMsg, "", True, 0)

        If ErrorMsg > "" Then GoTo ShowError

        NumScens(4) = FormLauncher.ParseSequence(Trim(Obj(3).Values2(0)), 1.0E+200, -1.0E+200, Intercept, 4, Reg.SolveFor, ErrorMsg, "", True, 0)

        If ErrorMsg > "" Then GoTo ShowError

        ' Only one dispersion list is parsed, chosen by CVorSD. Either way it lands in slot 8.
        Select Case Reg.CVorSD

            Case 0

                NumScens(8) = FormLauncher.ParseSequence(Trim(Obj(5).Values2(0)), 1.0E+200, 1.0E-200, Dispersion, 8, Reg.SolveFor, ErrorMsg, "", True, 0)

                If ErrorMsg > "" Then GoTo ShowError

            Case 1

                NumScens(8) = FormLauncher.ParseSequence(Trim(Obj(6).Values2(0)), 1.0E+200, 1.0E-200, Dispersion, 8, Reg.SolveFor, ErrorMsg, "", True, 0)

                If ErrorMsg > "" Then GoTo ShowError

        End Select

        NumScens(6) = FormLauncher.ParseSequence(Trim(Obj(1).Values2(0)), 1.0E+200, -1.0E+200, MinX, 6, Reg.SolveFor, ErrorMsg, "", True, 0)

        If ErrorMsg > "" Then GoTo ShowError

        NumScens(7) = FormLauncher.ParseSequence(Trim(Obj(4).Values2(0)), 1.0E+200, -1.0E+200, MaxX, 7, Reg.SolveFor, ErrorMsg, "", True, 0)

        If ErrorMsg > "" Then GoTo ShowError

        ' Because the first factor goes through CDbl, the whole product is formed in Double, not
        ' Int32. For example, 2 power values, 3 N values, 2 slopes and single values elsewhere
        ' give 12 scenarios. More than 5000 stops with a message before any arrays are sized.
        TotalN = CDbl(NumScens(1)) * NumScens(3) * NumScens(2) * NumScens(4)
        TotalN *= CDbl(NumScens(5)) * NumScens(7) * NumScens(6) * NumScens(8)

        If TotalN > 5000 Then
            ErrorMsg = Globals.InfoMessages(600)
            GoTo ShowError
        End If

        ' Columns 1 to TotalN hold one scenario each; row 0 and column 0 are not filled.
        ReDim X(Reg.P.NumParameters, TotalN)
        ReDim ScenWithin(Reg.P.NumParameters, TotalN)

        ' A nonzero count is clamped to the scenario total, so 5000 requested with 12 scenarios
        ' gives Statements(1 to 12). With zero, Statements stays unallocated, and the Counter <=
        ' Reg.Statement test below never holds, because Counter starts at 1.
        If Reg.Statement Then
            If Reg.Statement > TotalN Then Reg.Statement = TotalN
            ReDim Statements(Reg.Statement)
        End If

        Counter = 0

        InitialDefs = 0

        ' Configured once with the total scenario count, before any scenario runs. Each scenario
        ' then reports its formatted N through RecordN.
        Call Reg.Dropout.Configure(DropoutTables.ProcedureType.OneGroupN, Obj(102).Values2(0), Obj(104).Values2(0), Reg.SolveFor, 3, Reg.ShowDefs, TotalN, StringTable.GetResourceString(74384))

        ' The loops nest in slot order with dispersion innermost, so the last list varies fastest.
        ' With two N values and two slopes, Counter 1 is N1 with slope 1, 2 is N1 with slope 2,
        ' and 3 is N2 with slope 1.
        For iPower = 1 To NumScens(1)
            For iAlpha = 1 To NumScens(2)
                For [iN] = 1 To NumScens(3)
                    For iIntercept = 1 To NumScens(4)
                        For iSlope = 1 To NumScens(5)
                            For iMinX = 1 To NumScens(6)
                                For iMaxX = 1 To NumScens(7)
                                    For iDisp = 1 To NumScens(8)
                                        Counter = Counter + 1
                                        ' Posts a progress note every 20th scenario.
                                        If Counter Mod 20 = 0 Then
                                            With Frm
                                                Call RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(246579) & Counter)
                                            End With
                                        End If
                                        ' ScenWithin records which list position each slot used,
                                        ' and X records the value itself. DataProb reads both when
                                        ' plotting.
                                        ScenWithin(1, Counter) = iPower
                                        ScenWithin(2, Counter) = iAlpha
                                        ScenWithin(3, Counter) = [iN]
                                        ScenWithin(5, Counter) = iSlope
                                        ScenWithin(4, Counter) = iIntercept
                                        ScenWithin(8, Counter) = iDisp
                                        ScenWithin(6, Counter) = iMinX
                                        ScenWithin(7, Counter) = iMaxX
                                        X(1, Counter) = Power(iPower)
                                        X(2, Counter) = Alpha(iAlpha)
                                        X(3, Counter) = N([iN])
                                        X(5, Counter) = Slope(iSlope)
                                        X(4, Counter) = Intercept(iIntercept)
                                        X(8, Counter) = Dispersion(iDisp)
                                        X(6, Counter) = MinX(iMinX)
                                        X(7, Counter) = MaxX(iMaxX)

                                        Select Case Reg.SolveFor
                                            Case 1
                                                ' In power mode, the selected trial overwrites row 1
                                                ' of X, so the plotted power is trial A or B as
                                                ' chosen by TrialSelect rather than the power
                                                ' entered.
                                                Call LoadScenario(Flag, Iterations, Counter, BoundA, BoundB, X, Reg)
                                                Call ComputePower(Reg)

                                                Select Case TrialSelect
                                                    Case 0
                                                        PowerTrial = Reg.PowerTrialA
                                                        X(1, Counter) = Reg.PowerTrialA
                                                        ' TrialSelect does not change inside the loops, so
                                                        ' every scenario writes the same title here.
                                                        ScenarioTitle(1) = Obj(155).Values2(0) & StringTable.GetResourceString(152935) & Obj(153).Values2(0)
                                                    Case 1
                                                        PowerTrial = Reg.PowerTrialB
                                                        X(1, Counter) = Reg.PowerTrialB
                                                        ScenarioTitle(1) = Obj(155).Values2(0) & StringTable.GetResourceString(152935) & Obj(154).Values2(0)
                                                End Select
                                            Case 3
                                                TrialNumHold = 2

                                                ' LoadScenario must run before the search, because
                                                ' it clears Flag, Iterations and both bounds carried
                                                ' over from the previous scenario.
                                                Call LoadScenario(Flag, Iterations, Counter, BoundA, BoundB, X, Reg)

                                                ' The search interval starts at 3 and ends at the
                                                ' global maximum.
                                                BisectOld = 3

                                                BisectNew = Globals.MaxIterations2

                                                Do
                                                    ' Iterations counts search iterations for the TrialCutOff
                                                    ' check after the loop.
                                                    Iterations = Iterations + 1

                                                    ' The trial N steps across the gap by a share that
                                                    ' depends on its width: over 9000 gives 0.05%, over
                                                    ' 1010 gives 1%, over 110 gives 10%, otherwise the
                                                    ' midpoint. For example, with old 3 and new 20003
                                                    ' the gap is 20000, so N = Fix(3 + 10) = 13. With
                                                    ' old 3 and new 103, N = Fix(106 / 2) = 53.
                                                    BisectCalc = BisectNew - BisectOld

                                                    ' A gap of one or less collapses the interval. The
                                                    ' midpoint branch then yields N = BisectNew, and the
                                                    ' Until test ends the loop if the update call leaves
                                                    ' both ends equal.
                                                    If BisectCalc <= 1 Then
                                                        BisectOld = BisectNew
                                                        BisectCalc = 0
                                                    End If

                                                    If BisectCalc > 9000 Then
                                                        Reg.N = Fix(BisectOld + BisectCalc * 0.0005)

                                                    ElseIf BisectCalc > 1010 Then
                                                        Reg.N = Fix(BisectOld + BisectCalc * 0.01)

                                                    ElseIf BisectCalc > 110 Then
                                                        Reg.N = Fix(BisectOld + BisectCalc * 0.1)

                                                    Else
                                                        Reg.N = Fix((BisectOld + BisectNew) / 2)
                                                    End If

                                                    ' PowerTrial carries the trial N into the update
                                                    ' call below.
                                                    PowerTrial = Reg.N

                                                    Call ComputePower(Reg)

                                                    ' Receives the computed power and the target. It is
                                                    ' the only call in the loop that can move BisectOld
                                                    ' or BisectNew or set Flag, so the loop ends only
                                                    ' through it.
                                                    Call PowerSearchStep.UpdateBoundsAndLog(Reg.Power, Reg.PowerTrial, TrialNumHold, BisectNew, BisectOld, PowerTrial, Flag, BoundB, BoundA, Iterations, TrialCutOff, Frm)

                                                Loop Until (BisectOld = BisectNew) Or Flag

                                                ' The final trial N goes into slot 3. If the
                                                ' iteration count reached TrialCutOff, it is
                                                ' replaced by -1.7E+308, the same marker used
                                                ' elsewhere for a value that is not available.
                                                X(3, Counter) = Reg.N

                                                If Iterations >= TrialCutOff Then
                                                    X(3, Counter) = -1.7E+308
                                                End If

                                        End Select

                                        ' A fresh array for each scenario, indexed by
                                        ' ParameterField, whose highest member is 13.
                                        ReDim Qtext(20)

                                        Qtext(ParameterField.PowerTrialB) = ValueFormatter.FormatValue(Reg.PowerTrialB, Iterate(1))
                                        Qtext(ParameterField.PowerTrialA) = ValueFormatter.FormatValue(Reg.PowerTrialA, Iterate(1))
                                        Qtext(ParameterField.N) = ValueFormatter.FormatValue(Reg.N, Iterate(3))
                                        Qtext(ParameterField.Slope) = ValueFormatter.FormatValue(Reg.Slope, Iterate(5))
                                        Qtext(ParameterField.Intercept) = ValueFormatter.FormatValue(Reg.Intercept, Iterate(4))
                                        Qtext(ParameterField.Xm) = ValueFormatter.FormatValue(Reg.Xm, Iterate(9))
                                        Qtext(ParameterField.CV) = ValueFormatter.FormatValue(Reg.CV, Iterate(8))
                                        Qtext(ParameterField.SD) = ValueFormatter.FormatValue(Reg.SD, Iterate(10))
                                        Qtext(ParameterField.MinX) = ValueFormatter.FormatValue(Reg.MinX, Iterate(6))
                                        Qtext(ParameterField.MaxX) = ValueFormatter.FormatValue(Reg.MaxX, Iterate(7))
                                        Qtext(ParameterField.Alpha) = ValueFormatter.FormatValue(Reg.Alpha, Iterate(2))

                                        ' Index 2 is ParameterField.N, so this passes the
                                        ' formatted sample size.
                                        Call Reg.Dropout.RecordN(Qtext(2))

                                        If Reg.ShowReports = 1 Then
                                            ' The header block runs only for the first reported
                                            ' scenario. InitialDefs also tells WriteRulerSection
                                            ' that a table was started.
                                            If InitialDefs = 0 Then
                                                Report.PageTitle.Line1a = Response
                                                Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(246747), 0, Report)
                                                Select Case Reg.SolveFor
                                                    Case 1
                                                        Call ArgumentBridge.WritePanelValue(Obj, Report, True, "")
                                                    Case 3
                                                        ' The subtitle depends on which test drives the
                                                        ' search, mirroring the Search cases in
                                                        ' ComputePower.
                                                        Select Case Reg.Search
                                                            Case 1
                                                                Call ArgumentBridge.WritePanelValue(Obj, Report, True, StringTable.GetResourceString(1813850))
                                                            Case 0
                                                                Call ArgumentBridge.WritePanelValue(Obj, Report, True, StringTable.GetResourceString(1813913))
                                                            Case 2
                                                                Call ArgumentBridge.WritePanelValue(Obj, Report, True, StringTable.GetResourceString(1813984))
                                                        End Select
                                                End Select
                                                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1814093), 0, StringTable.GetResourceString(1814128), 0, Report, 3)

                                                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1814149), 0, StringTable.GetResourceString(1814192), 0, Report, 3)
                                                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1814239), 0, StringTable.GetResourceString(1814274), 0, Report, 3)

                                                Column1 = New String() {StringTable.GetResourceString(327732), StringTable.GetResourceString(1219885), "", "", "", "", "", "", "", "", ""}
                                                Column2 = New String() {StringTable.GetResourceString(1026687), "", "", "", "", "", "", "", "", "", ""}
                                                Column3 = New String() {StringTable.GetResourceString(74384), StringTable.GetResourceString(1219912), StringTable.GetResourceString(1219921), "", "", "", "", "", "", "", ""}
                                                Column4 = New String() {StringTable.GetResourceString(327732), StringTable.GetResourceString(1814321), StringTable.GetResourceString(1814362), "", "", "", "", "", "", "", "", ""}
                                                Column5 = New String() {StringTable.GetResourceString(1026687), "", "", "", "", "", ""}
                                                Column6 = New String() {StringTable.GetResourceString(1186726), StringTable.GetResourceString(1814413), "", "", "", "", "", "", ""}
                                                Column7 = New String() {StringTable.GetResourceString(1186733), "", "", "", "", "", "", "", ""}
                                                Column8 = New String() {StringTable.GetResourceString(100302), "", "", "", "", "", "", "", ""}
                                                Column9 = New String() {StringTable.GetResourceString(921204), "", "", "", "", "", "", "", "", ""}
                                                Column10 = New String() {StringTable.GetResourceString(1048298), "", "", "", "", "", "", "", ""}
                                                Column11 = New String() {StringTable.GetResourceString(247586), "", "", "", "", "", "", "", "", ""}

                                                ' Rows are read from index 5 down to 0, so each
                                                ' column array needs at least six entries; entries
                                                ' beyond index 5 are never read.
                                                For II = 5 To 0 Step -1

                                                    Call ArgumentBridge.InvokeLateCall(Column1(II), 0, Column2(II), 0, Column3(II), 0, Column4(II), 0, Column5(II), 0, Column6(II), 0, Column7(II), 0, Column8(II), 0, Column9(II), 0, Column10(II), 0, Column11(II), 0, Report)
                                                Next II

                                                ' Power mode highlights columns 1 and 2, which hold
                                                ' the two power trials, while N mode highlights the
                                                ' N column found by its header text.
                                                Select Case Reg.SolveFor
                                                    Case 1
                                                        Call ArgumentBridge.AddHighlightedColumns(New Int32() {1, 2}, Report)
                                                    Case Else
                                                        Call ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), Report)
                                                End Select
                                                InitialDefs = 1
                                            End If

                                            ' One data row per scenario, in a fixed field order
                                            ' that the header columns above are laid out against.
                                            Call ArgumentBridge.InvokeLateBound(Qtext(ParameterField.PowerTrialA), 2, Qtext(ParameterField.PowerTrialB), 2, Qtext(ParameterField.N), 2, Qtext(ParameterField.Intercept), 2, Qtext(ParameterField.Slope), 2, Qtext(ParameterField.MinX), 2, Qtext(ParameterField.MaxX), 2, Qtext(ParameterField.Xm), 2, Qtext(ParameterField.SD), 2, Qtext(ParameterField.CV), 2, Qtext(ParameterField.Alpha), 2, Report, "", 0)

                                        End If

                                        ' Statements are built only for the first Reg.Statement
                                        ' scenarios.
                                        If Counter <= Reg.Statement Then

                                            Statements(Counter) = StringTable.GetResourceString(1814468)

                                            Statements(Counter) &= StringTable.GetResourceString(1814604)
                                            Statements(Counter) &= StringTable.GetResourceString(1814786)
                                            Statements(Counter) &= StringTable.GetResourceString(1814895)
                                            Statements(Counter) &= StringTable.GetResourceString(1815014)
                                            Statements(Counter) &= StringTable.GetResourceString(1815232)
                                            Statements(Counter) &= StringTable.GetResourceString(1815382)
                                            Statements(Counter) &= StringTable.GetResourceString(1815499)
                                            Statements(Counter) &= StringTable.GetResourceString(1815568)
                                            Statements(Counter) &= StringTable.GetResourceString(1815615)
                                            Statements(Counter) &= StringTable.GetResourceString(1815662)

                                            Statements(Counter) = NumberFormatter.AppendText(Statements(Counter), StringTable.GetResourceString(265301), Qtext(2), StringTable.GetResourceString(249219))

                                            ' Power is shown as a whole percentage, so 0.8 becomes
                                            ' "80". The not-available marker gets placeholder text
                                            ' instead.
                                            If Reg.PowerTrialB <> -1.7E+308 Then
                                                secondround = ValueFormatter.FormatValue(Reg.PowerTrialB * 100, 0)
                                            Else
                                                secondround = StringTable.GetResourceString(249219)
                                            End If

                                            Statements(Counter) = NumberFormatter.AppendText(Statements(Counter), StringTable.GetResourceString(1815711), secondround, StringTable.GetResourceString(249219))

                                            If Reg.PowerTrialA <> -1.7E+308 Then
                                                secondround = ValueFormatter.FormatValue(Reg.PowerTrialA * 100, 0)
                                            Else
                                                secondround = StringTable.GetResourceString(249219)
                                            End If

                                            Statements(Counter) = NumberFormatter.AppendText(Statements(Counter), StringTable.GetResourceString(1579236), secondround, StringTable.GetResourceString(249219))

                                            Statements(Counter) = NumberFormatter.AppendText(Statements(Counter), StringTable.GetResourceString(250625), Qtext(ParameterField.Alpha), StringTable.GetResourceString(249219))
                                            Statements(Counter) = NumberFormatter.AppendText(Statements(Counter), StringTable.GetResourceString(1815720), Qtext(ParameterField.Intercept), StringTable.GetResourceString(249219))
                                            Statements(Counter) = NumberFormatter.AppendText(Statements(Counter), StringTable.GetResourceString(1815729), Qtext(ParameterField.Slope), StringTable.GetResourceString(249219))
                                            Statements(Counter) = NumberFormatter.AppendText(Statements(Counter), StringTable.GetResourceString(1815738), Qtext(ParameterField.MinX), StringTable.GetResourceString(249219))
                                            Statements(Counter) = NumberFormatter.AppendText(Statements(Counter), StringTable.GetResourceString(1815747), Qtext(ParameterField.MaxX), StringTable.GetResourceString(249219))
                                            Statements(Counter) = NumberFormatter.AppendText(Statements(Counter), StringTable.GetResourceString(1397446), Qtext(ParameterField.CV), StringTable.GetResourceString(249219))
                                            Statements(Counter) = NumberFormatter.AppendText(Statements(Counter), StringTable.GetResourceString(250673), Qtext(ParameterField.SD), StringTable.GetResourceString(249219))
                                            Statements(Counter) = NumberFormatter.AppendText(Statements(Counter), StringTable.GetResourceString(1815756), Qtext(ParameterField.Xm), StringTable.GetResourceString(249219))

                                        End If

                                    Next iDisp
                                Next iMaxX
                            Next iMinX
                        Next iSlope
                    Next iIntercept
                Next [iN]
            Next iAlpha
        Next iPower

        ' In export mode, only the first scenario's N is passed on. Definitions, statements, plots
        ' and notes are all skipped, and control goes straight to EndPoint.
        If Globals.Flags.IsEnabled Then
            Call Globals.Flags.ExportPlot(ProcNum, X(3, 1))
            GoTo EndPoint
        End If

        ' Definitions need both reports and ShowDefs switched on, while the report layout settings
        ' depend only on ShowReports.
        If Reg.ShowReports = 1 Then
            If Reg.ShowDefs <> 0 Then
                DefCount = 12
                ReDim Definitions(DefCount)
                Definitions(0) = StringTable.GetResourceString(154765)
                Definitions(1) = StringTable.GetResourceString(1815765)
                Definitions(2) = StringTable.GetResourceString(1815931)
                Definitions(3) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value0)
                Definitions(4) = StringTable.GetResourceString(1816081)
                Definitions(5) = StringTable.GetResourceString(1816531)
                Definitions(6) = StringTable.GetResourceString(1816959)
                Definitions(7) = StringTable.GetResourceString(1817365)
                Definitions(8) = StringTable.GetResourceString(1817605)
                Definitions(9) = StringTable.GetResourceString(1817845)
                Definitions(10) = StringTable.GetResourceString(1818201)
                Definitions(11) = StringTable.GetResourceString(1818545)
                Definitions(12) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group1Value10)
                Call ArgumentBridge.AddDefinitionLines(DefCount, Definitions, Report)
            End If
            Call ArgumentBridge.ApplyReportSettings(Report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
        End If

        ' Written whether or not reports are shown. With a statement count of zero it receives the
        ' zero count.
        Call DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 7, Statements, Reg.Statement, InitialDefs, Rulers(1), Response, Report)

        Call Reg.Dropout.WriteResults(Response, Reg.Statement, Report, 0)

        If Reg.ShowRef <> 0 Then
            DefCount = 2
            ReDim Definitions(DefCount)
            Definitions(0) = StringTable.GetResourceString(87650)
            Definitions(1) = StringTable.GetResourceString(1818863)
            Definitions(2) = StringTable.GetResourceString(1819171)
            Call DropoutTables.WriteGroupHeader(DefCount, Definitions, Report, False)
        End If

        ' Any one of the three plot switches builds the plot data and all three chart passes.
        If Reg.P.ShowPlots = 1 Or Reg.P.Show3VarPlots = 1 Or Reg.P.Show4VarPlots = 1 Then

            ChartTitles.TestName = ScenarioTitle(0)

            Reg.P.ProcIDNum = ProcNum
            Reg.P.PowerDisplay = Alignments.PowerDisplayModes.Standard
            ' DataProb receives the whole grid and the per-slot counts before any axis choice is
            ' set.
            Call Reg.P.DataProb(TotalN, NumScens, PlotDecimals, ScenWithin, X, ScenarioTitle, ChartTitles, Power, True)

            ' The three passes reuse Reg.P, each overwriting the subtype, axes, interaction and
            ' ShowWhen before ApplyPlotOption. The line and bar passes take their axes from the
            ' same panel entries. The Y axis is the solved slot: power in row 1 or N in row 3.
            Reg.P.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
            Reg.P.iYAxisParm = Reg.SolveFor
            Reg.P.iXAxisParm = PlotIteSelect(Obj(23).Values2(0))
            Reg.P.iLegendParm = PlotIteSelect(Obj(24).Values2(0))
            Reg.P.Interactive = Obj(25).Values2(0)
            Reg.P.ShowWhen = Obj(70).Values2(0)
            Call ChartBuilder.ApplyPlotOption(Obj(17).Values2(0), Reg.P, Frm)

            Reg.P.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
            Reg.P.iYAxisParm = Reg.SolveFor
            Reg.P.iXAxisParm = PlotIteSelect(Obj(62).Values2(0))
            Reg.P.iZAxisParm = PlotIteSelect(Obj(63).Values2(0))
            Reg.P.iLegendParm = PlotIteSelect(Obj(64).Values2(0))
            Reg.P.Interactive = Obj(53).Values2(0)
            Reg.P.ShowWhen = Obj(71).Values2(0)
            Call ChartBuilder.ApplyPlotOption(Obj(52).Values2(0), Reg.P, Frm)

            Reg.P.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
            Reg.P.iYAxisParm = Reg.SolveFor
            Reg.P.iXAxisParm = PlotIteSelect(Obj(62).Values2(0))
            Reg.P.iZAxisParm = PlotIteSelect(Obj(63).Values2(0))
            Reg.P.iLegendParm = PlotIteSelect(Obj(64).Values2(0))
            Reg.P.Interactive = Obj(55).Values2(0)
            Reg.P.ShowWhen = Obj(72).Values2(0)
            Call ChartBuilder.ApplyPlotOption(Obj(54).Values2(0), Reg.P, Frm)

            With Frm
                Call RtfFormatting.AppendText(.RichTextBox_Notes, Titles(6))
            End With
            Report.PictureSizeFlag = 1

            Report.FirstSectionTitle = 1

            If Reg.ShowReports = 1 Then Call ArgumentBridge.WriteEmptyLine(Report)

            Call ArgumentBridge.LayoutRulers(Reg.P, Rulers, Report, StringTable.GetResourceString(87639))

        End If

        ' Reads the section lists for the titles after all content has been written.
        Call ArgumentBridge.ReadSectionLists(0, SectionCount, SectionList, Titles)

        Call Frm.ShowPanelNotes(Obj(94).Values2(0), Report)

' Reached after a normal finish, after export, or through the error handler. It restores editing
' and the default cursor.
EndPoint:
        Call ArgumentBridge.EnableEditing(True)

        Cursor.Current = Cursors.Default

        Exit Sub

ErrHandler:
        Cursor.Current = Cursors.Default

        Call SeriesSpecParser.ShowLoadError()

        Resume EndPoint

' Unlike the handler, this path ends the Sub after the message without passing through EndPoint,
' so EnableEditing is not called here.
ShowError:
        Cursor.Current = Cursors.Default

        MsgBox(ErrorMsg)

    End Sub
    ''' <summary>
    ''' Computes the power of two two-sided t tests for the loaded scenario: one for the slope's
    ''' distance from 1 and one for the intercept's size. Both use N - 2 degrees of freedom. The
    ''' slope result goes to PowerTrialB and the intercept result to PowerTrialA, and Search picks
    ''' which one becomes PowerTrial. It reads the MinX, MaxX, CV, N, Slope, Intercept and Alpha
    ''' values that LoadScenario just set.
    ''' </summary>
    Private Sub ComputePower(ByRef Model As WinRatioTypes.DemRegType)
        Dim sqmx As Double
        Dim T1a As Double
        Dim T2 As Double
        Dim varb As Double
        Dim sdm As Double
        Dim sd As Double
        Dim dftotal As Double
        Dim Xbar As Double
        Dim tDiff As Double
        Dim tx As Double
        Dim tCorr As Double
        Dim tValue As Double
        Dim xi As Double
        Dim ni As Double
        Dim nt As Double

        ' The midpoint scales the error SD unless it is zero. With CV 0.2, MinX 0 and MaxX 12:
        ' Xbar = 6, sdm ≈ 0.1414 and sd ≈ 0.8485.
        Xbar = (Model.MinX + Model.MaxX) / 2
        sqmx = Math.Sqrt(2)
        sdm = Model.CV / sqmx
        If Xbar = 0 Then
            sd = sdm
        Else
            sd = Math.Abs(Xbar) * sdm
        End If
        tCorr = Math.Sqrt(Model.N)
        dftotal = Model.N - 2
        Model.SumOfSquares = 0

        Select Case Model.SumOfSquares

            Case 0

                ' Variance of X spread evenly over MinX to MaxX, which is the range squared over
                ' 12. A range of 0 to 12 gives varb = 144 / 12 = 12.
                varb = ((Model.MaxX - Model.MinX) ^ 2) / 12

            Case 1

                If Model.N >= 2 Then
                    xi = (Model.MaxX - Model.MinX) / (Model.N - 1)
                    ni = xi * xi * (Model.N * Model.N - 1) * Model.N / 12
                    nt = (((Model.MaxX - Model.MinX) ^ 2) * Model.N / 12) * (Model.N + 1) / (Model.N - 1)
                    varb = ni / Model.N
                Else
                    varb = 0
                End If

        End Select

        ' The slope effect is measured against 1 in units of sdm, and the intercept in units of
        ' the midpoint-scaled sd.
        tDiff = (Model.Slope - 1) / sdm
        tx = Model.Intercept / sd
        ' As with sd above, a zero midpoint uses the unscaled value.
        If Xbar = 0 Then
            ' With Xbar 6 and varb 12, T1a = 6 / 3.464 ≈ 1.732 and T2 = √(1 + 36 / 12) = 2.
            T1a = 1 / Math.Sqrt(varb)
        Else
            T1a = Math.Abs(Xbar) / Math.Sqrt(varb)
        End If
        T2 = Math.Sqrt(Math.Abs(1 + Xbar * Xbar / varb))
        ' Alpha is halved for a two-sided test, so 0.05 becomes 0.025. Taking the absolute value
        ' of the t quantile keeps the critical value positive regardless of tail.
        Dim tcrit As Double = Model.Alpha / 2
        tValue = Math.Abs(DistributionFunctions.InverseStudentTCdf(tcrit, dftotal))
        ' Each standardized effect, scaled by √N and reduced by the critical value, is passed
        ' through the t CDF to give a power between 0 and 1.
        Dim beta As Double = tDiff * tCorr / T1a / sqmx - tValue
        Dim beta2 As Double = tx * tCorr / T2 / sqmx - tValue
        Model.PowerTrialB = DistributionFunctions.StudentTCdf(beta, dftotal)
        Model.PowerTrialA = DistributionFunctions.StudentTCdf(beta2, dftotal)

        ' Search 0 uses the intercept test, 1 the slope test, and 2 the smaller of the two, so
        ' both tests must reach the target. Any other value leaves PowerTrial unchanged.
        Select Case Model.Search
            Case 0
                Model.PowerTrial = Model.PowerTrialA
            Case 1
                Model.PowerTrial = Model.PowerTrialB
            Case 2
                Model.PowerTrial = MathHelper.MinOf(Model.PowerTrialA, Model.PowerTrialB)
        End Select
    End Sub
    ''' <summary>
    ''' Prepares Model for one scenario. It clears the search state and copies column Counter of
    ''' Values by slot, then derives the midpoint and whichever dispersion measure was not entered.
    ''' It must run before ComputePower for each scenario.
    ''' </summary>
    Private Sub LoadScenario(ByRef Flag As Int32, ByRef Iterations As Int32, ByRef Counter As Int32, ByRef BoundA As Double, ByRef BoundB As Double, ByRef Values(,) As Double, ByRef Model As WinRatioTypes.DemRegType)

        Flag = 0
        Iterations = 0
        ' The not-available marker stays in PowerTrial until ComputePower sets it.
        Model.PowerTrial = -1.7E+308

        Model.Power = Values(1, Counter)
        Model.Alpha = Values(2, Counter)
        Model.Slope = Values(5, Counter)
        Model.Intercept = Values(4, Counter)
        Model.N = Values(3, Counter)
        Model.MaxX = Values(7, Counter)
        Model.MinX = Values(6, Counter)
        Model.Xm = (Model.MinX + Model.MaxX) / 2

        Select Case Model.CVorSD

            Case 0

                ' In CV mode, SD = CV × midpoint, so CV 0.2 with midpoint 6 gives SD 1.2. A zero
                ' midpoint makes SD equal to CV.
                Model.CV = Values(8, Counter)

                If Model.Xm <> 0 Then
                    Model.SD = Model.CV * Model.Xm
                Else
                    Model.SD = Model.CV
                End If

            Case 1

                ' In SD mode the reverse holds: SD 1.2 with midpoint 6 gives CV 0.2, and a zero
                ' midpoint copies SD into CV.
                Model.SD = Values(8, Counter)

                If Model.Xm <> 0 Then
                    Model.CV = Model.SD / Model.Xm
                Else
                    Model.CV = Model.SD
                End If

        End Select

        ' Both search bounds start at the not-available marker for each new scenario.
        BoundA = -1.7E+308
        BoundB = -1.7E+308

    End Sub
    ''' <summary>
    ''' Numbered consecutively from None = 0, so Power = 1 through SD = 10. Its order differs from
    ''' ParameterField, so values of the two enums are not interchangeable.
    ''' </summary>
    Private Enum ReportParameter

        None = 0
        Power
        Alpha
        N
        Intercept
        Slope
        MinX
        MaxX
        CV
        Xm
        SD
    End Enum
    ''' <summary>
    ''' Indexes the formatted Qtext values: Power 1 through Xm 9, then Alpha 11, PowerTrialB 12 and
    ''' PowerTrialA 13, with 10 left unassigned. Qtext is sized 0 to 20, so every member fits.
    ''' </summary>
    Private Enum ParameterField
        Power = 1
        N
        Slope
        Intercept
        CV
        SD
        MinX
        MaxX
        Xm
        Alpha = 11
        PowerTrialB
        PowerTrialA
    End Enum
End Module
