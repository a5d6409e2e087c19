''' <summary>
''' Builds a power report from nine value lists (delta, sigma, alpha, power, rho, C, K, M1 and M2);
''' every combination of list entries becomes one numbered run, and each run either computes power
''' or searches for the C, K, M1 or delta that reaches the entered power. For each run,
''' LoadTrialValues copies that run's column of the results matrix into trial and resets the search
''' state, then ComputePower is called once, or once per probe, with
''' PowerSearchStep.UpdateBoundsAndLog narrowing the bracket between probes. The results and indices
''' matrices are keyed by result column and run number, and they feed the table rows, the narrative
''' statements and the chart data. After the runs, the report gets its definitions, the statement
''' section, references and up to three chart passes, all configured through the same mix structure.
''' Runtime errors leave through L1, and parse or run-cap failures leave through L2.
''' </summary>
Module PowerSheetReport

    ''' <summary>
    ''' Reads the panel settings and parses each value list. It then runs every combination (at most
    ''' 5000) and solves for the selected parameter in each run. Finally it writes the table, the
    ''' narrative statements and the charts.
    ''' </summary>
    Public Sub BuildPowerReport(ByRef procNum As Integer, ByRef items As PanelObjects.PanelObjType(), ByRef frm As Pass2023.PanelFrm)

        Const procCode As Integer = 484
        Dim alphaValues() As Double
        Dim chartTitles As PanelObjects.PassChartTitlesType
        Dim cValues() As Double, deltaValues() As Double
        Dim stopFlag As Integer
        Dim errorMessage As String
        Dim report As PanelObjects.HeType
        Dim iterations As Integer
        Dim kValues() As Double, m1Values() As Double, m2Values() As Double
        Dim iterationLimit As Double
        ' trial holds one run's inputs and outputs. It is reloaded by LoadTrialValues at the start
        ' of each run and then updated in place by every ComputePower call.
        Dim trial As WinRatioTypes.Mix3MeanLevel1Type
        ' These two values are reset to the marker by LoadTrialValues for each run and are then
        ' handed to every UpdateBoundsAndLog call in that run's search.
        Dim savedLower As Double, savedUpper As Double
        Dim powerValues() As Double, rhoValues() As Double
        Dim sectionCount As Integer
        Dim sigmaValues() As Double
        Dim statements() As String
        ' mix carries the panel settings, the per-run search state (Active, PowerTrial, BetaTrial)
        ' and the plot settings in mix.P for the whole report.
        Dim mix As WinRatioTypes.MixM2Type
        Dim m2Extra As Double
        Dim converged As Integer
        Dim tableCount As Integer
        Dim gap As Double
        Dim decimals() As Integer
        Dim row As Integer, col As Integer
        Dim runIndex As Integer, direction As Integer
        Dim lowBound As Double, highBound As Double
        Dim mSpec As String, m2Spec As String, specText As String
        Dim lineCount As Integer
        Dim counts() As Integer
        Dim totalRuns As Double
        Dim currentValue As Double
        Dim labels() As String
        Dim axisMap() As Integer
        Dim lines() As String
        Dim rulers() As PanelObjects.RulerType
        Dim sections(1) As PanelObjects.SectionListType
        Dim headerDone As Integer
        Dim titleParts(1) As String
        Dim powerText As String
        Dim idx As Integer
        Dim iDelta As Integer, iSigma As Integer, iAlpha As Integer, iPower As Integer, iC As Integer
        Dim iK As Integer, iM1 As Integer, iM2 As Integer, iRho As Integer
        ' With nine parameters, counts is sized 9 + 9 = 18. Its indices 1 to 18 then match the
        ' result-column numbering used by results, indices, decimals and labels.
        mix.P.NumParameters = 9
        ReDim counts(mix.P.NumParameters + 9)
        ' decimals, labels and axisMap all get upper bound 18, so that each can be indexed by the
        ' same result-column number as counts.
        ReDim decimals(18)
        ReDim labels(18)
        ReDim axisMap(18)
        ' Entries 1 to 9 map a panel choice straight to the result column of the same number.
        ' Entries 0 and 10 to 18 keep the default 0.
        axisMap(1) = 1
        axisMap(2) = 2
        axisMap(3) = 3
        axisMap(4) = 4
        axisMap(5) = 5
        axisMap(6) = 6
        axisMap(7) = 7
        axisMap(8) = 8
        axisMap(9) = 9
        ' The progress counter is cleared before any run is posted to the notes box.
        Globals.ProgressCount = 0
        ' The wait cursor is set here, and each exit label (L0, L1, L2) sets Cursors.Default
        ' again.
        Cursor.Current = Cursors.WaitCursor
        Globals.ProgressCount = 0
        With frm
            RtfFormatting.AppendText(.RichTextBox_Notes, Globals.InfoMessages(53))
        End With
        ' From here on, a runtime error jumps to L1. This includes a failed CInt on a non-numeric
        ' statement count. Parse failures do not raise errors; they set errorMessage and go to L2
        ' explicitly.
        On Error GoTo L1
        ' notes(1) becomes the page title and notes(6) is posted to the notes box after the
        ' charts. The whole array is later passed to ReadSectionLists.
        Dim notes(6) As String
        notes(1) = StringTable.GetResourceString(2178277)
        notes(4) = StringTable.GetResourceString(87639)
        notes(6) = StringTable.GetResourceString(245105)
        mix.CC = 0
        mix.CC1 = 0
        ' iterationLimit is passed to ClampSampleSize here. Each search then compares its probe
        ' count with it, and reaching it turns the solved value into the -1.7E+308 marker.
        FormLauncher.ClampSampleSize(iterationLimit)
        ' The SolveFor codes equal the result column that holds the solved value: 1 delta, 4
        ' power, 5 C, 6 K, 7 M1. The search cases and the chart Y axis (mix.SolveFor) rely on this
        ' match. Only the delta search reads mix.Search.
        Select Case items(1).Values2(0)
            Case Is = 0
                mix.SolveFor = 1
                ' Item 119 picks the side of the delta bracket: 0 searches the negative side, and
                ' any other value searches the positive side.
                mix.Search = items(119).Values2(0)
            Case Is = 1
                mix.SolveFor = 4
            Case Is = 2
                mix.SolveFor = 5
            Case Is = 3
                mix.SolveFor = 6
            Case Is = 4
                mix.SolveFor = 7
        End Select
        ' Items 23 and 24 are read again after the runs, through axisMap, as the scatter chart's X
        ' axis and legend.
        mix.HortAxis = items(23).Values2(0)
        mix.Grouping = items(24).Values2(0)
        ' Abs lets a flag stored as a negative number pass the later tests, which compare
        ' ShowReports, ShowPlots and the other plot flags with 1.
        mix.ShowReports = Math.Abs(items(11).Values2(0))
        mix.ShowDefs = Math.Abs(items(47).Values2(0))
        mix.ShowRef = Math.Abs(items(179).Values2(0))
        ' When the entry equals this resource text, the statement count becomes 5000. That equals
        ' the run cap and is trimmed to totalRuns below.
        If items(112).Values2(0) = StringTable.GetResourceString(246387) Then
            mix.Statement = 5000
        Else
            ' Abs turns a negative count into a positive one. A non-numeric entry makes CInt raise
            ' an error, which is handled at L1.
            mix.Statement = Math.Abs(CInt(items(112).Values2(0)))
        End If
        ' Turning narratives off overrides any count. With 0, statements is never allocated and
        ' the runIndex <= Statement test is always false.
        If Math.Abs(items(28).Values2(0)) = 0 Then mix.Statement = 0
        ' Any of these three flags set to 1 enables the chart block after the runs.
        mix.P.ShowPlots = Math.Abs(items(12).Values2(0))
        mix.P.Show3VarPlots = Math.Abs(items(50).Values2(0))
        mix.P.Show4VarPlots = Math.Abs(items(51).Values2(0))
        mix.ComputeAllTests = 0
        ' The Decimal settings give the precision of the table cells and statement values. The
        ' DecimalPlt settings below give the chart precision by parameter.
        mix.DecimalPower = items(20).Values2(0)
        mix.DecimalAlpha = items(22).Values2(0)
        mix.DecimalCOV = items(46).Values2(0)
        mix.DecimalDelta = items(40).Values2(0)
        mix.DecimalSigma = items(41).Values2(0)
        mix.DecimalRho = items(42).Values2(0)
        mix.DecimalC = items(90).Values2(0)
        mix.DecimalK = items(92).Values2(0)
        mix.DecimalM = items(93).Values2(0)
        mix.P.DecimalPltPower = items(21).Values2(0)
        mix.P.DecimalPltAlpha = items(39).Values2(0)
        mix.P.DecimalPltC = items(91).Values2(0)
        mix.P.DecimalPltDelta = items(44).Values2(0)
        mix.P.DecimalPltSigma = items(45).Values2(0)
        mix.P.DecimalPltRho = items(48).Values2(0)
        mix.P.DecimalPltK = items(95).Values2(0)
        mix.P.DecimalPltM = items(96).Values2(0)
        ' The trimmed subtitle becomes the page title's Line1a when the table header is written,
        ' and it is also passed to WriteRulerSection.
        Dim subtitle As String = Trim(items(13).Values2(0))
        PlotHelpers.SetChartDisplayFlags(2, mix.C, mix.P, items)
        tableCount = 2
        ReDim rulers(2)
        ' rulers(1) gets four tab stops at 0.5, 2.5, 4.5 and 6.0. It is passed to
        ' WriteRulerSection for the statement section and to LayoutRulers for the chart layout.
        ArgumentBridge.SetRulerTabs(rulers(1), 4, 0.5, 2.5, 4.5, 6.0R, 0.0R, 0.0R, 0.0R, 0, 0, 0, 0, 0, 0, 0)
        ' labels is filled by result column from panel items. Columns 10 and 12 to 18 stay empty,
        ' and column 11 holds the label for N.
        labels(1) = items(150).Values2(0)
        labels(2) = items(151).Values2(0)
        labels(4) = items(162).Values2(0)
        labels(3) = items(161).Values2(0)
        labels(5) = items(156).Values2(0)
        labels(6) = items(155).Values2(0)
        labels(7) = items(158).Values2(0)
        labels(8) = items(157).Values2(0)
        labels(9) = items(164).Values2(0)
        labels(11) = items(142).Values2(0)
        chartTitles.KStr = labels(7)
        chartTitles.KFlag = 8
        chartTitles.Kjt = 8
        chartTitles.KFmt = 1
        ' decimals and labels are indexed by result column. Columns 7 and 8 share the M precision,
        ' and column 11 (N) always shows whole numbers.
        decimals(1) = mix.P.DecimalPltDelta
        decimals(2) = mix.P.DecimalPltSigma
        decimals(4) = mix.P.DecimalPltPower
        decimals(3) = mix.P.DecimalPltAlpha
        decimals(11) = 0
        decimals(5) = mix.P.DecimalPltC
        decimals(6) = mix.P.DecimalPltK
        decimals(7) = mix.P.DecimalPltM
        decimals(8) = mix.P.DecimalPltM
        decimals(9) = mix.P.DecimalPltRho

        ' PowerId 4 matches the result column that holds power.
        mix.P.PowerId = 4
        ' The document and its page title are reset before the title is set, so nothing from an
        ' earlier report remains.
        ArgumentBridge.ResetDocument(report)
        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0
        ArgumentBridge.ResetPageTitle(report.PageTitle)
        report.PageTitle.Title = notes(1)
        ReDim titleParts(1)
        ' Each list goes through the same steps: the panel text is trimmed and upper-cased, and
        ' ParseSequence returns the list length and fills the value array. The length is stored in
        ' counts under the list's result column.
        specText = UCase(Trim(items(118).Values2(0)))
        ' Accepted ranges: delta within ±1E100, sigma at least 1E-15, alpha and power between
        ' 1E-15 and just under 1, rho between 0 and just under 1, and K and C at least 2. Any
        ' parse error jumps to L2.
        counts(1) = FormLauncher.ParseSequence(specText, 1.0E+100, -1.0E+100, deltaValues, 1,
                                               mix.SolveFor, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo L2
        specText = UCase(Trim(items(2).Values2(0)))
        ' Sigma has a lower limit of 1E-15, so the delta bracket built from 100·sigma has a
        ' nonzero width and the effect size never divides by zero.
        counts(2) = FormLauncher.ParseSequence(specText, 1.0E+100, 1.0E-15, sigmaValues, 2, mix.SolveFor, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo L2
        specText = UCase(Trim(items(8).Values2(0)))
        counts(3) = FormLauncher.ParseSequence(specText, 0.9999999999999999, 1.0E-15, alphaValues, 3, mix.SolveFor, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo L2
        specText = UCase(Trim(items(9).Values2(0)))
        counts(4) = FormLauncher.ParseSequence(specText, 0.9999999999999999, 1.0E-15, powerValues, 4, mix.SolveFor, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo L2
        specText = UCase(Trim(items(6).Values2(0)))
        ' Rho is parsed before K and C, but its count still goes to counts(9), its result column,
        ' so the parse order does not affect the run layout.
        counts(9) = FormLauncher.ParseSequence(specText, 0.9999999999999999, 0.0R, rhoValues, 9, mix.SolveFor, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo L2
        specText = UCase(Trim(items(4).Values2(0)))
        ' K goes to counts(6) and C, parsed next, to counts(5). Both have 2 as their lower limit.
        counts(6) = FormLauncher.ParseSequence(specText, 1.0E+100, 2.0R, kValues, 6, mix.SolveFor, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo L2
        specText = UCase(Trim(items(3).Values2(0)))
        counts(5) = FormLauncher.ParseSequence(specText, 1.0E+100, 2.0R, cValues, 5, mix.SolveFor, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo L2
        mSpec = UCase(Trim(items(117).Values2(0)))
        m2Spec = UCase(Trim(items(163).Values2(0)))
        ' M1 and M2 are parsed in one call. It fills counts(7), counts(8), m1Values and m2Values
        ' from the two specs, using the solve mode and column 7.
        PowerCalculator24.SetLinearTestWeights(0, StringTable.GetResourceString(178762), mSpec, m2Spec,
                                               mix.SolveFor, 7, counts(7), counts(8), m1Values, m2Values, errorMessage)
        If errorMessage > "" Then GoTo L2
        ' Column 13 mirrors column 8 (M2), so the plot code also gets a count and an index for it.
        counts(13) = counts(8)
        ' The product starts at 1. A list that parses to zero entries makes totalRuns 0, so no run
        ' executes and the statements array is trimmed to 0.
        totalRuns = 1.0R
        ' The run count is the product of the nine list lengths. For example, 3 deltas × 2 sigmas
        ' × 4 C values, with every other list single, gives 24 runs. More than 5000 runs stops
        ' here, before the result arrays are sized.
        For idx = 1 To 9
            totalRuns = totalRuns * counts(idx)
        Next
        ' totalRuns is a Double, so the product of nine list lengths cannot overflow before this
        ' cap test.
        If totalRuns > 5000.0R Then
            ' errorMessage is filled with the run-cap message so that L2 shows it.
            errorMessage = Globals.InfoMessages(600)
            GoTo L2
        End If
        ' Rows are result columns: 1 delta, 2 sigma, 3 alpha, 4 power, 5 C, 6 K, 7 M1, 8 M2, 9
        ' rho, 11 N, 12 beta, 13 M2 as used. Columns are runs, counted from 1. indices holds each
        ' run's position in every value list, which the charts use for grouping.
        Dim results(18, CInt(totalRuns)) As Double
        Dim indices(18, CInt(totalRuns)) As Integer
        ' Any nonzero Statement counts as true. If it exceeds the run count it is reduced, so 5000
        ' requested with 24 runs allocates entries 0 to 24, and entry 0 stays unused.
        If mix.Statement Then
            If mix.Statement > totalRuns Then mix.Statement = CInt(totalRuns)
            ReDim statements(mix.Statement)
        End If
        ' runIndex starts at 0 and is incremented before use, so runs occupy columns 1 to
        ' totalRuns. headerDone stays 0 until the first table row writes the header.
        runIndex = 0
        headerDone = 0
        ' The nesting order fixes the run numbering: rho changes fastest and delta slowest. Table
        ' rows and statements follow this order.
        For iDelta = 1 To counts(1)
            For iSigma = 1 To counts(2)
                For iAlpha = 1 To counts(3)
                    For iPower = 1 To counts(4)
                        For iC = 1 To counts(5)
                            For iK = 1 To counts(6)
                                For iM1 = 1 To counts(7)
                                    For iM2 = 1 To counts(8)
                                        For iRho = 1 To counts(9)
                                            runIndex += 1
                                            With frm
                                                ' One progress line per run is posted, giving the
                                                ' run number and the total.
                                                RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(1225448) & CStr(runIndex) & StringTable.GetResourceString(152935) & CStr(totalRuns) & StringTable.GetResourceString(85143))
                                            End With
                                            ' Positions are 1-based, matching the value arrays.
                                            ' Column 13 repeats the M2 position to match the M2
                                            ' copy in results column 13.
                                            indices(1, runIndex) = iDelta
                                            indices(2, runIndex) = iSigma
                                            indices(3, runIndex) = iAlpha
                                            indices(4, runIndex) = iPower
                                            indices(5, runIndex) = iC
                                            indices(6, runIndex) = iK
                                            indices(7, runIndex) = iM1
                                            indices(8, runIndex) = iM2
                                            indices(13, runIndex) = iM2
                                            indices(9, runIndex) = iRho
                                            ' Every column is first filled with the entered
                                            ' values. The Select below then overwrites only the
                                            ' solved column, plus power (4), N (11) and, for an M1
                                            ' search, the M2 copy (13).
                                            results(1, runIndex) = deltaValues(iDelta)
                                            results(2, runIndex) = sigmaValues(iSigma)
                                            results(3, runIndex) = alphaValues(iAlpha)
                                            results(4, runIndex) = powerValues(iPower)
                                            results(5, runIndex) = cValues(iC)
                                            results(6, runIndex) = kValues(iK)
                                            results(7, runIndex) = m1Values(iM1)
                                            results(8, runIndex) = m2Values(iM2)
                                            results(13, runIndex) = m2Values(iM2)
                                            results(9, runIndex) = rhoValues(iRho)
                                            ' Each case overwrites its own column with the solved
                                            ' value. It writes -1.7E+308 instead when the search
                                            ' fails or reaches the iteration limit.
                                            Select Case mix.SolveFor
                                                ' Power mode has no search: one ComputePower call
                                                ' with the entered values gives the result. Column
                                                ' 4, which held the entered power, is replaced by
                                                ' the computed power.
                                                Case 4
                                                    LoadTrialValues(stopFlag, iterations, runIndex, savedLower, savedUpper, trial, results, mix)
                                                    ComputePower(trial, frm)
                                                    currentValue = trial.PowerTrial
                                                    results(4, runIndex) = trial.PowerTrial
                                                    ' N from this single call is stored in column 11,
                                                    ' and beta and power are copied to mix for the
                                                    ' statement and later reads.
                                                    results(11, runIndex) = trial.N
                                                    mix.BetaTrial = trial.BetaTrial
                                                    mix.PowerTrial = trial.PowerTrial
                                                Case 5
                                                    direction = 2
                                                    ' This placeholder gives LoadTrialValues a value for
                                                    ' C. The search overwrites it before the first power
                                                    ' call.
                                                    results(5, runIndex) = 10.0R
                                                    LoadTrialValues(stopFlag, iterations, runIndex, savedLower, savedUpper, trial, results, mix)
                                                    ' LoadTrialValues has just set Active to 1 for this
                                                    ' run.
                                                    If mix.Active Then
                                                        lowBound = 1.0R
                                                        ' The search range for C runs from 1 to the global
                                                        ' MaxIterations2.
                                                        highBound = Globals.MaxIterations2
                                                        ' This is an integer search over [1,
                                                        ' MaxIterations2]. Wide brackets are probed near the
                                                        ' low end instead of being halved. A gap of 20000
                                                        ' probes low+10, a gap of 2000 probes low+20 and a
                                                        ' gap of 500 probes low+50. At a gap of 110 or less
                                                        ' it bisects. Fix truncates toward the lower bound.
                                                        Do
                                                            iterations += 1
                                                            gap = highBound - lowBound
                                                            ' Once the bracket is 1 wide it collapses to the
                                                            ' upper bound. The last probe is then evaluated at
                                                            ' highBound, and the loop ends unless the bound
                                                            ' update moves the bounds apart again.
                                                            If gap <= 1.0R Then
                                                                lowBound = highBound
                                                                gap = 0.0R
                                                            End If
                                                            If gap > 9000.0R Then
                                                                results(5, runIndex) = Fix(lowBound + gap * 0.0005)
                                                            ElseIf gap > 1010.0R Then
                                                                results(5, runIndex) = Fix(lowBound + gap * 0.01)
                                                            ElseIf gap > 110.0R Then
                                                                results(5, runIndex) = Fix(lowBound + gap * 0.1)
                                                            Else
                                                                ' With lowBound 1 and highBound 100, for example,
                                                                ' the first bisection probe is Fix(50.5) = 50.
                                                                results(5, runIndex) = Fix((lowBound + highBound) / 2.0R)
                                                            End If
                                                            ' currentValue is the probe that UpdateBoundsAndLog
                                                            ' receives, so that a bound can be moved to it.
                                                            currentValue = results(5, runIndex)
                                                            trial.C = results(5, runIndex)
                                                            ComputePower(trial, frm)
                                                            ' N is overwritten on every probe, so column 11 ends
                                                            ' with the N of the last probe.
                                                            results(11, runIndex) = trial.N
                                                            ' Apart from the collapse above, only this call can
                                                            ' change the bounds or set stopFlag, and the loop
                                                            ' ends only when one of those happens.
                                                            PowerSearchStep.UpdateBoundsAndLog(trial.Power, trial.PowerTrial, direction, highBound, lowBound, currentValue, stopFlag, savedUpper, savedLower, iterations, iterationLimit, frm)
                                                        Loop Until (lowBound = highBound) Or stopFlag
                                                        mix.BetaTrial = trial.BetaTrial
                                                        mix.PowerTrial = trial.PowerTrial
                                                        ' Column 4 now holds the power reached at the last
                                                        ' probe, not the entered target, and the table's
                                                        ' power cell reads from it.
                                                        results(4, runIndex) = trial.PowerTrial
                                                        ' converged starts at 1 and drops to 0 only when the
                                                        ' closed bracket still falls short of the target.
                                                        converged = 1
                                                        ' The bracket has closed but the power is still
                                                        ' below the target, so even highBound fell short.
                                                        ' The value is then reported as not found, using the
                                                        ' -1.7E+308 marker.
                                                        If lowBound = highBound Then If mix.PowerTrial < trial.Power Then converged = 0
                                                        ' Both results and trial get the marker, because the
                                                        ' table cells for C, K, M1 and delta are formatted
                                                        ' from trial, not from results.
                                                        If iterations >= iterationLimit Or converged = 0 Then
                                                            results(5, runIndex) = -1.7E+308
                                                            trial.C = -1.7E+308
                                                        End If
                                                    Else
                                                        ' When the search does not run, beta is taken from
                                                        ' the entered target power instead of a computed
                                                        ' one.
                                                        results(5, runIndex) = -1.7E+308
                                                        trial.C = -1.7E+308
                                                        mix.BetaTrial = trial.Beta
                                                    End If
                                                Case 6
                                                    ' K is searched exactly like C above, with the same
                                                    ' integer bracket, probe spacing and stop rules.
                                                    direction = 2
                                                    ' This placeholder for K is replaced by the search
                                                    ' before power is computed.
                                                    results(6, runIndex) = 10.0R
                                                    LoadTrialValues(stopFlag, iterations, runIndex, savedLower, savedUpper, trial, results, mix)
                                                    If mix.Active Then
                                                        lowBound = 1.0R
                                                        highBound = Globals.MaxIterations2
                                                        Do
                                                            ' Each probe counts toward iterationLimit. The limit
                                                            ' test after the loop uses this count.
                                                            iterations += 1
                                                            gap = highBound - lowBound
                                                            If gap <= 1.0R Then
                                                                lowBound = highBound
                                                                gap = 0.0R
                                                            End If
                                                            If gap > 9000.0R Then
                                                                results(6, runIndex) = Fix(lowBound + gap * 0.0005)
                                                            ElseIf gap > 1010.0R Then
                                                                results(6, runIndex) = Fix(lowBound + gap * 0.01)
                                                            ElseIf gap > 110.0R Then
                                                                results(6, runIndex) = Fix(lowBound + gap * 0.1)
                                                            Else
                                                                results(6, runIndex) = Fix((lowBound + highBound) / 2.0R)
                                                            End If
                                                            currentValue = results(6, runIndex)
                                                            trial.K = results(6, runIndex)
                                                            ' Column 11 takes N from this probe's own K.
                                                            ' ComputePower recomputes the same value unless m2
                                                            ' is zero.
                                                            trial.N = Math.Ceiling((trial.M1 + trial.MM2) * trial.C * trial.K)
                                                            results(11, runIndex) = trial.N
                                                            ComputePower(trial, frm)
                                                            PowerSearchStep.UpdateBoundsAndLog(trial.Power, trial.PowerTrial, direction, highBound, lowBound, currentValue, stopFlag, savedUpper, savedLower, iterations, iterationLimit, frm)
                                                        Loop Until (lowBound = highBound) Or stopFlag
                                                        ' As in the C search, column 4 receives the power of
                                                        ' the final K probe.
                                                        mix.BetaTrial = trial.BetaTrial
                                                        mix.PowerTrial = trial.PowerTrial
                                                        results(4, runIndex) = trial.PowerTrial
                                                        converged = 1
                                                        If lowBound = highBound Then If mix.PowerTrial < trial.Power Then converged = 0
                                                        ' A K search that hits the limit or stays short of
                                                        ' the target is written as the marker in both
                                                        ' places.
                                                        If iterations >= iterationLimit Or converged = 0 Then
                                                            results(6, runIndex) = -1.7E+308
                                                            trial.K = -1.7E+308
                                                        End If
                                                    Else
                                                        results(6, runIndex) = -1.7E+308
                                                        trial.K = -1.7E+308
                                                        mix.BetaTrial = trial.Beta
                                                    End If
                                                Case 7
                                                    ' M1 is searched with the same integer bracket and
                                                    ' probe spacing as C and K.
                                                    direction = 2
                                                    ' This placeholder for M1 is replaced by the search
                                                    ' before power is computed.
                                                    results(7, runIndex) = 10.0R
                                                    LoadTrialValues(stopFlag, iterations, runIndex, savedLower, savedUpper, trial, results, mix)
                                                    If mix.Active Then
                                                        lowBound = 1.0R
                                                        highBound = Globals.MaxIterations2
                                                        Do
                                                            iterations += 1
                                                            gap = highBound - lowBound
                                                            If gap <= 1.0R Then
                                                                lowBound = highBound
                                                                gap = 0.0R
                                                            End If
                                                            If gap > 9000.0R Then
                                                                results(7, runIndex) = Fix(lowBound + gap * 0.0005)
                                                            ElseIf gap > 1010.0R Then
                                                                results(7, runIndex) = Fix(lowBound + gap * 0.01)
                                                            ElseIf gap > 110.0R Then
                                                                results(7, runIndex) = Fix(lowBound + gap * 0.1)
                                                            Else
                                                                results(7, runIndex) = Fix((lowBound + highBound) / 2.0R)
                                                            End If
                                                            currentValue = results(7, runIndex)
                                                            trial.M1 = results(7, runIndex)
                                                            ' M1 changes on every probe, so a relative M2 has to
                                                            ' be resolved again before the power call. Column 13
                                                            ' records the M2 that was actually used.
                                                            ConversionMath.ComputeMM2(trial.M1, trial.M2, trial.MM2, m2Extra)
                                                            results(13, runIndex) = trial.M2
                                                            ' This is the same product as in ComputePower, (M1 +
                                                            ' effective M2) · K · C, stored before the call so
                                                            ' that column 11 is set even when ComputePower
                                                            ' returns early.
                                                            trial.N = Math.Ceiling((trial.M1 + trial.MM2) * trial.K * trial.C)
                                                            results(11, runIndex) = trial.N
                                                            ComputePower(trial, frm)
                                                            PowerSearchStep.UpdateBoundsAndLog(trial.Power, trial.PowerTrial, direction, highBound, lowBound, currentValue, stopFlag, savedUpper, savedLower, iterations,
                                                                                               iterationLimit, frm)
                                                        Loop Until (lowBound = highBound) Or stopFlag
                                                        ' After the loop, mix and column 4 take the power of
                                                        ' the last M1 probe.
                                                        mix.BetaTrial = trial.BetaTrial
                                                        mix.PowerTrial = trial.PowerTrial
                                                        results(4, runIndex) = trial.PowerTrial
                                                        converged = 1
                                                        If lowBound = highBound Then If mix.PowerTrial < trial.Power Then converged = 0
                                                        ' The marker replaces M1 when the limit is reached
                                                        ' or the target is not met.
                                                        If iterations >= iterationLimit Or converged = 0 Then
                                                            results(7, runIndex) = -1.7E+308
                                                            trial.M1 = -1.7E+308
                                                        End If
                                                    Else
                                                        results(7, runIndex) = -1.7E+308
                                                        trial.M1 = -1.7E+308
                                                        mix.BetaTrial = trial.Beta
                                                    End If
                                                Case 1
                                                    ' direction is set here as a default, but the loop
                                                    ' below sets it again on every probe according to
                                                    ' AltHypo and the search side.
                                                    direction = 2
                                                    LoadTrialValues(stopFlag, iterations, runIndex, savedLower, savedUpper, trial, results, mix)
                                                    If mix.Active Then
                                                        ' The bracket is [−100σ, 0] or [0, 100σ], depending
                                                        ' on the search side. Power depends only on |delta|,
                                                        ' so on the negative side power rises as delta
                                                        ' falls. Bisection stops once the width is at most
                                                        ' 1E-10, which pins delta to highBound.
                                                        If mix.Search = 0 Then
                                                            ' With sigma 2, for example, the bracket is [−200,
                                                            ' 0]. If each step keeps half the bracket, the width
                                                            ' falls below 1E-10 after about 41 probes, since 200
                                                            ' / 2^41 ≈ 9.1E-11.
                                                            lowBound = -100.0R * results(2, runIndex)
                                                            highBound = 0.0R
                                                        Else
                                                            highBound = 100.0R * results(2, runIndex)
                                                            lowBound = 0.0R
                                                        End If
                                                        Do
                                                            iterations += 1
                                                            ' Each probe is the midpoint of the current bracket,
                                                            ' so the first probe in the [−200, 0] example is
                                                            ' −100.
                                                            trial.Delta = (lowBound + highBound) / 2.0R
                                                            If Math.Abs(highBound - lowBound) <= 1.0E-10 Then
                                                                lowBound = highBound
                                                                trial.Delta = highBound
                                                            End If
                                                            ' The probe is written to column 1, so a later
                                                            ' ComputePower or report read sees the delta that
                                                            ' was last tried.
                                                            results(1, runIndex) = trial.Delta
                                                            ' direction tells the bound update which half to
                                                            ' keep. AltHypo 1 and 2 force the direction;
                                                            ' otherwise it follows the side of the bracket.
                                                            Select Case mix.AltHypo
                                                                Case 1
                                                                    direction = 2
                                                                Case 2
                                                                    direction = 1
                                                                Case Else
                                                                    If mix.Search = 0 Then
                                                                        direction = 1
                                                                    Else
                                                                        direction = 2
                                                                    End If
                                                            End Select
                                                            ' currentValue carries the delta probe to the bound
                                                            ' update.
                                                            currentValue = results(1, runIndex)
                                                            ComputePower(trial, frm)
                                                            PowerSearchStep.UpdateBoundsAndLog(trial.Power, trial.PowerTrial, direction, highBound, lowBound, currentValue, stopFlag, savedUpper, savedLower, iterations, iterationLimit, frm)
                                                        Loop Until (lowBound = highBound) Or stopFlag
                                                        ' Unlike the integer searches, the delta search does
                                                        ' not write column 4, so the entered target power
                                                        ' stays in the table's power cell.
                                                        mix.BetaTrial = trial.BetaTrial
                                                        mix.PowerTrial = trial.PowerTrial
                                                        converged = 1
                                                        ' The 0.001 slack is needed because bisection stops
                                                        ' at a width tolerance, not exactly at the target
                                                        ' power.
                                                        If lowBound = highBound Then If mix.PowerTrial + 0.001 < trial.Power Then converged = 0
                                                        ' Reaching the limit or falling short by more than
                                                        ' 0.001 replaces delta with the marker.
                                                        If iterations >= iterationLimit Or converged = 0 Then
                                                            results(1, runIndex) = -1.7E+308
                                                            trial.Delta = -1.7E+308
                                                        End If
                                                    Else
                                                        ' Without an active search, delta is marked as not
                                                        ' found and beta comes from the entered target.
                                                        results(1, runIndex) = -1.7E+308
                                                        trial.Delta = -1.7E+308
                                                        mix.BetaTrial = trial.Beta
                                                    End If
                                            End Select
                                            ' cells holds the display text by table column. Index
                                            ' 10 is skipped and index 11 holds alpha. N is
                                            ' formatted with the C precision.
                                            Dim cells(15) As Object
                                            ' Power comes from column 4, which holds the computed
                                            ' power in the power and integer-search modes and the
                                            ' entered target in delta mode.
                                            cells(1) = ValueFormatter.FormatValue(results(4, runIndex), mix.DecimalPower)
                                            cells(2) = ValueFormatter.FormatValue(trial.N, mix.DecimalC)
                                            ' C, K, M1, effective M2, delta and sigma are read
                                            ' from trial, so the solved value, or the marker,
                                            ' appears in the row.
                                            cells(3) = ValueFormatter.FormatValue(trial.C, mix.DecimalC)
                                            cells(4) = ValueFormatter.FormatValue(trial.K, mix.DecimalK)
                                            cells(5) = ValueFormatter.FormatValue(trial.M1, mix.DecimalM)
                                            cells(6) = ValueFormatter.FormatValue(trial.MM2, mix.DecimalM)
                                            cells(7) = ValueFormatter.FormatValue(trial.Delta, mix.DecimalDelta)
                                            cells(8) = ValueFormatter.FormatValue(trial.Sigma, mix.DecimalSigma)
                                            ' Rho and alpha are read from results, because no
                                            ' search changes them.
                                            cells(9) = ValueFormatter.FormatValue(results(9, runIndex), mix.DecimalRho)
                                            cells(11) = ValueFormatter.FormatValue(results(3, runIndex), mix.DecimalAlpha)
                                            ' Table rows are written only when ShowReports is
                                            ' exactly 1. headerDone then stays 0 when reports are
                                            ' off.
                                            If mix.ShowReports = 1 Then
                                                ' The header and the highlight on the solved column
                                                ' are written only once, on the first run.
                                                If headerDone = 0 Then
                                                    report.PageTitle.Line1a = subtitle
                                                    ArgumentBridge.SetReportTitle(StringTable.GetResourceString(2258544), StringTable.GetResourceString(246747), 0, report)
                                                    ArgumentBridge.WritePanelValue(items, report, True, "")
                                                    ' Each of the four header rows is written with one
                                                    ' InvokeLateCall, which passes resource texts each
                                                    ' followed by 0 and ends with report.
                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(281104), 0, StringTable.GetResourceString(281104), 0, StringTable.GetResourceString(1563842), 0, StringTable.GetResourceString(1563842), 0, StringTable.GetResourceString(268918), 0, StringTable.GetResourceString(1325818), 0, StringTable.GetResourceString(307326), 0, report)
                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(281104), 0, StringTable.GetResourceString(281104), 0, StringTable.GetResourceString(2258661), 0, StringTable.GetResourceString(2258676), 0, StringTable.GetResourceString(2258691), 0, StringTable.GetResourceString(2258691), 0, StringTable.GetResourceString(2267145), 0, StringTable.GetResourceString(1270748), 0, StringTable.GetResourceString(2258691), 0, report)
                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(281104), 0, StringTable.GetResourceString(103608), 0, StringTable.GetResourceString(2258706), 0, StringTable.GetResourceString(2258706), 0, StringTable.GetResourceString(2258706), 0, StringTable.GetResourceString(2258706), 0, StringTable.GetResourceString(1003159), 0, StringTable.GetResourceString(1270741), 0, StringTable.GetResourceString(2258721), 0, report)
                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(2048780), 0, StringTable.GetResourceString(2258736), 0, StringTable.GetResourceString(2265336), 0, StringTable.GetResourceString(2267160), 0, StringTable.GetResourceString(2267175), 0, StringTable.GetResourceString(2267190), 0, StringTable.GetResourceString(1918898), 0,
                                                                      StringTable.GetResourceString(2267205), 0, StringTable.GetResourceString(247586), 0, report)
                                                    Select Case mix.SolveFor
                                                        Case 4
                                                            ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), report)
                                                        Case 7
                                                            ArgumentBridge.HighlightColumn(StringTable.GetResourceString(322201), report)
                                                            ' When the M2 entry, trimmed and upper-cased, equals
                                                            ' the text of the M1 column highlight, the M2 column
                                                            ' is highlighted as well.
                                                            If UCase(Trim(m2Spec)) = StringTable.GetResourceString(322201) Then ArgumentBridge.HighlightColumn(StringTable.GetResourceString(322697), report)
                                                        Case 6
                                                            ArgumentBridge.HighlightColumn(StringTable.GetResourceString(276833), report)
                                                        Case 5
                                                            ArgumentBridge.HighlightColumn(StringTable.GetResourceString(3465), report)
                                                        Case 1
                                                            ArgumentBridge.HighlightColumn(StringTable.GetResourceString(1048295), report)
                                                    End Select
                                                    headerDone = 1
                                                End If
                                                ' One row per run is written, with ten cells in
                                                ' table order. Index 10 of cells is skipped, and the
                                                ' alpha cell comes last.
                                                ArgumentBridge.InvokeLateBound(cells(1), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, cells(7), 0, cells(8), 0, cells(9), 0, cells(11), 0, report, "", 0)
                                            End If
                                            ' Narratives are built only for the first
                                            ' mix.Statement runs.
                                            If runIndex <= mix.Statement Then
                                                ' versionText joins the report prefix, a resource
                                                ' text and the license suffix, and it is the first
                                                ' value filled into the statement.
                                                Dim versionText As String = Globals.ReportPrefix & StringTable.GetResourceString(247597) & Globals.LicenseStatus.ReportSuffix
                                                ' Each statement starts with six fixed fragments.
                                                ' The solve mode then adds its own fragments, plus
                                                ' one more when ShowDetails is 0.
                                                statements(runIndex) = StringTable.GetResourceString(2267220)
                                                statements(runIndex) &= StringTable.GetResourceString(2267538)
                                                statements(runIndex) &= StringTable.GetResourceString(2267828)
                                                statements(runIndex) &= StringTable.GetResourceString(1901424)
                                                statements(runIndex) &= StringTable.GetResourceString(2268100)
                                                statements(runIndex) &= StringTable.GetResourceString(2268227)
                                                Select Case mix.SolveFor
                                                    Case 4
                                                        statements(runIndex) &= StringTable.GetResourceString(2179638)
                                                        statements(runIndex) &= StringTable.GetResourceString(2268387)
                                                        statements(runIndex) &= StringTable.GetResourceString(2268436)
                                                        statements(runIndex) &= StringTable.GetResourceString(2268527)
                                                        statements(runIndex) &= StringTable.GetResourceString(2268588)
                                                        statements(runIndex) &= StringTable.GetResourceString(1869939)
                                                        If Globals.ShowDetails = 0 Then statements(runIndex) &= StringTable.GetResourceString(1314409)
                                                    Case 7
                                                        statements(runIndex) &= StringTable.GetResourceString(2268804)
                                                        statements(runIndex) &= StringTable.GetResourceString(2268387)
                                                        statements(runIndex) &= StringTable.GetResourceString(2268927)
                                                        statements(runIndex) &= StringTable.GetResourceString(2269026)
                                                        If Globals.ShowDetails = 0 Then statements(runIndex) &= StringTable.GetResourceString(2269312)
                                                    Case 5
                                                        statements(runIndex) &= StringTable.GetResourceString(2268804)
                                                        statements(runIndex) &= StringTable.GetResourceString(2268436)
                                                        statements(runIndex) &= StringTable.GetResourceString(2268527)
                                                        statements(runIndex) &= StringTable.GetResourceString(2269421)
                                                        statements(runIndex) &= StringTable.GetResourceString(2269553)
                                                        If Globals.ShowDetails = 0 Then statements(runIndex) &= StringTable.GetResourceString(2262087)
                                                    Case 6
                                                        statements(runIndex) &= StringTable.GetResourceString(2268804)
                                                        statements(runIndex) &= StringTable.GetResourceString(2268387)
                                                        statements(runIndex) &= StringTable.GetResourceString(2268527)
                                                        statements(runIndex) &= StringTable.GetResourceString(2269421)
                                                        statements(runIndex) &= StringTable.GetResourceString(2269759)
                                                        If Globals.ShowDetails = 0 Then statements(runIndex) &= StringTable.GetResourceString(2262572)
                                                    Case 1
                                                        statements(runIndex) &= StringTable.GetResourceString(2262681)
                                                        statements(runIndex) &= StringTable.GetResourceString(2268387)
                                                        statements(runIndex) &= StringTable.GetResourceString(2268436)
                                                        statements(runIndex) &= StringTable.GetResourceString(2268527)
                                                        statements(runIndex) &= StringTable.GetResourceString(2268588)
                                                        statements(runIndex) &= StringTable.GetResourceString(2181150)
                                                        If Globals.ShowDetails = 0 Then statements(runIndex) &= StringTable.GetResourceString(2270007)
                                                End Select
                                                ' Each call passes the statement, a resource text,
                                                ' one value and the same closing resource, and it
                                                ' stores the returned string. The values follow this
                                                ' order: version, alpha, rho, sigma, delta, N, C, K,
                                                ' M1 and effective M2.
                                                statements(runIndex) = NumberFormatter.AppendText(statements(runIndex), StringTable.GetResourceString(250564), versionText, StringTable.GetResourceString(249219))
                                                statements(runIndex) = NumberFormatter.AppendText(statements(runIndex), StringTable.GetResourceString(250625), cells(11), StringTable.GetResourceString(249219))
                                                statements(runIndex) = NumberFormatter.AppendText(statements(runIndex), StringTable.GetResourceString(2263343), cells(9), StringTable.GetResourceString(249219))
                                                statements(runIndex) = NumberFormatter.AppendText(statements(runIndex), StringTable.GetResourceString(250673), cells(8), StringTable.GetResourceString(249219))
                                                statements(runIndex) = NumberFormatter.AppendText(statements(runIndex), StringTable.GetResourceString(265128), cells(7), StringTable.GetResourceString(249219))
                                                statements(runIndex) = NumberFormatter.AppendText(statements(runIndex), StringTable.GetResourceString(250582), cells(2), StringTable.GetResourceString(249219))
                                                statements(runIndex) = NumberFormatter.AppendText(statements(runIndex), StringTable.GetResourceString(265121), cells(3), StringTable.GetResourceString(249219))
                                                statements(runIndex) = NumberFormatter.AppendText(statements(runIndex), StringTable.GetResourceString(265228), cells(4), StringTable.GetResourceString(249219))
                                                statements(runIndex) = NumberFormatter.AppendText(statements(runIndex), StringTable.GetResourceString(265242), cells(5), StringTable.GetResourceString(249219))
                                                statements(runIndex) = NumberFormatter.AppendText(statements(runIndex), StringTable.GetResourceString(265251), cells(6), StringTable.GetResourceString(249219))
                                                If mix.SolveFor = 4 Then
                                                    ' In power mode the statement receives the formatted
                                                    ' computed power from cells(1).
                                                    statements(runIndex) = NumberFormatter.AppendText(statements(runIndex), StringTable.GetResourceString(250618), cells(1), StringTable.GetResourceString(249219))
                                                Else
                                                    ' Outside power mode, the statement shows the
                                                    ' entered target power, not the achieved one. It is
                                                    ' scaled to a percent with two fewer decimals, so
                                                    ' 0.8 becomes 80. It is blank when the marker is
                                                    ' set.
                                                    If powerValues(iPower) <> -1.7E+308 Then powerText = ValueFormatter.FormatValue(powerValues(iPower) * 100.0R, MathHelper.Max2(mix.DecimalPower - 2, 0)) & StringTable.GetResourceString(53004) Else powerText = ""
                                                    statements(runIndex) = NumberFormatter.AppendText(statements(runIndex), StringTable.GetResourceString(250618), powerText, StringTable.GetResourceString(249219))
                                                End If
                                            End If
                                        Next
                                    Next
                                Next
                            Next
                        Next
                    Next
                Next
            Next
        Next
        ' When this flag is set, only the plot export runs. The table, statements and charts are
        ' skipped, and L0 restores the cursor.
        If Globals.Flags.IsEnabled Then
            ' The export receives procNum and the M1 held in trial after the last run.
            Globals.Flags.ExportPlot(procNum, trial.M1)
            GoTo L0
        End If
        ' Definitions and report settings are applied only when table reports are on.
        If mix.ShowReports = 1 Then
            If mix.ShowDefs Then
                ' lineCount 9 means ten lines, indices 0 to 9, are passed to AddDefinitionLines.
                lineCount = 9
                ReDim lines(lineCount)
                lines(0) = StringTable.GetResourceString(154765)
                lines(1) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value0)
                lines(2) = StringTable.GetResourceString(2263354)
                lines(3) = StringTable.GetResourceString(2263427)
                lines(4) = StringTable.GetResourceString(2266923)
                lines(5) = StringTable.GetResourceString(2270141)
                lines(6) = StringTable.GetResourceString(2181889)
                lines(7) = StringTable.GetResourceString(2264232)
                lines(8) = StringTable.GetResourceString(2270349)
                lines(9) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group1Value10)
                ArgumentBridge.AddDefinitionLines(lineCount, lines, report)
            End If
            ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center,
                                               ArgumentBridge.DecimalFormatKind.Minus1, "", "",
                                               ArgumentBridge.ReportTitleKind.Kind0,
                                               Pass2023.Enums._Precision.Double, 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)
        End If
        ' headerDone tells the section writer whether a table was started.
        DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, statements, mix.Statement, headerDone,
                                        rulers(1), subtitle, report)
        If mix.ShowRef Then
            lineCount = 1
            ReDim lines(lineCount)
            lines(0) = StringTable.GetResourceString(87650)
            lines(1) = StringTable.GetResourceString(1398563)
            DropoutTables.WriteGroupHeader(lineCount, lines, report, False)
        End If
        ' The chart block runs when any one of the three plot flags equals 1. Each chart pass
        ' below still goes through ApplyPlotOption with its own panel option.
        If mix.P.ShowPlots = 1 Or mix.P.Show3VarPlots = 1 Or
           mix.P.Show4VarPlots = 1 Then
            chartTitles.NumTails = 0
            ' The chart titles take the rho precision and the text of item 153.
            chartTitles.Fmt = mix.DecimalRho
            chartTitles.S1 = items(153).Values2(0)
            ' The plot copy has 22 rows. Rows 19 to 22 stay zero.
            Dim plotResults(22, CInt(totalRuns)) As Double
            ' Rows 1 to 18 of every run are copied. Row 0 and run column 0 are never filled, in
            ' results or in the copy.
            For row = 1 To 18
                For col = 1 To CInt(totalRuns)
                    plotResults(row, col) = results(row, col)
                Next
            Next
            mix.P.ProcIDNum = procNum
            mix.P.PowerDisplay = Alignments.PowerDisplayModes.Standard
            ' counts, decimals, labels, indices and plotResults must all line up by result column.
            mix.P.SetPlotData(totalRuns, counts, decimals, indices, plotResults, labels, chartTitles, powerValues, True)
            mix.P.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
            ' The Y axis is the solved column, which works because SolveFor equals that column
            ' number.
            mix.P.iYAxisParm = mix.SolveFor
            ' axisMap maps a panel choice from 1 to 9 directly to a result column. Any other
            ' choice maps to 0.
            mix.P.iXAxisParm = axisMap(items(23).Values2(0))
            mix.P.iLegendParm = axisMap(items(24).Values2(0))
            ' The scatter pass reads its interactivity, timing and chart option from items 25, 70
            ' and 17.
            mix.P.Interactive = items(25).Values2(0)
            mix.P.ShowWhen = items(70).Values2(0)
            ChartBuilder.ApplyPlotOption(items(17).Values2(0), mix.P, frm)
            ' The same mix.P object is reused for the line and bar charts. Each pass must reset
            ' the subtype, axes, interactivity and timing before ApplyPlotOption. The line and bar
            ' charts share the axis selections in items 62 to 64.
            mix.P.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
            mix.P.iYAxisParm = mix.SolveFor
            mix.P.iXAxisParm = axisMap(items(62).Values2(0))
            ' Only the line and bar passes set a Z axis. For the scatter pass, iZAxisParm is not
            ' assigned here.
            mix.P.iZAxisParm = axisMap(items(63).Values2(0))
            mix.P.iLegendParm = axisMap(items(64).Values2(0))
            mix.P.Interactive = items(53).Values2(0)
            mix.P.ShowWhen = items(71).Values2(0)
            ChartBuilder.ApplyPlotOption(items(52).Values2(0), mix.P, frm)
            ' The bar pass reuses the line pass's axes but has its own interactivity, timing and
            ' option in items 55, 72 and 54.
            mix.P.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
            mix.P.iYAxisParm = mix.SolveFor
            mix.P.iXAxisParm = axisMap(items(62).Values2(0))
            mix.P.iZAxisParm = axisMap(items(63).Values2(0))
            mix.P.iLegendParm = axisMap(items(64).Values2(0))
            mix.P.Interactive = items(55).Values2(0)
            mix.P.ShowWhen = items(72).Values2(0)
            ChartBuilder.ApplyPlotOption(items(54).Values2(0), mix.P, frm)
            With frm
                ' notes(6) is posted after all chart passes have been handed to ApplyPlotOption.
                RtfFormatting.AppendText(.RichTextBox_Notes, notes(6))
            End With
            ' An empty line is written before the chart layout only when the table section is
            ' present.
            report.PictureSizeFlag = 1
            report.FirstSectionTitle = 1
            If mix.ShowReports = 1 Then ArgumentBridge.WriteEmptyLine(report)
            ArgumentBridge.LayoutRulers(mix.P, rulers, report, StringTable.GetResourceString(87639))
        End If
        ' Section lists are read into sections and sectionCount, with notes passed along.
        ArgumentBridge.ReadSectionLists(0, sectionCount, sections, notes)
        ' The panel notes chosen by item 94 are shown against the finished report.
        frm.ShowPanelNotes(items(94).Values2(0), report)
' L0 is the shared exit: it re-enables editing and restores the cursor.
L0:
        ' L0 is reached at the normal end, from the plot-export branch and, through Resume, from
        ' L1.
        ArgumentBridge.EnableEditing(True)
        Cursor.Current = Cursors.Default
        Exit Sub
' Any runtime error lands here, shows the load error and resumes at L0.
L1:
        Cursor.Current = Cursors.Default
        SeriesSpecParser.ShowLoadError()
        ' Resume clears the error state before control moves to L0.
        Resume L0
' L2 handles parse errors and the run cap. It shows the message and returns.
L2:
        ' L2 shows errorMessage, which holds either the parser's message or the run-cap message.
        Cursor.Current = Cursors.Default
        MsgBox(errorMessage)
    End Sub

    ''' <summary>
    ''' Two-sided normal-approximation power for the mean difference: power = Φ(|Δ/σ|·√(C·K·m2 /
    ''' ((1−ρ)(1 + m2/m1))) − z(1−α/2)). For example, Δ=0.5, σ=1, ρ=0, C=10, K=2 and M1=M2=5 give
    ''' √(100/2)=7.07 and 0.5·7.07 − 1.96 = 1.58, so power is about 0.943 and N = (5+5)·2·10 = 200.
    ''' Only the tail on the side of the effect is counted.
    ''' </summary>
    Private Sub ComputePower(ByRef trial As WinRatioTypes.Mix3MeanLevel1Type,
                             ByRef form As Pass2023.PanelFrm)
        Dim denominator As Double, effectSize As Double, rhoFactor As Double, ratio As Double
        ' m1 is read once, while m2 may be rewritten below when M2 is given relative to M1.
        Dim m1 As Double = trial.M1
        Dim m2 As Double = trial.M2
        ' A negative M2 is read as a multiple of M1, so M1=20 and M2=−0.5 give an effective m2 of
        ' 10. MM2 keeps this effective size for N and for the report.
        If m2 < 0.0R Then m2 = Math.Abs(trial.M2 * trial.M1)
        trial.MM2 = m2
        ' A zero m2 would make the ratio divide by zero. Power is reported as 0, and N and
        ' BetaTrial are left as they were.
        If m2 = 0.0R Then
            trial.PowerTrial = 0.0R
            Exit Sub
        Else
            ' ratio is m1/m2. With M1 = 5 and M2 = 5, ratio is 1, so the denominator below is
            ' (1−ρ)·2.
            ratio = m1 / m2
            ' With rho 0.5 and equal group sizes, the denominator is 0.5·2 = 1, so a scale of 100
            ' gives a square-root factor of 10.
            rhoFactor = 1.0R - trial.Rho1
            effectSize = Math.Abs(trial.Delta / trial.Sigma)
            ' scale is C·K·m2. With C = 10, K = 2 and m2 = 5, it is 100.
            Dim scale As Double = trial.C * trial.K * m2
            ' This is (1−ρ)(1 + m2/m1), because 1/ratio = m2/m1. Rho is parsed into [0, 1), so for
            ' parsed inputs the value stays positive. The Else branch handles anything else as
            ' zero power.
            denominator = rhoFactor * (1.0R + 1.0R / ratio)
            If denominator > 0.0R Then
                Dim critical As Double, zScore As Double
                ' The code uses half of alpha per tail. Alpha 0.05 gives a probability of 0.975
                ' and a critical value of about 1.96.
                Dim probability As Double = 1.0R - trial.Alpha / 2.0R
                ' The inverse normal gives the two-sided critical value for this alpha.
                critical = DistributionFunctions.InverseNormalNewtonRefined(probability)
                ' Abs inside the square root keeps the argument non-negative, and the critical
                ' value is subtracted from the scaled effect.
                zScore = effectSize * Math.Sqrt(Math.Abs(scale / denominator)) - critical
                ' NormalCdf2 gives the normal probability at zScore, so a zScore of 1.58 gives a
                ' power of about 0.943.
                trial.PowerTrial = DistributionFunctions.NormalCdf2(zScore)
                trial.BetaTrial = 1.0R - trial.PowerTrial
            Else
                ' A non-positive denominator gives power 0 and beta 1 without calling the normal
                ' routines.
                trial.PowerTrial = 0.0R
                trial.BetaTrial = 1.0R
            End If
        End If
        ' Total subjects, rounded up: (M1 + effective M2) · K · C.
        trial.N = Math.Ceiling((trial.M1 + trial.MM2) * trial.K * trial.C)
    End Sub

    ''' <summary>
    ''' Loads one run's entered values into trial and resets the per-run search state. This must run
    ''' before every search, or stopFlag, the iteration count and both saved bounds would carry over
    ''' from the previous run.
    ''' </summary>
    Private Sub LoadTrialValues(ByRef stopFlag As Integer, ByRef iterations As Integer, ByRef runIndex As Integer,
                                ByRef lowerValue As Double, ByRef upperValue As Double,
                                ByRef trial As WinRatioTypes.Mix3MeanLevel1Type,
                                ByRef results(,) As Double, ByRef mix As WinRatioTypes.MixM2Type)
        Dim column As Integer

        column = 0
        stopFlag = 0
        iterations = 0
        ' Alpha and the target power come from columns 3 and 4, which hold the entered values
        ' because no search has written to them yet.
        trial.Alpha = results(3, runIndex)
        trial.Power = results(4, runIndex)
        ' -1.7E+308 is the "no value" marker used throughout. A missing power gives a missing beta
        ' rather than 1 minus the marker. Column 12 keeps beta.
        If trial.Power <> CDbl(-1.7E+308) Then
            trial.Beta = 1.0R - trial.Power
            results(12, runIndex) = trial.Beta
        Else
            trial.Beta = -1.7E+308
            results(12, runIndex) = -1.7E+308
        End If
        ' The remaining inputs are copied from their result columns, including any placeholder of
        ' 10 that a C, K or M1 search wrote just before this call.
        trial.Delta = results(1, runIndex)
        trial.Sigma = results(2, runIndex)
        trial.Rho1 = results(9, runIndex)
        trial.C = results(5, runIndex)
        trial.M1 = results(7, runIndex)
        trial.M2 = results(8, runIndex)
        trial.K = results(6, runIndex)
        Dim m2Extra As Double
        ' MM2 is computed here so that a relative M2 is resolved before the first power call.
        ConversionMath.ComputeMM2(trial.M1, trial.M2, trial.MM2, m2Extra)
        ' Active is set to 1 for every run. PowerTrial is cleared so that a previous run's
        ' achieved power is not reused.
        mix.Active = 1
        mix.ActAlpha = 0.0R
        mix.PowerTrial = 0.0R
        ' Each run's saved bounds start at the marker value.
        lowerValue = -1.7E+308
        upperValue = -1.7E+308
    End Sub

    ''' <summary>
    ''' AltColumn12 and AltColumn13 have the same values as Column12 and Column13.
    ''' </summary>
    Private Enum ResultColumn As Integer
        ''' <summary>
        ''' Each member's value equals the result-column number used in the results, indices,
        ''' decimals and labels arrays above.
        ''' </summary>
        Column0 = 0
        Column1 = 1
        Column2 = 2
        Column3 = 3
        Column4 = 4
        Column5 = 5
        Column6 = 6
        Column7 = 7
        Column8 = 8
        Column9 = 9
        Column10 = 10
        Column11 = 11
        Column12 = 12
        Column13 = 13
        AltColumn12 = 12
        AltColumn13 = 13
    End Enum

End Module
