''' <summary>
''' Runs a power or sample-size calculation for one linear contrast among k means, reading every
''' setting from a panel form and writing a report, per-row summary text and optional charts.
''' RunAnalysisFromPanel validates the panel and expands each parameter list into rows of a results
''' grid. For each row it calls SetupContrast, which builds the per-subject covariance and the
''' effect size, then calls CalculatePower once when solving for power or repeatedly inside a
''' sample-size search. ParseContrast must run before the row loop, because SetupContrast reads the
''' coefficients and means already stored in the shared contrast structure. The counts, indexes and
''' results arrays share one slot numbering for the eight parameters, and that numbering reaches the
''' chart builder unchanged.
''' </summary>
Module PowerSeriesHelpers
    ''' <summary>
    ''' Reads and validates the panel and fills the results grid one row per parameter combination.
    ''' Bad input jumps to ShowError with a message; runtime errors go to ErrorHandler. Slots 1 to 8
    ''' mean power, alpha, n, k, sigma, h, rho and m in counts, indexes, results, labels and
    ''' plotDecimals alike, so adding or moving a parameter means changing every one of those arrays
    ''' together. The report cells use a different order, which is set inside the row loop.
    ''' </summary>
    Public Sub RunAnalysisFromPanel(ByRef procIdNumber As Integer, ByRef panelValues() As PanelObjects.PanelObjType, ByRef panelForm As Pass2023.PanelFrm)
        Dim chartTitles As New PanelObjects.PassChartTitlesType
        Dim search As New ConfidenceLimitTypes.BisectionState
        Dim errorMessage As String
        Dim report As PanelObjects.HeType
        Dim hText As String
        Dim lineCount As Integer
        Dim contrast As New WinRatioTypes.RMContrastType
        Dim sectionCount As Integer
        Dim sigmaText As String
        Dim design As New WinRatioTypes.RM1WayType
        Dim alphaText As String
        Dim alphas(0) As Double
        Dim tolerance As Double
        Dim powers(0) As Double
        Dim contrastError As Integer
        Dim results(,) As Double
        Dim columnCount As Integer
        Dim alphaDecimals As Integer, cuDecimals As Integer, hDecimals As Integer
        Dim kDecimals As Integer, powerDecimals As Integer, rhoDecimals As Integer, sigmaDecimals As Integer
        Dim alphaPlotDecimals As Integer, hPlotDecimals As Integer, kPlotDecimals As Integer
        Dim powerPlotDecimals As Integer, rhoPlotDecimals As Integer, sigmaPlotDecimals As Integer
        Dim plotDecimals(0) As Integer
        Dim indexes(,) As Integer
        Dim procedureNumber As Integer = 350
        Dim row As Integer
        Dim kText As String
        Dim kValues(0) As Double
        Dim mText As String
        Dim mValues(0) As Double
        Dim sampleSize As Double
        Dim nText As String
        Dim counts(0) As Integer
        Dim total As Double
        Dim meanCount As Integer
        Dim nValues(0) As Double
        Dim cells As Object
        Dim spareCounts(0) As Integer
        Dim labels(0) As String
        Dim spareLows(0) As Double
        Dim spareHighs(0) As Double
        Dim powerText As String, cellText As String
        Dim lines(0) As String
        Dim rhoText As String
        Dim rhoValues(0) As Double
        Dim subtitle As String
        Dim titles() As String
        Dim rulers() As PanelObjects.RulerType
        Dim sections(1) As PanelObjects.SectionListType
        Dim summaries(0) As String
        Dim coefSum As Double
        Dim sigmaValues(0) As Double
        Dim headerDone As Integer
        Dim footnotes(1) As String

        ' design.P is the plot settings object that this routine fills step by step and finally
        ' hands to the chart builder together with the grids.
        design.P.NumParameters = 7

        ' Slots 0 to 10 are allocated so parameter slots 1 to 8 can be indexed directly. Slot 0 of
        ' labels holds the test name used as the chart title.
        ReDim counts(10), plotDecimals(10), spareHighs(10), spareLows(10), labels(10), spareCounts(10)
        Globals.ProgressCount = 0

        ' Every exit path (Finish, ErrorHandler and ShowError) sets the cursor back to the
        ' default.
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Globals.ProgressCount = 0

        Dim rangeStart As Double, rangeStep As Double, rangeEnd As Double, rangeValue As Double
        Dim rangeIndex As Integer
        Dim rangeRounded As Double
        Dim sequenceStart As Double, sequenceStep As Double, sequenceValue As Double
        Dim sequenceIndex As Integer
        Dim sequenceRounded As Double
        Dim meanIndex As Integer, coefIndex As Integer
        Dim powerIndex As Integer, alphaIndex As Integer, nIndex As Integer, kIndex As Integer
        Dim sigmaIndex As Integer, hIndex As Integer, rhoIndex As Integer, mIndex As Integer
        Dim gap As Double
        Dim meanText As String, betaText As String, reportHeader As String

        With panelForm
            ' Writes a start note to the panel's notes box before any input is read.
            RtfFormatting.AppendText(.RichTextBox_Notes, Globals.InfoMessages(53))
        End With

        ' From here on, runtime errors go to ErrorHandler, which reports a load error and resumes
        ' at Finish. Input validation failures branch to ShowError instead and never reach this
        ' handler.
        On Error GoTo ErrorHandler

        ' Only slots 1, 4 and 6 are filled. titles(6) is appended to the notes after plotting, and
        ' the whole array is passed to ReadSectionLists at the end.
        ReDim titles(6)
        titles(1) = Globals.Procedures(350).Title
        titles(4) = StringTable.GetResourceString(87639)
        titles(6) = StringTable.GetResourceString(245105)

        tolerance = Globals.Tolerance2

        ' SolveFor 1 computes power for each row; SolveFor 3 searches for the sample size. Any
        ' other panel value leaves SolveFor at its default, and then neither branch of the solve
        ' step in the row loop runs.
        Select Case panelValues(1).Values2(0)
            Case 0 : design.SolveFor = 1
            Case 1 : design.SolveFor = 3
        End Select

        ' Choice 0 takes the contrast typed on the panel, upper-cased. The other choices load a
        ' fixed contrast text from the string table, and ParseContrast converts whichever text is
        ' chosen into coefficients.
        Select Case panelValues(45).Values2(0)
            Case 0 : design.ContrastStr = UCase(Trim(panelValues(4).Values2(0)))
            Case 1 : design.ContrastStr = StringTable.GetResourceString(1923044)
            Case 2 : design.ContrastStr = StringTable.GetResourceString(327688)
            Case 3 : design.ContrastStr = StringTable.GetResourceString(327707)
            Case 4 : design.ContrastStr = StringTable.GetResourceString(2700452)
        End Select

        ' search.MaxIterations is passed by reference here. After each sample-size search it is
        ' compared with the iteration count to mark rows whose search did not settle.
        FormLauncher.ClampSampleSize(search.MaxIterations)

        ' Panel values 0 to 7 are copied unchanged; any other value leaves HortAxis at its
        ' default. The Grouping block below follows the same rule.
        Select Case panelValues(23).Values2(0)
            Case 0 : design.HortAxis = 0
            Case 1 : design.HortAxis = 1
            Case 2 : design.HortAxis = 2
            Case 3 : design.HortAxis = 3
            Case 4 : design.HortAxis = 4
            Case 5 : design.HortAxis = 5
            Case 6 : design.HortAxis = 6
            Case 7 : design.HortAxis = 7
        End Select
        Select Case panelValues(24).Values2(0)
            Case 0 : design.Grouping = 0
            Case 1 : design.Grouping = 1
            Case 2 : design.Grouping = 2
            Case 3 : design.Grouping = 3
            Case 4 : design.Grouping = 4
            Case 5 : design.Grouping = 5
            Case 6 : design.Grouping = 6
            Case 7 : design.Grouping = 7
        End Select
        ' Math.Round turns the stored panel values into whole-number flags. Later code tests
        ' ShowReports and the three plot flags for equality with 1, but ShowRef and ShowDefs only
        ' for being non-zero.
        design.ShowRef = Math.Round(panelValues(113).Values2(0))
        design.ShowReports = Math.Round(panelValues(11).Values2(0))
        design.ShowDefs = Math.Round(panelValues(47).Values2(0))
        design.P.ShowPlots = Math.Round(panelValues(12).Values2(0))
        design.P.Show3VarPlots = Math.Round(panelValues(50).Values2(0))
        design.P.Show4VarPlots = Math.Round(panelValues(51).Values2(0))

        ' These decimal counts drive the table cells and the summaries. The plot counts that
        ' follow are gathered into plotDecimals by parameter slot.
        powerDecimals = panelValues(20).Values2(0)
        alphaDecimals = panelValues(40).Values2(0)
        kDecimals = panelValues(22).Values2(0)
        cuDecimals = panelValues(41).Values2(0)
        sigmaDecimals = panelValues(42).Values2(0)
        hDecimals = panelValues(100).Values2(0)
        rhoDecimals = panelValues(43).Values2(0)
        powerPlotDecimals = panelValues(21).Values2(0)
        alphaPlotDecimals = panelValues(56).Values2(0)
        kPlotDecimals = panelValues(57).Values2(0)
        sigmaPlotDecimals = panelValues(58).Values2(0)
        hPlotDecimals = panelValues(112).Values2(0)
        rhoPlotDecimals = panelValues(59).Values2(0)

        ' Statement is the number of rows that get a written summary. Text equal to a fixed string
        ' table entry selects 5000; otherwise the absolute integer value is used. A zero in panel
        ' entry 28 turns summaries off. The value is capped at the row total once that total is
        ' known.
        If (panelValues(46).Values2(0) = StringTable.GetResourceString(246387)) Then
            design.Statement = 5000
        Else
            design.Statement = Math.Abs(CInt(panelValues(46).Values2(0)))
        End If
        If (Math.Abs(panelValues(28).Values2(0)) = 0) Then design.Statement = 0

        design.TestType = panelValues(33).Values2(0)
        design.RhoType = panelValues(31).Values2(0)
        design.SR.SDType = panelValues(121).Values2(0)
        ' TestType 1 is computed in SetupContrast from one common sigma and one rho, so it is
        ' rejected unless SDType and RhoType are both 0.
        If (design.TestType = 1) Then
            If (design.SR.SDType <> 0) Then
                errorMessage = StringTable.GetResourceString(2700479)
                GoTo ShowError
            ElseIf (design.RhoType <> 0) Then
                errorMessage = StringTable.GetResourceString(2700606)
                GoTo ShowError
            End If
        End If

        ' SetupContrast and CalculatePower read the test and correlation types from contrast, not
        ' from design, so both copies must agree.
        contrast.TestType = design.TestType
        contrast.RhoType = design.RhoType

        ' The plot probability decimals come from the same panel entry as powerPlotDecimals.
        design.P.DecimalPltProbs = panelValues(21).Values2(0)

        subtitle = Trim(panelValues(13).Values2(0))

        Call PlotHelpers.SetChartDisplayFlags(2, design.C, design.P, panelValues)

        columnCount = 2
        ReDim rulers(3)

        ArgumentBridge.SetRulerTabs(rulers(3), 7, 0.5, 1.4, 2.2, 3.2, 4.2, 5.2, 7, 1, 1, 1, 1, 1, 1, 1)

        ' labels(0) is the test name used for charts. The other labels are indexed by parameter
        ' slot, matching the results columns.
        Select Case design.TestType
            Case 1 : labels(0) = panelValues(102).Values2(0)
            Case 0 : labels(0) = panelValues(114).Values2(0)
        End Select
        labels(3) = panelValues(104).Values2(0)
        labels(8) = panelValues(105).Values2(0)
        labels(4) = panelValues(106).Values2(0)
        labels(2) = panelValues(107).Values2(0)
        labels(1) = panelValues(108).Values2(0)
        labels(5) = panelValues(109).Values2(0)
        ' With a single common SD there is no varying h, so the h label is left blank.
        Select Case design.SR.SDType
            Case 0 : labels(6) = ""
            Case 1 : labels(6) = panelValues(111).Values2(0)
        End Select
        labels(7) = panelValues(110).Values2(0)

        ' Slots 3 (n) and 8 (m) are always plotted as whole numbers.
        plotDecimals(1) = powerPlotDecimals
        plotDecimals(2) = alphaPlotDecimals
        plotDecimals(4) = kPlotDecimals
        plotDecimals(3) = 0
        plotDecimals(8) = 0
        plotDecimals(7) = rhoPlotDecimals
        plotDecimals(5) = sigmaPlotDecimals
        plotDecimals(6) = hPlotDecimals

        ' PowerId 1 points at the power slot of results. Each summary reads results(PowerId, row)
        ' to print the power as a percentage.
        design.P.PowerId = 1

        ArgumentBridge.ResetDocument(report)

        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0

        ArgumentBridge.ResetPageTitle(report.PageTitle)

        report.PageTitle.Title = titles(1)
        ReDim footnotes(1)

        ' Val reads the number of means from the same panel text that is parsed into the m list
        ' below. At least two means are required, because Range mode divides by NumMeans - 1.
        design.NumMeans = Val(panelValues(2).Values2(0))

        If (design.NumMeans < 2) Then
            errorMessage = StringTable.GetResourceString(2700742)
            GoTo ShowError
        End If

        ' Each list text is trimmed and upper-cased before ParseSequence reads it.
        kText = UCase(Trim(panelValues(6).Values2(0)))
        nText = UCase(Trim(panelValues(5).Values2(0)))
        mText = UCase(Trim(panelValues(2).Values2(0)))
        rhoText = UCase(Trim(panelValues(30).Values2(0)))
        alphaText = UCase(Trim(panelValues(7).Values2(0)))
        powerText = UCase(Trim(panelValues(8).Values2(0)))

        ' With one common SD (SDType 0), sigma is the varying list and the h text comes from a
        ' fixed string table entry. With per-mean SDs (SDType 1) it is the other way round: h is
        ' read from the panel and sigma is fixed. NWithin equals the number of means in both
        ' cases.
        Select Case design.SR.SDType
            Case 0
                hText = StringTable.GetResourceString(21503)
                sigmaText = UCase(Trim(panelValues(122).Values2(0)))
                design.NWithin = design.NumMeans
            Case 1
                hText = UCase(Trim(panelValues(130).Values2(0)))
                sigmaText = StringTable.GetResourceString(21503)
                design.SR.SDInputMode = panelValues(123).Values2(0)
                design.NWithin = design.NumMeans
                Select Case design.SR.SDInputMode
                    ' Mode 0 keeps the raw SD list, which SetupContrast parses for every row.
                    ' Modes 1 and 2 store absolute endpoints, or a start and a step, and build
                    ' SDList only as display text for the report.
                    Case 0 : design.SR.SDList = panelValues(124).Values2(0)
                    Case 1
                        design.SR.SDFirst = Math.Abs(MathHelper.ToValue(panelValues(125).Values2(0)))
                        design.SR.SDLast = Math.Abs(MathHelper.ToValue(panelValues(126).Values2(0)))
                        design.SR.SDList = StringTable.GetResourceString(2700771) & panelValues(125).Values2(0) & StringTable.GetResourceString(172916) & panelValues(126).Values2(0)
                    Case 2
                        design.SR.SDFirst = Math.Abs(MathHelper.ToValue(panelValues(127).Values2(0)))
                        design.SR.SDStep = MathHelper.ToValue(panelValues(128).Values2(0))
                        design.SR.SDList = StringTable.GetResourceString(2700794) & panelValues(127).Values2(0) & StringTable.GetResourceString(2700837) & panelValues(128).Values2(0)
                End Select
        End Select

        counts(1) = 1

        ' Each ParseSequence call fills an array that the row loop reads from index 1, and returns
        ' how many values it found. The numeric pair passed differs per parameter, and the slot
        ' number and design.SolveFor go along with it. Any text left in errorMessage stops the run
        ' before the next list is parsed.
        counts(1) = FormLauncher.ParseSequence(powerText, 0.9999999999999999, 1.0E-100, powers, 1, design.SolveFor, errorMessage, "", True, 0)
        If (errorMessage > "") Then GoTo ShowError
        counts(2) = FormLauncher.ParseSequence(alphaText, 0.9999999999999999, 1.0E-100, alphas, 2, design.SolveFor, errorMessage, "", True, 0)
        If (errorMessage > "") Then GoTo ShowError
        counts(3) = FormLauncher.ParseSequence(nText, 1.0E+200, 1.0#, nValues, 3, design.SolveFor, errorMessage, "", True, 0)
        If (errorMessage > "") Then GoTo ShowError
        counts(8) = FormLauncher.ParseSequence(mText, 100.0#, 2.0#, mValues, 8, design.SolveFor, errorMessage, "", True, 0)
        If (errorMessage > "") Then GoTo ShowError
        counts(5) = FormLauncher.ParseSequence(sigmaText, 1.0E+200, 1.0E-100, sigmaValues, 5, design.SolveFor, errorMessage, "", True, 0)
        If (errorMessage > "") Then GoTo ShowError
        counts(7) = FormLauncher.ParseSequence(rhoText, 1.0E+200, 0.0#, rhoValues, 7, design.SolveFor, errorMessage, "", True, 0)
        If (errorMessage > "") Then GoTo ShowError
        counts(4) = FormLauncher.ParseSequence(kText, 1.0E+200, 1.0E-100, kValues, 4, design.SolveFor, errorMessage, "", True, 0)
        If (errorMessage > "") Then GoTo ShowError
        ' The h values go straight into design.Hs, which the row loop reads for slot 6.
        counts(6) = FormLauncher.ParseSequence(hText, 1.0E+200, 1.0E-100, design.Hs, 6, design.SolveFor, errorMessage, "", True, 0)
        If (errorMessage > "") Then GoTo ShowError

        ' With per-mean SDs and more than one h value, the label in slot 5 is cleared.
        If (design.SR.SDType = 1) Then
            If (counts(6) > 1) Then labels(5) = ""
        End If

        ' An empty m list would make the innermost loop produce no rows, so it is rejected here.
        If (counts(8) < 1) Then
            errorMessage = StringTable.GetResourceString(2700880)
            GoTo ShowError
        End If

        ' The means come from a typed list, an evenly spaced range, or a start-and-step sequence.
        ' Each form produces design.MeanStr, which is both parsed and printed in the report.
        Select Case panelValues(73).Values2(0)
            Case Pass2023.Enums._ListInType.List
                design.MeanStr = UCase(Trim(panelValues(3).Values2(0)))
            Case Pass2023.Enums._ListInType.Range
                rangeStart = panelValues(74).Values2(0)
                rangeEnd = panelValues(75).Values2(0)

                If (rangeStart = rangeEnd) Then
                    errorMessage = StringTable.GetResourceString(2700917)
                    GoTo ShowError
                End If

                ' Range mode spreads NumMeans values evenly from start to end. For example, start
                ' 10, end 20 and three means give a step of 5 and the values 10, 15, 20. A start
                ' equal to the end was rejected just above, because every mean would be identical.
                rangeStep = (rangeEnd - rangeStart) / (design.NumMeans - 1)

                design.MeanStr = panelValues(74).Values2(0)

                rangeValue = MathHelper.ToValue(design.MeanStr)

                For rangeIndex = 2 To design.NumMeans
                    rangeValue = rangeValue + rangeStep
                    ' Rounding to 4 decimals applies only to the text. rangeValue keeps full
                    ' precision, so rounding errors do not build up across steps.
                    rangeRounded = MathHelper.RoundTo(rangeValue, 4)
                    ' The last mean is copied from the panel text rather than from the accumulated
                    ' sum, so the printed endpoint always matches what was entered.
                    If (rangeIndex = design.NumMeans) Then
                        design.MeanStr = design.MeanStr & (StringTable.GetResourceString(71756) & panelValues(75).Values2(0))
                    Else
                        design.MeanStr = design.MeanStr & StringTable.GetResourceString(71756) & rangeRounded.ToString
                    End If
                Next rangeIndex
            Case Pass2023.Enums._ListInType.Sequence
                sequenceStart = panelValues(76).Values2(0)
                sequenceStep = panelValues(77).Values2(0)

                ' A zero step would make every mean equal, so it is rejected.
                If (sequenceStep = 0) Then
                    errorMessage = StringTable.GetResourceString(2701022)
                    GoTo ShowError
                End If

                design.MeanStr = panelValues(76).Values2(0)

                sequenceValue = MathHelper.ToValue(design.MeanStr)

                ' Each further mean adds the step to the previous one. For example, start 1 and
                ' step 0.5 with four means give 1, 1.5, 2, 2.5.
                For sequenceIndex = 2 To design.NumMeans
                    sequenceValue = sequenceValue + sequenceStep
                    sequenceRounded = MathHelper.RoundTo(sequenceValue, 4)
                    design.MeanStr = design.MeanStr & StringTable.GetResourceString(71756) & sequenceRounded.ToString
                Next sequenceIndex
        End Select

        ' ParseValues reads the mean text into contrast.Mean and returns the count. When fewer
        ' than NumMeans values are given, the last value is repeated and appended to MeanStr so
        ' the report shows the full list. For example, values 5 and 7 with four means become 5, 7,
        ' 7, 7.
        meanCount = SeriesSpecParser.ParseValues(0, design.MeanStr, contrast.Mean)
        If (meanCount < design.NumMeans) Then
            ReDim Preserve contrast.Mean(design.NumMeans)
            For meanIndex = meanCount + 1 To design.NumMeans
                contrast.Mean(meanIndex) = contrast.Mean(meanCount)
                design.MeanStr = design.MeanStr & StringTable.GetResourceString(71756) & contrast.Mean(meanIndex).ToString
            Next meanIndex
        End If

        'Check the contrast is correct
        contrastError = 0

        ' ParseContrast only ever sets the error code, which is why it is cleared beforehand. Code
        ' 1 means the coefficients do not sum to zero; code 2 means they are all zero. Choosing a
        ' preset contrast also rewrites ContrastStr, and that rewritten text is what the report
        ' prints.
        ParseContrast(design.ContrastStr, design.NumMeans, design.Contrast, contrastError)

        If (contrastError = 1) Then
            errorMessage = StringTable.GetResourceString(2701079)
            GoTo ShowError
        End If
        If (contrastError = 2) Then
            errorMessage = StringTable.GetResourceString(2701162)
            GoTo ShowError
        End If

        ' Copies the parsed coefficients into contrast.Coef, where SetupContrast reads them, and
        ' checks again that they sum to zero within 1E-7.
        coefSum = 0
        ReDim contrast.Coef(design.NumMeans)
        For coefIndex = 1 To design.NumMeans
            contrast.Coef(coefIndex) = design.Contrast(coefIndex)
            coefSum += contrast.Coef(coefIndex)
        Next coefIndex

        If (Math.Abs(coefSum) > 0.0000001) Then
            errorMessage = StringTable.GetResourceString(2701233)
            GoTo ShowError
        End If

        ' contrast.M is overwritten for each row by SetupContrast, which takes it from slot 8 of
        ' the results grid.
        contrast.M = design.NumMeans

        ' The row total is the product of all eight list lengths. It is computed in Double so it
        ' cannot overflow Integer before the 5000-row limit is checked. For example, 2 powers, 3
        ' sample sizes and single values elsewhere give 6 rows.
        total = CDbl(counts(4)) * counts(7) * counts(5) * counts(3) * counts(2) * counts(1) * counts(6) * counts(8)
        If (total > 5000) Then
            errorMessage = Globals.InfoMessages(600)
            GoTo ShowError
        End If
        ' Rows are stored as columns 1 to total; row 0 and column 0 are not filled by the loop.
        ReDim results(10, CInt(total)), indexes(10, CInt(total))

        ' summaries gets one fresh, empty entry per summarised row, so every summary below is
        ' built from an empty string.
        If (design.Statement <> 0) Then
            If (design.Statement > total) Then design.Statement = total
            ReDim summaries(design.Statement)
        End If
        row = 0
        headerDone = 0
        ' The dropout table is configured with the row total, and RecordN then adds one formatted
        ' n per row.
        design.Dropout.Configure(DropoutTables.ProcedureType.OneGroupN, panelValues(85).Values2(0), panelValues(86).Values2(0), design.SolveFor, 3, design.ShowDefs, total, StringTable.GetResourceString(74384))
        ' Power is the outermost loop and m the innermost. With 2 powers and 3 n values, rows 1 to
        ' 3 use the first power and rows 4 to 6 the second. The running row number is the column
        ' used in results and indexes.
        For powerIndex = 1 To counts(1)
            For alphaIndex = 1 To counts(2)
                For nIndex = 1 To counts(3)
                    For kIndex = 1 To counts(4)
                        For sigmaIndex = 1 To counts(5)
                            For hIndex = 1 To counts(6)
                                For rhoIndex = 1 To counts(7)
                                    For mIndex = 1 To counts(8)
                                        row = row + 1
                                        ' A progress note goes to the panel on every second row.
                                        If (row Mod 2 = 0) Then
                                            With panelForm
                                                RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(246579) & row)
                                            End With
                                        End If

                                        ' indexes records which list entry each row used, so the
                                        ' charts can group rows by parameter value.
                                        indexes(1, row) = powerIndex
                                        indexes(2, row) = alphaIndex
                                        indexes(3, row) = nIndex
                                        indexes(4, row) = kIndex
                                        indexes(5, row) = sigmaIndex
                                        indexes(6, row) = hIndex
                                        indexes(7, row) = rhoIndex
                                        indexes(8, row) = mIndex

                                        ' results starts each row with its inputs. The solved
                                        ' quantity (slot 1 or slot 3) is overwritten further down.
                                        results(1, row) = powers(powerIndex)
                                        results(2, row) = alphas(alphaIndex)
                                        results(3, row) = nValues(nIndex)
                                        results(4, row) = kValues(kIndex)
                                        results(5, row) = sigmaValues(sigmaIndex)
                                        results(6, row) = design.Hs(hIndex)
                                        results(7, row) = rhoValues(rhoIndex)
                                        results(8, row) = mValues(mIndex)

                                        Select Case design.SolveFor
                                            Case 1
                                                ' SetupContrast resets Finished, Iteration and both
                                                ' result bounds, and loads the row into contrast, so
                                                ' it must run before CalculatePower. The computed
                                                ' power then replaces the input power in slot 1.
                                                SetupContrast(search.Finished, search.Iteration, row, search.ResultLow, search.ResultHigh, contrast, results, design)
                                                CalculatePower(contrast)
                                                search.CurrentValue = contrast.PowerTrial
                                                results(1, row) = contrast.PowerTrial

                                            Case 3
                                                search.SearchMode = 2
                                                ' A placeholder n of 20 is written before
                                                ' SetupContrast reads slot 3. The search then sets
                                                ' contrast.N to each trial value itself.
                                                results(3, row) = 20
                                                SetupContrast(search.Finished, search.Iteration, row, search.ResultLow, search.ResultHigh, contrast, results, design)
                                                ' The search runs from 1 to Globals.MaxIterations2.
                                                ' After each trial, PowerSearchStep.UpdateRankState
                                                ' gets the trial power and the target power and is
                                                ' relied on to move the bounds or set Finished. The
                                                ' loop stops when the bounds meet or Finished is
                                                ' set.
                                                search.LowerBound = 1
                                                search.UpperBound = Globals.MaxIterations2
                                                Do
                                                    search.Iteration = search.Iteration + 1
                                                    gap = (search.UpperBound - search.LowerBound)
                                                    ' Once the gap is one or less, the lower bound jumps
                                                    ' to the upper bound, so this trial is the last.
                                                    If (gap <= 1) Then
                                                        search.LowerBound = search.UpperBound
                                                        gap = 0
                                                    End If
                                                    ' Wide gaps are probed near the lower bound instead
                                                    ' of at the midpoint: 0.05 percent of the gap above
                                                    ' 9000, 1 percent above 1010, 10 percent above 110.
                                                    ' For example, bounds 1 and 20001 give a gap of
                                                    ' 20000 and a trial n of Fix(1 + 10) = 11, while a
                                                    ' gap of 100 uses the midpoint.
                                                    If (gap > 9000) Then
                                                        sampleSize = Fix(search.LowerBound + gap * 0.0005)
                                                    ElseIf (gap > 1010) Then
                                                        sampleSize = Fix(search.LowerBound + gap * 0.01)
                                                    ElseIf (gap > 110) Then
                                                        sampleSize = Fix(search.LowerBound + gap * 0.1)
                                                    Else
                                                        sampleSize = Fix((search.LowerBound + search.UpperBound) / 2)
                                                    End If
                                                    contrast.N = sampleSize
                                                    CalculatePower(contrast)
                                                    search.CurrentValue = sampleSize
                                                    search.TargetPower = results(1, row)
                                                    search.TrialPower = contrast.PowerTrial
                                                    PowerSearchStep.UpdateRankState(0, search, panelForm)
                                                Loop Until (search.LowerBound = search.UpperBound) Or search.Finished
                                                ' The last trial becomes the row's n. If the
                                                ' iteration limit was reached, n is replaced by the
                                                ' -1.7E+308 marker.
                                                results(3, row) = sampleSize
                                                If (search.Iteration >= search.MaxIterations) Then
                                                    results(3, row) = -1.7E+308
                                                End If

                                        End Select

                                        ' The report cells use their own order: 1 power, 2 n, 3 m,
                                        ' 4 k, 5 CU, 6 sigma, 7 h, 8 rho, 9 alpha. Power and CU
                                        ' are taken from contrast, so they reflect the last
                                        ' CalculatePower call for this row.
                                        cells = New Object(10) {}
                                        cells(1) = NumberFormatter.FormatValue(contrast.PowerTrial, powerDecimals)
                                        cells(2) = NumberFormatter.FormatValue(results(3, row), 0)
                                        cells(3) = NumberFormatter.FormatValue(results(8, row), 0)
                                        cells(4) = NumberFormatter.FormatValue(results(4, row), kDecimals)
                                        cells(5) = NumberFormatter.FormatValue(contrast.CU, cuDecimals)
                                        cells(8) = NumberFormatter.FormatValue(results(7, row), rhoDecimals)
                                        cells(7) = NumberFormatter.FormatValue(results(6, row), hDecimals)
                                        cells(9) = NumberFormatter.FormatValue(results(2, row), alphaDecimals)
                                        cells(6) = NumberFormatter.FormatValue(results(5, row), sigmaDecimals)
                                        ' RecordN receives the formatted n text rather than the
                                        ' number.
                                        design.Dropout.RecordN(cells(2))

                                        If (design.ShowReports = 1) Then
                                            'Document
                                            If (headerDone = 0) Then
                                                report.PageTitle.Line1a = subtitle
                                                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(2719574), 0, report)
                                                ArgumentBridge.WritePanelValue(panelValues, report, True, "")
                                                Select Case design.TestType
                                                    Case 0 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841463), 0, StringTable.GetResourceString(2719697), 0, report, 3)
                                                    Case 1 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841463), 0, StringTable.GetResourceString(2719738), 0, report, 3)
                                                End Select
                                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(847269), 0, design.MeanStr, 0, report, 3)
                                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1079776), 0, design.ContrastStr, 0, report, 3)
                                                Select Case design.RhoType
                                                    Case 0 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1090049), 0, StringTable.GetResourceString(2701524), 0, report, 3)
                                                    Case 1 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1090049), 0, StringTable.GetResourceString(2395394), 0, report, 3)
                                                    Case 2 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1090049), 0, StringTable.GetResourceString(2395405), 0, report, 3)
                                                    Case 3 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1090049), 0, StringTable.GetResourceString(2320389), 0, report, 3)
                                                End Select
                                                Select Case design.SR.SDType
                                                    Case 0 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(2701543), 0, StringTable.GetResourceString(2701524), 0, report, 3)
                                                    Case 1 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(2701543), 0, design.SR.SDList, 0, report, 3)
                                                End Select

                                                ' SDType 1 adds an h column to the headings. Each
                                                ' heading set must match the number of cells that
                                                ' AppendNumberedValues passes for the same SDType.
                                                Select Case design.SR.SDType
                                                    Case 0
                                                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(281104), 0, StringTable.GetResourceString(1497494), 0, StringTable.GetResourceString(2251894), 0, StringTable.GetResourceString(1721568), 0, StringTable.GetResourceString(1497511), 0, StringTable.GetResourceString(1270748), 0, StringTable.GetResourceString(1444880), 0, StringTable.GetResourceString(281104), 0, report)
                                                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(281104), 0, StringTable.GetResourceString(1252998), 0, StringTable.GetResourceString(65117), 0, StringTable.GetResourceString(1220048), 0, StringTable.GetResourceString(1079559), 0, StringTable.GetResourceString(1270741), 0, StringTable.GetResourceString(1721674), 0, StringTable.GetResourceString(281104), 0, report)
                                                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(1489843), 0, StringTable.GetResourceString(2709739), 0, StringTable.GetResourceString(2701569), 0, StringTable.GetResourceString(2701590), 0, StringTable.GetResourceString(1918898), 0, StringTable.GetResourceString(1721702), 0, StringTable.GetResourceString(247586), 0, report)
                                                    Case 1
                                                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(281104), 0, StringTable.GetResourceString(1497494), 0, StringTable.GetResourceString(2251894), 0, StringTable.GetResourceString(1721568), 0, StringTable.GetResourceString(1497511), 0, StringTable.GetResourceString(302865), 0, StringTable.GetResourceString(2701607), 0, StringTable.GetResourceString(1444880), 0, StringTable.GetResourceString(281104), 0, report)
                                                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(281104), 0, StringTable.GetResourceString(1252998), 0, StringTable.GetResourceString(65117), 0, StringTable.GetResourceString(1220048), 0, StringTable.GetResourceString(1079559), 0, StringTable.GetResourceString(1260981), 0, StringTable.GetResourceString(1220048), 0, StringTable.GetResourceString(1721674), 0, StringTable.GetResourceString(281104), 0, report)
                                                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(1489843), 0, StringTable.GetResourceString(2709739), 0, StringTable.GetResourceString(2701569), 0, StringTable.GetResourceString(2701590), 0, StringTable.GetResourceString(2701628), 0, StringTable.GetResourceString(2701643), 0, StringTable.GetResourceString(1721702), 0, StringTable.GetResourceString(247586), 0, report)
                                                End Select

                                                ' The column of the quantity being solved for is
                                                ' highlighted.
                                                Select Case design.SolveFor
                                                    Case 1 : ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), report)
                                                    Case 3 : ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), report)
                                                End Select
                                                headerDone = 1
                                            End If

                                            ' The SDType 0 row leaves out cells(7), the h value,
                                            ' matching its shorter heading set.
                                            Select Case design.SR.SDType
                                                Case 0
                                                    ArgumentBridge.AppendNumberedValues(cells(1), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, cells(8), 0, cells(9), 0, report, "", 0)
                                                Case 1
                                                    ArgumentBridge.AppendNumberedValues(cells(1), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, cells(7), 0, cells(8), 0, cells(9), 0, report, "", 0)
                                            End Select

                                        Else
                                            report.PageTitle.Line1a = subtitle
                                        End If

                                        ' Only the first Statement rows get a summary. When
                                        ' Statement is 0 no row qualifies, since rows start at 1.
                                        If (row <= design.Statement) Then
                                            reportHeader = Globals.ReportPrefix & StringTable.GetResourceString(247597) & Globals.LicenseStatus.ReportSuffix
                                            summaries(row) = summaries(row) & StringTable.GetResourceString(2719773)
                                            summaries(row) = summaries(row) & StringTable.GetResourceString(2719967)
                                            summaries(row) = summaries(row) & StringTable.GetResourceString(2720084)

                                            Select Case design.TestType
                                                Case 0
                                                    summaries(row) = summaries(row) & StringTable.GetResourceString(2720228)
                                                    summaries(row) = summaries(row) & StringTable.GetResourceString(2129344)
                                                    Select Case design.SR.SDType
                                                        Case 0 : summaries(row) = summaries(row) & StringTable.GetResourceString(2707915)
                                                        Case 1 : summaries(row) = summaries(row) & StringTable.GetResourceString(2717188)
                                                    End Select
                                                    summaries(row) = summaries(row) & StringTable.GetResourceString(2717346)

                                                Case 1
                                                    summaries(row) = summaries(row) & StringTable.GetResourceString(2720420)
                                                    summaries(row) = summaries(row) & StringTable.GetResourceString(2129344)
                                                    summaries(row) = summaries(row) & StringTable.GetResourceString(2707915)
                                                    summaries(row) = summaries(row) & StringTable.GetResourceString(2717692)
                                            End Select

                                            ' meanText combines the mean list and the contrast
                                            ' text for the summary, using whatever ContrastStr
                                            ' holds after ParseContrast.
                                            meanText = StringTable.GetResourceString(2720606) & design.MeanStr & StringTable.GetResourceString(248749)
                                            meanText = meanText & StringTable.GetResourceString(2716957) & design.ContrastStr & StringTable.GetResourceString(248749)
                                            meanText = meanText & StringTable.GetResourceString(2720782)

                                            ' Solving for power or for n adds different fragments,
                                            ' and extra text is added when Globals.ShowDetails is
                                            ' 0.
                                            Select Case design.SolveFor
                                                Case 1
                                                    summaries(row) = summaries(row) & StringTable.GetResourceString(2720909)
                                                    If (Globals.ShowDetails = 0) Then summaries(row) = summaries(row) & StringTable.GetResourceString(1314409)
                                                Case 3
                                                    summaries(row) = summaries(row) & StringTable.GetResourceString(2720998)
                                                    If (Globals.ShowDetails = 0) Then summaries(row) = summaries(row) & StringTable.GetResourceString(250365)
                                            End Select

                                            ' Each AppendText call adds one labelled value to the
                                            ' summary. Most take their value from the cells
                                            ' formatted above.
                                            summaries(row) = NumberFormatter.AppendText(summaries(row), StringTable.GetResourceString(250564), reportHeader, StringTable.GetResourceString(249219))
                                            summaries(row) = NumberFormatter.AppendText(summaries(row), StringTable.GetResourceString(2129344), meanText, StringTable.GetResourceString(249219))
                                            summaries(row) = NumberFormatter.AppendText(summaries(row), StringTable.GetResourceString(250625), cells(9), StringTable.GetResourceString(249219))
                                            summaries(row) = NumberFormatter.AppendText(summaries(row), StringTable.GetResourceString(265301), cells(2), StringTable.GetResourceString(249219))
                                            summaries(row) = NumberFormatter.AppendText(summaries(row), StringTable.GetResourceString(265235), cells(3), StringTable.GetResourceString(249219))
                                            summaries(row) = NumberFormatter.AppendText(summaries(row), StringTable.GetResourceString(265329), cells(6), StringTable.GetResourceString(249219))
                                            summaries(row) = NumberFormatter.AppendText(summaries(row), StringTable.GetResourceString(1314796), cells(8), StringTable.GetResourceString(249219))
                                            summaries(row) = NumberFormatter.AppendText(summaries(row), StringTable.GetResourceString(265399), cells(5), StringTable.GetResourceString(249219))
                                            summaries(row) = NumberFormatter.AppendText(summaries(row), StringTable.GetResourceString(2721107), cells(4), StringTable.GetResourceString(249219))

                                            ' Solving for power prints the computed power cell.
                                            ' Solving for n prints the target power as a
                                            ' percentage with two fewer decimals, never fewer than
                                            ' zero. For example, a target of 0.9 with
                                            ' powerDecimals 4 prints 90.00 followed by a suffix.
                                            If (design.SolveFor = 1) Then
                                                summaries(row) = NumberFormatter.AppendText(summaries(row), StringTable.GetResourceString(250618), cells(1), StringTable.GetResourceString(249219))
                                            Else
                                                If (contrast.PowerTrial <> -1.7E+308) Then
                                                    betaText = NumberFormatter.FormatValue(powers(powerIndex) * 100, MathHelper.Max2(powerDecimals - 2, 0)) & StringTable.GetResourceString(53004)
                                                Else
                                                    betaText = ""
                                                End If
                                                summaries(row) = NumberFormatter.AppendText(summaries(row), StringTable.GetResourceString(250618), betaText, StringTable.GetResourceString(249219))
                                            End If

                                            ' Prints results(PowerId, row) as a whole-number
                                            ' percentage, so 0.8123 gives 81. The -1.7E+308 marker
                                            ' prints as empty text.
                                            If (results(design.P.PowerId, row) <> -1.7E+308) Then
                                                cellText = NumberFormatter.FormatValue(100 * results(design.P.PowerId, row), 0)
                                            Else
                                                cellText = ""
                                            End If
                                            summaries(row) = NumberFormatter.AppendText(summaries(row), StringTable.GetResourceString(250618), cellText, StringTable.GetResourceString(249219))

                                            ' The test type and correlation pattern are spelled
                                            ' out. Any RhoType above 2 uses the last text.
                                            If (design.TestType = 0) Then
                                                cellText = StringTable.GetResourceString(2702664)
                                            Else
                                                cellText = StringTable.GetResourceString(2721116)
                                            End If
                                            summaries(row) = NumberFormatter.AppendText(summaries(row), StringTable.GetResourceString(250682), cellText, StringTable.GetResourceString(249219))
                                            Select Case design.RhoType
                                                Case 0 : cellText = StringTable.GetResourceString(2718476)
                                                Case 1 : cellText = StringTable.GetResourceString(2718662)
                                                Case 2 : cellText = StringTable.GetResourceString(2718769)
                                                Case Else : cellText = StringTable.GetResourceString(2718884)
                                            End Select
                                            summaries(row) = NumberFormatter.AppendText(summaries(row), StringTable.GetResourceString(1481283), cellText, StringTable.GetResourceString(249219))
                                        End If
                                    Next mIndex
                                Next rhoIndex
                            Next hIndex
                        Next sigmaIndex
                    Next kIndex
                Next nIndex
            Next alphaIndex
        Next powerIndex

        ' When the global flag is set, only the slot 1 value of the first row is exported. The
        ' report, the summaries and the plots are skipped.
        If (Globals.Flags.IsEnabled) Then
            Globals.Flags.ExportPlot(procIdNumber, results(1, 1))
            GoTo Finish
        End If

        If (design.ShowReports = 1) Then

            ' Definition lines are numbered from 0. lineCount is the last index used, which is one
            ' higher for per-mean SDs because of the extra line.
            If (design.ShowDefs <> 0) Then
                ReDim lines(12)
                lines(0) = StringTable.GetResourceString(154765)
                lines(1) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value0)
                lines(2) = StringTable.GetResourceString(2703548)
                lines(3) = StringTable.GetResourceString(1917318)
                lines(4) = StringTable.GetResourceString(2703706)
                lines(5) = StringTable.GetResourceString(2703984)

                Select Case design.SR.SDType
                    Case 0
                        lines(6) = StringTable.GetResourceString(2704264)
                        lines(7) = StringTable.GetResourceString(2704494)
                        lines(8) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group1Value10)
                        lineCount = 8
                    Case 1
                        lines(6) = StringTable.GetResourceString(2704694)
                        lines(7) = StringTable.GetResourceString(2704968)
                        lines(8) = StringTable.GetResourceString(2704494)
                        lines(9) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group1Value10)
                        lineCount = 9
                End Select
                ArgumentBridge.AddDefinitionLines(lineCount, lines, report)
            End If

            ' Applies the report layout, precision and spacing settings to the document after all
            ' rows and definitions are in it.
            ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)

        End If

        ' The summaries are written whether or not the report table was shown. design.Statement
        ' tells the writer how many entries were built.
        DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, summaries, design.Statement, headerDone, rulers(1), subtitle, report)
        design.Dropout.WriteResults(subtitle, design.Statement, report, 0)
        If (design.ShowRef <> 0) Then
            lineCount = 5
            ReDim lines(lineCount)
            lines(0) = StringTable.GetResourceString(87650)
            lines(1) = StringTable.GetResourceString(2705535)
            lines(2) = StringTable.GetResourceString(2705777)
            lines(3) = StringTable.GetResourceString(2464785)
            lines(4) = StringTable.GetResourceString(2706011)
            lines(5) = StringTable.GetResourceString(2706299)
            DropoutTables.WriteGroupHeader(lineCount, lines, report, False)
        End If

        ' StoreResults hands the grids to design.P once. The three ApplyPlotOption calls then
        ' reuse design.P, so each block must set its subtype, axes, legend, interactivity and
        ' ShowWhen before its call, or it would inherit the previous block's values. The line and
        ' bar plots share axis panel entries 62 to 64.
        If (design.P.ShowPlots = 1) Or
           (design.P.Show3VarPlots = 1) Or
           (design.P.Show4VarPlots = 1) Then

            chartTitles.TestName = labels(0)
            design.P.ProcIDNum = procIdNumber

            design.P.PowerDisplay = ChartBuilder.PowerDisplayModes.Standard

            design.P.StoreResults(total, counts, plotDecimals, indexes, results, labels, chartTitles, powers, True)
            design.P.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
            design.P.iYAxisParm = design.SolveFor
            design.P.iXAxisParm = panelValues(23).Values2(0)
            design.P.iLegendParm = panelValues(24).Values2(0)
            design.P.Interactive = panelValues(25).Values2(0)
            design.P.ShowWhen = panelValues(70).Values2(0)
            ChartBuilder.ApplyPlotOption(panelValues(17).Values2(0), design.P, panelForm)

            design.P.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
            design.P.iYAxisParm = design.SolveFor
            design.P.iXAxisParm = panelValues(62).Values2(0)
            design.P.iZAxisParm = panelValues(63).Values2(0)
            design.P.iLegendParm = panelValues(64).Values2(0)
            design.P.Interactive = panelValues(53).Values2(0)
            design.P.ShowWhen = panelValues(71).Values2(0)
            ChartBuilder.ApplyPlotOption(panelValues(52).Values2(0), design.P, panelForm)

            design.P.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
            design.P.iYAxisParm = design.SolveFor
            design.P.iXAxisParm = panelValues(62).Values2(0)
            design.P.iZAxisParm = panelValues(63).Values2(0)
            design.P.iLegendParm = panelValues(64).Values2(0)
            design.P.Interactive = panelValues(55).Values2(0)
            design.P.ShowWhen = panelValues(72).Values2(0)
            ChartBuilder.ApplyPlotOption(panelValues(54).Values2(0), design.P, panelForm)

            With panelForm
                RtfFormatting.AppendText(.RichTextBox_Notes, titles(6))
            End With
            ' Sets the document's picture and section flags once charts have been produced.
            report.PictureSizeFlag = 1
            report.FirstSectionTitle = 1

            If (design.ShowReports = 1) Then ArgumentBridge.WriteEmptyLine(report)

            ' Lays out the chart pages using the plot settings and the rulers prepared earlier.
            ArgumentBridge.LayoutRulers(design.P, rulers, report, StringTable.GetResourceString(87639))
        End If

        ArgumentBridge.ReadSectionLists(0, sectionCount, sections, titles)

        ' Shows the finished document on the panel, under the display option held in panel entry
        ' 90.
        panelForm.ShowPanelNotes(panelValues(90).Values2(0), report)

' Reached on normal completion, after the export shortcut, and when ErrorHandler resumes. It turns
' editing back on and restores the cursor.
Finish:
        ArgumentBridge.EnableEditing(True)
        System.Windows.Forms.Cursor.Current = Cursors.Default

        Exit Sub

' Runtime errors after the On Error statement arrive here. The handler reports a load error and
' continues at Finish.
ErrorHandler:
        System.Windows.Forms.Cursor.Current = Cursors.Default
        SeriesSpecParser.ShowLoadError()
        Resume Finish

' Input validation failures show their message here, after the cursor is restored. This path ends
' the Sub without passing through Finish.
ShowError:
        System.Windows.Forms.Cursor.Current = Cursors.Default
        MsgBox(errorMessage, MsgBoxStyle.OkOnly)
    End Sub

    ''' <summary>
    ''' Computes the power of an F test with 1 numerator degree of freedom from contrast.N, M, Delta
    ''' and Alpha, which must be set first. The denominator degrees of freedom are N - 1 for
    ''' TestType 0 and (N - 1)(M - 1) for TestType 1; with N 20 and M 4 these are 19 and 57. The
    ''' noncentrality is N times Delta squared, so Delta 0.5 with N 20 gives 5. Beta is the
    ''' noncentral F probability below the critical value taken at 1 - Alpha, and power is 1 - Beta.
    ''' </summary>
    Private Sub CalculatePower(ByRef contrast As WinRatioTypes.RMContrastType)
        Dim numeratorDf As Double = 1
        Dim denominatorDf As Double
        Select Case contrast.TestType
            Case 0
                denominatorDf = contrast.N - 1
            Case 1
                denominatorDf = (contrast.N - 1) * (contrast.M - 1)
        End Select
        ' When N is 1 or less, or the test type is neither 0 nor 1, the degrees of freedom are not
        ' positive. Beta is then set to 1, so power is 0 and the distribution functions are never
        ' called.
        If (denominatorDf <= 0) Then
            contrast.BetaTrial = 1
        Else
            Dim criticalValue As Object
            Dim noncentrality As Double = contrast.N * contrast.Delta * contrast.Delta
            criticalValue = DistributionFunctions.InverseBetaToF(1 - contrast.Alpha, numeratorDf, denominatorDf)
            contrast.BetaTrial = DistributionFunctions.NoncentralFCdf(criticalValue, numeratorDf, denominatorDf, noncentrality)
        End If
        contrast.PowerTrial = 1 - contrast.BetaTrial
    End Sub

    ''' <summary>
    ''' Loads one results row into contrast and builds three things in design: the per-mean standard
    ''' deviations, the correlation matrix and the covariance for one subject. These are reduced
    ''' with contrast.Coef and contrast.Mean to Delta = CU / sqrt(CVC). It also resets finished and
    ''' iteration to 0 and both bounds to the -1.7E+308 marker, so each row's search starts fresh.
    ''' With per-mean SDs, the average scaled SD is written back to results slot 5.
    ''' </summary>
    Private Sub SetupContrast(ByRef finished As Integer, ByRef iteration As Integer, ByRef row As Integer, ByRef lowResult As Double, ByRef highResult As Double, ByRef contrast As WinRatioTypes.RMContrastType, ByRef results(,) As Double, ByRef design As WinRatioTypes.RM1WayType)
        Dim sigma As Double, hFactor As Double, rho As Double, sdValue As Double
        Dim index As Integer, listCount As Integer
        Dim listValues() As Double
        Dim listSum As Double, stepSize As Double, rangeSum As Double, stepSum As Double
        Dim k As Integer

        'Initialize
        finished = 0
        iteration = 0
        contrast.Power = results(1, row)
        contrast.Alpha = results(2, row)
        contrast.S = results(5, row)
        contrast.K = results(4, row)
        contrast.N = results(3, row)
        contrast.Rho = results(7, row)
        contrast.H = results(6, row)
        contrast.M = results(8, row)

        ' k is the row's number of means, and every matrix below is sized 1 to k.
        k = contrast.M
        sigma = contrast.S
        hFactor = contrast.H
        rho = contrast.Rho

        ' With one common SD, every mean gets the same sigma.
        Select Case design.SR.SDType
            Case 0
                ReDim design.SR.Sigmas.Values(k)
                For index = 1 To k
                    design.SR.Sigmas.Values(index) = sigma
                Next index
            Case 1
                Select Case design.SR.SDInputMode
                    Case 0
                        ReDim design.SR.Sigmas.Values(k), listValues(k)
                        ' List mode scales each parsed SD by h, and means beyond the end of the
                        ' list reuse the last entry. For example, SDs 1 and 2 with k 3 and h 1.5
                        ' give 1.5, 3, 3, with an average of 2.5.
                        listCount = SeriesSpecParser.ParseValues(0, design.SR.SDList, listValues)
                        ' An empty list skips straight to the correlations. The freshly sized SDs
                        ' stay zero, so the covariance is zero, Delta becomes 0, and slot 5 keeps
                        ' its input value.
                        If (listCount <= 0) Then GoTo Skip
                        listSum = 0.0#
                        For index = 1 To k
                            If (index <= listCount) Then
                                design.SR.Sigmas.Values(index) = hFactor * Math.Abs(listValues(index))
                            Else
                                design.SR.Sigmas.Values(index) = hFactor * Math.Abs(listValues(listCount))
                            End If
                            listSum = listSum + design.SR.Sigmas.Values(index)
                        Next index
                        results(5, row) = listSum / k
                    Case 1
                        ReDim design.SR.Sigmas.Values(k)
                        ' Range mode steps evenly from first to last: step = (last - first) / (k -
                        ' 1). For example, first 2, last 4 and k 3 give 2, 3, 4. Each value is the
                        ' absolute value of the previous value plus the step, rounded to 4
                        ' decimals, and is scaled by h only afterwards.
                        stepSize = (design.SR.SDLast - design.SR.SDFirst) / (k - 1)
                        design.SR.Sigmas.Values(1) = design.SR.SDFirst
                        rangeSum = 0.0#
                        For index = 2 To k
                            design.SR.Sigmas.Values(index) = Math.Abs(design.SR.Sigmas.Values(index - 1) + stepSize)
                            design.SR.Sigmas.Values(index) = MathHelper.RoundTo(design.SR.Sigmas.Values(index), 4)
                        Next index
                        For index = 1 To k
                            design.SR.Sigmas.Values(index) = hFactor * design.SR.Sigmas.Values(index)
                            rangeSum = rangeSum + design.SR.Sigmas.Values(index)
                        Next index
                        results(5, row) = rangeSum / k
                    Case 2
                        ' Step mode adds SDStep repeatedly and takes the absolute value each time.
                        ' For example, first 1 with step -0.5 and k 4 gives 1, 0.5, 0, 0.5,
                        ' because the next raw value of -0.5 turns positive.
                        ReDim design.SR.Sigmas.Values(k)
                        stepSum = 0.0#
                        design.SR.Sigmas.Values(1) = design.SR.SDFirst
                        For index = 2 To k
                            design.SR.Sigmas.Values(index) = Math.Abs(design.SR.Sigmas.Values(index - 1) + design.SR.SDStep)
                            design.SR.Sigmas.Values(index) = MathHelper.RoundTo(design.SR.Sigmas.Values(index), 4)
                        Next index
                        For index = 1 To k
                            design.SR.Sigmas.Values(index) = hFactor * design.SR.Sigmas.Values(index)
                            stepSum = stepSum + design.SR.Sigmas.Values(index)
                        Next index
                        results(5, row) = stepSum / k
                End Select
        End Select

Skip:
        Dim first As Integer, second As Integer, lag As Integer
        Dim rhoPowers() As Object
        ReDim design.Corr(k, k)
        design.SR.Rho = rho
        ' RhoType 0 puts the same rho on every off-diagonal entry, with 1 on the diagonal.
        Select Case contrast.RhoType
            Case 0
                For first = 1 To k
                    design.Corr(first, first) = 1.0#
                    For second = first + 1 To k
                        design.Corr(first, second) = rho
                        design.Corr(second, first) = rho
                    Next second
                Next first
            ' RhoType 1 sets the entry at lag d to rho to the power d, using a table of powers
            ' built once. For example, rho 0.5 with k 3 gives 0.5 at lag 1 and 0.25 at lag 2.
            Case 1
                ReDim rhoPowers(k)
                rhoPowers(0) = 1
                For first = 1 To k
                    rhoPowers(first) = rhoPowers(first - 1) * rho
                Next first
                For first = 1 To k
                    design.Corr(first, first) = 1.0#
                    For second = first + 1 To k
                        lag = second - first
                        design.Corr(first, second) = rhoPowers(second - first)
                        design.Corr(second, first) = design.Corr(first, second)
                    Next second
                Next first
            ' RhoType 2 keeps rho only for neighbouring means (lag 1) and sets 0 elsewhere.
            Case 2
                For first = 1 To k
                    design.Corr(first, first) = 1.0#
                    For second = first + 1 To k
                        If (Math.Abs(first - second) = 1) Then
                            design.Corr(first, second) = rho
                        Else
                            design.Corr(first, second) = 0
                        End If
                        design.Corr(second, first) = design.Corr(first, second)
                    Next second
                Next first
            ' RhoType 3 uses rho for lags 1 and 2 and 0 beyond.
            Case 3
                For first = 1 To k
                    design.Corr(first, first) = 1.0#
                    For second = first + 1 To k
                        If (Math.Abs(first - second) = 1) Then
                            design.Corr(first, second) = rho
                        ElseIf (Math.Abs(first - second) = 2) Then
                            design.Corr(first, second) = rho
                        Else
                            design.Corr(first, second) = 0
                        End If
                        design.Corr(second, first) = design.Corr(first, second)
                    Next second
                Next first
        End Select

        'Construct covariance structure for one subject
        Dim covRow As Integer, covColumn As Integer
        ' Each covariance entry is the correlation times the two standard deviations. For example,
        ' SDs 2 and 3 with correlation 0.5 give 3.
        ReDim design.SR.Covariance(k, k)
        For covRow = 1 To k
            For covColumn = 1 To k
                design.SR.Covariance(covRow, covColumn) = design.Corr(covRow, covColumn) * design.SR.Sigmas.Values(covRow) * design.SR.Sigmas.Values(covColumn)
            Next covColumn
        Next covRow

        Dim sumSquares As Double
        Dim coefIndex As Integer
        Dim covariance(,) As Double
        Dim copyRow As Integer, copyColumn As Integer, outer As Integer, inner As Integer
        ' TestType 1 uses CVC = (sum of squared coefficients) × S² × (1 − rho). This matches the
        ' single sigma and rho the caller requires for that test type. For example, coefficients
        ' -1, 0, 1 with S 2 and rho 0.5 give 2 × 4 × 0.5 = 4.
        Select Case contrast.TestType
            Case 1
                sumSquares = 0.0#
                contrast.CU = 0.0#
                For coefIndex = 1 To contrast.M
                    sumSquares = sumSquares + contrast.Coef(coefIndex) * contrast.Coef(coefIndex)
                    ' CU is K times the sum of coefficient × mean. For example, means 10, 12, 14
                    ' with coefficients -1, 0, 1 and K 1 give 4.
                    contrast.CU = contrast.CU + contrast.Coef(coefIndex) * contrast.Mean(coefIndex) * contrast.K
                Next coefIndex
                contrast.CVC = sumSquares * contrast.S * contrast.S * (1.0# - contrast.Rho)
            ' The general case copies the covariance and forms CVC as the full quadratic form of
            ' the coefficients with it, summing over every pair of means.
            Case 0
                ReDim covariance(contrast.M, contrast.M)
                For copyRow = 1 To contrast.M
                    For copyColumn = 1 To contrast.M
                        covariance(copyRow, copyColumn) = design.SR.Covariance(copyRow, copyColumn)
                    Next copyColumn
                Next copyRow
                contrast.CVC = 0.0#
                contrast.CU = 0.0#
                For outer = 1 To k
                    contrast.CU = contrast.CU + contrast.Coef(outer) * contrast.Mean(outer) * contrast.K
                    For inner = 1 To k
                        contrast.CVC = contrast.CVC + covariance(outer, inner) * contrast.Coef(outer) * contrast.Coef(inner)
                    Next inner
                Next outer
        End Select

        ' Delta is CU divided by the square root of CVC. Continuing the example, CU 4 and CVC 4
        ' give Delta 2. A CVC that is not positive sets Delta to 0, which gives zero noncentrality
        ' in CalculatePower.
        sdValue = Math.Sqrt(Math.Abs(contrast.CVC))
        If (contrast.CVC > 0.0#) Then
            contrast.Delta = contrast.CU / sdValue
        Else
            contrast.Delta = 0.0#
        End If
        ' Both result bounds restart at the -1.7E+308 marker for every row.
        lowResult = -1.7E+308
        highResult = -1.7E+308
    End Sub

    ''' <summary>
    ''' Converts contrast text into coefficients(1 to meanCount), and rewrites contrastText for
    ''' display when a preset is chosen. One leading character gives a first-versus-rest contrast;
    ''' three others give polynomial contrasts of degree 1, 2 or 3; any other text is read as
    ''' numbers. errorCode is only ever set: 2 when every coefficient is zero, 1 when they do not
    ''' sum to zero within 1E-7. Empty text leaves all coefficients zero and errorCode unchanged.
    ''' </summary>
    Public Sub ParseContrast(ByRef contrastText As String, ByRef meanCount As Double, ByRef coefficients() As Double, ByRef errorCode As Integer)
        'This sub changes the contrast string to a contrast vector
        Dim orthogonal(,) As Double
        Dim items() As String
        Dim count As Integer
        Dim firstChar As String
        Dim coefTotal As Double
        Dim nonZero As Integer
        Dim index As Integer
        Dim smallest As Double
        Dim ranks() As Integer
        Dim degree As Integer
        Dim levels() As Double
        Dim absValue As Double
        Dim rounded As Double
        Dim itemCount As Integer
        Dim trimmedText As String

        count = meanCount
        ' ReDim clears every coefficient to zero, so any entry not assigned below stays zero.
        ReDim coefficients(count)
        If (Len(contrastText) > 0) Then
            firstChar = Left(contrastText, 1)

            ' Two Select blocks are used. The first handles one prefix and jumps to Skip, so the
            ' second only sees the remaining cases.
            Select Case firstChar

                Case StringTable.GetResourceString(124839)

                    ' The first mean gets -(count - 1) and the rest get 1, so the sum is always
                    ' zero. For example, four means give -3, 1, 1, 1.
                    contrastText = StringTable.GetResourceString(2706599)
                    For index = 1 To count
                        If (index = 1) Then
                            coefficients(index) = -(count - 1)
                        Else
                            coefficients(index) = 1
                        End If
                        If (index = 1) Then
                            contrastText = contrastText & coefficients(index).ToString
                        Else
                            contrastText = contrastText & StringTable.GetResourceString(71756) & coefficients(index).ToString
                        End If
                    Next index

                    contrastText = contrastText & StringTable.GetResourceString(304762)
                    GoTo Skip
            End Select

            Select Case firstChar

                Case StringTable.GetResourceString(271088), StringTable.GetResourceString(276836), StringTable.GetResourceString(3465)
                    If (firstChar = StringTable.GetResourceString(271088)) Then
                        degree = 1
                        contrastText = StringTable.GetResourceString(2706630)
                    ElseIf (firstChar = StringTable.GetResourceString(276836)) Then
                        degree = 2
                        contrastText = StringTable.GetResourceString(2706659)
                    Else
                        degree = 3
                        contrastText = StringTable.GetResourceString(2706682)
                    End If
                    ' The degree is capped at the number of means before the polynomials are
                    ' built.
                    If (degree > count) Then degree = count
                    ' The levels are 1 to count, so the polynomials assume equally spaced means.
                    ReDim levels(count), ranks(count)
                    For index = 1 To count
                        levels(index) = index
                    Next index

                    ContrastStatistics.BuildOrthogonalPolynomials(count, degree, ranks, levels, orthogonal)

                    ' The search for the smallest coefficient magnitude starts from the largest
                    ' double. Magnitudes of 1E-9 or less are treated as zero and ignored.
                    smallest = Math.Abs(-1.7E+308)
                    For index = 1 To count
                        coefficients(index) = orthogonal(degree, index)
                        absValue = Math.Abs(coefficients(index))
                        If (absValue > 0.000000001) Then
                            If (absValue < smallest) Then
                                smallest = absValue
                            End If
                        End If
                    Next index
                    ' Dividing by the smallest nonzero magnitude makes that coefficient ±1. For
                    ' example, a row proportional to -3, -1, 1, 3 comes back as exactly those
                    ' values. Only the display text is rounded to 2 decimals; the coefficients
                    ' keep full precision.
                    For index = 1 To count
                        coefficients(index) = orthogonal(degree, index) / smallest
                        rounded = MathHelper.RoundTo(coefficients(index), 2)
                        If (index = 1) Then
                            contrastText = contrastText & rounded.ToString
                        Else
                            contrastText = contrastText & StringTable.GetResourceString(71756) & rounded.ToString
                        End If
                    Next index
                    contrastText = contrastText & StringTable.GetResourceString(304762)
                    GoTo Skip
                Case Else
                    ' Numeric-list mode sets non-numeric items to 0. Means without an item also
                    ' get 0, and a note is appended to the text for each one. Items beyond the
                    ' number of means are ignored.
                    trimmedText = Trim(contrastText)
                    itemCount = SeriesSpecParser.SplitItems(trimmedText, items)
                    For index = 1 To count
                        If (index <= itemCount) Then
                            If (IsNumeric(items(index))) Then
                                coefficients(index) = MathHelper.ToValue(items(index))
                            Else
                                coefficients(index) = 0.0#
                            End If
                        Else
                            coefficients(index) = 0.0#
                            contrastText = contrastText & StringTable.GetResourceString(2706697)
                        End If
                    Next index
            End Select

Skip:
            ' Every path ends here, so preset and typed contrasts both pass the same two checks.
            coefTotal = 0.0#
            nonZero = 0
            For index = 1 To count
                coefTotal = coefTotal + coefficients(index)
                If (coefficients(index) <> 0) Then
                    nonZero = 1
                End If
            Next index
            ' An all-zero vector is reported as code 2. Its sum is zero, so code 1 cannot also be
            ' set for it.
            If (nonZero = 0) Then
                errorCode = 2
            End If

            If (Math.Abs(coefTotal) > 0.0000001) Then
                errorCode = 1
            End If
        End If
    End Sub
End Module
