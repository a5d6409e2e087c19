' Turns the entries of an input panel into a tabulated report with optional charts. Five
' list-valued inputs are parsed, every combination of their values becomes one numbered row, and
' each row is run through InitializeBoundaryState and BuildDesignReport, either once or inside a
' sample-size search. Per-row numbers live in gridValues (one column per row), their formatted
' texts in resultTable and the optional per-row prose in detailLines; these feed, in that order,
' the report table, the detail section and the plot data. The settings structure carries the panel
' options from the read phase to the output phase, and report collects all written output until
' ShowPanelNotes displays it. Validation failures jump to a message box, while unexpected runtime
' errors restore the cursor and re-enable editing.
Partial Module BoundaryReport4
    ''' <summary>
    ''' panelObjs is indexed by fixed slot numbers, and each input is read from its first value,
    ''' Values2(0). panel supplies the notes box for progress text and the final display. procNumber
    ''' is handed on to the export call and the plot settings. Nothing is returned; all results go
    ''' into report and onto panel.
    ''' </summary>
    Sub BuildPanelReport(ByRef procNumber As Integer, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef panel As Pass2023.PanelFrm)

        Dim effectValue, extraValue1, externalValue As Double
        Dim specValues3() As Double
        Dim stateValue, extraValue2, powerValue As Double
        Dim specValues4() As Double
        Dim resultIndices() As Integer
        Dim kByK As Integer
        Dim chartTitles As PanelObjects.PassChartTitlesType
        Dim resultA, resultB As Double
        Dim reportText1, reportText2, reportText3, reportText4, reportText5, reportText6, reportText7, reportText8, reportText9, reportText10 As String
        Dim resultC, resultD As Double
        Dim stateIndex1, searchDone As Integer
        Dim errorMessage As String
        Dim resultFlags() As Integer
        Dim gsDesign As DesignModel.GroupSequentialType
        Dim gsMean As DesignModel.GSMeanType
        Dim gsSubjects() As DesignModel.GSSubjectType
        Dim stepSize As Integer
        Dim report As PanelObjects.HeType
        Dim resultE As Double
        Dim index2, index3, index4, index5
        Dim stateIndex2, reportInt1, reportInt2, reportInt3, reportInt4 As Integer
        Dim lookups() As DesignModel.LookType
        Dim designKind As Integer
        Dim specValues1(), specValues2() As Double
        Dim stateA, stateB, resultF, sampleSize As Double
        Dim specValues5() As Double
        Dim stateG As Double
        Dim rulerIndex, totalN As Integer
        Dim rowTexts As Object
        Dim stateE, stateF As Double
        Dim reportInt5 As Integer
        Dim targetValue, betaValue As Double
        Dim rulerList() As PanelObjects.RulerType
        Dim stateC, stateD As Double
        Dim sectionCount As Integer
        Dim seedValid As Boolean
        Dim reportInt6, reportInt7, reportInt8, reportInt9, reportInt10 As Integer
        Dim detailLines() As String
        Dim settings As PanelObjects.SettingsSetQ
        Dim thirdParam, externalCopy As Double
        Dim gridValues(,) As Double
        Dim reportStage, nameIndex, index1 As Integer
        Dim paramDecimals() As Integer
        Dim indices(,) As Integer
        Dim ratioColumn As Integer
        Dim calibrationCount, rowIndex As Integer
        Dim maxSampleSize, lineCount As Integer
        Dim specCounts() As Integer
        Dim rowCount As Double
        Dim resultTable(,) As Object
        Dim paramNames() As String
        Dim seedValue As Double
        Dim cellText As String
        Dim definitionLines(), definitions() As String
        Dim titleText As String
        Dim sectionTitles() As String
        Dim sectionList(1) As PanelObjects.SectionListType
        Dim designChoice, headerPrinted As Integer
        Dim searchState As Integer
        Dim paragraphTexts(1) As String
        Dim columnIndex, iRow As Integer

        ' Five parameters vary across rows. specCounts and paramDecimals are sized from this count
        ' and use slots 1 to 5, with slot 0 left idle.
        settings.Plot.NumParameters = 5

        ReDim specCounts(0 To settings.Plot.NumParameters)
        ReDim paramDecimals(0 To settings.Plot.NumParameters)

        Globals.ProgressCount = 0
        Cursor.Current = Cursors.WaitCursor
        Globals.ProgressCount = 0

        ' This note is appended before the error handler is armed on the next line, so a failure
        ' here is not routed to Err_.
        RtfFormatting.AppendText(panel.RichTextBox_Notes, Globals.InfoMessages(53))

        ' From here on, an unexpected runtime error jumps to Err_, which restores the cursor,
        ' shows a load error and resumes at Done. Expected validation failures use GoTo Err_1
        ' instead.
        On Error GoTo Err_

        ' Only slots 1, 4 and 6 are filled. Slot 1 becomes the page title, slot 4 is passed to the
        ' chart paragraphs, and slot 6 is the progress note written before charts.
        ReDim sectionTitles(6)
        sectionTitles(1) = StringTable.GetResourceString(1957162)
        sectionTitles(4) = StringTable.GetResourceString(87639)
        sectionTitles(6) = StringTable.GetResourceString(245105)

        ReDim paramNames(0 To settings.Plot.NumParameters + 1)

        ' The seed is read from slot 40 and checked, and any error text stops the run before
        ' anything is computed. seedValid is later passed to every row calculation and to the seed
        ' line of the report header.
        seedValue = MathHelper.ReadSeedValue(panelObjs(40).Values2(0))
        RandomSource.ValidateSeed(seedValue, seedValid, errorMessage)
        If errorMessage <> "" Then GoTo Err_1

        settings.ShowReferences = Math.Round(panelObjs(196).Values2(0))

        ' The four list inputs are kept as trimmed upper-case text, which is what ParseSequence
        ' and ParseRangeValues receive further down.
        settings.SpecText1 = UCase(Trim(CStr(panelObjs(2).Values2(0))))
        settings.SpecText2 = UCase(Trim(CStr(panelObjs(3).Values2(0))))
        settings.SpecText3 = UCase(Trim(CStr(panelObjs(8).Values2(0))))
        settings.SpecText4 = UCase(Trim(CStr(panelObjs(9).Values2(0))))
        ' A positive selection in slot 23 is a 1-based position into a lookup string. Mid takes
        ' the single character at that position, and Val turns it into the parameter number for
        ' the x axis. Zero or less leaves XAxisIndex as it was. Slot 24 does the same for the
        ' legend.
        If panelObjs(23).Values2(0) > 0 Then
            settings.XAxisIndex = Val(Mid(StringTable.GetResourceString(1934217), panelObjs(23).Values2(0), 1))
        End If
        If panelObjs(24).Values2(0) > 0 Then
            settings.LegendIndex = Val(Mid(StringTable.GetResourceString(1934217), panelObjs(24).Values2(0), 1))
        End If

        ' maxSampleSize caps the doubling phase of the sample-size search. Once a tested size
        ' exceeds it, the search stops growing.
        maxSampleSize = MathHelper.ReadDoubleValue(panelObjs(1045).Values2(0)) 'Points for Averaging

        settings.PrintVerbose = Math.Round(panelObjs(180).Values2(0))  'PrintVerbose

        settings.ShowDefinitions = Math.Round(panelObjs(20).Values2(0))

        settings.Plot.ShowPlots = Math.Round(panelObjs(12).Values2(0))
        settings.Plot.Show3VarPlots = Math.Round(panelObjs(56).Values2(0))
        settings.Plot.Show4VarPlots = Math.Round(panelObjs(57).Values2(0))
        ' DecimalsPower and DecimalsAlpha both come from slot 46. The row texts below format their
        ' probability columns with DecimalsAlpha only.
        settings.DecimalsPower = panelObjs(46).Values2(0)  'Decimal Places for Alpha Beta and Power
        settings.DecimalsAlpha = panelObjs(46).Values2(0)
        settings.DecimalsExternal = panelObjs(308).Values2(0) 'Decimal Places for External
        settings.DecimalsMean = panelObjs(166).Values2(0) 'Decimal Places for Mean
        settings.DecimalsSD = panelObjs(145).Values2(0) 'Decimal Places for SD
        settings.DecimalsMisc = panelObjs(331).Values2(0)
        settings.DecimalsVarianceRatio = panelObjs(342).Values2(0) 'Decimal places Variance ratio
        settings.DecimalsSampleSize = panelObjs(47).Values2(0) 'Decimal places SampleSize
        settings.DecimalsRho = panelObjs(343).Values2(0) 'Decimal places Rho
        settings.DecimalsSDRatio = panelObjs(311).Values2(0) 'Decimal places SD Ratio
        settings.DecimalsProportion = panelObjs(339).Values2(0) 'Decimal places Proportion
        settings.DecimalsEvents = panelObjs(340).Values2(0) 'Decimal places Events
        ' When slot 179 matches the resource text, the detail count becomes 5000, equal to the row
        ' limit, so every row can get a detail entry. Otherwise the absolute integer value is
        ' used. A zero in slot 28 turns details off regardless, and the count is clamped to
        ' rowCount further down.
        If panelObjs(179).Values2(0) = StringTable.GetResourceString(246387) Then
            settings.DetailReportCount = 5000
        Else
            settings.DetailReportCount = Math.Abs(CInt(panelObjs(179).Values2(0)))
        End If
        If Math.Round(panelObjs(28).Values2(0)) = 0 Then
            settings.DetailReportCount = 0
        End If
        ' Plot probabilities reuse the sample-size decimal setting from slot 47.
        settings.Plot.DecimalPltProbs = panelObjs(47).Values2(0)
        titleText = Trim(panelObjs(22).Values2(0))       'Title

        ' Slot 1 holds a zero-based choice, shifted to one-based here. Choice 1 selects graph type
        ' 4: one calculation per row, with the fifth list read from slot 317. Any other choice
        ' selects graph type 5, where the fifth grid column is found by a sample-size search and
        ' its list text comes from a resource string.
        designChoice = panelObjs(1).Values2(0) + 1
        Select Case designChoice
            Case 1
                settings.GraphType = 4
                settings.UseRFlag = 0
                settings.SpecText5 = UCase(Trim(panelObjs(317).Values2(0)))
                settings.SampleSizeKind = 0
            Case Else
                settings.GraphType = 5
                settings.UseRFlag = 1
                ' ARatio is set only for graph type 5. It reaches the charts through chartTitles
                ' in SetPlotData.
                chartTitles.ARatio = 8
                settings.SpecText5 = StringTable.GetResourceString(2681)
                settings.SampleSizeKind = 0
        End Select

        PlotHelpers.SetChartDisplayFlags(2, settings.ChartSettings, settings.Plot, panelObjs)

        reportStage = 2
        Dim aChartYTitles(4) As PanelObjects.RulerType
        ' Chart parameter titles: slots 150 to 152 give titles 0 to 2, and slots 155, 159, 336 and
        ' 159 again give titles 3 to 6. Title 0 later becomes the chart's test name.
        For nameIndex = 0 To 2
            paramNames(nameIndex) = panelObjs(150 + nameIndex).Values2(0)
        Next

        paramNames(3) = panelObjs(155).Values2(0)
        paramNames(4) = panelObjs(159).Values2(0)
        paramNames(5) = panelObjs(336).Values2(0)  'TotalN Title
        paramNames(6) = panelObjs(159).Values2(0)

        ' Decimals per grid column for plot labels. Column 5 gets 0, matching the whole-number
        ' formatting of that column in rowTexts(2).
        paramDecimals(1) = settings.DecimalsSDRatio
        paramDecimals(2) = settings.DecimalsSDRatio
        paramDecimals(3) = settings.DecimalsRho
        paramDecimals(4) = settings.DecimalsSampleSize
        paramDecimals(5) = 0

        ' PowerId 4 marks column 4 as the result column. After each row is computed, column 4
        ' holds powerValue rather than the fourth list input, and its title is copied from title
        ' 6.
        settings.Plot.PowerId = 4
        paramNames(settings.Plot.PowerId) = paramNames(settings.Plot.NumParameters + 1)
        ArgumentBridge.ResetDocument(report)
        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0
        ArgumentBridge.ResetPageTitle(report.PageTitle)

        report.PageTitle.Title = sectionTitles(1)

        ReDim paragraphTexts(0 To 1)

        ' Each list is expanded into an array whose entries 1 to count are read by the row loops,
        ' and the count goes into specCounts. A parse error sets errorMessage and stops the run
        ' before any grid is sized. Lists 3 and 4 pass 1 as the second argument where the others
        ' pass 1.0E+200, and list 4 goes through ParseRangeValues instead.
        specCounts(1) = FormLauncher.ParseSequence(settings.SpecText1, 1.0E+200, 0, specValues1, 1, settings.GraphType, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo Err_1

        specCounts(2) = FormLauncher.ParseSequence(settings.SpecText2, 1.0E+200, 0, specValues2, 2, settings.GraphType, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo Err_1

        specCounts(3) = FormLauncher.ParseSequence(settings.SpecText3, 1, 0, specValues3, 3, settings.GraphType, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo Err_1

        specCounts(4) = FormLauncher.ParseRangeValues(settings.SpecText4, 1, 0, specValues4, 4, settings.GraphType, errorMessage, "")
        If errorMessage > "" Then GoTo Err_1

        If settings.GraphType = 5 Then
            If settings.SpecText5 = "" Then
                settings.SpecText5 = StringTable.GetResourceString(2696)
            End If
        End If

        specCounts(5) = FormLauncher.ParseSequence(settings.SpecText5, 1.0E+200, 1, specValues5, 5, settings.GraphType, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo Err_1

        ' Only the first entry of the fifth list is checked, and a zero there becomes 50. In graph
        ' type 5 column 5 is overwritten by the search before each calculation, so this
        ' replacement only reaches the calculation in graph type 4.
        If specValues5(1) = 0 Then
            specValues5(1) = 50
        End If

        ' CDbl on the first factor makes the whole product a Double, so large counts cannot
        ' overflow Integer arithmetic before the 5000 limit is checked. For example, counts 3, 2,
        ' 1, 4 and 2 give 48 rows.
        rowCount = CDbl(specCounts(1)) * specCounts(2) * specCounts(3) * specCounts(4) * specCounts(5)
        If rowCount > 5000 Then
            errorMessage = Globals.InfoMessages(600)
            GoTo Err_1
        End If

        ' Grids are indexed by column and then row, with row 0 unused. gridValues has an extra
        ' column 6 that keeps the fourth input after column 4 is overwritten with power.
        ' resultTable holds text columns 1 to 15 per row.
        ReDim gridValues(0 To settings.Plot.NumParameters + 1, 0 To rowCount)
        ratioColumn = 6
        ReDim indices(0 To settings.Plot.NumParameters, 0 To rowCount)
        ReDim resultTable(0 To rowCount, 0 To 15)

        PlotHelpers.AssignTopIndices(settings.Plot.NumParameters, specCounts, _
        settings.GraphType, _
        settings.XAxisIndex, settings.LegendIndex, 0)

        'Report Table

        If settings.DetailReportCount <> 0 Then
            ' When details are off, detailLines is never allocated. The per-row test rowIndex <=
            ' DetailReportCount then never passes, so the array is not touched.
            If settings.DetailReportCount > rowCount Then
                settings.DetailReportCount = rowCount
            End If
            ReDim detailLines(0 To settings.DetailReportCount)
        End If

        rowIndex = 0
        headerPrinted = 0

        '****************************
        For index1 = 1 To specCounts(1)
            ' The nested loops visit every combination with the fifth list varying fastest, so
            ' rowIndex runs from 1 to rowCount in that order. With counts 2, 1, 1, 1, 3, rows 1 to
            ' 3 take index1 = 1 with index5 = 1 to 3, and rows 4 to 6 take index1 = 2.
            For index2 = 1 To specCounts(2)
                For index3 = 1 To specCounts(3)
                    For index4 = 1 To specCounts(4)
                        For index5 = 1 To specCounts(5)
                            rowIndex = rowIndex + 1

                            ' One progress note with the row number is written per row.
                            RtfFormatting.AppendText(panel.RichTextBox_Notes, StringTable.GetResourceString(1881014) & CStr(rowIndex))

                            ' indices records which list entry each row used; it is handed to
                            ' SetPlotData with the grid.
                            indices(1, rowIndex) = index1
                            indices(2, rowIndex) = index2
                            indices(3, rowIndex) = index3
                            indices(4, rowIndex) = index4
                            indices(5, rowIndex) = index5

                            ' Column 6 receives the same fourth-list value as column 4. Column 4
                            ' is overwritten with the computed power once the row is done, while
                            ' column 6 keeps the input for the row texts and the plot.
                            gridValues(1, rowIndex) = specValues1(index1)
                            gridValues(2, rowIndex) = specValues2(index2)
                            gridValues(3, rowIndex) = specValues3(index3)
                            gridValues(4, rowIndex) = specValues4(index4)
                            gridValues(5, rowIndex) = specValues5(index5)
                            gridValues(ratioColumn, rowIndex) = specValues4(index4)

                            Select Case settings.GraphType
                                ' Graph type 4 makes one calculation at the row's listed values,
                                ' with mode 0 as the first argument. powerValue is then 1 minus
                                ' betaValue.
                                Case 4
                                    ' InitializeBoundaryState is called before every
                                    ' BuildDesignReport call, here and in the searches below. It
                                    ' receives the row's grid values and settings each time the
                                    ' sample size changes.
                                    InitializeBoundaryState(stateIndex1, stateIndex2, rowIndex, stateE, stateF, stateA, stateB, stateC, stateD, effectValue, stateValue, sampleSize, stateG, gridValues, targetValue, settings)
                                    BuildDesignReport(0, targetValue, searchDone, rowIndex, stateA, stateB, stateC, stateD, effectValue, sampleSize, stateG, resultA, resultC, resultB, resultD, betaValue, externalValue, resultF, _
                                           reportStage, resultE, lookups, reportInt4, reportInt3, reportInt1, reportInt2, totalN, seedValue, seedValid, resultFlags, resultIndices, errorMessage, _
                                           reportInt5, reportInt10, reportInt9, reportInt8, reportInt6, reportInt7, panelObjs, rowTexts, sectionCount, rowCount, sectionList, kByK, designKind, _
                                           reportText1, reportText4, reportText10, reportText3, reportText5, reportText9, reportText2, reportText6, reportText8, reportText7, _
                                           extraValue1, extraValue2, sectionTitles, gsSubjects, gsDesign, gsMean, rulerList, panel, report)
                                    ' Any error reported by the calculation ends the whole run,
                                    ' not just this row.
                                    If errorMessage > "" Then GoTo Err_1

                                    powerValue = 1 - betaValue
                                    gridValues(4, rowIndex) = powerValue
                                Case 5
                                    ' Graph type 5 searches for a sample size in three phases.
                                    ' Each test writes the size into column 5 and recalculates in
                                    ' mode 1. Phase one starts at 64 and doubles while betaValue
                                    ' stays below targetValue, stopping with searchState 2 once a
                                    ' tested size already exceeds maxSampleSize. When a test
                                    ' reaches the target, the size steps back and phase two
                                    ' begins.
                                    calibrationCount = 0   'Calibration Loop counter
                                    sampleSize = 64
                                    searchDone = 0
                                    searchState = 0
                                    Do
                                        calibrationCount = calibrationCount + 1
                                        gridValues(5, rowIndex) = sampleSize
                                        InitializeBoundaryState(stateIndex1, stateIndex2, rowIndex, stateE, stateF, stateA, stateB, stateC, stateD, effectValue, stateValue, sampleSize, stateG, gridValues, targetValue, settings)
                                        BuildDesignReport(1, targetValue, searchDone, rowIndex, stateA, stateB, stateC, stateD, effectValue, sampleSize, stateG, resultA, resultC, resultB, resultD, betaValue, externalValue, resultF, _
                                               reportStage, resultE, lookups, reportInt4, reportInt3, reportInt1, reportInt2, totalN, seedValue, seedValid, resultFlags, resultIndices, errorMessage, _
                                               reportInt5, reportInt10, reportInt9, reportInt8, reportInt6, reportInt7, panelObjs, rowTexts, sectionCount, rowCount, sectionList, kByK, designKind, _
                                               reportText1, reportText4, reportText10, reportText3, reportText5, reportText9, reportText2, reportText6, reportText8, reportText7, _
                                               extraValue1, extraValue2, sectionTitles, gsSubjects, gsDesign, gsMean, rulerList, panel, report)
                                        If errorMessage > "" Then GoTo Err_1

                                        'Calibrate 64
                                        If betaValue < targetValue Then
                                            ' Example with maxSampleSize 100: 64 falls short and
                                            ' doubles to 128, which also falls short. Because 128
                                            ' exceeds the cap, searchState becomes 2 and the loop
                                            ' exits. Column 5 keeps the tested 128, even though
                                            ' sampleSize has already been doubled to 256, and
                                            ' phase two is skipped.
                                            If sampleSize > maxSampleSize Then searchState = 2
                                            sampleSize = sampleSize + sampleSize
                                        Else
                                            ' The step back is half the size on the first test and
                                            ' a quarter on later ones. If 64 and 128 fall short
                                            ' and 256 reaches the target on the third test, the
                                            ' step is 256 / 4 = 64 and the next size is 192. Had
                                            ' 64 reached it at once, the step would be 32 and the
                                            ' next size 32.
                                            If calibrationCount = 1 Then
                                                stepSize = CInt(sampleSize / 2)
                                            Else
                                                stepSize = CInt(sampleSize / 4)
                                            End If
                                            sampleSize = sampleSize - stepSize
                                            searchState = 1
                                        End If
                                    Loop While searchState <= 0

                                    If searchState = 1 Then
                                        ' Phase two bisects. After each test the step halves, and
                                        ' the size moves down when betaValue exceeds the target
                                        ' and up otherwise. From a step of 64 the moves are 32,
                                        ' 16, 8, 4, 2, 1. CInt rounds halves to even, so on the
                                        ' pass where the step is 1, searchDone is set, that size
                                        ' is tested, the step becomes CInt(0.5) = 0 and the loop
                                        ' ends with the size unchanged.
                                        Do
                                            calibrationCount = calibrationCount + 1
                                            If (stepSize = 1) Then searchDone = 1
                                            gridValues(5, rowIndex) = sampleSize
                                            InitializeBoundaryState(stateIndex1, stateIndex2, rowIndex, stateE, stateF, stateA, stateB, stateC, stateD, effectValue, stateValue, sampleSize, stateG, gridValues, targetValue, settings)
                                            BuildDesignReport(1, targetValue, searchDone, rowIndex, stateA, stateB, stateC, stateD, effectValue, sampleSize, stateG, resultA, resultC, resultB, resultD, betaValue, externalValue, resultF, _
                                                   reportStage, resultE, lookups, reportInt4, reportInt3, reportInt1, reportInt2, totalN, seedValue, seedValid, resultFlags, resultIndices, errorMessage, _
                                                   reportInt5, reportInt10, reportInt9, reportInt8, reportInt6, reportInt7, panelObjs, rowTexts, sectionCount, rowCount, sectionList, kByK, designKind, _
                                                   reportText1, reportText4, reportText10, reportText3, reportText5, reportText9, reportText2, reportText6, reportText8, reportText7, _
                                                   extraValue1, extraValue2, sectionTitles, gsSubjects, gsDesign, gsMean, rulerList, panel, report)
                                            If errorMessage > "" Then GoTo Err_1
                                            stepSize = CInt(stepSize / 2)
                                            If betaValue > targetValue Then
                                                sampleSize = sampleSize - stepSize
                                            Else
                                                sampleSize = sampleSize + stepSize
                                            End If
                                        Loop While (searchDone <= 0)
                                    End If

                                    ' Phase three runs only after a finished bisection whose last
                                    ' test still has betaValue below the target. It adds 1 and
                                    ' retests until betaValue exceeds the target, so the kept size
                                    ' is the first one past that point.
                                    If searchDone = 1 Then
                                        If betaValue < targetValue Then
                                            Do
                                                calibrationCount = calibrationCount + 1
                                                sampleSize = sampleSize + 1
                                                gridValues(5, rowIndex) = sampleSize
                                                InitializeBoundaryState(stateIndex1, stateIndex2, rowIndex, stateE, stateF, stateA, stateB, stateC, stateD, effectValue, stateValue, sampleSize, stateG, gridValues, targetValue, settings)
                                                BuildDesignReport(1, targetValue, searchDone, rowIndex, stateA, stateB, stateC, stateD, effectValue, sampleSize, stateG, resultA, resultC, resultB, resultD, betaValue, externalValue, resultF, _
                                                       reportStage, resultE, lookups, reportInt4, reportInt3, reportInt1, reportInt2, totalN, seedValue, seedValid, resultFlags, resultIndices, errorMessage, _
                                                       reportInt5, reportInt10, reportInt9, reportInt8, reportInt6, reportInt7, panelObjs, rowTexts, sectionCount, rowCount, sectionList, kByK, designKind, _
                                                       reportText1, reportText4, reportText10, reportText3, reportText5, reportText9, reportText2, reportText6, reportText8, reportText7, _
                                                       extraValue1, extraValue2, sectionTitles, gsSubjects, gsDesign, gsMean, rulerList, panel, report)
                                                If errorMessage > "" Then GoTo Err_1
                                                If (betaValue > targetValue) Then Exit Do
                                            Loop
                                        End If
                                    End If

                                    ' powerValue comes from the last test, whose size is the one
                                    ' stored in column 5.
                                    powerValue = 1 - betaValue
                            End Select

                            ' The row's third input and the external value from the last
                            ' calculation are kept for the formatted texts below.
                            thirdParam = gridValues(3, rowIndex)
                            externalCopy = externalValue

                            ' Column 4 now holds this row's result. It feeds the row texts, the
                            ' single-value export of row 1, and the plot grid.
                            gridValues(4, rowIndex) = powerValue

                            ' rowTexts has slots 0 to 15. Only slots 1, 2, 5, 6, 7, 10 and 15 are
                            ' filled, plus 14 in graph type 5; the rest stay Nothing in
                            ' resultTable. Slot 1 is 1 minus column 4 and is written only for
                            ' non-negative results.
                            rowTexts = New Object(15) {}
                            If gridValues(4, rowIndex) >= 0 Then
                                rowTexts(1) = NumberFormatter.FormatValue(1 - gridValues(4, rowIndex), settings.DecimalsAlpha)
                            End If
                            If settings.GraphType > 4 Then
                                ' Slot 14 shows 1 minus the saved fourth input from column 6, and
                                ' only in graph type 5.
                                rowTexts(14) = NumberFormatter.FormatValue(1 - gridValues(ratioColumn, rowIndex), settings.DecimalsVarianceRatio)
                            End If

                            rowTexts(2) = NumberFormatter.FormatValue(gridValues(5, rowIndex), 0)
                            rowTexts(5) = NumberFormatter.FormatValue(externalCopy, settings.DecimalsExternal)
                            rowTexts(15) = NumberFormatter.FormatValue(thirdParam, settings.DecimalsExternal)
                            rowTexts(10) = NumberFormatter.FormatValue(gridValues(4, rowIndex), settings.DecimalsAlpha)
                            rowTexts(6) = NumberFormatter.FormatValue(gridValues(1, rowIndex), settings.DecimalsMean) 'Mu1
                            rowTexts(7) = NumberFormatter.FormatValue(gridValues(2, rowIndex), settings.DecimalsMean) 'Mu2

                            For columnIndex = 1 To 15
                                resultTable(rowIndex, columnIndex) = rowTexts(columnIndex)
                            Next

                            ' Detail prose is built only for the first DetailReportCount rows.
                            ' Each line starts with three fixed resource texts, then gains label,
                            ' value and suffix segments through AppendText.
                            If (rowIndex <= settings.DetailReportCount) Then
                                detailLines(rowIndex) = StringTable.GetResourceString(1957249)
                                detailLines(rowIndex) = detailLines(rowIndex) & StringTable.GetResourceString(1957527)
                                detailLines(rowIndex) = detailLines(rowIndex) & StringTable.GetResourceString(1957707)

                                detailLines(rowIndex) = NumberFormatter.AppendText(detailLines(rowIndex), StringTable.GetResourceString(250582), rowTexts(2), StringTable.GetResourceString(249219))
                                ' If column 6 equals -1.7E+308, this cell stays empty. Otherwise 1
                                ' minus column 4 is shown as a percentage with two fewer decimals.
                                ' With DecimalsAlpha 4, a power of 0.8 prints 20 with 2 decimals,
                                ' the same digits as the fraction 0.2000.
                                If gridValues(6, rowIndex) <> -1.7E+308 Then
                                    cellText = NumberFormatter.FormatValue((1 - gridValues(4, rowIndex)) * 100, settings.DecimalsAlpha - 2)
                                Else
                                    cellText = ""
                                End If

                                detailLines(rowIndex) = NumberFormatter.AppendText(detailLines(rowIndex), StringTable.GetResourceString(250618), cellText, StringTable.GetResourceString(249219))
                                detailLines(rowIndex) = NumberFormatter.AppendText(detailLines(rowIndex), StringTable.GetResourceString(250625), rowTexts(15), StringTable.GetResourceString(249219))
                                detailLines(rowIndex) = NumberFormatter.AppendText(detailLines(rowIndex), StringTable.GetResourceString(250600), rowTexts(6), StringTable.GetResourceString(249219))
                                detailLines(rowIndex) = NumberFormatter.AppendText(detailLines(rowIndex), StringTable.GetResourceString(250609), rowTexts(7), StringTable.GetResourceString(249219))

                                ' The difference of columns 1 and 2 is printed only when neither
                                ' equals -1.7E+308. For example, 1.5 and 0.5 print as 1.0 with
                                ' DecimalsMean 1.
                                If (gridValues(1, rowIndex) <> -1.7E+308) And (gridValues(2, rowIndex) <> -1.7E+308) Then
                                    cellText = NumberFormatter.FormatValue(gridValues(1, rowIndex) - gridValues(2, rowIndex), settings.DecimalsMean)
                                Else
                                    cellText = ""
                                End If
                                detailLines(rowIndex) = NumberFormatter.AppendText(detailLines(rowIndex), StringTable.GetResourceString(265128), cellText, StringTable.GetResourceString(249219))
                                ' lookups(0) is read as it stands after this row's calculation.
                                ' AlternativeHypo 0 picks one resource text, and any other value
                                ' picks the other.
                                If (lookups(0).AlternativeHypo = 0) Then
                                    cellText = StringTable.GetResourceString(250650)
                                Else
                                    cellText = StringTable.GetResourceString(250657)
                                End If

                                detailLines(rowIndex) = NumberFormatter.BuildIndexedLabel(0, detailLines(rowIndex), StringTable.GetResourceString(265336), cellText)

                                cellText = lookups(0).NumStages.ToString
                                detailLines(rowIndex) = NumberFormatter.AppendText(detailLines(rowIndex), StringTable.GetResourceString(260119), cellText, StringTable.GetResourceString(249219))

                                ' kByK, as it stands after this row's calculation, chooses between
                                ' two texts for this segment.
                                If kByK = 0 Then
                                    cellText = StringTable.GetResourceString(1935141)
                                Else
                                    cellText = StringTable.GetResourceString(1935210)
                                End If

                                detailLines(rowIndex) = NumberFormatter.AppendText(detailLines(rowIndex), StringTable.GetResourceString(1935263), cellText, StringTable.GetResourceString(249219))

                            End If
                        Next
                    Next
                Next
            Next
        Next

        ' When the global flag is on, only row 1's value of 1 minus column 4 is exported. All
        ' table, detail, chart and notes output is skipped by jumping to Done.
        If Globals.Flags.IsEnabled Then
            Globals.Flags.ExportPlot(procNumber, 1 - gridValues(4, 1))
            GoTo Done
        End If

        'Print Single Value Result Section
        If settings.PrintVerbose = 1 Then

            ' The table section is written only when PrintVerbose is 1. The header is built once,
            ' on the first row, from lookups(0), kByK, totalN and the seed as they stand once the
            ' row loop has ended.
            headerPrinted = 0
            For iRow = 1 To rowCount
                If headerPrinted = 0 Then
                    ' The page title line takes the user's title from slot 22 before the report
                    ' title is set.
                    report.PageTitle.Line1a = titleText

                    ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1935272), 0, report)

                    ArgumentBridge.WritePanelValue(panelObjs, report, True, "")

                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935331), 0, lookups(0).NumStages.ToString, 0, _
                    report, 3)
                    ' Skipped-boundary subheadings depend on the design code in
                    ' lookups(0).GSDesign. BE pairs with slot 1058, BH with 1059, BFE with 1060
                    ' and BFH with 1061, and each line appears only when that boundary's
                    ' NumSkipped is positive. Codes 1 and 2, 4 and 5, and 7 and 8 give the same
                    ' lines, and codes outside 1 to 9 add none.
                    Select Case lookups(0).GSDesign
                        Case 1
                            If lookups(0).BE.NumSkipped > 0 Then
                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, _
                                report, 3)
                            End If
                        Case 2
                            If lookups(0).BE.NumSkipped > 0 Then
                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, _
                                report, 3)
                            End If
                        Case 3
                            If lookups(0).BE.NumSkipped > 0 Then
                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, panelObjs(1058).Values2(0), 0, _
                                report, 3)
                            End If
                            If lookups(0).BH.NumSkipped > 0 Then
                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, panelObjs(1059).Values2(0), 0, _
                                report, 3)
                            End If
                        Case 4
                            If lookups(0).BE.NumSkipped > 0 Then
                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, _
                                report, 3)
                            End If
                            If lookups(0).BFE.NumSkipped > 0 Then
                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, _
                                report, 3)
                            End If
                        Case 5
                            If lookups(0).BE.NumSkipped > 0 Then
                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, _
                                report, 3)
                            End If
                            If lookups(0).BFE.NumSkipped > 0 Then
                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, _
                                report, 3)
                            End If
                        Case 6
                            If lookups(0).BE.NumSkipped > 0 Then
                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, panelObjs(1058).Values2(0), 0, _
                                report, 3)
                            End If
                            If lookups(0).BH.NumSkipped > 0 Then
                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, panelObjs(1059).Values2(0), 0, _
                                report, 3)
                            End If
                            If lookups(0).BFE.NumSkipped > 0 Then
                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, panelObjs(1060).Values2(0), 0, _
                                report, 3)
                            End If
                            If lookups(0).BFH.NumSkipped > 0 Then
                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, panelObjs(1061).Values2(0), 0, _
                                report, 3)
                            End If
                        Case 7
                            If lookups(0).BFE.NumSkipped > 0 Then
                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, _
                                report, 3)
                            End If
                        Case 8
                            If lookups(0).BFE.NumSkipped > 0 Then
                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, _
                                report, 3)
                            End If
                        Case 9
                            If lookups(0).BFE.NumSkipped > 0 Then
                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, panelObjs(1060).Values2(0), 0, _
                                report, 3)
                            End If
                            If lookups(0).BFH.NumSkipped > 0 Then
                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, panelObjs(1061).Values2(0), 0, _
                                report, 3)
                            End If
                    End Select

                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935702), 0, lookups(0).AltHypoStr, 0, _
                    report, 3)

                    ' When kByK is 0, the boundary names are listed using the same design-code
                    ' grouping as the skipped lines above. Otherwise a single fixed pair of
                    ' resource texts replaces them.
                    If kByK = 0 Then 'Not K by K
                        Select Case lookups(0).GSDesign
                            Case 1
                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, lookups(0).BE.Name, _
                                0, report, 3)
                            Case 2
                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, lookups(0).BE.Name, _
                                0, report, 3)
                            Case 3
                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, lookups(0).BE.Name, _
                                0, report, 3)
                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, lookups(0).BH.Name, _
                                0, report, 3)
                            Case 4
                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, lookups(0).BE.Name, _
                                0, report, 3)
                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, lookups(0).BFE.Name, _
                                0, report, 3)
                            Case 5
                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, lookups(0).BE.Name, _
                                0, report, 3)
                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, lookups(0).BFE.Name, _
                                0, report, 3)
                            Case 6
                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, lookups(0).BE.Name, _
                                0, report, 3)
                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, lookups(0).BFE.Name, _
                                0, report, 3)
                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, lookups(0).BH.Name, _
                                0, report, 3)
                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, lookups(0).BFH.Name, _
                                0, report, 3)
                            Case 7
                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, lookups(0).BFE.Name, _
                                0, report, 3)
                            Case 8
                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, lookups(0).BFE.Name, _
                                0, report, 3)
                            Case 9
                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, lookups(0).BFE.Name, _
                                0, report, 3)
                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, lookups(0).BFH.Name, _
                                0, report, 3)
                        End Select
                    Else
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936127), 0, _
                        StringTable.GetResourceString(1936172), 0, report, 3)
                    End If

                    ' totalN is printed as a whole number, followed by a line describing the seed
                    ' and whether it was valid.
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936241), 0, NumberFormatter.FormatValue(totalN, 0), 0, report, 3)

                    ArgumentBridge.AddFirstSubheading(RandomSource.DescribeSeed(seedValue, seedValid, StringTable.GetResourceString(102516)), 2, report, 3)

                    ' Column headings differ by graph type. Type 5 gets one extra leading heading,
                    ' matching resultTable column 14, which each row below writes first.
                    If settings.GraphType > 4 Then
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1043073), 0, StringTable.GetResourceString(1045803), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                    Else
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1043073), 0, StringTable.GetResourceString(1045803), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                    End If

                    Select Case settings.GraphType
                        Case 4
                            ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), report)
                        Case Else
                            ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), report)
                    End Select

                    headerPrinted = 1
                End If

                ' Each row prints resultTable columns 1, 2, 6, 7, 15 and 5 in that order, with
                ' column 14 first in graph type 5. Every value is paired with the argument 2.
                If settings.GraphType > 4 Then
                    ArgumentBridge.AppendNumberedValues(resultTable(iRow, 14), 2, resultTable(iRow, 1), 2, resultTable(iRow, 2), 2, resultTable(iRow, 6), 2, resultTable(iRow, 7), 2, resultTable(iRow, 15), 2, resultTable(iRow, 5), 2, report, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(resultTable(iRow, 1), 2, resultTable(iRow, 2), 2, resultTable(iRow, 6), 2, resultTable(iRow, 7), 2, resultTable(iRow, 15), 2, resultTable(iRow, 5), 2, report, "", 0)
                End If

            Next

            ' Definitions are gathered into a 15-slot array and then copied in report order; slots
            ' 5, 8 and 11 to 14 are never filled. Slots 1 and 10 depend on designKind: 0 and 1
            ' each pick a text, and other values leave them unset. Graph type 5 gets eight lines
            ' with slot 9 second, and type 4 gets seven.
            If settings.ShowDefinitions <> 0 Then
                ReDim definitions(14)
                definitions(0) = StringTable.GetResourceString(154765)
                If (designKind = 0) Then
                    definitions(1) = StringTable.GetResourceString(1936296)
                ElseIf (designKind = 1) Then
                    definitions(1) = StringTable.GetResourceString(1936696)
                End If

                definitions(2) = StringTable.GetResourceString(1937218)
                definitions(3) = StringTable.GetResourceString(1957937)
                definitions(4) = StringTable.GetResourceString(1958097)
                definitions(6) = StringTable.GetResourceString(1937782)
                definitions(7) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value5)
                definitions(9) = StringTable.GetResourceString(1938016)
                If (designKind = 0) Then
                    definitions(10) = StringTable.GetResourceString(1938166)
                ElseIf (designKind = 1) Then
                    definitions(10) = StringTable.GetResourceString(1938576)
                End If

                If settings.GraphType > 4 Then
                    lineCount = 7
                    ReDim definitionLines(0 To lineCount)
                    definitionLines(0) = definitions(0)
                    definitionLines(1) = definitions(9)
                    definitionLines(2) = definitions(1)
                    definitionLines(3) = definitions(2)
                    definitionLines(4) = definitions(3)
                    definitionLines(5) = definitions(4)
                    definitionLines(6) = definitions(6)
                    definitionLines(7) = definitions(10)
                Else
                    lineCount = 6
                    ReDim definitionLines(0 To lineCount)
                    definitionLines(0) = definitions(0)
                    definitionLines(1) = definitions(1)
                    definitionLines(2) = definitions(2)
                    definitionLines(3) = definitions(3)
                    definitionLines(4) = definitions(4)
                    definitionLines(5) = definitions(6)
                    definitionLines(6) = definitions(10)
                End If
                ArgumentBridge.AddDefinitionLines(lineCount, definitionLines, report)

            End If
            ' Layout settings for the finished table are applied once, after all rows and
            ' definitions have been added.
            ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)

        End If
        ' The detail section is written whether or not PrintVerbose is set. It receives
        ' detailLines, the clamped detail count, and headerPrinted, which is 1 only if the table
        ' header above was written.
        DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, detailLines, settings.DetailReportCount, headerPrinted, aChartYTitles(1), titleText, report)
        ' When slot 196 is non-zero, four fixed resource lines are written as a reference group.
        If settings.ShowReferences <> 0 Then
            lineCount = 3
            ReDim definitionLines(0 To lineCount)
            definitionLines(0) = StringTable.GetResourceString(87650)
            definitionLines(1) = StringTable.GetResourceString(1939108)
            definitionLines(2) = StringTable.GetResourceString(1939378)
            definitionLines(3) = StringTable.GetResourceString(1939618)
            DropoutTables.WriteGroupHeader(lineCount, definitionLines, report, False)
        End If

        ' Any one of the three plot switches runs all three chart passes over the same plot data.
        ' The scatter pass uses the axis choices in slots 23 and 24. The line and bar passes both
        ' use slots 62, 63 and 64, and each pass has its own interactive, show-when and option
        ' slots.
        If (settings.Plot.ShowPlots = 1) Or (settings.Plot.Show3VarPlots = 1) Or (settings.Plot.Show4VarPlots = 1) Then

            chartTitles.TestName = paramNames(0)

            settings.Plot.ProcIDNum = procNumber
            settings.Plot.PowerDisplay = Alignments.PowerDisplayModes.High
            settings.Plot.PlotDataInputType = Pass2023.Enums._PlotDataInputType.TwoSample
            ' SampleSize1Index points at column 5 and iN2_R_Perc at column 6. These are the
            ' columns the row loop filled with the listed or searched size and with the saved
            ' fourth input.
            settings.Plot.SampleSize1Index = 5
            settings.Plot.iN2_R_Perc = 6
            settings.Plot.SampleSizeType = settings.SampleSizeKind
            settings.Plot.DisplayTotalN = Math.Round(panelObjs(101).Values2(0))

            ' The Total-N title comes from slot 336, the same slot that gave paramNames(5).
            settings.Plot.TotalNTitle = CStr(panelObjs(336).Values2(0))
            settings.Plot.UseR = settings.UseRFlag

            ' SetPlotData receives the whole grid, indices, titles and decimals, with specValues4
            ' passed separately. It runs before the ApplyPlotOption calls, which each receive
            ' settings.Plot.
            settings.Plot.SetPlotData(rowCount, specCounts, paramDecimals, indices, gridValues, paramNames, chartTitles, specValues4, True)

            settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
            ' The y-axis parameter is the graph-type number, 4 or 5.
            settings.Plot.iYAxisParm = settings.GraphType

            ' Axis and legend choices are mapped through the same one-character lookup used
            ' earlier, and default to 0 when nothing is selected.
            If (panelObjs(23).Values2(0) > 0) Then
                settings.Plot.iXAxisParm = Val(Mid(StringTable.GetResourceString(1934217), panelObjs(23).Values2(0), 1))
            Else : settings.Plot.iXAxisParm = 0
            End If

            If (panelObjs(24).Values2(0) > 0) Then
                settings.Plot.iLegendParm = Val(Mid(StringTable.GetResourceString(1934217), panelObjs(24).Values2(0), 1))
            Else
                settings.Plot.iLegendParm = 0
            End If

            settings.Plot.Interactive = panelObjs(25).Values2(0)
            settings.Plot.ShowWhen = panelObjs(70).Values2(0)
            ChartBuilder.ApplyPlotOption(panelObjs(17).Values2(0), settings.Plot, panel)

            ' The line and bar passes reuse the same settings.Plot, changing only the subtype, so
            ' each axis, legend, interactive and show-when field is reassigned before each
            ' ApplyPlotOption call.
            settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
            settings.Plot.iYAxisParm = settings.GraphType

            If (panelObjs(62).Values2(0) > 0) Then
                settings.Plot.iXAxisParm = Val(Mid(StringTable.GetResourceString(1934217), panelObjs(62).Values2(0), 1))
            Else : settings.Plot.iXAxisParm = 0
            End If

            If (panelObjs(63).Values2(0) > 0) Then
                settings.Plot.iZAxisParm = Val(Mid(StringTable.GetResourceString(1934217), panelObjs(63).Values2(0), 1))
            Else : settings.Plot.iZAxisParm = 0
            End If

            If (panelObjs(64).Values2(0) > 0) Then
                settings.Plot.iLegendParm = Val(Mid(StringTable.GetResourceString(1934217), panelObjs(64).Values2(0), 1))
            Else
                settings.Plot.iLegendParm = 0
            End If
            settings.Plot.Interactive = panelObjs(53).Values2(0)
            settings.Plot.ShowWhen = panelObjs(71).Values2(0)
            ChartBuilder.ApplyPlotOption(panelObjs(52).Values2(0), settings.Plot, panel)

            settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
            settings.Plot.iYAxisParm = settings.GraphType

            If (panelObjs(62).Values2(0) > 0) Then
                settings.Plot.iXAxisParm = Val(Mid(StringTable.GetResourceString(1934217), panelObjs(62).Values2(0), 1))
            Else : settings.Plot.iXAxisParm = 0
            End If

            If (panelObjs(63).Values2(0) > 0) Then
                settings.Plot.iZAxisParm = Val(Mid(StringTable.GetResourceString(1934217), panelObjs(63).Values2(0), 1))
            Else : settings.Plot.iZAxisParm = 0
            End If

            If (panelObjs(64).Values2(0) > 0) Then
                settings.Plot.iLegendParm = Val(Mid(StringTable.GetResourceString(1934217), panelObjs(64).Values2(0), 1))
            Else
                settings.Plot.iLegendParm = 0
            End If
            settings.Plot.Interactive = panelObjs(55).Values2(0)
            settings.Plot.ShowWhen = panelObjs(72).Values2(0)
            ChartBuilder.ApplyPlotOption(panelObjs(54).Values2(0), settings.Plot, panel)

        End If
        If (settings.Plot.ShowPlots = 1) Or (settings.Plot.Show3VarPlots = 1) Or (settings.Plot.Show4VarPlots = 1) Then
            ' When any chart was requested, a progress note is written and the chart paragraphs
            ' are laid out. An empty line separates them from the table only when the table was
            ' printed.
            RtfFormatting.AppendText(panel.RichTextBox_Notes, sectionTitles(6))

            report.PictureSizeFlag = 1
            report.FirstSectionTitle = 1
            If settings.PrintVerbose = 1 Then
                ArgumentBridge.WriteEmptyLine(report)
            End If
            ArgumentBridge.LayoutRulers(settings.Plot, aChartYTitles, report, StringTable.GetResourceString(87639))
            ArgumentBridge.WriteRulerParagraphs(rulerIndex, sectionTitles(4), 4, 4, 1, paragraphTexts, sectionCount, sectionTitles, aChartYTitles, sectionList, report)

        End If

        ' Section lists are read back and the finished report is shown on the panel with slot 90's
        ' value. Both steps are skipped on the export path and the runtime-error path, which go
        ' straight to Done.
        ArgumentBridge.ReadSectionLists(0, sectionCount, sectionList, sectionTitles)
        panel.ShowPanelNotes(panelObjs(90).Values2(0), report)

' Normal completion, the export path and the runtime-error path all pass through here, which
' re-enables editing and restores the cursor.
Done:
        ArgumentBridge.EnableEditing(True)
        Cursor.Current = Cursors.Default

        Exit Sub

Err_:
        Cursor.Current = Cursors.Default
        ' Resume Done clears the runtime error state and continues at the shared exit.
        SeriesSpecParser.ShowLoadError()
        Resume Done
' Reached by GoTo from each validation check, including the 5000-row limit, rather than through
' the error handler. The stored errorMessage is shown in a message box.
Err_1:
        Cursor.Current = Cursors.Default

        MsgBox(errorMessage)
    End Sub


End Module
