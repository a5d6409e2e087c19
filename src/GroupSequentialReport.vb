Partial Module GroupSequentialReport

    ''' <summary>
    ''' Builds the full result set for a two-group group-sequential panel. It reads every setting
    ''' from the panel items in tItems and parses up to seven value lists. For each combination of
    ''' list entries it runs one design evaluation, or a sample-size search, and keeps the raw
    ''' numbers in results and the formatted cells in cellText. It then either exports one value
    ''' through Globals.Flags or writes the report, definitions, summary statements, references and
    ''' plots into report and frm. Runtime errors go to L5; input errors set errorMessage and go to
    ''' L6.
    ''' </summary>
    Public Sub BuildPassReport(ByRef procNumber As Integer, ByRef tItems() As PanelObjects.PanelObjType, ByRef frm As Pass2023.PanelFrm)
        Dim solveOption As Integer
        Dim stageValue8, testAlpha, designOutput As Double
        Dim values3() As Double
        Dim power, testBeta, beta As Double
        Dim values4() As Double
        Dim stageCounts() As Integer
        Dim designType As Integer
        Dim chartTitles As PanelObjects.PassChartTitlesType
        Dim finalPowerA, powerA As Double
        Dim nFormat, alphaFormat, betaFormat, meanFormat, sdFormat, deltaFormat, zFormat, powerFormat, infoFormat, timeFormat, fractionFormat As String
        Dim finalPowerB, powerB As Double
        Dim iteration, finalStep As Integer
        Dim errorMessage As String
        Dim ind() As Integer
        Dim gsDesign As DesignModel.GroupSequentialType
        Dim gsMean As DesignModel.GSMeanType
        Dim gsSubjects() As DesignModel.GSSubjectType
        Dim stepSize As Integer
        Dim report As PanelObjects.HeType
        Dim mean1 As Double
        Dim idx2, idx3, idx4, idx5, idx6, idx7 As Object
        Dim errorCode, nSt, firstPanel, ja, panNoOBF As Integer
        Dim looks() As DesignModel.LookType
        Dim testKind As Integer
        Dim values1(), values2() As Double
        Dim stageValue3, stageValue4, minBndZ, n1 As Double
        Dim values5() As Double
        Dim n2 As Double
        Dim values6() As Double
        Dim stageValue5 As Double
        Dim values7() As Double
        Dim figureCount, simulations As Integer
        Dim cellValues As Object
        Dim lowerResult, upperResult As Double
        Dim testDirs As Integer
        Dim weight1, targetPower, achievedPower, weight2 As Double
        Dim stageRulers() As PanelObjects.RulerType
        Dim stageValue6, stageValue7 As Double
        Dim sectionCount As Integer
        Dim useRandomSeed As Boolean
        Dim testThreeZn, extraBoundaries, erParms, showDenominators, extraDesign As Integer
        Dim detailLines() As String
        Dim stageFractions() As Double
        Dim settings As PanelObjects.SettingsSetQ
        Dim testType As Integer
        Dim inputD As Double
        Dim inputCount As Integer
        Dim baseValue, param3Value, outputValue As Double
        Dim results(,) As Double
        Dim rulerCount As Integer
        Dim valueDifference As Double
        Dim paramIndex, idx1 As Integer
        Dim paramDecimals() As Integer
        Dim indexMatrix(,) As Integer
        Dim extraRow As Integer
        Dim showExtraColumns As Pass2023.Enums._YesNo
        Dim iterations, row As Integer
        Dim inputA, inputB, lowerN As Double
        Dim maxSampleSize As Integer
        Dim size1, size2, sizeTotal As Double
        Dim noteCount As Integer
        Dim paramCounts() As Integer
        Dim combinationCount As Double
        Dim cellText(,) As Object
        Dim lastBeta As Double
        Dim paramFlags() As Integer
        Dim paramNames() As String
        Dim paramScales(), paramValues() As Double
        Dim inputC, randomSeed As Double
        Dim cellValue As String
        Dim selectedNotes(), noteLines() As String
        Dim subTitle As String
        Dim testNames() As String
        Dim rulers() As PanelObjects.RulerType
        Dim sectionList(1) As PanelObjects.SectionListType
        Dim totalNOption, headerDone As Integer
        Dim compareValue, upperN As Double
        Dim searchState As Integer
        Dim sectionNames(1) As String
        Dim ratioValue As Double
        Dim col, reportRow As Integer

        ' No2 is the default. The SampleSizeKind 1 and 2 branches below switch it to Yes, which
        ' later picks the data-row layouts that add cells 12 and 13: the ratio or percentage as
        ' given and as realised.
        showExtraColumns = Pass2023.Enums._YesNo.No2
        ' Seven lists are parsed, and the per-list arrays below are used from index 1 to 7.
        ' paramNames gets one extra slot, index 8, whose text is later copied into the PowerId
        ' slot.
        settings.PlotInfo.NumParameters = 7
        ReDim paramCounts(settings.PlotInfo.NumParameters)
        ReDim paramDecimals(settings.PlotInfo.NumParameters)

        ' ProgressCount is cleared on both sides of the switch to the wait cursor. Each exit label
        ' (L4, L5, L6) sets the cursor back to Default.
        Globals.ProgressCount = 0
        Cursor.Current = Cursors.WaitCursor
        Globals.ProgressCount = 0

        ' Writes a starting message into the notes box before any input is read, so the user sees
        ' activity while the combinations run.
        RtfFormatting.AppendText(frm.RichTextBox_Notes, Globals.InfoMessages(53))

        ' From here on, a runtime error jumps to L5, which shows a load error and resumes at L4.
        ' Input problems found by the code itself raise no error; they fill errorMessage and jump
        ' to L6 instead.
        On Error GoTo L5

        ' Only entries 1, 4 and 6 are filled. Entry 1 becomes the page title, entry 6 is written
        ' to the notes box before plotting, and entry 4 is passed when the ruler paragraphs are
        ' written.
        ReDim testNames(6)
        testNames(1) = StringTable.GetResourceString(1967182)
        testNames(4) = StringTable.GetResourceString(87639)
        testNames(6) = StringTable.GetResourceString(245105)

        ReDim paramValues(settings.PlotInfo.NumParameters)
        ReDim paramScales(settings.PlotInfo.NumParameters)
        ReDim paramNames(settings.PlotInfo.NumParameters + 1)
        ReDim paramFlags(settings.PlotInfo.NumParameters)

        'Random seed
        randomSeed = MathHelper.ReadNumber(tItems(40).Values2(0))
        RandomSource.ValidateSeed(randomSeed, useRandomSeed, errorMessage)
        If errorMessage <> "" Then GoTo L6

        ' Math.Abs turns a stored -1 or 1 into 1. That matters because the flags read this way are
        ' later compared with 1 (ShowReport = 1, ShowPlots = 1) or with 0.
        settings.ShowReferences = Math.Abs(tItems(196).Values2(0))
        ' List texts are trimmed and upper-cased before ParseSequence or ParseRangeValues reads
        ' them. Param3Text and Param4Text feed lists 3 and 4, and Param7Text feeds list 7.
        settings.Param1Text = UCase(Trim(CStr(tItems(2).Values2(0))))
        settings.Param2Text = UCase(Trim(CStr(tItems(3).Values2(0))))
        settings.Param7Text = UCase(Trim(CStr(tItems(1381).Values2(0))))
        settings.Param3Text = UCase(Trim(CStr(tItems(8).Values2(0))))
        settings.Param4Text = UCase(Trim(CStr(tItems(9).Values2(0))))

        ' The selected position, counted from 1, picks one character of a resource string, and Val
        ' of that character becomes the slot used for the x axis. For example, a selection of 3
        ' reads the third character. A selection of 0 or less leaves XAxisIndex at its default.
        ' The legend and the three plot blocks use the same lookup.
        If tItems(23).Values2(0) > 0 Then
            settings.XAxisIndex = CInt(Val(Mid(StringTable.GetResourceString(1966475), CInt(tItems(23).Values2(0)), 1)))
        End If
        If tItems(24).Values2(0) > 0 Then
            settings.LegendIndex = CInt(Val(Mid(StringTable.GetResourceString(1966475), CInt(tItems(24).Values2(0)), 1)))
        End If

        ' These scalar inputs are not part of the combination loops. They are read once and passed
        ' unchanged to every BuildGroupSequentialDesign call.
        inputA = MathHelper.ReadDouble(tItems(1010).Values2(0))
        inputB = MathHelper.ReadDouble(tItems(1118).Values2(0))
        baseValue = MathHelper.ReadDouble(tItems(1004).Values2(0))
        ' A zero base value is rejected before any list is parsed; the message comes from the
        ' string table and is shown at L6.
        If baseValue = 0 Then
            errorMessage = StringTable.GetResourceString(1934228)
            GoTo L6
        End If
        compareValue = MathHelper.ReadDouble(tItems(1112).Values2(0))
        inputCount = CInt(tItems(1330).Values2(0))
        inputC = MathHelper.ReadDouble(tItems(1105).Values2(0))
        ' inputD goes through Val rather than ReadDouble, so text that does not start with a
        ' number yields 0.
        inputD = Val(tItems(1331).Values2(0))
        valueDifference = compareValue - baseValue
        ' maxSampleSize caps the doubling phase of the sample-size searches. If the candidate size
        ' is already above it while power is still short, the search stops without refining.
        maxSampleSize = CInt(MathHelper.ReadDouble(tItems(1045).Values2(0)))

        settings.ShowReport = Math.Abs(tItems(180).Values2(0))
        settings.ShowDefinitions = Math.Abs(tItems(20).Values2(0))
        settings.PlotInfo.ShowPlots = Math.Abs(tItems(12).Values2(0))
        settings.PlotInfo.Show3VarPlots = Math.Abs(tItems(56).Values2(0))
        settings.PlotInfo.Show4VarPlots = Math.Abs(tItems(57).Values2(0))

        'Decimal places
        settings.ProbDecimals = CInt(tItems(46).Values2(0))
        settings.PowerDecimals = CInt(tItems(46).Values2(0))
        settings.OutputDecimals = CInt(tItems(308).Values2(0))
        settings.MeanDecimals = CInt(tItems(166).Values2(0))
        settings.RatioDecimals = CInt(tItems(145).Values2(0))
        settings.PercentDecimals = CInt(tItems(331).Values2(0))
        settings.AlphaDecimals = CInt(tItems(342).Values2(0))
        settings.BetaDecimals = CInt(tItems(47).Values2(0))
        settings.AlphaPlotDecimals = CInt(tItems(343).Values2(0))
        settings.MeanPlotDecimals = CInt(tItems(311).Values2(0))
        settings.RatioPlotDecimals = CInt(tItems(339).Values2(0))
        settings.PercentPlotDecimals = CInt(tItems(340).Values2(0))

        ' A special resource text in item 179 means 5000, the same limit as the combination cap
        ' below; otherwise the absolute integer value is used. If item 28 is 0, summary statements
        ' are turned off entirely. The count is later clamped to the number of combinations.
        If tItems(179).Values2(0) = StringTable.GetResourceString(246387) Then
            settings.MaxDetailCount = 5000
        Else
            settings.MaxDetailCount = Math.Abs(CInt(tItems(179).Values2(0)))
        End If
        If Math.Abs(tItems(28).Values2(0)) = 0 Then
            settings.MaxDetailCount = 0
        End If

        settings.PlotInfo.DecimalPltProbs = CInt(tItems(47).Values2(0))
        subTitle = Trim(CStr(tItems(22).Values2(0)))

        'What to solve for
        totalNOption = CInt(tItems(1).Values2(0) + 1)
        Select Case totalNOption
            Case 1
                settings.SolveFor = 4
            Case Else
                ' Item 323 chooses how the second size is expressed during a search. UseRKind 0
                ' means list 6 holds the second size itself, 1 a multiplier of the first size, and
                ' 2 a percentage. SampleSizeKind carries the same choice into the column layout
                ' and plots. Only option 1 searches the second size; options 0, 2, 3 and 4 search
                ' the first.
                solveOption = CInt(tItems(323).Values2(0))
                Select Case solveOption
                    ' Here the second list's text is a fixed resource string rather than user
                    ' input, and chartTitles.ARatio is set to 6.
                    Case 0
                        settings.SolveFor = 5
                        settings.UseRKind = 1
                        chartTitles.ARatio = 6
                        settings.N1Text = StringTable.GetResourceString(2681)
                        settings.N2Text = StringTable.GetResourceString(21503)
                        settings.SampleSizeKind = 0
                    ' The second size is searched here, so N1Text is the user's fixed first-size
                    ' list. The second list, read from resource text, only seeds slot 6, which the
                    ' search overwrites with each candidate size.
                    Case 1
                        settings.SolveFor = 6
                        settings.UseRKind = 0
                        settings.N1Text = UCase(Trim(CStr(tItems(320).Values2(0))))
                        settings.N2Text = StringTable.GetResourceString(2681)
                        settings.SampleSizeKind = 0
                    Case 2
                        settings.SolveFor = 5
                        settings.UseRKind = 0
                        settings.N1Text = StringTable.GetResourceString(2681)
                        settings.N2Text = UCase(Trim(CStr(tItems(321).Values2(0))))
                        settings.SampleSizeKind = 0
                    Case 3
                        settings.SolveFor = 5
                        settings.UseRKind = 1
                        settings.N1Text = StringTable.GetResourceString(2681)
                        settings.N2Text = UCase(Trim(CStr(tItems(322).Values2(0))))
                        showExtraColumns = Pass2023.Enums._YesNo.Yes
                        settings.SampleSizeKind = 1
                    Case 4
                        settings.SolveFor = 5
                        settings.UseRKind = 2
                        settings.N1Text = StringTable.GetResourceString(2681)
                        settings.N2Text = UCase(Trim(CStr(tItems(328).Values2(0))))
                        showExtraColumns = Pass2023.Enums._YesNo.Yes
                        settings.SampleSizeKind = 2
                End Select
        End Select

        ' Runs whenever SolveFor is below 5, which includes the power case. Item 313 then picks
        ' how sizes are given: option 0 uses item 6 with a fixed resource ratio text, and 1 uses
        ' two separate size lists. Option 2 uses a size list plus a ratio list. Any other value
        ' gives a slot-5 list plus a percentage list, and slot 5 is then treated as the total when
        ' cells are formatted.
        If settings.SolveFor < 5 Then
            solveOption = CInt(tItems(313).Values2(0))
            Select Case solveOption
                Case 0
                    settings.UseRKind = 1
                    chartTitles.ARatio = 6
                    settings.N1Text = UCase(Trim(CStr(tItems(6).Values2(0))))
                    settings.N2Text = StringTable.GetResourceString(21503)
                    settings.SampleSizeKind = 0
                Case 1
                    settings.UseRKind = 0
                    settings.N1Text = UCase(Trim(CStr(tItems(317).Values2(0))))
                    settings.N2Text = UCase(Trim(CStr(tItems(117).Values2(0))))
                    settings.SampleSizeKind = 0
                Case 2
                    settings.UseRKind = 1
                    settings.N1Text = UCase(Trim(CStr(tItems(317).Values2(0))))
                    settings.N2Text = UCase(Trim(CStr(tItems(118).Values2(0))))
                    showExtraColumns = Pass2023.Enums._YesNo.Yes
                    settings.SampleSizeKind = 1
                Case Else
                    settings.UseRKind = 2
                    settings.N1Text = UCase(Trim(CStr(tItems(329).Values2(0))))
                    settings.N2Text = UCase(Trim(CStr(tItems(330).Values2(0))))
                    showExtraColumns = Pass2023.Enums._YesNo.Yes
                    settings.SampleSizeKind = 2
            End Select
        End If

        ' Sets the chart display flags from the panel items. rulerCount starts at 2 and is handed
        ' to every design evaluation, and rulers gets slots 0 to 4 for the plot layout.
        PlotHelpers.SetChartDisplayFlags(2, settings.ChartInfo, settings.PlotInfo, tItems)
        rulerCount = 2
        ReDim rulers(4)

        'Parameter names
        For paramIndex = 0 To 4
            paramNames(paramIndex) = CStr(tItems(150 + paramIndex).Values2(0))
        Next
        ' Labels for slots 5 and 6 follow SampleSizeKind, so the slot-6 label matches whether list
        ' 6 holds a size, a ratio or a percentage. Under kind 2, slot 5 uses item 336, the same
        ' item later used as TotalNTitle.
        Select Case settings.SampleSizeKind
            Case 0
                paramNames(5) = CStr(tItems(157).Values2(0))
                paramNames(6) = CStr(tItems(158).Values2(0))
            Case 1
                paramNames(5) = CStr(tItems(157).Values2(0))
                paramNames(6) = CStr(tItems(337).Values2(0))
            Case 2
                paramNames(5) = CStr(tItems(336).Values2(0))
                paramNames(6) = CStr(tItems(338).Values2(0))
        End Select
        paramNames(7) = CStr(tItems(1382).Values2(0))
        paramNames(8) = CStr(tItems(159).Values2(0))

        'Decimal places for the plots
        paramDecimals(1) = settings.MeanPlotDecimals
        paramDecimals(2) = settings.MeanPlotDecimals
        paramDecimals(3) = settings.AlphaPlotDecimals
        paramDecimals(4) = settings.BetaDecimals
        paramDecimals(5) = 0
        Select Case settings.SampleSizeKind
            Case 0
                paramDecimals(6) = 0
            Case 1
                paramDecimals(6) = settings.RatioPlotDecimals
            Case 2
                paramDecimals(6) = settings.PercentPlotDecimals
        End Select
        paramDecimals(7) = settings.MeanPlotDecimals

        ' Slot 4 is the power slot: its label is replaced by name 8 (item 159). After each
        ' evaluation, results slot 4 is overwritten with beta, so the list-4 input survives only
        ' in the extra slot 8.
        settings.PlotInfo.PowerId = 4
        paramNames(settings.PlotInfo.PowerId) = paramNames(settings.PlotInfo.NumParameters + 1)

        ' Starts a fresh report document and page title. The layout options are set on the shared
        ' Globals.Options2 before any content is added.
        ArgumentBridge.ResetDocument(report)
        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0
        ArgumentBridge.ResetPageTitle(report.PageTitle)
        report.PageTitle.Title = testNames(1)
        ReDim sectionNames(1)

        'Read the parameter lists
        paramCounts(1) = FormLauncher.ParseSequence(settings.Param1Text, 1.0E+200, 0, values1, 1, settings.SolveFor, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo L6

        paramCounts(2) = FormLauncher.ParseSequence(settings.Param2Text, 1.0E+200, 0, values2, 2, settings.SolveFor, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo L6

        ' Lists 3 and 4 are read with limits 1 and 0. List 4 goes through ParseRangeValues instead
        ' of ParseSequence.
        paramCounts(3) = FormLauncher.ParseSequence(settings.Param3Text, 1, 0, values3, 3, settings.SolveFor, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo L6

        paramCounts(4) = FormLauncher.ParseRangeValues(settings.Param4Text, 1, 0, values4, 4, settings.SolveFor, errorMessage, "")
        If errorMessage > "" Then GoTo L6

        ' When the first size is searched and no text was given, a default resource text is parsed
        ' instead, so list 5 is not read from an empty string.
        If settings.SolveFor = 5 Then
            If settings.N1Text = "" Then
                settings.N1Text = StringTable.GetResourceString(2696)
            End If
        End If
        ' List 5 has a lower limit of 1. A first entry of 0 is replaced by 50, which gives the
        ' fixed-size cases a usable value. When the first size is searched, slot 5 is overwritten
        ' by the search anyway.
        paramCounts(5) = FormLauncher.ParseSequence(settings.N1Text, 1.0E+200, 1, values5, 5, settings.SolveFor, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo L6
        If values5(1) = 0 Then
            values5(1) = 50
        End If

        ' List 6 is read with limits that fit its meaning. A size has bounds 1.0E+200 and 1, a
        ' ratio has lower bound 1.0E-200 so it stays positive, and a percentage is kept above 0
        ' and below 100. A first entry of 0 becomes 50 for a size and 1 for a ratio or percentage.
        Select Case settings.UseRKind
            Case 0
                If settings.SolveFor = 6 Then
                    If settings.N2Text = "" Then
                        settings.N2Text = StringTable.GetResourceString(2696)
                    End If
                End If
                paramCounts(6) = FormLauncher.ParseSequence(settings.N2Text, 1.0E+200, 1, values6, 6, settings.SolveFor, errorMessage, "", True, 0)
                If errorMessage > "" Then GoTo L6
                If values6(1) = 0 Then
                    values6(1) = 50
                End If
            Case 1
                paramCounts(6) = FormLauncher.ParseSequence(settings.N2Text, 1.0E+200, 1.0E-200, values6, 6, settings.SolveFor, errorMessage, "", True, 0)
                If errorMessage > "" Then GoTo L6
                If values6(1) = 0 Then
                    values6(1) = 1
                End If
            Case Else
                paramCounts(6) = FormLauncher.ParseSequence(settings.N2Text, 99.9999999999999, 1.0E-200, values6, 6, settings.SolveFor, errorMessage, "", True, 0)
                If errorMessage > "" Then GoTo L6
                If values6(1) = 0 Then
                    values6(1) = 1
                End If
        End Select

        ' List 7 may be negative; its limits are plus and minus 1.0E+100.
        paramCounts(7) = FormLauncher.ParseSequence(settings.Param7Text, 1.0E+100, -1.0E+100, values7, 7, settings.SolveFor, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo L6

        'Number of combinations to run
        combinationCount = CDbl(paramCounts(1)) * paramCounts(2) * paramCounts(3) * paramCounts(4) * paramCounts(5) * paramCounts(6) * paramCounts(7)
        If combinationCount > 5000 Then
            errorMessage = Globals.InfoMessages(600)
            GoTo L6
        End If

        ' results is indexed (slot, row) with slots 1 to 8, and indexMatrix (list, row) with lists
        ' 1 to 7. cellText is indexed (row, cell) with cells 1 to 16. Row 0 and index 0 are never
        ' written, because rows are counted from 1.
        ReDim results(settings.PlotInfo.NumParameters + 1, CInt(combinationCount))
        ' Slot 8 keeps each row's original list-4 value, because slot 4 is overwritten with beta
        ' after the evaluation.
        extraRow = 8
        ReDim indexMatrix(settings.PlotInfo.NumParameters, CInt(combinationCount))
        ReDim cellText(CInt(combinationCount), 16)

        ' AssignTopIndices receives the list counts, the solved slot and the chosen x-axis and
        ' legend slots before any rows exist.
        PlotHelpers.AssignTopIndices(settings.PlotInfo.NumParameters, paramCounts, settings.SolveFor, settings.XAxisIndex, settings.LegendIndex, 0)

        ' MaxDetailCount cannot exceed the number of rows. detailLines is allocated only when
        ' summaries are on, and the row loop writes only rows 1 to MaxDetailCount, so a count of 0
        ' means no writes.
        If settings.MaxDetailCount <> 0 Then
            If settings.MaxDetailCount > combinationCount Then
                settings.MaxDetailCount = CInt(combinationCount)
            End If
            ReDim detailLines(settings.MaxDetailCount)
        End If

        ' row counts combinations from 1 upward. It is the second index of results and indexMatrix
        ' and the first index of cellText.
        row = 0
        headerDone = 0

        ' Seven nested loops visit every combination, with list 7 changing fastest. Counts 2, 1,
        ' 1, 1, 1, 1, 3 give rows 1 to 3 for the first list-1 entry (list-7 entries 1, 2, 3) and
        ' rows 4 to 6 for the second. A list with count 0 yields no rows at all.
        For idx1 = 1 To paramCounts(1)
            For idx2 = 1 To paramCounts(2)
                For idx3 = 1 To paramCounts(3)
                    For idx4 = 1 To paramCounts(4)
                        For idx5 = 1 To paramCounts(5)
                            For idx6 = 1 To paramCounts(6)
                                For idx7 = 1 To paramCounts(7)
                                    row += 1
                                    ' Writes a progress line with the current row number to the
                                    ' notes box.
                                    RtfFormatting.AppendText(frm.RichTextBox_Notes, StringTable.GetResourceString(1881014) & CStr(row))

                                    ' indexMatrix records which entry of each list built this row;
                                    ' the plot data uses it together with results.
                                    indexMatrix(1, row) = idx1
                                    indexMatrix(2, row) = idx2
                                    indexMatrix(3, row) = idx3
                                    indexMatrix(4, row) = idx4
                                    indexMatrix(5, row) = idx5
                                    indexMatrix(6, row) = idx6
                                    indexMatrix(7, row) = idx7

                                    ' Slots 1 to 7 get this row's raw entries. InitializeStage is
                                    ' handed results and row, and the search cases overwrite slot
                                    ' 5 or 6 with each candidate size before every evaluation.
                                    results(1, row) = values1(idx1)
                                    results(2, row) = values2(idx2)
                                    results(3, row) = values3(idx3)
                                    results(4, row) = values4(idx4)
                                    results(5, row) = values5(idx5)
                                    results(6, row) = values6(idx6)
                                    results(7, row) = values7(idx7)
                                    results(extraRow, row) = values4(idx4)

                                    Select Case settings.SolveFor
                                        Case 4
                                            ' Power case: one evaluation with the row's fixed
                                            ' sizes. InitializeStage is given the row and supplies
                                            ' the stage values and targetPower.
                                            ' BuildGroupSequentialDesign, called with 0 as its
                                            ' first argument, returns achievedPower and fills
                                            ' looks, designType, simulations and the other outputs
                                            ' the report uses.
                                            InitializeStage(iteration, errorCode, row, lowerResult, upperResult, stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, power, n1, n2, results, targetPower, settings)
                                            BuildGroupSequentialDesign(0, targetPower, finalStep, row, inputA, inputB, baseValue, compareValue, inputCount, inputC, inputD, stageFractions,
                                                stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, n1, n2, finalPowerA, finalPowerB, powerA, powerB,
                                                achievedPower, designOutput, minBndZ, testType, weight1, weight2, rulerCount, mean1, looks, nSt, firstPanel,
                                                ja, panNoOBF, simulations, randomSeed, useRandomSeed, ind, stageCounts, errorMessage, testDirs, testThreeZn,
                                                extraBoundaries, erParms, showDenominators, extraDesign, tItems, cellValues, sectionCount, combinationCount, sectionList, designType, testKind,
                                                nFormat, alphaFormat, betaFormat, meanFormat, sdFormat, deltaFormat, zFormat, powerFormat, infoFormat, timeFormat, fractionFormat,
                                                testAlpha, testBeta, testNames, gsSubjects, gsDesign, gsMean, stageRulers, frm, report)
                                            If errorMessage > "" Then GoTo L6
                                            ' Beta is one minus the achieved power. It replaces
                                            ' the list-4 input in slot 4, and lastBeta keeps a
                                            ' copy.
                                            beta = 1 - achievedPower
                                            lastBeta = beta
                                            results(4, row) = beta

                                        ' First-size search in three phases, with slot 5 set to
                                        ' the candidate n1 before every evaluation. Phase 1 starts
                                        ' at 64 and doubles n1 while power falls short of
                                        ' targetPower. If n1 is already above maxSampleSize,
                                        ' searchState 2 ends the loop with no refinement. Once
                                        ' power reaches the target, n1 steps back and phase 2
                                        ' begins.
                                        Case 5
                                            'Search for the sample size of group 1
                                            iterations = 0
                                            n1 = 64
                                            finalStep = 0
                                            searchState = 0
                                            Do
                                                iterations += 1
                                                results(5, row) = n1
                                                InitializeStage(iteration, errorCode, row, lowerResult, upperResult, stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, power, n1, n2, results, targetPower, settings)
                                                BuildGroupSequentialDesign(1, targetPower, finalStep, row, inputA, inputB, baseValue, compareValue, inputCount, inputC, inputD, stageFractions,
                                                    stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, n1, n2, finalPowerA, finalPowerB, powerA, powerB,
                                                    achievedPower, designOutput, minBndZ, testType, weight1, weight2, rulerCount, mean1, looks, nSt, firstPanel,
                                                    ja, panNoOBF, simulations, randomSeed, useRandomSeed, ind, stageCounts, errorMessage, testDirs, testThreeZn,
                                                    extraBoundaries, erParms, showDenominators, extraDesign, tItems, cellValues, sectionCount, combinationCount, sectionList, designType, testKind,
                                                    nFormat, alphaFormat, betaFormat, meanFormat, sdFormat, deltaFormat, zFormat, powerFormat, infoFormat, timeFormat, fractionFormat,
                                                    testAlpha, testBeta, testNames, gsSubjects, gsDesign, gsMean, stageRulers, frm, report)
                                                If errorMessage > "" Then GoTo L6
                                                If achievedPower < targetPower Then
                                                    If n1 > maxSampleSize Then
                                                        searchState = 2
                                                    End If
                                                    n1 += n1
                                                Else
                                                    ' The first step back is half of n1 if the target
                                                    ' was reached on the first try, a quarter otherwise.
                                                    ' For example, if 64 and 128 fall short and 256
                                                    ' reaches the target, stepSize is 64 and n1 becomes
                                                    ' 192. If 64 already reaches it, stepSize is 32 and
                                                    ' n1 becomes 32.
                                                    If iterations = 1 Then
                                                        stepSize = CInt(n1 / 2)
                                                    Else
                                                        stepSize = CInt(n1 / 4)
                                                    End If
                                                    n1 -= stepSize
                                                    searchState = 1
                                                End If
                                            Loop While searchState <= 0

                                            ' Phase 2 halves the step after each evaluation and
                                            ' moves n1 down when power is above target, up
                                            ' otherwise. A power exactly equal to the target
                                            ' counts as short here. Because n1 starts at 64 and
                                            ' only doubles, the step is a power of two and halving
                                            ' reaches 1.
                                            If searchState = 1 Then
                                                Do
                                                    iterations += 1
                                                    ' With stepSize 1, the coming evaluation runs with
                                                    ' finalStep = 1. CInt(1 / 2) then rounds 0.5 to the
                                                    ' even value 0, so n1 stays at the size just
                                                    ' evaluated and the loop ends. Continuing the
                                                    ' example: 192 is evaluated and the step becomes 32,
                                                    ' so the next size is 160 or 224, then steps 16, 8,
                                                    ' 4, 2 and 1 follow.
                                                    If stepSize = 1 Then
                                                        finalStep = 1
                                                    End If
                                                    results(5, row) = n1
                                                    InitializeStage(iteration, errorCode, row, lowerResult, upperResult, stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, power, n1, n2, results, targetPower, settings)
                                                    BuildGroupSequentialDesign(1, targetPower, finalStep, row, inputA, inputB, baseValue, compareValue, inputCount, inputC, inputD, stageFractions,
                                                        stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, n1, n2, finalPowerA, finalPowerB, powerA, powerB,
                                                        achievedPower, designOutput, minBndZ, testType, weight1, weight2, rulerCount, mean1, looks, nSt, firstPanel,
                                                        ja, panNoOBF, simulations, randomSeed, useRandomSeed, ind, stageCounts, errorMessage, testDirs, testThreeZn,
                                                        extraBoundaries, erParms, showDenominators, extraDesign, tItems, cellValues, sectionCount, combinationCount, sectionList, designType, testKind,
                                                        nFormat, alphaFormat, betaFormat, meanFormat, sdFormat, deltaFormat, zFormat, powerFormat, infoFormat, timeFormat, fractionFormat,
                                                        testAlpha, testBeta, testNames, gsSubjects, gsDesign, gsMean, stageRulers, frm, report)
                                                    If errorMessage > "" Then GoTo L6
                                                    stepSize = CInt(stepSize / 2)
                                                    If achievedPower > targetPower Then
                                                        upperN = n1
                                                        n1 -= stepSize
                                                    Else
                                                        lowerN = n1
                                                        n1 += stepSize
                                                    End If
                                                Loop While finalStep <= 0
                                            End If

                                            ' Phase 3: if the last phase-2 evaluation fell short,
                                            ' n1 rises by one at a time until achieved power is
                                            ' strictly above targetPower. If phase 2 ended above
                                            ' the target, n1 is kept.
                                            If finalStep = 1 Then
                                                If achievedPower < targetPower Then
                                                    Do
                                                        iterations += 1
                                                        n1 += 1
                                                        results(5, row) = n1
                                                        InitializeStage(iteration, errorCode, row, lowerResult, upperResult, stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, power, n1, n2, results, targetPower, settings)
                                                        BuildGroupSequentialDesign(1, targetPower, finalStep, row, inputA, inputB, baseValue, compareValue, inputCount, inputC, inputD, stageFractions,
                                                            stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, n1, n2, finalPowerA, finalPowerB, powerA, powerB,
                                                            achievedPower, designOutput, minBndZ, testType, weight1, weight2, rulerCount, mean1, looks, nSt, firstPanel,
                                                            ja, panNoOBF, simulations, randomSeed, useRandomSeed, ind, stageCounts, errorMessage, testDirs, testThreeZn,
                                                            extraBoundaries, erParms, showDenominators, extraDesign, tItems, cellValues, sectionCount, combinationCount, sectionList, designType, testKind,
                                                            nFormat, alphaFormat, betaFormat, meanFormat, sdFormat, deltaFormat, zFormat, powerFormat, infoFormat, timeFormat, fractionFormat,
                                                            testAlpha, testBeta, testNames, gsSubjects, gsDesign, gsMean, stageRulers, frm, report)
                                                        If errorMessage > "" Then GoTo L6
                                                    Loop Until achievedPower > targetPower
                                                End If
                                            End If
                                            ' Beta comes from the last evaluation, whose size is
                                            ' the one left in results slot 5, including when the
                                            ' phase-1 cap ended the search.
                                            beta = 1 - achievedPower

                                        ' Second-size search: the same three phases as the
                                        ' first-size search, with n2 and slot 6 in place of n1 and
                                        ' slot 5. Slot 5 keeps the row's list-5 value.
                                        Case 6
                                            'Search for the sample size of group 2
                                            iterations = 0
                                            n2 = 64
                                            finalStep = 0
                                            searchState = 0
                                            Do
                                                iterations += 1
                                                results(6, row) = n2
                                                InitializeStage(iteration, errorCode, row, lowerResult, upperResult, stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, power, n1, n2, results, targetPower, settings)
                                                BuildGroupSequentialDesign(1, targetPower, finalStep, row, inputA, inputB, baseValue, compareValue, inputCount, inputC, inputD, stageFractions,
                                                    stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, n1, n2, finalPowerA, finalPowerB, powerA, powerB,
                                                    achievedPower, designOutput, minBndZ, testType, weight1, weight2, rulerCount, mean1, looks, nSt, firstPanel,
                                                    ja, panNoOBF, simulations, randomSeed, useRandomSeed, ind, stageCounts, errorMessage, testDirs, testThreeZn,
                                                    extraBoundaries, erParms, showDenominators, extraDesign, tItems, cellValues, sectionCount, combinationCount, sectionList, designType, testKind,
                                                    nFormat, alphaFormat, betaFormat, meanFormat, sdFormat, deltaFormat, zFormat, powerFormat, infoFormat, timeFormat, fractionFormat,
                                                    testAlpha, testBeta, testNames, gsSubjects, gsDesign, gsMean, stageRulers, frm, report)
                                                If errorMessage > "" Then GoTo L6
                                                ' Phase 1 for n2: doubling from 64 until the target
                                                ' is reached, or stopping when n2 was already past
                                                ' maxSampleSize.
                                                If achievedPower < targetPower Then
                                                    If n2 > maxSampleSize Then
                                                        searchState = 2
                                                    End If
                                                    n2 += n2
                                                Else
                                                    If iterations = 1 Then
                                                        stepSize = CInt(n2 / 2)
                                                    Else
                                                        stepSize = CInt(n2 / 4)
                                                    End If
                                                    n2 -= stepSize
                                                    searchState = 1
                                                End If
                                            Loop While searchState <= 0

                                            ' Phase 2 for n2: step halving down to 1, ending with
                                            ' the finalStep evaluation as in the first-size
                                            ' search.
                                            If searchState = 1 Then
                                                Do
                                                    iterations += 1
                                                    If stepSize = 1 Then
                                                        finalStep = 1
                                                    End If
                                                    results(6, row) = n2
                                                    InitializeStage(iteration, errorCode, row, lowerResult, upperResult, stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, power, n1, n2, results, targetPower, settings)
                                                    BuildGroupSequentialDesign(1, targetPower, finalStep, row, inputA, inputB, baseValue, compareValue, inputCount, inputC, inputD, stageFractions,
                                                        stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, n1, n2, finalPowerA, finalPowerB, powerA, powerB,
                                                        achievedPower, designOutput, minBndZ, testType, weight1, weight2, rulerCount, mean1, looks, nSt, firstPanel,
                                                        ja, panNoOBF, simulations, randomSeed, useRandomSeed, ind, stageCounts, errorMessage, testDirs, testThreeZn,
                                                        extraBoundaries, erParms, showDenominators, extraDesign, tItems, cellValues, sectionCount, combinationCount, sectionList, designType, testKind,
                                                        nFormat, alphaFormat, betaFormat, meanFormat, sdFormat, deltaFormat, zFormat, powerFormat, infoFormat, timeFormat, fractionFormat,
                                                        testAlpha, testBeta, testNames, gsSubjects, gsDesign, gsMean, stageRulers, frm, report)
                                                    If errorMessage > "" Then GoTo L6
                                                    stepSize = CInt(stepSize / 2)
                                                    If achievedPower > targetPower Then
                                                        upperN = n2
                                                        n2 -= stepSize
                                                    Else
                                                        lowerN = n2
                                                        n2 += stepSize
                                                    End If
                                                Loop While finalStep <= 0
                                            End If

                                            ' Phase 3 for n2: step up by one until power is
                                            ' strictly above the target.
                                            If finalStep = 1 Then
                                                If achievedPower < targetPower Then
                                                    Do
                                                        iterations += 1
                                                        n2 += 1
                                                        results(6, row) = n2
                                                        InitializeStage(iteration, errorCode, row, lowerResult, upperResult, stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, power, n1, n2, results, targetPower, settings)
                                                        BuildGroupSequentialDesign(1, targetPower, finalStep, row, inputA, inputB, baseValue, compareValue, inputCount, inputC, inputD, stageFractions,
                                                            stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, n1, n2, finalPowerA, finalPowerB, powerA, powerB,
                                                            achievedPower, designOutput, minBndZ, testType, weight1, weight2, rulerCount, mean1, looks, nSt, firstPanel,
                                                            ja, panNoOBF, simulations, randomSeed, useRandomSeed, ind, stageCounts, errorMessage, testDirs, testThreeZn,
                                                            extraBoundaries, erParms, showDenominators, extraDesign, tItems, cellValues, sectionCount, combinationCount, sectionList, designType, testKind,
                                                            nFormat, alphaFormat, betaFormat, meanFormat, sdFormat, deltaFormat, zFormat, powerFormat, infoFormat, timeFormat, fractionFormat,
                                                            testAlpha, testBeta, testNames, gsSubjects, gsDesign, gsMean, stageRulers, frm, report)
                                                        If errorMessage > "" Then GoTo L6
                                                    Loop Until achievedPower > targetPower
                                                End If
                                            End If
                                            ' As in the first-size case, beta matches the size
                                            ' left in slot 6.
                                            beta = 1 - achievedPower
                                    End Select

                                    ' The slot-3 value and the design output from this row's last
                                    ' evaluation feed cells 15 and 5. Slot 4 is set to beta here
                                    ' for every solve mode, so the power and beta cells read from
                                    ' it.
                                    param3Value = results(3, row)
                                    outputValue = designOutput
                                    results(4, row) = beta

                                    'Formatted values for this row
                                    cellValues = New Object(16) {}
                                    ' Power is shown only when beta is not negative; otherwise
                                    ' cell 1 stays empty.
                                    If results(4, row) >= 0 Then
                                        cellValues(1) = NumberFormatter.FormatValue(1 - results(4, row), settings.PowerDecimals)
                                    End If
                                    ' Only sample-size searches fill cell 14, one minus the list-4
                                    ' value saved in slot 8, formatted with the alpha decimals.
                                    If settings.SolveFor > 4 Then
                                        cellValues(14) = NumberFormatter.FormatValue(1 - results(extraRow, row), settings.AlphaDecimals)
                                    End If

                                    ' Separate sizes: cells 2 and 3 are slots 5 and 6, and the
                                    ' total is their plain sum, e.g. 40 and 60 give 100.
                                    ' ratioValue gets the -1.7E+308 marker when either size is not
                                    ' positive.
                                    Select Case settings.UseRKind
                                        Case 0
                                            cellValues(2) = NumberFormatter.FormatValue(results(5, row), 0)
                                            If results(5, row) > 0 And results(6, row) > 0 Then
                                                ratioValue = results(6, row) / results(5, row)
                                            Else
                                                ratioValue = -1.7E+308
                                            End If
                                            cellValues(3) = NumberFormatter.FormatValue(results(6, row), 0)
                                            cellValues(11) = results(5, row) + results(6, row)
                                        ' Ratio mode: the second size is the absolute value of n1
                                        ' times the ratio, not rounded before formatting, and cell
                                        ' 13 divides it back by n1. For example, n1 = 50 and ratio
                                        ' 1.5 give a second size of 75, a total of 125, and 1.5 in
                                        ' both cells 12 and 13. The second-size cell is skipped
                                        ' when slot 6 holds the -1.7E+308 marker.
                                        Case 1
                                            cellValues(2) = NumberFormatter.FormatValue(results(5, row), 0)
                                            If results(6, row) <> -1.7E+308 Then
                                                ratioValue = results(6, row)
                                                cellValues(3) = NumberFormatter.FormatValue(Math.Abs(MathHelper.AbsValue(results(5, row) * results(6, row))), 0)
                                            End If
                                            cellValues(11) = results(5, row) + Math.Abs(MathHelper.AbsValue(results(5, row) * results(6, row)))
                                            cellValues(12) = NumberFormatter.FormatValue(results(6, row), settings.RatioDecimals)
                                            cellValues(13) = NumberFormatter.FormatValue(Math.Abs(MathHelper.AbsValue(results(5, row) * results(6, row))) / results(5, row), settings.RatioDecimals)
                                        ' Percentage mode. When the first size is searched, slot 6
                                        ' is group 1's share p of the total, and n2 = n1 × (100 −
                                        ' p) / p. For example, n1 = 30 and p = 30 give n2 = 70,
                                        ' total 100, and 30 in cell 13. Otherwise slot 5 is the
                                        ' total N, with n1 = N × p / 100 and n2 = N − n1, so N =
                                        ' 200 and p = 25 give 50 and 150. In that branch cells 2,
                                        ' 3 and 11 hold unformatted numbers.
                                        Case 2
                                            If settings.SolveFor = 5 Then
                                                ratioValue = results(6, row)
                                                size1 = results(5, row)
                                                size2 = Math.Abs(MathHelper.AbsValue(results(5, row) * (100 - results(6, row)) / results(6, row)))
                                                sizeTotal = size1 + size2
                                                cellValues(2) = NumberFormatter.FormatValue(size1, 0)
                                                cellValues(3) = NumberFormatter.FormatValue(size2, 0)
                                                cellValues(11) = NumberFormatter.FormatValue(sizeTotal, 0)
                                                cellValues(12) = NumberFormatter.FormatValue(results(6, row), settings.PercentDecimals)
                                                cellValues(13) = NumberFormatter.FormatValue(100 * size1 / sizeTotal, settings.PercentDecimals)
                                            Else
                                                ratioValue = results(6, row)
                                                cellValues(2) = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(results(5, row)) * results(6, row) / 100))
                                                cellValues(3) = Math.Abs(MathHelper.AbsValue(results(5, row)) - cellValues(2))
                                                cellValues(11) = Math.Abs(MathHelper.AbsValue(results(5, row)))
                                                cellValues(12) = NumberFormatter.FormatValue(results(6, row), settings.PercentDecimals)
                                                cellValues(13) = NumberFormatter.FormatValue(100 * Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(results(5, row)) * results(6, row) / 100)) / Math.Abs(MathHelper.AbsValue(results(5, row))), settings.PercentDecimals)
                                            End If
                                    End Select

                                    ' Cells shared by all modes. The design output and the list-3
                                    ' value use the output decimals, and the list 1, 2 and 7
                                    ' values use the mean decimals.
                                    cellValues(5) = NumberFormatter.FormatValue(outputValue, settings.OutputDecimals)
                                    cellValues(15) = NumberFormatter.FormatValue(param3Value, settings.OutputDecimals)
                                    cellValues(10) = NumberFormatter.FormatValue(results(4, row), settings.PowerDecimals)
                                    cellValues(6) = NumberFormatter.FormatValue(results(1, row), settings.MeanDecimals)
                                    cellValues(7) = NumberFormatter.FormatValue(results(2, row), settings.MeanDecimals)
                                    cellValues(16) = NumberFormatter.FormatValue(results(7, row), settings.MeanDecimals)

                                    ' cellValues is replaced for the next row, so its cells are
                                    ' copied into this row of cellText, which the report loop
                                    ' reads after all combinations are done.
                                    For col = 1 To 16
                                        cellText(row, col) = cellValues(col)
                                    Next

                                    'Summary statement for this row
                                    If row <= settings.MaxDetailCount Then
                                        detailLines(row) = StringTable.GetResourceString(1967338)
                                        detailLines(row) = detailLines(row) & StringTable.GetResourceString(1945642)
                                        detailLines(row) = detailLines(row) & StringTable.GetResourceString(1963633)
                                        detailLines(row) = detailLines(row) & StringTable.GetResourceString(1934901)
                                        detailLines(row) = NumberFormatter.AppendText(detailLines(row), StringTable.GetResourceString(250582), cellValues(2), StringTable.GetResourceString(249219))
                                        detailLines(row) = NumberFormatter.AppendText(detailLines(row), StringTable.GetResourceString(250591), cellValues(3), StringTable.GetResourceString(249219))
                                        If results(6, row) <> -1.7E+308 Then
                                            ' Power is printed as a percentage, so two fewer
                                            ' decimals are used: with PowerDecimals 4, a power of
                                            ' 0.81234 prints as 81.23. The text is left blank when
                                            ' slot 6 holds the -1.7E+308 marker.
                                            cellValue = NumberFormatter.FormatValue((1 - results(4, row)) * 100, settings.PowerDecimals - 2)
                                        Else
                                            cellValue = ""
                                        End If
                                        detailLines(row) = NumberFormatter.AppendText(detailLines(row), StringTable.GetResourceString(250618), cellValue, StringTable.GetResourceString(249219))
                                        detailLines(row) = NumberFormatter.AppendText(detailLines(row), StringTable.GetResourceString(250625), cellValues(15), StringTable.GetResourceString(249219))
                                        detailLines(row) = NumberFormatter.AppendText(detailLines(row), StringTable.GetResourceString(1935123), cellValues(6), StringTable.GetResourceString(249219))
                                        detailLines(row) = NumberFormatter.AppendText(detailLines(row), StringTable.GetResourceString(1935132), cellValues(7), StringTable.GetResourceString(249219))
                                        detailLines(row) = NumberFormatter.AppendText(detailLines(row), StringTable.GetResourceString(1322131), cellValues(16), StringTable.GetResourceString(249219))
                                        ' The difference between the list-1 and list-2 values is
                                        ' printed unless either slot holds the -1.7E+308 marker.
                                        If results(1, row) <> -1.7E+308 And results(2, row) <> -1.7E+308 Then
                                            cellValue = NumberFormatter.FormatValue(results(1, row) - results(2, row), settings.MeanDecimals)
                                        Else
                                            cellValue = ""
                                        End If
                                        detailLines(row) = NumberFormatter.AppendText(detailLines(row), StringTable.GetResourceString(265128), cellValue, StringTable.GetResourceString(249219))
                                        ' looks, designType and the stage count come from this
                                        ' row's last BuildGroupSequentialDesign call, so the
                                        ' statement describes the design evaluated at the final
                                        ' size.
                                        If looks(0).AlternativeHypo = 0 Then
                                            cellValue = StringTable.GetResourceString(250650)
                                        Else
                                            cellValue = StringTable.GetResourceString(250657)
                                        End If
                                        detailLines(row) = NumberFormatter.BuildIndexedLabel(0, detailLines(row), StringTable.GetResourceString(265336), cellValue)
                                        cellValue = looks(0).NumStages.ToString()
                                        detailLines(row) = NumberFormatter.AppendText(detailLines(row), StringTable.GetResourceString(260119), cellValue, StringTable.GetResourceString(249219))
                                        If designType = 0 Then
                                            cellValue = StringTable.GetResourceString(1935141)
                                        Else
                                            cellValue = StringTable.GetResourceString(1935210)
                                        End If
                                        detailLines(row) = NumberFormatter.AppendText(detailLines(row), StringTable.GetResourceString(1935263), cellValue, StringTable.GetResourceString(249219))
                                    End If
                                Next idx7
                            Next idx6
                        Next idx5
                    Next idx4
                Next idx3
            Next idx2
        Next idx1

        ' When Globals.Flags is enabled, only row 1's power is exported with procNumber. None of
        ' the table, summary, reference or plot output below is produced.
        If Globals.Flags.IsEnabled Then
            Globals.Flags.ExportPlot(procNumber, 1 - results(4, 1))
        Else
            ' The table is written only when ShowReport is exactly 1. The summary statements,
            ' references and plots after it do not depend on this flag.
            If settings.ShowReport = 1 Then
                headerDone = 0
                ' headerDone makes the header block run once, before the first data row. The
                ' header reads looks(0), designType, simulations and the seed, which at this point
                ' hold what the last evaluation of the last row left behind.
                For reportRow = 1 To CInt(combinationCount)
                    If headerDone = 0 Then
                        report.PageTitle.Line1a = subTitle
                        ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1935272), 0, report)
                        ArgumentBridge.WritePanelValue(tItems, report, True, "")
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935331), 0, looks(0).NumStages.ToString(), 0, report, 3)

                        'Skipped looks
                        Select Case looks(0).GSDesign
                            Case 1
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, tItems(1058).Values2(0), 0, report, 3)
                                End If
                            Case 2
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, tItems(1058).Values2(0), 0, report, 3)
                                End If
                            Case 3
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, tItems(1058).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, tItems(1059).Values2(0), 0, report, 3)
                                End If
                            Case 4
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, tItems(1058).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, tItems(1060).Values2(0), 0, report, 3)
                                End If
                            Case 5
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, tItems(1058).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, tItems(1060).Values2(0), 0, report, 3)
                                End If
                            Case 6
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, tItems(1058).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, tItems(1059).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, tItems(1060).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BFH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, tItems(1061).Values2(0), 0, report, 3)
                                End If
                            Case 7
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, tItems(1060).Values2(0), 0, report, 3)
                                End If
                            Case 8
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, tItems(1060).Values2(0), 0, report, 3)
                                End If
                            Case 9
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, tItems(1060).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BFH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, tItems(1061).Values2(0), 0, report, 3)
                                End If
                        End Select

                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935702), 0, looks(0).AltHypoStr, 0, report, 3)

                        'Boundary names
                        If designType = 0 Then
                            Select Case looks(0).GSDesign
                                Case 1
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, 3)
                                Case 2
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, 3)
                                Case 3
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, report, 3)
                                Case 4
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, 3)
                                Case 5
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, 3)
                                Case 6
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, looks(0).BFE.Name, 0, report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, looks(0).BFH.Name, 0, report, 3)
                                Case 7
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, 3)
                                Case 8
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, 3)
                                Case 9
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, looks(0).BFE.Name, 0, report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, looks(0).BFH.Name, 0, report, 3)
                            End Select
                        Else
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, report, 3)
                        End If

                        ' Reports the number of simulations from the last evaluation and a seed
                        ' description built from randomSeed and useRandomSeed.
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936241), 0, NumberFormatter.FormatValue(simulations, 0), 0, report, 3)
                        ArgumentBridge.AddFirstSubheading(RandomSource.SeedDescription(randomSeed, useRandomSeed, StringTable.GetResourceString(102516)), 2, report, 3)

                        'Column headings
                        Select Case settings.SampleSizeKind
                            Case 0
                                If settings.SolveFor > 4 Then
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(320963), 0, StringTable.GetResourceString(322687), 0, StringTable.GetResourceString(921681), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                                Else
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(320963), 0, StringTable.GetResourceString(322687), 0, StringTable.GetResourceString(921681), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                                End If
                            Case 1
                                If settings.SolveFor > 4 Then
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(320963), 0, StringTable.GetResourceString(322687), 0, StringTable.GetResourceString(921681), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                                Else
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(320963), 0, StringTable.GetResourceString(322687), 0, StringTable.GetResourceString(921681), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                                End If
                            Case 2
                                If settings.SolveFor > 4 Then
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(320963), 0, StringTable.GetResourceString(322687), 0, StringTable.GetResourceString(921681), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                                Else
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(320963), 0, StringTable.GetResourceString(322687), 0, StringTable.GetResourceString(921681), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                                End If
                        End Select

                        'Highlight the solved-for column
                        Select Case settings.SolveFor
                            Case 4
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), report)
                            Case Else
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), report)
                                Select Case solveOption
                                    Case 1
                                        ArgumentBridge.HighlightColumn(StringTable.GetResourceString(247329), report)
                                    Case 2
                                        ArgumentBridge.HighlightColumn(StringTable.GetResourceString(247324), report)
                                    Case Else
                                        ArgumentBridge.AddHighlightedColumns(New String() {StringTable.GetResourceString(247324), StringTable.GetResourceString(247329)}, report)
                                End Select
                        End Select
                        headerDone = 1
                    End If

                    ' Four data-row layouts. With the ratio or percentage columns and a search
                    ' there are 12 cells, starting with cell 14. Without the search, cell 14 is
                    ' dropped. Without the extra columns, cells 12 and 13 are dropped. The last
                    ' layout uses AppendNumberedValues instead of InvokeLateBound.
                    If showExtraColumns = Pass2023.Enums._YesNo.Yes Then
                        If settings.SolveFor > 4 Then
                            ArgumentBridge.InvokeLateBound(cellText(reportRow, 14), 2, cellText(reportRow, 1), 2, cellText(reportRow, 2), 2, cellText(reportRow, 3), 2, cellText(reportRow, 11), 2, cellText(reportRow, 12), 2, cellText(reportRow, 13), 2, cellText(reportRow, 6), 2, cellText(reportRow, 7), 2, cellText(reportRow, 16), 2, cellText(reportRow, 15), 2, cellText(reportRow, 5), 2, report, "", 0)
                        Else
                            ArgumentBridge.InvokeLateBound(cellText(reportRow, 1), 2, cellText(reportRow, 2), 2, cellText(reportRow, 3), 2, cellText(reportRow, 11), 2, cellText(reportRow, 12), 2, cellText(reportRow, 13), 2, cellText(reportRow, 6), 2, cellText(reportRow, 7), 2, cellText(reportRow, 16), 2, cellText(reportRow, 15), 2, cellText(reportRow, 5), 2, report, "", 0)
                        End If
                    ElseIf settings.SolveFor > 4 Then
                        ArgumentBridge.InvokeLateBound(cellText(reportRow, 14), 2, cellText(reportRow, 1), 2, cellText(reportRow, 2), 2, cellText(reportRow, 3), 2, cellText(reportRow, 11), 2, cellText(reportRow, 6), 2, cellText(reportRow, 7), 2, cellText(reportRow, 16), 2, cellText(reportRow, 15), 2, cellText(reportRow, 5), 2, report, "", 0)
                    Else
                        ArgumentBridge.AppendNumberedValues(cellText(reportRow, 1), 2, cellText(reportRow, 2), 2, cellText(reportRow, 3), 2, cellText(reportRow, 11), 2, cellText(reportRow, 6), 2, cellText(reportRow, 7), 2, cellText(reportRow, 16), 2, cellText(reportRow, 15), 2, cellText(reportRow, 5), 2, report, "", 0)
                    End If
                Next

                'Report definitions
                If settings.ShowDefinitions <> 0 Then
                    ReDim noteLines(15)
                    noteLines(0) = StringTable.GetResourceString(154765)
                    If testKind = 0 Then
                        noteLines(1) = StringTable.GetResourceString(1936296)
                    ElseIf testKind = 1 Then
                        noteLines(1) = StringTable.GetResourceString(1936696)
                    End If
                    noteLines(2) = StringTable.GetResourceString(1963744)
                    noteLines(3) = StringTable.GetResourceString(1963930)
                    noteLines(4) = StringTable.GetResourceString(1967620)
                    noteLines(6) = StringTable.GetResourceString(1937782)
                    noteLines(7) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value5)
                    noteLines(8) = StringTable.GetResourceString(1964428)
                    noteLines(9) = StringTable.GetResourceString(1938016)
                    If testKind = 0 Then
                        noteLines(10) = StringTable.GetResourceString(1938166)
                    ElseIf testKind = 1 Then
                        noteLines(10) = StringTable.GetResourceString(1938576)
                    End If
                    noteLines(11) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value30)
                    noteLines(12) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value31)
                    noteLines(13) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value32)
                    noteLines(14) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value33)
                    noteLines(15) = StringTable.GetResourceString(1947861)

                    ' Searches add entry 9 right after the heading entry. Ratio layouts add
                    ' entries 11 and 12, and percentage layouts entries 13 and 14, after entry 8.
                    ' Ratio mode with solveOption 0 uses the same lists as separate sizes.
                    Select Case settings.UseRKind
                        Case 0
                            If settings.SolveFor > 4 Then
                                noteCount = 9
                                ReDim selectedNotes(noteCount)
                                selectedNotes(0) = noteLines(0)
                                selectedNotes(1) = noteLines(9)
                                selectedNotes(2) = noteLines(1)
                                selectedNotes(3) = noteLines(2)
                                selectedNotes(4) = noteLines(8)
                                selectedNotes(5) = noteLines(3)
                                selectedNotes(6) = noteLines(4)
                                selectedNotes(7) = noteLines(15)
                                selectedNotes(8) = noteLines(6)
                                selectedNotes(9) = noteLines(10)
                            Else
                                noteCount = 8
                                ReDim selectedNotes(noteCount)
                                selectedNotes(0) = noteLines(0)
                                selectedNotes(1) = noteLines(1)
                                selectedNotes(2) = noteLines(2)
                                selectedNotes(3) = noteLines(8)
                                selectedNotes(4) = noteLines(3)
                                selectedNotes(5) = noteLines(4)
                                selectedNotes(6) = noteLines(15)
                                selectedNotes(7) = noteLines(6)
                                selectedNotes(8) = noteLines(10)
                            End If
                        Case 1
                            If solveOption = 0 Then
                                If settings.SolveFor > 4 Then
                                    noteCount = 9
                                    ReDim selectedNotes(noteCount)
                                    selectedNotes(0) = noteLines(0)
                                    selectedNotes(1) = noteLines(9)
                                    selectedNotes(2) = noteLines(1)
                                    selectedNotes(3) = noteLines(2)
                                    selectedNotes(4) = noteLines(8)
                                    selectedNotes(5) = noteLines(3)
                                    selectedNotes(6) = noteLines(4)
                                    selectedNotes(7) = noteLines(15)
                                    selectedNotes(8) = noteLines(6)
                                    selectedNotes(9) = noteLines(10)
                                Else
                                    noteCount = 8
                                    ReDim selectedNotes(noteCount)
                                    selectedNotes(0) = noteLines(0)
                                    selectedNotes(1) = noteLines(1)
                                    selectedNotes(2) = noteLines(2)
                                    selectedNotes(3) = noteLines(8)
                                    selectedNotes(4) = noteLines(3)
                                    selectedNotes(5) = noteLines(4)
                                    selectedNotes(6) = noteLines(15)
                                    selectedNotes(7) = noteLines(6)
                                    selectedNotes(8) = noteLines(10)
                                End If
                            ElseIf settings.SolveFor > 4 Then
                                noteCount = 11
                                ReDim selectedNotes(noteCount)
                                selectedNotes(0) = noteLines(0)
                                selectedNotes(1) = noteLines(9)
                                selectedNotes(2) = noteLines(1)
                                selectedNotes(3) = noteLines(2)
                                selectedNotes(4) = noteLines(8)
                                selectedNotes(5) = noteLines(11)
                                selectedNotes(6) = noteLines(12)
                                selectedNotes(7) = noteLines(3)
                                selectedNotes(8) = noteLines(4)
                                selectedNotes(9) = noteLines(15)
                                selectedNotes(10) = noteLines(6)
                                selectedNotes(11) = noteLines(10)
                            Else
                                noteCount = 10
                                ReDim selectedNotes(noteCount)
                                selectedNotes(0) = noteLines(0)
                                selectedNotes(1) = noteLines(1)
                                selectedNotes(2) = noteLines(2)
                                selectedNotes(3) = noteLines(8)
                                selectedNotes(4) = noteLines(11)
                                selectedNotes(5) = noteLines(12)
                                selectedNotes(6) = noteLines(3)
                                selectedNotes(7) = noteLines(4)
                                selectedNotes(8) = noteLines(15)
                                selectedNotes(9) = noteLines(6)
                                selectedNotes(10) = noteLines(10)
                            End If
                        Case Else
                            If settings.SolveFor > 4 Then
                                noteCount = 11
                                ReDim selectedNotes(noteCount)
                                selectedNotes(0) = noteLines(0)
                                selectedNotes(1) = noteLines(9)
                                selectedNotes(2) = noteLines(1)
                                selectedNotes(3) = noteLines(2)
                                selectedNotes(4) = noteLines(8)
                                selectedNotes(5) = noteLines(13)
                                selectedNotes(6) = noteLines(14)
                                selectedNotes(7) = noteLines(3)
                                selectedNotes(8) = noteLines(4)
                                selectedNotes(9) = noteLines(15)
                                selectedNotes(10) = noteLines(6)
                                selectedNotes(11) = noteLines(10)
                            Else
                                noteCount = 10
                                ReDim selectedNotes(noteCount)
                                selectedNotes(0) = noteLines(0)
                                selectedNotes(1) = noteLines(1)
                                selectedNotes(2) = noteLines(2)
                                selectedNotes(3) = noteLines(8)
                                selectedNotes(4) = noteLines(13)
                                selectedNotes(5) = noteLines(14)
                                selectedNotes(6) = noteLines(3)
                                selectedNotes(7) = noteLines(4)
                                selectedNotes(8) = noteLines(15)
                                selectedNotes(9) = noteLines(6)
                                selectedNotes(10) = noteLines(10)
                            End If
                    End Select
                    ArgumentBridge.AddDefinitionLines(noteCount, selectedNotes, report)
                End If

                ' Applies the page layout and number settings to the report once the table and
                ' definitions are in place.
                ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
            End If

            'Summary statements
            DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, detailLines, settings.MaxDetailCount, headerDone, rulers(1), subTitle, report)

            'References
            If settings.ShowReferences <> 0 Then
                ' Four reference texts are listed; noteCount 3 is the last index, not the count.
                noteCount = 3
                ReDim selectedNotes(noteCount)
                selectedNotes(0) = StringTable.GetResourceString(87650)
                selectedNotes(1) = StringTable.GetResourceString(1939108)
                selectedNotes(2) = StringTable.GetResourceString(1939378)
                selectedNotes(3) = StringTable.GetResourceString(1939618)
                DropoutTables.WriteGroupHeader(noteCount, selectedNotes, report, False)
            End If

            'Plots
            If settings.PlotInfo.ShowPlots = 1 Or settings.PlotInfo.Show3VarPlots = 1 Or settings.PlotInfo.Show4VarPlots = 1 Then
                chartTitles.TestName = paramNames(0)
                settings.PlotInfo.ProcIDNum = CType(procNumber, Pass2023.Enums.ProcId)
                settings.PlotInfo.PowerDisplay = ChartBuilder.PowerDisplayModes.Power
                settings.PlotInfo.PlotDataInputType = Pass2023.Enums._PlotDataInputType.TwoSample
                settings.PlotInfo.SampleSize1Index = 5
                settings.PlotInfo.iN2_R_Perc = 6
                settings.PlotInfo.SampleSizeType = CType(settings.SampleSizeKind, Pass2023.Enums._SampleSizeType)
                settings.PlotInfo.DisplayTotalN = Math.Abs(tItems(101).Values2(0))
                settings.PlotInfo.TotalNTitle = CStr(tItems(336).Values2(0))
                settings.PlotInfo.UseR = CType(settings.UseRKind, Pass2023.Enums._UseRType)
                settings.PlotInfo.SetPlotData(combinationCount, paramCounts, paramDecimals, indexMatrix, results, paramNames, chartTitles, values4, True)

                'Scatter plot
                settings.PlotInfo.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
                settings.PlotInfo.iYAxisParm = settings.SolveFor
                If tItems(23).Values2(0) > 0 Then
                    settings.PlotInfo.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1966475), CInt(tItems(23).Values2(0)), 1)))
                Else
                    settings.PlotInfo.iXAxisParm = 0
                End If
                If tItems(24).Values2(0) > 0 Then
                    settings.PlotInfo.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1966475), CInt(tItems(24).Values2(0)), 1)))
                Else
                    settings.PlotInfo.iLegendParm = 0
                End If
                settings.PlotInfo.Interactive = CInt(tItems(25).Values2(0))
                settings.PlotInfo.ShowWhen = CType(CInt(tItems(70).Values2(0)), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(tItems(17).Values2(0), settings.PlotInfo, frm)

                'Line plot
                settings.PlotInfo.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
                settings.PlotInfo.iYAxisParm = settings.SolveFor
                If tItems(62).Values2(0) > 0 Then
                    settings.PlotInfo.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1966475), CInt(tItems(62).Values2(0)), 1)))
                Else
                    settings.PlotInfo.iXAxisParm = 0
                End If
                If tItems(63).Values2(0) > 0 Then
                    settings.PlotInfo.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1966475), CInt(tItems(63).Values2(0)), 1)))
                Else
                    settings.PlotInfo.iZAxisParm = 0
                End If
                If tItems(64).Values2(0) > 0 Then
                    settings.PlotInfo.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1966475), CInt(tItems(64).Values2(0)), 1)))
                Else
                    settings.PlotInfo.iLegendParm = 0
                End If
                settings.PlotInfo.Interactive = CInt(tItems(53).Values2(0))
                settings.PlotInfo.ShowWhen = CType(CInt(tItems(71).Values2(0)), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(tItems(52).Values2(0), settings.PlotInfo, frm)

                'Bar plot
                settings.PlotInfo.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
                settings.PlotInfo.iYAxisParm = settings.SolveFor
                If tItems(62).Values2(0) > 0 Then
                    settings.PlotInfo.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1966475), CInt(tItems(62).Values2(0)), 1)))
                Else
                    settings.PlotInfo.iXAxisParm = 0
                End If
                If tItems(63).Values2(0) > 0 Then
                    settings.PlotInfo.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1966475), CInt(tItems(63).Values2(0)), 1)))
                Else
                    settings.PlotInfo.iZAxisParm = 0
                End If
                If tItems(64).Values2(0) > 0 Then
                    settings.PlotInfo.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1966475), CInt(tItems(64).Values2(0)), 1)))
                Else
                    settings.PlotInfo.iLegendParm = 0
                End If
                settings.PlotInfo.Interactive = CInt(tItems(55).Values2(0))
                settings.PlotInfo.ShowWhen = CType(CInt(tItems(72).Values2(0)), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(tItems(54).Values2(0), settings.PlotInfo, frm)
            End If

            ' When any plot was requested, a blank line separates the plots from the table if the
            ' table was written. The rulers are then laid out and their paragraphs written.
            If settings.PlotInfo.ShowPlots = 1 Or settings.PlotInfo.Show3VarPlots = 1 Or settings.PlotInfo.Show4VarPlots = 1 Then
                RtfFormatting.AppendText(frm.RichTextBox_Notes, testNames(6))
                report.PictureSizeFlag = 1
                report.FirstSectionTitle = 1
                If settings.ShowReport = 1 Then
                    ArgumentBridge.WriteEmptyLine(report)
                End If
                ArgumentBridge.LayoutRulers(settings.PlotInfo, rulers, report, StringTable.GetResourceString(87639))
                ArgumentBridge.WriteRulerParagraphs(figureCount, testNames(4), 4, 4, 1, sectionNames, sectionCount, testNames, rulers, sectionList, report)
            End If

            ' Section lists are read and the panel notes shown even when no table or plots were
            ' produced.
            ArgumentBridge.ReadSectionLists(0, sectionCount, sectionList, testNames)
            frm.ShowPanelNotes(CInt(tItems(90).Values2(0)), report)
        End If

' Common exit for normal completion and for runtime errors resumed from L5: editing is re-enabled
' and the cursor restored.
L4:
        ArgumentBridge.EnableEditing(True)
        Cursor.Current = Cursors.Default
        Exit Sub

' Runtime-error handler: Resume L4 clears the error state and sends control to the common exit.
L5:
        Cursor.Current = Cursors.Default
        SeriesSpecParser.ShowLoadError()
        Resume L4

' Input errors arrive here with errorMessage filled; the message is shown in a message box and the
' Sub ends.
L6:
        Cursor.Current = Cursors.Default
        MsgBox(errorMessage)
    End Sub

End Module
