' Builds a group sequential power or sample-size report from the settings held in the panel items.
' It reads and checks the panel inputs, parses lists of first means, second means, alphas, betas
' and sample sizes, and turns every combination of them into one results row. For each row it
' either works out power at the given N, or searches for an N at which power passes the target; in
' both cases it calls InitializeSearchState and then BuildDesign, which fill the shared working
' variables. Formatted row values go into rowTable and optional summary sentences, which are then
' written to doc with headings, definitions, references and charts, or are sent to an export when
' Globals.Flags is enabled. Input problems set errorText and jump to ShowMessage; runtime errors
' jump to ErrorHandler.
Partial Module SpendingReport

    ''' <summary>
    ''' Takes the panel's item array and form by reference and fills the report document doc, the
    ''' notes box and the charts from them; procNum is used only as the procedure id for the export
    ''' and the plots. The many locals declared below are a working set that is passed by reference,
    ''' as a whole, to InitializeSearchState and BuildDesign on every evaluation, so values such as
    ''' power, expectedN, looks, boundaryType and numLooks always reflect the most recent call.
    ''' </summary>
    Public Sub BuildGroupSequentialReport(ByRef procNum As Integer, ByRef panelItems() As PanelObjects.PanelObjType, ByRef panelForm As Pass2023.PanelFrm)
        Dim stdDev As Double, resultValue1 As Double, expectedN As Double
        Dim alphas() As Double
        Dim stdDev2 As Double, resultValue2 As Double, beta As Double
        Dim betas() As Double
        Dim stageFlags() As Integer
        Dim boundaryType As Integer
        Dim chartTitles As PanelObjects.PassChartTitlesType
        Dim boundValue1 As Double, boundValue2 As Double
        Dim text1 As String, text2 As String, text3 As String, text4 As String, text5 As String, text6 As String
        Dim text7 As String, text8 As String, text9 As String, text10 As String, text11 As String
        Dim boundValue3 As Double, boundValue4 As Double
        Dim designIndex As Integer, fineSearch As Integer
        Dim errorText As String
        Dim lookFlags() As Integer
        Dim gsType As DesignModel.GroupSequentialType
        Dim gsMean As DesignModel.GSMeanType
        Dim gsSubjects() As DesignModel.GSSubjectType
        Dim stepSize As Integer
        Dim doc As PanelObjects.HeType
        Dim infoValue As Double
        Dim mean2Index As Object, alphaIndex As Object, betaIndex As Object, nIndex As Object
        Dim stageIndex As Integer, designOption1 As Integer, designOption2 As Integer, designOption3 As Integer, designOption4 As Integer
        Dim looks() As DesignModel.LookType
        Dim definitionType As Integer
        Dim means1() As Double, means2() As Double
        Dim mean1 As Double, mean2 As Double, meanDiff As Double, sampleSize As Double
        Dim sampleSizes() As Double
        Dim sampleRatio As Double
        Dim rulerIndex As Integer, numLooks As Integer
        Dim rowValues As Object
        Dim delta1 As Double, delta2 As Double
        Dim resultCode As Integer
        Dim probValue1 As Double, targetPower As Double, power As Double, probValue2 As Double
        Dim rulers2() As PanelObjects.RulerType
        Dim alphaValue As Double, betaValue As Double
        Dim sectionCount As Integer
        Dim twoSided As Boolean
        Dim gsOption1 As Integer, gsOption2 As Integer, gsOption3 As Integer, gsOption4 As Integer, gsOption5 As Integer
        Dim summaries() As String
        Dim weights() As Double
        Dim settings As PanelObjects.SettingsSetQ
        Dim studyType As Double
        Dim hypothesisType As Integer
        Dim refValue As Double, alphaOut As Double, expectedNOut As Double
        Dim results(,) As Double
        Dim sectionLevel As Integer
        Dim valueDiff As Double
        Dim idx As Integer, mean1Index As Integer
        Dim decimals() As Integer
        Dim indexTable(,) As Integer
        Dim betaColumn As Integer
        Dim yesNo As Pass2023.Enums._YesNo
        Dim iteration As Integer, row As Integer
        Dim numKB As Double, numKBHold As Double, lowerN As Double
        Dim maxN As Integer, noteCount As Integer
        Dim counts() As Integer
        Dim numRows As Double
        Dim rowTable(,) As Object
        Dim holdBeta As Double
        Dim paramFlags() As Integer
        Dim paramNames() As String
        Dim paramValues1() As Double, paramValues2() As Double
        Dim pValue As Double, testValue As Double
        Dim cellText As String
        Dim notes() As String, definitions() As String
        Dim userTitle As String
        Dim sectionTitles() As String
        Dim rulers() As PanelObjects.RulerType
        Dim sections(1) As PanelObjects.SectionListType
        Dim solveChoice As Integer, seriesFlag As Integer, headerWritten As Integer
        Dim eventValue As Double, upperN As Double
        Dim searchState As Integer
        Dim paragraphs(1) As String
        Dim col As Integer, reportRow As Integer

        yesNo = Pass2023.Enums._YesNo.No2
        ' Five plotted parameters (first mean, second mean, alpha, beta or power, N); counts and
        ' decimals are then sized 0..5 and used from index 1.
        settings.PlotInfo.NumParameters = 5
        ReDim counts(settings.PlotInfo.NumParameters)
        ReDim decimals(settings.PlotInfo.NumParameters)

        Globals.ProgressCount = 0
        ' The wait cursor stays on until ExitReport, ErrorHandler or ShowMessage restores the
        ' default cursor.
        Cursor.Current = Cursors.WaitCursor
        Globals.ProgressCount = 0

        RtfFormatting.AppendText(panelForm.RichTextBox_Notes, Globals.InfoMessages(53))

        ' From here on, any runtime error goes to ErrorHandler, which restores the cursor, shows a
        ' load error and resumes at ExitReport; the message line written just above is not
        ' covered.
        On Error GoTo ErrorHandler

        ' Only entries 1, 4 and 6 are given text here; entry 1 becomes the page title, entry 4
        ' heads the ruler paragraphs and entry 6 is echoed to the notes box when charts are drawn.
        ReDim sectionTitles(6)
        sectionTitles(1) = StringTable.GetResourceString(1934110)
        sectionTitles(4) = StringTable.GetResourceString(87639)
        sectionTitles(6) = StringTable.GetResourceString(245105)

        ReDim paramValues2(settings.PlotInfo.NumParameters)
        ReDim paramValues1(settings.PlotInfo.NumParameters)
        ' paramNames gets one slot beyond NumParameters so that index 6 can hold the name that is
        ' later copied into the power slot.
        ReDim paramNames(settings.PlotInfo.NumParameters + 1)
        ReDim paramFlags(settings.PlotInfo.NumParameters)

        testValue = MathHelper.ReadValue(panelItems(40).Values2(0))
        ' CheckValue validates the test value, sets twoSided and reports a problem through
        ' errorText; a non-empty result stops the report before anything is parsed.
        RandomSource.CheckValue(testValue, twoSided, errorText)
        If errorText <> "" Then GoTo ShowMessage

        ' Math.Abs turns a stored check-box value of -1 (Visual Basic True) or 1 into 1, so later
        ' tests against 0 or 1 work with either form; the same pattern is used for the other
        ' display switches below.
        settings.ShowReferences = Math.Abs(panelItems(196).Values2(0))

        ' The five list inputs are trimmed and upper-cased before they reach the sequence parsers.
        settings.Mean1Str = UCase(Trim(CStr(panelItems(2).Values2(0))))
        settings.Mean2Str = UCase(Trim(CStr(panelItems(3).Values2(0))))
        settings.AlphaStr = UCase(Trim(CStr(panelItems(8).Values2(0))))
        settings.BetaStr = UCase(Trim(CStr(panelItems(9).Values2(0))))

        If panelItems(23).Values2(0) > 0 Then
            ' The 1-based choice in the axis drop-down picks one character of a resource string,
            ' and Val turns that character into a parameter number; for example, choice 3 reads
            ' the third character. The plot set-up further down repeats this mapping for the other
            ' axis drop-downs.
            settings.XAxisIndex = CInt(Val(Mid(StringTable.GetResourceString(1934217), CInt(panelItems(23).Values2(0)), 1)))
        End If
        If panelItems(24).Values2(0) > 0 Then
            settings.LegendIndex = CInt(Val(Mid(StringTable.GetResourceString(1934217), CInt(panelItems(24).Values2(0)), 1)))
        End If

        seriesFlag = 0
        numKB = MathHelper.GetNumber(panelItems(1010).Values2(0))
        ' numKBHold keeps the value as it was read, because both copies are handed to BuildDesign
        ' on every call.
        numKBHold = numKB
        refValue = MathHelper.GetNumber(panelItems(1004).Values2(0))
        ' A reference value of zero is rejected with a resource message before any design is
        ' built.
        If refValue = 0 Then
            errorText = StringTable.GetResourceString(1934228)
            GoTo ShowMessage
        End If

        eventValue = MathHelper.GetNumber(panelItems(1112).Values2(0))
        hypothesisType = panelItems(1330).Values2(0)
        pValue = MathHelper.GetNumber(panelItems(1105).Values2(0))
        studyType = Val(panelItems(1331).Values2(0))
        valueDiff = eventValue - refValue
        ' maxN bounds the doubling phase of the sample-size search: once a tried N above maxN
        ' still misses the target power, the search stops.
        maxN = CInt(MathHelper.GetNumber(panelItems(1045).Values2(0)))

        settings.ShowNumericResults = Math.Abs(panelItems(180).Values2(0))
        settings.ShowDefinitions = Math.Abs(panelItems(20).Values2(0))
        settings.PlotInfo.ShowPlots = Math.Abs(panelItems(12).Values2(0))
        settings.PlotInfo.Show3VarPlots = Math.Abs(panelItems(56).Values2(0))
        settings.PlotInfo.Show4VarPlots = Math.Abs(panelItems(57).Values2(0))

        ' Power and probability share the decimal setting from item 46; the Plot* settings are
        ' used only for chart axes and labels.
        settings.ProbDecimals = panelItems(46).Values2(0)
        settings.PowerDecimals = panelItems(46).Values2(0)
        settings.AlphaDecimals = panelItems(308).Values2(0)
        settings.MeanDecimals = panelItems(166).Values2(0)
        settings.StdDevDecimals = panelItems(145).Values2(0)
        settings.ShowQC = panelItems(331).Values2(0)
        settings.TargetPowerDecimals = panelItems(342).Values2(0)
        settings.PlotPowerDecimals = panelItems(47).Values2(0)
        settings.PlotAlphaDecimals = panelItems(343).Values2(0)
        settings.PlotMeanDecimals = panelItems(311).Values2(0)
        settings.PlotSides = panelItems(339).Values2(0)
        settings.Sides = panelItems(340).Values2(0)

        ' Choosing the option that matches this resource string sets 5000 summaries, which equals
        ' the row limit enforced below, so every row then gets a summary.
        If panelItems(179).Values2(0) = StringTable.GetResourceString(246387) Then
            settings.NumSummaries = 5000
        Else
            settings.NumSummaries = Math.Abs(CInt(panelItems(179).Values2(0)))
        End If

        ' Item 28 switches summaries off completely whatever count was chosen.
        If Math.Abs(panelItems(28).Values2(0)) = 0 Then
            settings.NumSummaries = 0
        End If

        settings.PlotInfo.DecimalPltProbs = panelItems(47).Values2(0)

        userTitle = Trim(CStr(panelItems(22).Values2(0)))

        ' The stored choice is 0-based; adding 1 makes choice 1 mean solve for power and any other
        ' choice mean solve for N.
        solveChoice = panelItems(1).Values2(0) + 1

        Select Case solveChoice
            Case 1
                ' SolveFor doubles as the results column being solved: column 4 holds beta (shown
                ' as power) and column 5 holds N. It is also used later as the plot Y-axis
                ' parameter.
                settings.SolveFor = 4
                settings.UseR = 0
                settings.NStr = UCase(Trim(CStr(panelItems(317).Values2(0))))
                settings.SampleSizeTypeValue = 0
            Case Else
                ' When solving for N, the N list comes from a resource string rather than the
                ' panel, because N is produced by the search and any value there only seeds the
                ' row loop.
                settings.SolveFor = 5
                settings.UseR = 1
                chartTitles.ARatio = 8
                settings.NStr = StringTable.GetResourceString(2681)
                settings.SampleSizeTypeValue = 0
        End Select

        PlotHelpers.SetChartDisplayFlags(2, settings.ChartInfo, settings.PlotInfo, panelItems)

        sectionLevel = 2
        ReDim rulers(4)

        For idx = 0 To 2
            paramNames(idx) = CStr(panelItems(150 + idx).Values2(0))
        Next idx
        ' Name slots 3 to 6 come from separate panel items; slot 6 is copied into the power slot
        ' just below.
        paramNames(3) = CStr(panelItems(155).Values2(0))
        paramNames(4) = CStr(panelItems(159).Values2(0))
        paramNames(5) = CStr(panelItems(336).Values2(0))
        paramNames(6) = CStr(panelItems(159).Values2(0))

        ' Per-parameter decimals for plot labels; N (parameter 5) is shown with no decimals.
        decimals(1) = settings.PlotMeanDecimals
        decimals(2) = settings.PlotMeanDecimals
        decimals(3) = settings.PlotAlphaDecimals
        decimals(4) = settings.PlotPowerDecimals
        decimals(5) = 0

        settings.PlotInfo.PowerId = 4
        ' PowerId 4 is the beta/power parameter; its display name is taken from the extra slot at
        ' NumParameters + 1.
        paramNames(settings.PlotInfo.PowerId) = paramNames(settings.PlotInfo.NumParameters + 1)

        ' The document and the layout globals are reset before the title is set, so this report
        ' starts from a clean document.
        ArgumentBridge.ResetDocument(doc)
        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0
        ArgumentBridge.ResetPageTitle(doc.PageTitle)
        doc.PageTitle.Title = sectionTitles(1)

        ReDim paragraphs(1)

        ' Each parser fills a list (read below from index 1 up to the returned count) and returns
        ' the count, which later determines how many rows are produced; a parse error leaves text
        ' in errorText and ends the report.
        counts(1) = FormLauncher.ParseSequence(settings.Mean1Str, 1.0E+200, 0, means1, 1, settings.SolveFor, errorText, "", True, 0)
        If errorText > "" Then GoTo ShowMessage

        counts(2) = FormLauncher.ParseSequence(settings.Mean2Str, 1.0E+200, 0, means2, 2, settings.SolveFor, errorText, "", True, 0)
        If errorText > "" Then GoTo ShowMessage

        counts(3) = FormLauncher.ParseSequence(settings.AlphaStr, 1, 0, alphas, 3, settings.SolveFor, errorText, "", True, 0)
        If errorText > "" Then GoTo ShowMessage

        ' Betas use ParseRangeValues rather than ParseSequence; the returned count plays the same
        ' role in the row product.
        counts(4) = FormLauncher.ParseRangeValues(settings.BetaStr, 1, 0, betas, 4, settings.SolveFor, errorText, "")
        If errorText > "" Then GoTo ShowMessage

        ' If the N list is still blank when solving for N, a second resource list is used so the
        ' parser has something to read.
        If settings.SolveFor = 5 Then
            If settings.NStr = "" Then
                settings.NStr = StringTable.GetResourceString(2696)
            End If
        End If

        counts(5) = FormLauncher.ParseSequence(settings.NStr, 1.0E+200, 1, sampleSizes, 5, settings.SolveFor, errorText, "", True, 0)
        If errorText > "" Then GoTo ShowMessage

        ' A first sample size of 0 is replaced by 50 before it is used.
        If sampleSizes(1) = 0 Then
            sampleSizes(1) = 50
        End If

        ' The counts are multiplied as Doubles so a large product cannot overflow Integer before
        ' the 5000 check; for example 2 first means × 1 second mean × 3 alphas × 1 beta × 4 sizes
        ' gives 24 rows.
        numRows = CDbl(counts(1)) * CDbl(counts(2)) * counts(3) * counts(4) * counts(5)
        If numRows > 5000 Then
            errorText = Globals.InfoMessages(600)
            GoTo ShowMessage
        End If

        ' results is indexed (parameter, row) with rows from 1: columns 1 to 5 hold the row's
        ' parameter values and column 6 (betaColumn) keeps the beta that was entered, because
        ' column 4 is overwritten with the computed beta.
        ReDim results(settings.PlotInfo.NumParameters + 1, CInt(numRows))
        betaColumn = 6
        ' indexTable records, per row, which list position each parameter came from; the plot data
        ' set-up uses it together with results.
        ReDim indexTable(settings.PlotInfo.NumParameters, CInt(numRows))
        ' rowTable keeps up to 15 formatted text columns per row; columns 3, 4, 8, 9 and 11 to 13
        ' are never filled here.
        ReDim rowTable(CInt(numRows), 15)

        PlotHelpers.AssignTopIndices(settings.PlotInfo.NumParameters, counts, settings.SolveFor, settings.XAxisIndex, settings.LegendIndex, 0)

        ' The summary count is capped at the number of rows, and the array is only created when
        ' summaries are wanted.
        If settings.NumSummaries <> 0 Then
            If settings.NumSummaries > numRows Then
                settings.NumSummaries = CInt(numRows)
            End If
            ReDim summaries(settings.NumSummaries)
        End If

        row = 0
        headerWritten = 0

        ' N varies fastest and the first mean slowest, so with 2 means and 3 sizes rows 1 to 3
        ' share the first mean and rows 4 to 6 the second.
        For mean1Index = 1 To counts(1)
            For mean2Index = 1 To counts(2)
                For alphaIndex = 1 To counts(3)
                    For betaIndex = 1 To counts(4)
                        For nIndex = 1 To counts(5)
                            row = row + 1

                            ' Writes the current row number to the notes box as a progress trace.
                            RtfFormatting.AppendText(panelForm.RichTextBox_Notes, StringTable.GetResourceString(1881014) & CStr(row))

                            indexTable(1, row) = mean1Index
                            indexTable(2, row) = mean2Index
                            indexTable(3, row) = alphaIndex
                            indexTable(4, row) = betaIndex
                            indexTable(5, row) = nIndex

                            results(1, row) = means1(mean1Index)
                            results(2, row) = means2(mean2Index)
                            results(3, row) = alphas(alphaIndex)
                            results(4, row) = betas(betaIndex)
                            results(5, row) = sampleSizes(nIndex)
                            results(betaColumn, row) = betas(betaIndex)

                            Select Case settings.SolveFor
                                Case 4
                                    ' The values for this row are taken from results before
                                    ' BuildDesign runs; the first argument 0 to BuildDesign marks
                                    ' a plain power evaluation at the given N.
                                    InitializeSearchState(designIndex, stageIndex, row, delta1, delta2, mean1, mean2, alphaValue, betaValue, stdDev, stdDev2, sampleSize, sampleRatio, results, targetPower, settings)
                                    BuildDesign(0, targetPower, fineSearch, row, numKB, numKBHold, refValue, eventValue, hypothesisType, pValue, studyType, weights, mean1, mean2, alphaValue, betaValue, stdDev, sampleSize, sampleRatio, boundValue1, boundValue3, boundValue2, boundValue4, power, expectedN, meanDiff, seriesFlag, probValue1, probValue2, sectionLevel, infoValue, looks, designOption4, designOption3, designOption1, designOption2, numLooks, testValue, twoSided, lookFlags, stageFlags, errorText, resultCode, gsOption5, gsOption4, gsOption3, gsOption1, gsOption2, panelItems, rowValues, sectionCount, numRows, sections, boundaryType, definitionType, text1, text4, text11, text3, text5, text10, text9, text2, text6, text8, text7, resultValue1, resultValue2, sectionTitles, gsSubjects, gsType, gsMean, rulers2, panelForm, doc)
                                    If errorText > "" Then GoTo ShowMessage

                                    ' The computed beta replaces the entered beta in column 4,
                                    ' while column 6 still holds the entered value.
                                    beta = 1 - power
                                    holdBeta = beta
                                    results(4, row) = beta

                                Case 5
                                    iteration = 0
                                    ' The sample-size search starts at 64 and runs in three
                                    ' phases: doubling until the target power is reached or maxN
                                    ' is passed, halving the step (bisection), and finally moving
                                    ' up one at a time.
                                    sampleSize = 64
                                    fineSearch = 0
                                    searchState = 0

                                    Do
                                        iteration = iteration + 1
                                        ' N is stored in results before each evaluation because
                                        ' InitializeSearchState reads the row's values from there.
                                        results(5, row) = sampleSize
                                        InitializeSearchState(designIndex, stageIndex, row, delta1, delta2, mean1, mean2, alphaValue, betaValue, stdDev, stdDev2, sampleSize, sampleRatio, results, targetPower, settings)
                                        BuildDesign(1, targetPower, fineSearch, row, numKB, numKBHold, refValue, eventValue, hypothesisType, pValue, studyType, weights, mean1, mean2, alphaValue, betaValue, stdDev, sampleSize, sampleRatio, boundValue1, boundValue3, boundValue2, boundValue4, power, expectedN, meanDiff, seriesFlag, probValue1, probValue2, sectionLevel, infoValue, looks, designOption4, designOption3, designOption1, designOption2, numLooks, testValue, twoSided, lookFlags, stageFlags, errorText, resultCode, gsOption5, gsOption4, gsOption3, gsOption1, gsOption2, panelItems, rowValues, sectionCount, numRows, sections, boundaryType, definitionType, text1, text4, text11, text3, text5, text10, text9, text2, text6, text8, text7, resultValue1, resultValue2, sectionTitles, gsSubjects, gsType, gsMean, rulers2, panelForm, doc)
                                        If errorText > "" Then GoTo ShowMessage

                                        If power < targetPower Then
                                            ' If power is still short and N already exceeds maxN,
                                            ' searchState 2 ends the search; N is still doubled,
                                            ' but results keeps the last N actually evaluated, and
                                            ' the later phases are skipped.
                                            If sampleSize > maxN Then
                                                searchState = 2
                                            End If
                                            sampleSize += sampleSize
                                        Else
                                            ' On the first try, 64 already reaching the target
                                            ' makes the next try 32, half way down to 0. Later,
                                            ' the target lies between N/2 and N, so subtracting
                                            ' N/4 tries the midpoint; for example failing at 64
                                            ' and passing at 128 makes the next try 96.
                                            If iteration = 1 Then
                                                stepSize = CInt(sampleSize / 2)
                                            Else
                                                stepSize = CInt(sampleSize / 4)
                                            End If
                                            sampleSize -= stepSize
                                            searchState = 1
                                        End If
                                    Loop Until searchState > 0

                                    If searchState = 1 Then
                                        ' Bisection: each pass evaluates the current N, halves the
                                        ' step, and moves down when power exceeds the target or up
                                        ' otherwise; for example from 96 with step 32 the next try
                                        ' is 80 or 112.
                                        Do
                                            iteration = iteration + 1
                                            ' When the step has reached 1, this pass is marked as
                                            ' the last one and fineSearch is also passed to
                                            ' BuildDesign; after halving, CInt(0.5) rounds to 0
                                            ' (banker's rounding), so N is not moved after that
                                            ' evaluation.
                                            If stepSize = 1 Then
                                                fineSearch = 1
                                            End If
                                            results(5, row) = sampleSize
                                            InitializeSearchState(designIndex, stageIndex, row, delta1, delta2, mean1, mean2, alphaValue, betaValue, stdDev, stdDev2, sampleSize, sampleRatio, results, targetPower, settings)
                                            BuildDesign(1, targetPower, fineSearch, row, numKB, numKBHold, refValue, eventValue, hypothesisType, pValue, studyType, weights, mean1, mean2, alphaValue, betaValue, stdDev, sampleSize, sampleRatio, boundValue1, boundValue3, boundValue2, boundValue4, power, expectedN, meanDiff, seriesFlag, probValue1, probValue2, sectionLevel, infoValue, looks, designOption4, designOption3, designOption1, designOption2, numLooks, testValue, twoSided, lookFlags, stageFlags, errorText, resultCode, gsOption5, gsOption4, gsOption3, gsOption1, gsOption2, panelItems, rowValues, sectionCount, numRows, sections, boundaryType, definitionType, text1, text4, text11, text3, text5, text10, text9, text2, text6, text8, text7, resultValue1, resultValue2, sectionTitles, gsSubjects, gsType, gsMean, rulers2, panelForm, doc)
                                            If errorText > "" Then GoTo ShowMessage

                                            stepSize = CInt(stepSize / 2)
                                            If power > targetPower Then
                                                upperN = sampleSize
                                                sampleSize -= stepSize
                                            Else
                                                lowerN = sampleSize
                                                sampleSize += stepSize
                                            End If
                                        Loop Until fineSearch > 0
                                    End If

                                    If fineSearch = 1 Then
                                        ' After bisection, if the last N still falls short, N is
                                        ' raised by one until power exceeds the target, so the
                                        ' final N is one where power passes it.
                                        If power < targetPower Then
                                            Do
                                                iteration = iteration + 1
                                                sampleSize += 1
                                                results(5, row) = sampleSize
                                                InitializeSearchState(designIndex, stageIndex, row, delta1, delta2, mean1, mean2, alphaValue, betaValue, stdDev, stdDev2, sampleSize, sampleRatio, results, targetPower, settings)
                                                BuildDesign(1, targetPower, fineSearch, row, numKB, numKBHold, refValue, eventValue, hypothesisType, pValue, studyType, weights, mean1, mean2, alphaValue, betaValue, stdDev, sampleSize, sampleRatio, boundValue1, boundValue3, boundValue2, boundValue4, power, expectedN, meanDiff, seriesFlag, probValue1, probValue2, sectionLevel, infoValue, looks, designOption4, designOption3, designOption1, designOption2, numLooks, testValue, twoSided, lookFlags, stageFlags, errorText, resultCode, gsOption5, gsOption4, gsOption3, gsOption1, gsOption2, panelItems, rowValues, sectionCount, numRows, sections, boundaryType, definitionType, text1, text4, text11, text3, text5, text10, text9, text2, text6, text8, text7, resultValue1, resultValue2, sectionTitles, gsSubjects, gsType, gsMean, rulers2, panelForm, doc)
                                                If errorText > "" Then GoTo ShowMessage
                                            Loop Until power > targetPower
                                        End If
                                    End If

                                    ' beta is taken from the power of the last N evaluated,
                                    ' whichever phase ended the search.
                                    beta = 1 - power
                            End Select

                            ' alphaOut and expectedNOut take the row's alpha and the expected N
                            ' from the last BuildDesign call, for formatting below.
                            alphaOut = results(3, row)
                            expectedNOut = expectedN
                            results(4, row) = beta

                            rowValues = New Object(15) {}

                            ' Column 1 holds power, computed as 1 minus the stored beta, and is
                            ' left empty if beta is negative.
                            If results(4, row) >= 0 Then
                                rowValues(1) = NumberFormatter.FormatValue(1 - results(4, row), settings.PowerDecimals)
                            End If
                            ' Column 14, target power from the entered beta, exists only when
                            ' solving for N; the later table calls read it only in that case.
                            If settings.SolveFor > 4 Then
                                rowValues(14) = NumberFormatter.FormatValue(1 - results(betaColumn, row), settings.TargetPowerDecimals)
                            End If
                            rowValues(2) = NumberFormatter.FormatValue(results(5, row), 0)
                            ' Expected N is formatted with the alpha decimal setting; column 10
                            ' repeats beta with the power decimals.
                            rowValues(5) = NumberFormatter.FormatValue(expectedNOut, settings.AlphaDecimals)
                            rowValues(15) = NumberFormatter.FormatValue(alphaOut, settings.AlphaDecimals)
                            rowValues(10) = NumberFormatter.FormatValue(results(4, row), settings.PowerDecimals)
                            rowValues(6) = NumberFormatter.FormatValue(results(1, row), settings.MeanDecimals)
                            rowValues(7) = NumberFormatter.FormatValue(results(2, row), settings.MeanDecimals)

                            ' Copies the 15 formatted columns into rowTable so the report can be
                            ' written after all rows are computed.
                            For col = 1 To 15
                                rowTable(row, col) = rowValues(col)
                            Next col

                            ' Summaries are built only for the first NumSummaries rows, in loop
                            ' order; each AppendText call adds a label, a value and a trailing
                            ' resource string.
                            If row <= settings.NumSummaries Then
                                summaries(row) = StringTable.GetResourceString(1934554)
                                summaries(row) = summaries(row) & StringTable.GetResourceString(1934812)
                                summaries(row) = summaries(row) & StringTable.GetResourceString(1934901)
                                summaries(row) = NumberFormatter.AppendText(summaries(row), StringTable.GetResourceString(250582), rowValues(2), StringTable.GetResourceString(249219))

                                ' Column 6 equal to -1.7E+308 leaves the percentage blank;
                                ' otherwise power is shown as a percentage with two fewer
                                ' decimals, for example 0.8123 at 4 decimals gives 81.23.
                                If results(6, row) <> -1.7E+308 Then
                                    cellText = NumberFormatter.FormatValue((1 - results(4, row)) * 100, settings.PowerDecimals - 2)
                                Else
                                    cellText = ""
                                End If
                                summaries(row) = NumberFormatter.AppendText(summaries(row), StringTable.GetResourceString(250618), cellText, StringTable.GetResourceString(249219))

                                summaries(row) = NumberFormatter.AppendText(summaries(row), StringTable.GetResourceString(250625), rowValues(15), StringTable.GetResourceString(249219))
                                summaries(row) = NumberFormatter.AppendText(summaries(row), StringTable.GetResourceString(1935123), rowValues(6), StringTable.GetResourceString(249219))
                                summaries(row) = NumberFormatter.AppendText(summaries(row), StringTable.GetResourceString(1935132), rowValues(7), StringTable.GetResourceString(249219))

                                ' The mean difference is shown only when neither mean holds the
                                ' -1.7E+308 value.
                                If results(1, row) <> -1.7E+308 And results(2, row) <> -1.7E+308 Then
                                    cellText = NumberFormatter.FormatValue(results(1, row) - results(2, row), settings.MeanDecimals)
                                Else
                                    cellText = ""
                                End If
                                summaries(row) = NumberFormatter.AppendText(summaries(row), StringTable.GetResourceString(265128), cellText, StringTable.GetResourceString(249219))

                                ' The hypothesis text, number of stages and boundary kind come
                                ' from looks(0) and boundaryType as left by the last BuildDesign
                                ' call.
                                If looks(0).AlternativeHypo = 0 Then
                                    cellText = StringTable.GetResourceString(250650)
                                Else
                                    cellText = StringTable.GetResourceString(250657)
                                End If
                                summaries(row) = NumberFormatter.BuildIndexedLabel(0, summaries(row), StringTable.GetResourceString(265336), cellText)

                                cellText = looks(0).NumStages.ToString()
                                summaries(row) = NumberFormatter.AppendText(summaries(row), StringTable.GetResourceString(260119), cellText, StringTable.GetResourceString(249219))

                                If boundaryType = 0 Then
                                    cellText = StringTable.GetResourceString(1935141)
                                Else
                                    cellText = StringTable.GetResourceString(1935210)
                                End If
                                summaries(row) = NumberFormatter.AppendText(summaries(row), StringTable.GetResourceString(1935263), cellText, StringTable.GetResourceString(249219))
                            End If
                        Next nIndex
                    Next betaIndex
                Next alphaIndex
            Next mean2Index
        Next mean1Index

        ' With the export flag set, no report is written; only the power of row 1 is handed to
        ' ExportPlot.
        If Globals.Flags.IsEnabled Then
            Globals.Flags.ExportPlot(procNum, 1 - results(4, 1))
        Else
            If settings.ShowNumericResults = 1 Then
                ' headerWritten makes the title, the design headings and the column headers appear
                ' once, before the first table row; the same flag then tells WriteRulerSection
                ' whether a table was written.
                headerWritten = 0
                For reportRow = 1 To CInt(numRows)
                    If headerWritten = 0 Then
                        doc.PageTitle.Line1a = userTitle
                        ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1935272), 0, doc)
                        ArgumentBridge.WritePanelValue(panelItems, doc, True, "")

                        ' The design headings use looks(0), numLooks and boundaryType from the
                        ' last row evaluated, so they describe the design of that row.
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935331), 0, looks(0).NumStages.ToString(), 0, doc, 3)

                        ' For each design kind, a skipped-looks heading is added only for the
                        ' boundary sets whose NumSkipped is above 0; BE, BH, BFE and BFH take
                        ' their values from items 1058, 1059, 1060 and 1061, and the label varies
                        ' with the design kind.
                        Select Case looks(0).GSDesign
                            Case 1
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelItems(1058).Values2(0), 0, doc, 3)
                                End If
                            Case 2
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelItems(1058).Values2(0), 0, doc, 3)
                                End If
                            Case 3
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, panelItems(1058).Values2(0), 0, doc, 3)
                                End If
                                If looks(0).BH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, panelItems(1059).Values2(0), 0, doc, 3)
                                End If
                            Case 4
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelItems(1058).Values2(0), 0, doc, 3)
                                End If
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelItems(1060).Values2(0), 0, doc, 3)
                                End If
                            Case 5
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelItems(1058).Values2(0), 0, doc, 3)
                                End If
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelItems(1060).Values2(0), 0, doc, 3)
                                End If
                            Case 6
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, panelItems(1058).Values2(0), 0, doc, 3)
                                End If
                                If looks(0).BH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, panelItems(1059).Values2(0), 0, doc, 3)
                                End If
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, panelItems(1060).Values2(0), 0, doc, 3)
                                End If
                                If looks(0).BFH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, panelItems(1061).Values2(0), 0, doc, 3)
                                End If
                            Case 7
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelItems(1060).Values2(0), 0, doc, 3)
                                End If
                            Case 8
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelItems(1060).Values2(0), 0, doc, 3)
                                End If
                            Case 9
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, panelItems(1060).Values2(0), 0, doc, 3)
                                End If
                                If looks(0).BFH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, panelItems(1061).Values2(0), 0, doc, 3)
                                End If
                        End Select

                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935702), 0, looks(0).AltHypoStr, 0, doc, 3)

                        ' With boundaryType 0 each boundary set used by the design kind is named;
                        ' any other boundaryType gives a single fixed heading instead.
                        If boundaryType = 0 Then
                            Select Case looks(0).GSDesign
                                Case 1
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, doc, 3)
                                Case 2
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, doc, 3)
                                Case 3
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, doc, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, doc, 3)
                                Case 4
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, doc, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, doc, 3)
                                Case 5
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, doc, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, doc, 3)
                                Case 6
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, doc, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, looks(0).BFE.Name, 0, doc, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, doc, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, looks(0).BFH.Name, 0, doc, 3)
                                Case 7
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, doc, 3)
                                Case 8
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, doc, 3)
                                Case 9
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, looks(0).BFE.Name, 0, doc, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, looks(0).BFH.Name, 0, doc, 3)
                            End Select
                        Else
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, doc, 3)
                        End If

                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936241), 0, NumberFormatter.FormatValue(numLooks, 0), 0, doc, 3)
                        ArgumentBridge.AddFirstSubheading(RandomSource.DescribeValue(testValue, twoSided, StringTable.GetResourceString(102516)), 2, doc, 3)

                        ' Solving for N adds a leading target-power column to both header rows,
                        ' matching the extra first value in the row call below.
                        If settings.SolveFor > 4 Then
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, doc)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1051048), 0, StringTable.GetResourceString(1936291), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, doc)
                        Else
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, doc)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1051048), 0, StringTable.GetResourceString(1936291), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, doc)
                        End If

                        ' Highlights the solved column: power when SolveFor is 4, N otherwise.
                        Select Case settings.SolveFor
                            Case 4
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), doc)
                            Case Else
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), doc)
                        End Select

                        headerWritten = 1
                    End If

                    ' Writes each row in header order: target power (N search only), power, N,
                    ' first mean, second mean, alpha and expected N.
                    If settings.SolveFor > 4 Then
                        ArgumentBridge.AppendNumberedValues(rowTable(reportRow, 14), 2, rowTable(reportRow, 1), 2, rowTable(reportRow, 2), 2, rowTable(reportRow, 6), 2, rowTable(reportRow, 7), 2, rowTable(reportRow, 15), 2, rowTable(reportRow, 5), 2, doc, "", 0)
                    Else
                        ArgumentBridge.AppendNumberedValues(rowTable(reportRow, 1), 2, rowTable(reportRow, 2), 2, rowTable(reportRow, 6), 2, rowTable(reportRow, 7), 2, rowTable(reportRow, 15), 2, rowTable(reportRow, 5), 2, doc, "", 0)
                    End If
                Next reportRow

                If settings.ShowDefinitions <> 0 Then
                    ReDim definitions(14)
                    definitions(0) = StringTable.GetResourceString(154765)
                    ' definitionType chooses between two texts for entries 1 and 10; any other
                    ' value leaves those entries without text.
                    If definitionType = 0 Then
                        definitions(1) = StringTable.GetResourceString(1936296)
                    ElseIf definitionType = 1 Then
                        definitions(1) = StringTable.GetResourceString(1936696)
                    End If
                    definitions(2) = StringTable.GetResourceString(1937218)
                    definitions(3) = StringTable.GetResourceString(1937372)
                    definitions(4) = StringTable.GetResourceString(1937530)
                    definitions(6) = StringTable.GetResourceString(1937782)
                    definitions(7) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value5)
                    definitions(9) = StringTable.GetResourceString(1938016)
                    If definitionType = 0 Then
                        definitions(10) = StringTable.GetResourceString(1938166)
                    ElseIf definitionType = 1 Then
                        definitions(10) = StringTable.GetResourceString(1938576)
                    End If

                    ' Solving for N puts entry 9 second and gives eight lines (0 to 7); solving
                    ' for power leaves it out and gives seven (0 to 6). noteCount is the upper
                    ' bound passed to AddDefinitionLines.
                    If settings.SolveFor > 4 Then
                        noteCount = 7
                        ReDim notes(noteCount)
                        notes(0) = definitions(0)
                        notes(1) = definitions(9)
                        notes(2) = definitions(1)
                        notes(3) = definitions(2)
                        notes(4) = definitions(3)
                        notes(5) = definitions(4)
                        notes(6) = definitions(6)
                        notes(7) = definitions(10)
                    Else
                        noteCount = 6
                        ReDim notes(noteCount)
                        notes(0) = definitions(0)
                        notes(1) = definitions(1)
                        notes(2) = definitions(2)
                        notes(3) = definitions(3)
                        notes(4) = definitions(4)
                        notes(5) = definitions(6)
                        notes(6) = definitions(10)
                    End If
                    ArgumentBridge.AddDefinitionLines(noteCount, notes, doc)
                End If

                ' Applies the page layout and margins to the numeric report just written.
                ArgumentBridge.ApplyReportSettings(doc, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
            End If

            ' Writes the summary sentences whether or not the numeric table was shown;
            ' headerWritten tells it whether a table came first.
            DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, summaries, settings.NumSummaries, headerWritten, rulers(1), userTitle, doc)

            If settings.ShowReferences <> 0 Then
                ' Four reference lines (indices 0 to 3) are written as one group.
                noteCount = 3
                ReDim notes(noteCount)
                notes(0) = StringTable.GetResourceString(87650)
                notes(1) = StringTable.GetResourceString(1939108)
                notes(2) = StringTable.GetResourceString(1939378)
                notes(3) = StringTable.GetResourceString(1939618)
                DropoutTables.WriteGroupHeader(noteCount, notes, doc, False)
            End If

            If settings.PlotInfo.ShowPlots = 1 Or settings.PlotInfo.Show3VarPlots = 1 Or settings.PlotInfo.Show4VarPlots = 1 Then
                ' The chart set-up describes results as two-sample data, with N in column 5 and 6
                ' given as the second index, and passes the index table, decimals, names and betas
                ' to SetPlotData.
                chartTitles.TestName = paramNames(0)
                settings.PlotInfo.ProcIDNum = CType(procNum, Pass2023.Enums.ProcId)
                settings.PlotInfo.PowerDisplay = ChartBuilder.PowerDisplayModes.Power
                settings.PlotInfo.PlotDataInputType = Pass2023.Enums._PlotDataInputType.TwoSample
                settings.PlotInfo.SampleSize1Index = 5
                settings.PlotInfo.iN2_R_Perc = 6
                settings.PlotInfo.SampleSizeType = CType(settings.SampleSizeTypeValue, Pass2023.Enums._SampleSizeType)
                settings.PlotInfo.DisplayTotalN = Math.Abs(panelItems(101).Values2(0))
                settings.PlotInfo.TotalNTitle = CStr(panelItems(336).Values2(0))
                settings.PlotInfo.UseR = CType(settings.UseR, Pass2023.Enums._UseRType)
                settings.PlotInfo.SetPlotData(numRows, counts, decimals, indexTable, results, paramNames, chartTitles, betas, True)

                ' Three charts are set up in turn on the same PlotInfo: scatter, line and bar.
                ' Each one resets the axis and legend parameters from its own drop-downs, with 0
                ' when nothing is chosen, before ApplyPlotOption.
                settings.PlotInfo.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
                settings.PlotInfo.iYAxisParm = settings.SolveFor
                If panelItems(23).Values2(0) > 0 Then
                    settings.PlotInfo.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1934217), CInt(panelItems(23).Values2(0)), 1)))
                Else
                    settings.PlotInfo.iXAxisParm = 0
                End If
                If panelItems(24).Values2(0) > 0 Then
                    settings.PlotInfo.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1934217), CInt(panelItems(24).Values2(0)), 1)))
                Else
                    settings.PlotInfo.iLegendParm = 0
                End If
                settings.PlotInfo.Interactive = panelItems(25).Values2(0)
                settings.PlotInfo.ShowWhen = CType(panelItems(70).Values2(0), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(panelItems(17).Values2(0), settings.PlotInfo, panelForm)

                ' The line and bar charts share the drop-downs of items 62 to 64 but take their
                ' Interactive, ShowWhen and option values from different items.
                settings.PlotInfo.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
                settings.PlotInfo.iYAxisParm = settings.SolveFor
                If panelItems(62).Values2(0) > 0 Then
                    settings.PlotInfo.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1934217), CInt(panelItems(62).Values2(0)), 1)))
                Else
                    settings.PlotInfo.iXAxisParm = 0
                End If
                If panelItems(63).Values2(0) > 0 Then
                    settings.PlotInfo.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1934217), CInt(panelItems(63).Values2(0)), 1)))
                Else
                    settings.PlotInfo.iZAxisParm = 0
                End If
                If panelItems(64).Values2(0) > 0 Then
                    settings.PlotInfo.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1934217), CInt(panelItems(64).Values2(0)), 1)))
                Else
                    settings.PlotInfo.iLegendParm = 0
                End If
                settings.PlotInfo.Interactive = panelItems(53).Values2(0)
                settings.PlotInfo.ShowWhen = CType(panelItems(71).Values2(0), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(panelItems(52).Values2(0), settings.PlotInfo, panelForm)

                settings.PlotInfo.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
                settings.PlotInfo.iYAxisParm = settings.SolveFor
                If panelItems(62).Values2(0) > 0 Then
                    settings.PlotInfo.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1934217), CInt(panelItems(62).Values2(0)), 1)))
                Else
                    settings.PlotInfo.iXAxisParm = 0
                End If
                If panelItems(63).Values2(0) > 0 Then
                    settings.PlotInfo.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1934217), CInt(panelItems(63).Values2(0)), 1)))
                Else
                    settings.PlotInfo.iZAxisParm = 0
                End If
                If panelItems(64).Values2(0) > 0 Then
                    settings.PlotInfo.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1934217), CInt(panelItems(64).Values2(0)), 1)))
                Else
                    settings.PlotInfo.iLegendParm = 0
                End If
                settings.PlotInfo.Interactive = panelItems(55).Values2(0)
                settings.PlotInfo.ShowWhen = CType(panelItems(72).Values2(0), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(panelItems(54).Values2(0), settings.PlotInfo, panelForm)
            End If

            ' After the charts are set up, their section is added to the document, preceded by an
            ' empty line when the numeric table was written.
            If settings.PlotInfo.ShowPlots = 1 Or settings.PlotInfo.Show3VarPlots = 1 Or settings.PlotInfo.Show4VarPlots = 1 Then
                RtfFormatting.AppendText(panelForm.RichTextBox_Notes, sectionTitles(6))
                doc.PictureSizeFlag = 1
                doc.FirstSectionTitle = 1
                If settings.ShowNumericResults = 1 Then
                    ArgumentBridge.WriteEmptyLine(doc)
                End If
                ArgumentBridge.LayoutRulers(settings.PlotInfo, rulers, doc, StringTable.GetResourceString(87639))
                ArgumentBridge.WriteRulerParagraphs(rulerIndex, sectionTitles(4), 4, 4, 1, paragraphs, sectionCount, sectionTitles, rulers, sections, doc)
            End If

            ' Runs on the normal report path even when neither table nor charts were written, and
            ' then shows the document on the panel.
            ArgumentBridge.ReadSectionLists(0, sectionCount, sections, sectionTitles)
            panelForm.ShowPanelNotes(CInt(panelItems(90).Values2(0)), doc)
        End If

' Normal completion and ErrorHandler both end here, where editing is enabled again and the default
' cursor restored.
ExitReport:
        ArgumentBridge.EnableEditing(True)
        Cursor.Current = Cursors.Default
        Exit Sub

' Runtime errors caught by On Error arrive here; Resume clears the error state before ExitReport
' runs.
ErrorHandler:
        Cursor.Current = Cursors.Default
        SeriesSpecParser.ShowLoadError()
        Resume ExitReport

' Input and design problems arrive here with errorText set; after the message box the method ends
' without passing through ExitReport.
ShowMessage:
        Cursor.Current = Cursors.Default
        MsgBox(errorText)
    End Sub

End Module
