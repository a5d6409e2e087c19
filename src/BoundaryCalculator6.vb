' Runs a grid of design evaluations built from panel inputs and turns the results into a report
' table, detail text and charts. BuildPlotReport reads its settings from fixed panelData slots,
' parses seven value lists and walks every combination, capped at 5000. Each evaluation calls
' InitializeStageState and then BuildDesignReport. SolveFor 4 evaluates each point once; SolveFor
' 5 or 6 finds the first or second sample size by doubling, then bisection, then unit steps.
' Formatted cells are collected first and written afterwards, unless the export flag replaces all
' output with one value.
Partial Module BoundaryCalculator6
    Public Sub BuildPlotReport(ByRef procIdNum As Integer, ByRef panelData() As PanelObjects.PanelObjType, ByRef panelForm As Pass2023.PanelFrm)
        Dim choiceIndex As Integer
        Dim designG, designH, designK As Double
        Dim param3Values() As Double
        Dim designN, designO, powerValue As Double
        Dim param4Values() As Double
        Dim indexVector() As Integer
        Dim solveMode As Integer
        Dim chartTitles As PanelObjects.PassChartTitlesType
        Dim designCc, designCj As Double
        Dim nFormat, zFormat, meanFormat, alphaFormat, sdFormat, powerFormat, timeFormat, infoFormat, deltaFormat, betaFormat As String
        Dim designCw, designCx As Double
        Dim stageIndex, converged As Integer
        Dim errorText As String
        Dim stageVector() As Integer
        Dim gsDesign As DesignModel.GroupSequentialType
        Dim gsMean As DesignModel.GSMeanType
        Dim gsSubjects() As DesignModel.GSSubjectType
        Dim stepSize As Integer
        Dim report As PanelObjects.HeType
        Dim designDh As Double
        Dim idx2, idx3, idx4, idx5, idx6, idx7 As Object
        Dim designDu, designDx, designDy, designDz, designEa As Integer
        Dim lookup() As DesignModel.LookType
        Dim notesMode As Integer
        Dim param1Values(), param2Values() As Double
        Dim designEh, designEi, designEj, sampleSize1 As Double
        Dim param5Values() As Double
        Dim sampleSize2 As Double
        Dim param6Values() As Double
        Dim designEr As Double
        Dim param7Values() As Double
        Dim rulerCount, repCount As Integer
        Dim rowValues As Object
        Dim designFa, designFb As Double
        Dim designFc As Integer
        Dim targetValue, resultValue As Double
        Dim rulers() As PanelObjects.RulerType
        Dim designFs, designFt As Double
        Dim sectionCount As Integer
        Dim seedFlag As Boolean
        Dim designFx, designFy, designFz, designGa, designGb As Integer
        Dim detailRows() As String
        Dim settings As PanelObjects.SettingsSetQ
        Dim index1Value, index2Value As Double
        Dim plotValues(,) As Double
        Dim reportStep, titleIndex, idx1 As Integer
        Dim paramDecimals() As Integer
        Dim paramIndices(,) As Integer
        Dim powerColumn As Integer
        Dim showExtraColumns As Pass2023.Enums._YesNo
        Dim searchCount, pointIndex As Integer
        Dim lowerValue As Double
        Dim maxSampleSize As Integer
        Dim n1Value, n2Value, totalN As Double
        Dim lineCount As Integer
        Dim rangeCounts() As Integer
        Dim totalPoints As Double
        Dim valueTable(,) As Object
        Dim lastPower As Double
        Dim paramCounts() As Integer
        Dim paramTitles() As String
        Dim workVector1(), workVector2() As Double
        Dim seedValue As Double
        Dim cellText As String
        Dim lines(), definitions() As String
        Dim panelTitle As String
        Dim titles() As String
        Dim plotRulers() As PanelObjects.RulerType
        Dim sections(1) As PanelObjects.SectionListType
        Dim solveIndex, headerWritten As Integer
        Dim upperValue As Double
        Dim searchState As Integer
        Dim rulerTitles(1) As String
        Dim ratioValue As Double
        Dim column, row As Integer

        ' Extra ratio or percent columns are off by default. Only the choices that also set
        ' SampleSizeType to 1 or 2 switch them on, so the data row layouts stay in step with the
        ' header rows, which are chosen by SampleSizeType.
        showExtraColumns = Pass2023.Enums._YesNo.No2
        ' Seven input parameters are used from index 1. rangeCounts, paramDecimals and the work
        ' vectors are read at indexes 1 to 7. paramTitles also uses slot 0 and gets an extra slot
        ' 8 for the result title.
        settings.Plot.NumParameters = 7
        ReDim rangeCounts(settings.Plot.NumParameters)
        ReDim paramDecimals(settings.Plot.NumParameters)
        Globals.ProgressCount = 0
        Cursor.Current = Cursors.WaitCursor
        Globals.ProgressCount = 0
        ' Progress text goes to the notes box of the panel form. This start message comes first,
        ' and the grid loop later adds one line per point.
        RtfFormatting.AppendText(panelForm.RichTextBox_Notes, Globals.InfoMessages(53))
        ' From here on, any runtime error jumps to ErrorHandler, which restores the cursor, shows
        ' the load error and resumes at Finish. Checks that fill errorText jump to ShowError
        ' instead, so both exits are in place before the first check.
        On Error GoTo ErrorHandler
        ' Only entries 1, 4 and 6 are filled: 1 is the page title, 4 the heading for the ruler
        ' paragraphs and 6 the notes message shown when plots are made. The array is also handed
        ' to BuildDesignReport and to the section writers.
        ReDim titles(6)
        titles(1) = StringTable.GetResourceString(1979612)
        titles(4) = StringTable.GetResourceString(87639)
        titles(6) = StringTable.GetResourceString(245105)
        ReDim workVector1(settings.Plot.NumParameters)
        ReDim workVector2(settings.Plot.NumParameters)
        ReDim paramTitles(settings.Plot.NumParameters + 1)
        ReDim paramCounts(settings.Plot.NumParameters)
        ' The seed is checked before anything is computed. CheckSeed fills seedFlag and errorText,
        ' and the same seed value and flag are later passed to every BuildDesignReport call and to
        ' FormatSeed for the report heading.
        seedValue = MathHelper.ReadDouble(panelData(40).Values2(0))
        RandomSource.CheckSeed(seedValue, seedFlag, errorText)
        If errorText <> "" Then GoTo ShowError
        ' Math.Abs on the flag slots makes a stored -1 and a stored 1 both read as 1. ShowReport,
        ' ShowPlots, Show3VarPlots and Show4VarPlots are later compared with 1 and would fail for
        ' -1 without it; 0 stays 0.
        settings.ShowNotesSection = Math.Abs(panelData(196).Values2(0))
        ' Parameter lists are trimmed and upper-cased once here, so the parsers below always see
        ' one form of the text. Parameter 7 comes from slot 1329, not from the low-numbered slots
        ' used for parameters 1 to 4.
        settings.Param1Str = UCase(Trim(panelData(2).Values2(0)))
        settings.Param2Str = UCase(Trim(panelData(3).Values2(0)))
        settings.Param7Str = UCase(Trim(panelData(1329).Values2(0)))
        settings.Param3Str = UCase(Trim(panelData(8).Values2(0)))
        settings.Param4Str = UCase(Trim(panelData(9).Values2(0)))
        ' A positive choice is a 1-based position into a resource string, and the single character
        ' at that position, read with Val, becomes the parameter number. A zero choice leaves the
        ' field untouched. The same lookup is repeated when the charts are configured.
        If panelData(23).Values2(0) > 0 Then
            settings.XAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1966475), panelData(23).Values2(0), 1)))
        End If
        If panelData(24).Values2(0) > 0 Then
            settings.LegendParm = CInt(Val(Mid(StringTable.GetResourceString(1966475), panelData(24).Values2(0), 1)))
        End If
        ' Limit for the doubling phase of the size searches. Once a tried size already exceeds it
        ' while its result is still short of targetValue, the search stops instead of doubling
        ' again.
        maxSampleSize = MathHelper.ReadValue(panelData(1045).Values2(0))
        settings.ShowReport = Math.Abs(panelData(180).Values2(0))
        settings.ShowDefinitions = Math.Abs(panelData(20).Values2(0))
        settings.Plot.ShowPlots = Math.Abs(panelData(12).Values2(0))
        settings.Plot.Show3VarPlots = Math.Abs(panelData(56).Values2(0))
        settings.Plot.Show4VarPlots = Math.Abs(panelData(57).Values2(0))
        ' Probability and power decimals share slot 46, and slot 47 feeds both Param4Decimals and
        ' the plot probability decimals. Changing one of these panel entries therefore changes two
        ' outputs.
        settings.ProbDecimals = panelData(46).Values2(0)
        settings.PowerDecimals = panelData(46).Values2(0)
        settings.IndexDecimals = panelData(308).Values2(0)
        settings.ParamDecimals = panelData(166).Values2(0)
        settings.RatioDecimals = panelData(145).Values2(0)
        settings.PercentDecimals = panelData(331).Values2(0)
        settings.SecondaryDecimals = panelData(342).Values2(0)
        settings.Param4Decimals = panelData(47).Values2(0)
        settings.Param3Decimals = panelData(343).Values2(0)
        settings.ParamFormatDecimals = panelData(311).Values2(0)
        settings.Param6RatioDecimals = panelData(339).Values2(0)
        settings.Param6PercentDecimals = panelData(340).Values2(0)
        ' A special text, matched against a resource string, asks for 5000 detail rows, the same
        ' number the grid size is capped at. Any other entry is taken as an integer with its sign
        ' dropped; for example, -20 gives 20 rows.
        If panelData(179).Values2(0) = StringTable.GetResourceString(246387) Then
            settings.MaxReportRows = 5000
        Else
            settings.MaxReportRows = Math.Abs(CInt(panelData(179).Values2(0)))
        End If
        ' A zero in slot 28 turns detail text off entirely. With MaxReportRows 0, detailRows is
        ' never allocated and no point passes the row test in the grid loop.
        If Math.Abs(panelData(28).Values2(0)) = 0 Then settings.MaxReportRows = 0
        settings.Plot.DecimalPltProbs = panelData(47).Values2(0)
        panelTitle = Trim(panelData(22).Values2(0))
        ' The panel stores a zero-based choice, so solveIndex 1 is the first choice. That choice
        ' fixes every input and evaluates each point once (SolveFor 4); any other choice solves
        ' for a sample size, selected through slot 323.
        solveIndex = panelData(1).Values2(0) + 1
        Select Case solveIndex
            Case 1
                settings.SolveFor = 4
            Case Else
                ' Slot 323 decides which size is searched and how the second group is read. Case 1
                ' searches the second size (SolveFor 6) and takes the first size from slot 320.
                ' Every other case searches the first size (SolveFor 5) and reads group two as a
                ' count (UseR 0), a ratio (UseR 1) or a percent (UseR 2). choiceIndex keeps this
                ' value for the column highlights.
                choiceIndex = panelData(323).Values2(0)
                Select Case choiceIndex
                    Case 0
                        settings.SolveFor = 5
                        settings.UseR = 1
                        chartTitles.ARatio = 6
                        settings.Param5Str = StringTable.GetResourceString(2681)
                        settings.Param6Str = StringTable.GetResourceString(21503)
                        settings.SampleSizeType = 0
                    Case 1
                        settings.SolveFor = 6
                        settings.UseR = 0
                        settings.Param5Str = UCase(Trim(panelData(320).Values2(0)))
                        settings.Param6Str = StringTable.GetResourceString(2681)
                        settings.SampleSizeType = 0
                    Case 2
                        settings.SolveFor = 5
                        settings.UseR = 0
                        settings.Param5Str = StringTable.GetResourceString(2681)
                        settings.Param6Str = UCase(Trim(panelData(321).Values2(0)))
                        settings.SampleSizeType = 0
                    Case 3
                        settings.SolveFor = 5
                        settings.UseR = 1
                        settings.Param5Str = StringTable.GetResourceString(2681)
                        settings.Param6Str = UCase(Trim(panelData(322).Values2(0)))
                        showExtraColumns = Pass2023.Enums._YesNo.Yes
                        settings.SampleSizeType = 1
                    Case 4
                        settings.SolveFor = 5
                        settings.UseR = 2
                        settings.Param5Str = StringTable.GetResourceString(2681)
                        settings.Param6Str = UCase(Trim(panelData(328).Values2(0)))
                        showExtraColumns = Pass2023.Enums._YesNo.Yes
                        settings.SampleSizeType = 2
                End Select
        End Select
        ' With nothing to search (SolveFor 4), slot 313 chooses how the two groups are given,
        ' using its own slots for both lists. This overwrites choiceIndex, so the definitions
        ' section later sees whichever selector applied to the chosen solve mode.
        If settings.SolveFor < 5 Then
            choiceIndex = panelData(313).Values2(0)
            Select Case choiceIndex
                Case 0
                    settings.UseR = 1
                    chartTitles.ARatio = 6
                    settings.Param5Str = UCase(Trim(panelData(6).Values2(0)))
                    settings.Param6Str = StringTable.GetResourceString(21503)
                    settings.SampleSizeType = 0
                Case 1
                    settings.UseR = 0
                    settings.Param5Str = UCase(Trim(panelData(317).Values2(0)))
                    settings.Param6Str = UCase(Trim(panelData(117).Values2(0)))
                    settings.SampleSizeType = 0
                Case 2
                    settings.UseR = 1
                    settings.Param5Str = UCase(Trim(panelData(317).Values2(0)))
                    settings.Param6Str = UCase(Trim(panelData(118).Values2(0)))
                    showExtraColumns = Pass2023.Enums._YesNo.Yes
                    settings.SampleSizeType = 1
                ' Any choice above 2 means percentages (UseR 2) and turns on the two extra
                ' columns, just like choice 2 does for ratios.
                Case Else
                    settings.UseR = 2
                    settings.Param5Str = UCase(Trim(panelData(329).Values2(0)))
                    settings.Param6Str = UCase(Trim(panelData(330).Values2(0)))
                    showExtraColumns = Pass2023.Enums._YesNo.Yes
                    settings.SampleSizeType = 2
            End Select
        End If
        PlotHelpers.SetChartDisplayFlags(2, settings.ChartSettings, settings.Plot, panelData)
        reportStep = 2
        ReDim plotRulers(4)
        ' Titles 0 to 4 come from the consecutive slots 150 to 154. Titles 5 and 6 depend on how
        ' the sizes are given; with SampleSizeType 2, title 5 comes from slot 336, which is also
        ' the total-N chart title.
        For titleIndex = 0 To 4
            paramTitles(titleIndex) = panelData(150 + titleIndex).Values2(0)
        Next
        Select Case settings.SampleSizeType
            Case 0
                paramTitles(5) = panelData(157).Values2(0)
                paramTitles(6) = panelData(158).Values2(0)
            Case 1
                paramTitles(5) = panelData(157).Values2(0)
                paramTitles(6) = panelData(337).Values2(0)
            Case 2
                paramTitles(5) = panelData(336).Values2(0)
                paramTitles(6) = panelData(338).Values2(0)
        End Select
        paramTitles(7) = panelData(1330).Values2(0)
        paramTitles(8) = panelData(159).Values2(0)
        ' Decimals per parameter for the charts. Sizes in parameter 5, and in parameter 6 when it
        ' is a count, are whole numbers. A ratio or percent in parameter 6 uses its own decimals
        ' setting.
        paramDecimals(1) = settings.ParamFormatDecimals
        paramDecimals(2) = settings.ParamFormatDecimals
        paramDecimals(3) = settings.Param3Decimals
        paramDecimals(4) = settings.Param4Decimals
        paramDecimals(5) = 0
        Select Case settings.SampleSizeType
            Case 0
                paramDecimals(6) = 0
            Case 1
                paramDecimals(6) = settings.Param6RatioDecimals
            Case 2
                paramDecimals(6) = settings.Param6PercentDecimals
        End Select
        paramDecimals(7) = settings.ParamFormatDecimals
        ' Parameter 4 doubles as the result slot. Its title is replaced by the result title held
        ' in paramTitles(8), and its plotValues row is overwritten with the computed power for
        ' every point, while row 8 keeps the original input.
        settings.Plot.PowerId = 4
        paramTitles(settings.Plot.PowerId) = paramTitles(settings.Plot.NumParameters + 1)
        ArgumentBridge.ResetDocument(report)
        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0
        ArgumentBridge.ResetPageTitle(report.PageTitle)
        report.PageTitle.Title = titles(1)
        ReDim rulerTitles(1)
        ' Each parser fills a 1-based value array and returns its length, which becomes that
        ' parameter's count in rangeCounts. The first parse that reports an error stops the method
        ' before any evaluation. Parameters 1 to 3 share the same numeric arguments; parameter 4
        ' goes through a separate range parser.
        rangeCounts(1) = FormLauncher.ParseSequence(settings.Param1Str, 1, 0, param1Values, 1, settings.SolveFor, errorText, "", True, 0)
        If errorText > "" Then GoTo ShowError
        rangeCounts(2) = FormLauncher.ParseSequence(settings.Param2Str, 1, 0, param2Values, 2, settings.SolveFor, errorText, "", True, 0)
        If errorText > "" Then GoTo ShowError
        rangeCounts(3) = FormLauncher.ParseSequence(settings.Param3Str, 1, 0, param3Values, 3, settings.SolveFor, errorText, "", True, 0)
        If errorText > "" Then GoTo ShowError
        rangeCounts(4) = FormLauncher.ParseRangeValues(settings.Param4Str, 1, 0, param4Values, 4, settings.SolveFor, errorText, "")
        If errorText > "" Then GoTo ShowError
        ' When the first size is the one searched, its list may be left blank. A default resource
        ' text is put in its place so the parser has something to read; the search later writes
        ' its own trial sizes over that value.
        If settings.SolveFor = 5 Then
            If settings.Param5Str = "" Then
                settings.Param5Str = StringTable.GetResourceString(2696)
            End If
        End If
        rangeCounts(5) = FormLauncher.ParseSequence(settings.Param5Str, 1.0E+200, 1, param5Values, 5, settings.SolveFor, errorText, "", True, 0)
        If errorText > "" Then GoTo ShowError
        ' A zero first entry becomes 50. In the first-size search, row 5 is overwritten with trial
        ' sizes for each point anyway, so this default matters mainly when parameter 5 is a given
        ' input.
        If param5Values(1) = 0 Then param5Values(1) = 50
        ' Parameter 6 is parsed by how the second group is given: as a count (UseR 0, where zero
        ' becomes 50), a ratio (UseR 1, where zero becomes 1) or a percent (otherwise, where zero
        ' becomes 1). The percent case passes 99.9999999999999 and 1.0E-200; the later split n1 ×
        ' (100 − p) / p needs p strictly between 0 and 100.
        Select Case settings.UseR
            Case 0
                If settings.SolveFor = 6 Then
                    If settings.Param6Str = "" Then
                        settings.Param6Str = StringTable.GetResourceString(2696)
                    End If
                End If
                rangeCounts(6) = FormLauncher.ParseSequence(settings.Param6Str, 1.0E+200, 1, param6Values, 6, settings.SolveFor, errorText, "", True, 0)
                If errorText > "" Then GoTo ShowError
                If param6Values(1) = 0 Then param6Values(1) = 50
            Case 1
                rangeCounts(6) = FormLauncher.ParseSequence(settings.Param6Str, 1.0E+200, 1.0E-200, param6Values, 6, settings.SolveFor, errorText, "", True, 0)
                If errorText > "" Then GoTo ShowError
                If param6Values(1) = 0 Then param6Values(1) = 1
            Case Else
                rangeCounts(6) = FormLauncher.ParseSequence(settings.Param6Str, 99.9999999999999, 1.0E-200, param6Values, 6, settings.SolveFor, errorText, "", True, 0)
                If errorText > "" Then GoTo ShowError
                If param6Values(1) = 0 Then param6Values(1) = 1
        End Select
        ' Parameter 7 is parsed like parameters 1 to 3 but with the widest numeric arguments of
        ' all, ±1.0E+100.
        rangeCounts(7) = FormLauncher.ParseSequence(settings.Param7Str, 1.0E+100, -1.0E+100, param7Values, 7, settings.SolveFor, errorText, "", True, 0)
        If errorText > "" Then GoTo ShowError
        ' The grid is the product of all seven counts. It is computed as Double so a large product
        ' cannot overflow Integer before the 5000 check. Example: counts 2, 3, 1, 4, 1, 1, 5 give
        ' 120 points, while anything above 5000 aborts with a message.
        totalPoints = CDbl(rangeCounts(1)) * rangeCounts(2) * rangeCounts(3) * rangeCounts(4) * rangeCounts(5) * rangeCounts(6) * rangeCounts(7)
        If totalPoints > 5000 Then
            errorText = Globals.InfoMessages(600)
            GoTo ShowError
        End If
        ' plotValues has one column per grid point and one row per parameter, plus row 8
        ' (powerColumn). Row 8 holds a copy of parameter 4's input, because row 4 itself is
        ' overwritten by the result.
        ReDim plotValues(settings.Plot.NumParameters + 1, CInt(totalPoints))
        powerColumn = 8
        ' paramIndices records, for each point, which list entry of each parameter it used.
        ' LoadPlotValues later receives it together with the counts and values.
        ReDim paramIndices(settings.Plot.NumParameters, CInt(totalPoints))
        ' valueTable keeps the formatted cells of every point in columns 1 to 16. This lets the
        ' table be written after the whole grid, once the header can read what the evaluations
        ' left in lookup(0), solveMode and repCount.
        ReDim valueTable(CInt(totalPoints), 16)
        PlotHelpers.AssignTopIndices(settings.Plot.NumParameters, rangeCounts, settings.SolveFor, settings.XAxisParm, settings.LegendParm, 0)
        ' The detail-row cap is clipped to the number of points, so the array matches what the
        ' loop can fill. With MaxReportRows 0, no array is made.
        If settings.MaxReportRows <> 0 Then
            If settings.MaxReportRows > totalPoints Then settings.MaxReportRows = CInt(totalPoints)
            ReDim detailRows(settings.MaxReportRows)
        End If
        pointIndex = 0
        headerWritten = 0
        ' Seven nested loops enumerate the grid with parameter 7 changing fastest, and pointIndex
        ' runs from 1 to totalPoints in that order. Example: with 2 entries for parameter 1, 3 for
        ' parameter 7 and 1 elsewhere, points 1 to 3 use the first entry of parameter 1 and points
        ' 4 to 6 the second. The counters from idx2 on are Object, so indexing with them is
        ' late-bound.
        For idx1 = 1 To rangeCounts(1)
            For idx2 = 1 To rangeCounts(2)
                For idx3 = 1 To rangeCounts(3)
                    For idx4 = 1 To rangeCounts(4)
                        For idx5 = 1 To rangeCounts(5)
                            For idx6 = 1 To rangeCounts(6)
                                For idx7 = 1 To rangeCounts(7)
                                    pointIndex = pointIndex + 1
                                    ' One progress line per point, labelled with its running
                                    ' number, is added to the notes box.
                                    RtfFormatting.AppendText(panelForm.RichTextBox_Notes, StringTable.GetResourceString(1881014) & pointIndex)
                                    paramIndices(1, pointIndex) = idx1
                                    paramIndices(2, pointIndex) = idx2
                                    paramIndices(3, pointIndex) = idx3
                                    paramIndices(4, pointIndex) = idx4
                                    paramIndices(5, pointIndex) = idx5
                                    paramIndices(6, pointIndex) = idx6
                                    paramIndices(7, pointIndex) = idx7
                                    ' The chosen values are copied into this point's column.
                                    ' InitializeStageState receives plotValues and pointIndex
                                    ' rather than the separate values, so whatever is in this
                                    ' column at call time is what gets evaluated.
                                    plotValues(1, pointIndex) = param1Values(idx1)
                                    plotValues(2, pointIndex) = param2Values(idx2)
                                    plotValues(3, pointIndex) = param3Values(idx3)
                                    plotValues(4, pointIndex) = param4Values(idx4)
                                    plotValues(5, pointIndex) = param5Values(idx5)
                                    plotValues(6, pointIndex) = param6Values(idx6)
                                    plotValues(7, pointIndex) = param7Values(idx7)
                                    ' Row 8 keeps parameter 4's input for this point. Row 4 is
                                    ' replaced by the result below, and the search modes report 1
                                    ' minus this saved input as column 14.
                                    plotValues(powerColumn, pointIndex) = param4Values(idx4)
                                    ' SolveFor picks the work for each point. Mode 4 evaluates the
                                    ' given sizes once, while 5 and 6 search for a first or second
                                    ' size at which resultValue passes targetValue. Every
                                    ' evaluation writes the size under test into plotValues first
                                    ' and then calls InitializeStageState before BuildDesignReport
                                    ' with the same variables, so both calls see that size.
                                    Select Case settings.SolveFor
                                        Case 4
                                            ' BuildDesignReport gets 0 as its first argument here
                                            ' and 1 in the search modes. The power is taken as 1
                                            ' minus resultValue and is also kept in lastPower.
                                            InitializeStageState(stageIndex, designDu, pointIndex, designFa, designFb, designEh, designEi, designEr, designFs, designFt, designG, designN, sampleSize1, sampleSize2, plotValues, targetValue, settings)
                                            BuildDesignReport(0, targetValue, converged, pointIndex, designEh, designEi, designEr, designFs, designFt, designG, sampleSize1, sampleSize2, designCc, designCw, designCj, designCx, resultValue, designK, designEj, reportStep, designDh, lookup, designEa, designDz, designDx, designDy, repCount, seedValue, seedFlag, stageVector, indexVector, errorText, designFc, designGb, designGa, designFz, designFx, designFy, panelData, rowValues, sectionCount, totalPoints, sections, solveMode, notesMode, nFormat, alphaFormat, betaFormat, meanFormat, sdFormat, deltaFormat, zFormat, powerFormat, infoFormat, timeFormat, designH, designO, titles, gsSubjects, gsDesign, gsMean, rulers, panelForm, report)
                                            If errorText > "" Then GoTo ShowError
                                            powerValue = 1 - resultValue
                                            lastPower = powerValue
                                            plotValues(4, pointIndex) = powerValue
                                        Case 5
                                            ' The first-size search starts at 64 with all state
                                            ' cleared. searchState is 0 while doubling, 1 once a
                                            ' passing size has been found, and 2 when the size
                                            ' limit was passed without reaching the target.
                                            searchCount = 0
                                            sampleSize1 = 64
                                            converged = 0
                                            searchState = 0
                                            ' Doubling phase. A result below targetValue doubles
                                            ' the size (64, 128, 256 and so on). A result at or
                                            ' above target ends the phase and steps back toward
                                            ' the middle of the interval known to contain the
                                            ' answer.
                                            Do
                                                searchCount = searchCount + 1
                                                plotValues(5, pointIndex) = sampleSize1
                                                InitializeStageState(stageIndex, designDu, pointIndex, designFa, designFb, designEh, designEi, designEr, designFs, designFt, designG, designN, sampleSize1, sampleSize2, plotValues, targetValue, settings)
                                                BuildDesignReport(1, targetValue, converged, pointIndex, designEh, designEi, designEr, designFs, designFt, designG, sampleSize1, sampleSize2, designCc, designCw, designCj, designCx, resultValue, designK, designEj, reportStep, designDh, lookup, designEa, designDz, designDx, designDy, repCount, seedValue, seedFlag, stageVector, indexVector, errorText, designFc, designGb, designGa, designFz, designFx, designFy, panelData, rowValues, sectionCount, totalPoints, sections, solveMode, notesMode, nFormat, alphaFormat, betaFormat, meanFormat, sdFormat, deltaFormat, zFormat, powerFormat, infoFormat, timeFormat, designH, designO, titles, gsSubjects, gsDesign, gsMean, rulers, panelForm, report)
                                                If errorText > "" Then GoTo ShowError
                                                If resultValue < targetValue Then
                                                    ' Passing the limit still doubles sampleSize1, but
                                                    ' row 5 keeps the size that was actually tried. The
                                                    ' point therefore reports the last evaluated size
                                                    ' and its result.
                                                    If sampleSize1 > maxSampleSize Then
                                                        searchState = 2
                                                    End If
                                                    sampleSize1 += sampleSize1
                                                Else
                                                    ' If 64 already passes on the first trial, nothing
                                                    ' below it is known, so the step is half (64 → 32).
                                                    ' On later trials the previous size n/2 failed, so
                                                    ' the answer lies in (n/2, n] and a quarter step
                                                    ' lands in its middle: 256 passing after 128 failed
                                                    ' gives step 64 and a next trial of 192.
                                                    If searchCount = 1 Then
                                                        stepSize = CInt(sampleSize1 / 2)
                                                    Else
                                                        stepSize = CInt(sampleSize1 / 4)
                                                    End If
                                                    sampleSize1 -= stepSize
                                                    searchState = 1
                                                End If
                                            Loop Until searchState > 0
                                            If searchState = 1 Then
                                                ' Bisection phase. The step is halved after every
                                                ' trial, and the size moves down after a result
                                                ' above target and up otherwise. Example: starting
                                                ' at 192 with step 64, the steps run 32, 16, 8, 4,
                                                ' 2, 1. CInt(0.5) rounds to even, giving 0, so the
                                                ' size does not move after the final trial.
                                                Do
                                                    searchCount = searchCount + 1
                                                    ' Setting converged before the trial, not after it,
                                                    ' means the step-1 trial is still evaluated, and its
                                                    ' result is the one kept. This method does not
                                                    ' otherwise set converged, although it is also
                                                    ' passed to BuildDesignReport.
                                                    If stepSize = 1 Then converged = 1
                                                    plotValues(5, pointIndex) = sampleSize1
                                                    InitializeStageState(stageIndex, designDu, pointIndex, designFa, designFb, designEh, designEi, designEr, designFs, designFt, designG, designN, sampleSize1, sampleSize2, plotValues, targetValue, settings)
                                                    BuildDesignReport(1, targetValue, converged, pointIndex, designEh, designEi, designEr, designFs, designFt, designG, sampleSize1, sampleSize2, designCc, designCw, designCj, designCx, resultValue, designK, designEj, reportStep, designDh, lookup, designEa, designDz, designDx, designDy, repCount, seedValue, seedFlag, stageVector, indexVector, errorText, designFc, designGb, designGa, designFz, designFx, designFy, panelData, rowValues, sectionCount, totalPoints, sections, solveMode, notesMode, nFormat, alphaFormat, betaFormat, meanFormat, sdFormat, deltaFormat, zFormat, powerFormat, infoFormat, timeFormat, designH, designO, titles, gsSubjects, gsDesign, gsMean, rulers, panelForm, report)
                                                    If errorText > "" Then GoTo ShowError
                                                    stepSize = CInt(stepSize / 2)
                                                    If resultValue > targetValue Then
                                                        upperValue = sampleSize1
                                                        sampleSize1 -= stepSize
                                                    Else
                                                        lowerValue = sampleSize1
                                                        sampleSize1 += stepSize
                                                    End If
                                                Loop Until converged > 0
                                            End If
                                            ' Bisection can end on a size whose result is still
                                            ' below target, so the size is raised by one until a
                                            ' result exceeds targetValue. When doubling ended in
                                            ' state 2, this method has not set converged, so no
                                            ' such correction runs and the point keeps its
                                            ' evaluation above the limit.
                                            If converged = 1 Then
                                                If resultValue < targetValue Then
                                                    Do
                                                        searchCount = searchCount + 1
                                                        ' Each unit step writes the new size to row 5 before
                                                        ' evaluating it, so row 5 and resultValue stay
                                                        ' paired when the loop stops.
                                                        sampleSize1 += 1
                                                        plotValues(5, pointIndex) = sampleSize1
                                                        InitializeStageState(stageIndex, designDu, pointIndex, designFa, designFb, designEh, designEi, designEr, designFs, designFt, designG, designN, sampleSize1, sampleSize2, plotValues, targetValue, settings)
                                                        BuildDesignReport(1, targetValue, converged, pointIndex, designEh, designEi, designEr, designFs, designFt, designG, sampleSize1, sampleSize2, designCc, designCw, designCj, designCx, resultValue, designK, designEj, reportStep, designDh, lookup, designEa, designDz, designDx, designDy, repCount, seedValue, seedFlag, stageVector, indexVector, errorText, designFc, designGb, designGa, designFz, designFx, designFy, panelData, rowValues, sectionCount, totalPoints, sections, solveMode, notesMode, nFormat, alphaFormat, betaFormat, meanFormat, sdFormat, deltaFormat, zFormat, powerFormat, infoFormat, timeFormat, designH, designO, titles, gsSubjects, gsDesign, gsMean, rulers, panelForm, report)
                                                        If errorText > "" Then GoTo ShowError
                                                    Loop Until resultValue > targetValue
                                                End If
                                            End If
                                            ' As in the single evaluation, power is 1 minus the
                                            ' last resultValue, which belongs to the size now
                                            ' stored in row 5.
                                            powerValue = 1 - resultValue
                                        Case 6
                                            ' Same three-phase search as for the first size, but
                                            ' on sampleSize2 and row 6; row 5 keeps the value from
                                            ' the parameter 5 list.
                                            searchCount = 0
                                            sampleSize2 = 64
                                            converged = 0
                                            searchState = 0
                                            Do
                                                searchCount = searchCount + 1
                                                plotValues(6, pointIndex) = sampleSize2
                                                InitializeStageState(stageIndex, designDu, pointIndex, designFa, designFb, designEh, designEi, designEr, designFs, designFt, designG, designN, sampleSize1, sampleSize2, plotValues, targetValue, settings)
                                                BuildDesignReport(1, targetValue, converged, pointIndex, designEh, designEi, designEr, designFs, designFt, designG, sampleSize1, sampleSize2, designCc, designCw, designCj, designCx, resultValue, designK, designEj, reportStep, designDh, lookup, designEa, designDz, designDx, designDy, repCount, seedValue, seedFlag, stageVector, indexVector, errorText, designFc, designGb, designGa, designFz, designFx, designFy, panelData, rowValues, sectionCount, totalPoints, sections, solveMode, notesMode, nFormat, alphaFormat, betaFormat, meanFormat, sdFormat, deltaFormat, zFormat, powerFormat, infoFormat, timeFormat, designH, designO, titles, gsSubjects, gsDesign, gsMean, rulers, panelForm, report)
                                                If errorText > "" Then GoTo ShowError
                                                If resultValue < targetValue Then
                                                    If sampleSize2 > maxSampleSize Then
                                                        searchState = 2
                                                    End If
                                                    sampleSize2 += sampleSize2
                                                Else
                                                    ' Same step rule as the first-size search: half
                                                    ' after a first-trial pass, a quarter after a later
                                                    ' one.
                                                    If searchCount = 1 Then
                                                        stepSize = CInt(sampleSize2 / 2)
                                                    Else
                                                        stepSize = CInt(sampleSize2 / 4)
                                                    End If
                                                    sampleSize2 -= stepSize
                                                    searchState = 1
                                                End If
                                            Loop Until searchState > 0
                                            If searchState = 1 Then
                                                Do
                                                    searchCount = searchCount + 1
                                                    If stepSize = 1 Then converged = 1
                                                    plotValues(6, pointIndex) = sampleSize2
                                                    InitializeStageState(stageIndex, designDu, pointIndex, designFa, designFb, designEh, designEi, designEr, designFs, designFt, designG, designN, sampleSize1, sampleSize2, plotValues, targetValue, settings)
                                                    BuildDesignReport(1, targetValue, converged, pointIndex, designEh, designEi, designEr, designFs, designFt, designG, sampleSize1, sampleSize2, designCc, designCw, designCj, designCx, resultValue, designK, designEj, reportStep, designDh, lookup, designEa, designDz, designDx, designDy, repCount, seedValue, seedFlag, stageVector, indexVector, errorText, designFc, designGb, designGa, designFz, designFx, designFy, panelData, rowValues, sectionCount, totalPoints, sections, solveMode, notesMode, nFormat, alphaFormat, betaFormat, meanFormat, sdFormat, deltaFormat, zFormat, powerFormat, infoFormat, timeFormat, designH, designO, titles, gsSubjects, gsDesign, gsMean, rulers, panelForm, report)
                                                    If errorText > "" Then GoTo ShowError
                                                    stepSize = CInt(stepSize / 2)
                                                    If resultValue > targetValue Then
                                                        upperValue = sampleSize2
                                                        sampleSize2 -= stepSize
                                                    Else
                                                        lowerValue = sampleSize2
                                                        sampleSize2 += stepSize
                                                    End If
                                                Loop Until converged > 0
                                            End If
                                            ' Unit steps upward until the result exceeds target,
                                            ' exactly as in the first-size search.
                                            If converged = 1 Then
                                                If resultValue < targetValue Then
                                                    Do
                                                        searchCount = searchCount + 1
                                                        sampleSize2 += 1
                                                        plotValues(6, pointIndex) = sampleSize2
                                                        InitializeStageState(stageIndex, designDu, pointIndex, designFa, designFb, designEh, designEi, designEr, designFs, designFt, designG, designN, sampleSize1, sampleSize2, plotValues, targetValue, settings)
                                                        BuildDesignReport(1, targetValue, converged, pointIndex, designEh, designEi, designEr, designFs, designFt, designG, sampleSize1, sampleSize2, designCc, designCw, designCj, designCx, resultValue, designK, designEj, reportStep, designDh, lookup, designEa, designDz, designDx, designDy, repCount, seedValue, seedFlag, stageVector, indexVector, errorText, designFc, designGb, designGa, designFz, designFx, designFy, panelData, rowValues, sectionCount, totalPoints, sections, solveMode, notesMode, nFormat, alphaFormat, betaFormat, meanFormat, sdFormat, deltaFormat, zFormat, powerFormat, infoFormat, timeFormat, designH, designO, titles, gsSubjects, gsDesign, gsMean, rulers, panelForm, report)
                                                        If errorText > "" Then GoTo ShowError
                                                    Loop Until resultValue > targetValue
                                                End If
                                            End If
                                            powerValue = 1 - resultValue
                                    End Select
                                    ' index1Value is parameter 3 for this point. index2Value is
                                    ' designK as left by the latest BuildDesignReport call, the
                                    ' only call in this method that receives designK.
                                    index1Value = plotValues(3, pointIndex)
                                    index2Value = designK
                                    ' Row 4 gets the result in every mode; in SolveFor 4 this
                                    ' repeats the earlier assignment.
                                    plotValues(4, pointIndex) = powerValue
                                    ' A new 0..16 array is made for each point. Slot 0, and any
                                    ' slot a branch below skips, stays Nothing and is copied into
                                    ' valueTable as such.
                                    rowValues = New Object(16) {}
                                    ' Column 1 shows 1 minus the power, which is resultValue. It
                                    ' is left empty when the power is negative.
                                    If plotValues(4, pointIndex) >= 0 Then
                                        rowValues(1) = NumberFormatter.FormatValue(1 - plotValues(4, pointIndex), settings.PowerDecimals)
                                    End If
                                    ' Only the search modes fill column 14, with 1 minus the
                                    ' parameter 4 input saved in row 8. Its header is the extra
                                    ' leading column written when SolveFor is above 4.
                                    If settings.SolveFor > 4 Then
                                        rowValues(14) = NumberFormatter.FormatValue(1 - plotValues(powerColumn, pointIndex), settings.SecondaryDecimals)
                                    End If
                                    ' Columns 2, 3 and 11 hold the two group sizes and their sum,
                                    ' and columns 12 and 13 hold the given and the implied ratio
                                    ' or percent. How they are derived depends on UseR.
                                    Select Case settings.UseR
                                        ' Both counts are given directly. Example: 40 and 60 give
                                        ' a ratio of 1.5 and a total of 100. If either size is not
                                        ' positive, the ratio takes the -1.7E+308 marker. Column
                                        ' 11 is stored as a raw number here, not formatted.
                                        Case 0
                                            rowValues(2) = NumberFormatter.FormatValue(plotValues(5, pointIndex), 0)
                                            If plotValues(5, pointIndex) > 0 And plotValues(6, pointIndex) > 0 Then
                                                ratioValue = plotValues(6, pointIndex) / plotValues(5, pointIndex)
                                            Else
                                                ratioValue = -1.7E+308
                                            End If
                                            rowValues(3) = NumberFormatter.FormatValue(plotValues(6, pointIndex), 0)
                                            rowValues(11) = plotValues(5, pointIndex) + plotValues(6, pointIndex)
                                        ' Parameter 6 is a ratio, and the second size is |n1 × r|.
                                        ' Example: n1 50 and r 1.5 give 75 and a total of 125, and
                                        ' column 13 recomputes 75 / 50 = 1.5. The second size is
                                        ' skipped when the ratio holds the -1.7E+308 marker.
                                        Case 1
                                            rowValues(2) = NumberFormatter.FormatValue(plotValues(5, pointIndex), 0)
                                            If plotValues(6, pointIndex) <> -1.7E+308 Then
                                                ratioValue = plotValues(6, pointIndex)
                                                rowValues(3) = NumberFormatter.FormatValue(Math.Abs(MathHelper.AbsValue(plotValues(5, pointIndex) * plotValues(6, pointIndex))), 0)
                                            End If
                                            rowValues(11) = plotValues(5, pointIndex) + Math.Abs(MathHelper.AbsValue(plotValues(5, pointIndex) * plotValues(6, pointIndex)))
                                            rowValues(12) = NumberFormatter.FormatValue(plotValues(6, pointIndex), settings.RatioDecimals)
                                            rowValues(13) = NumberFormatter.FormatValue(Math.Abs(MathHelper.AbsValue(plotValues(5, pointIndex) * plotValues(6, pointIndex))) / plotValues(5, pointIndex), settings.RatioDecimals)
                                        ' Parameter 6 is a percent p. When the first size was
                                        ' searched, row 5 is group one and p its share of the
                                        ' total. Example: n1 30 and p 30 give n2 = 30 × 70 / 30 =
                                        ' 70 and a total of 100, and column 13 = 100 × 30 / 100 =
                                        ' 30, matching p.
                                        Case 2
                                            If settings.SolveFor = 5 Then
                                                ratioValue = plotValues(6, pointIndex)
                                                n1Value = plotValues(5, pointIndex)
                                                n2Value = Math.Abs(MathHelper.AbsValue(plotValues(5, pointIndex) * (100 - plotValues(6, pointIndex)) / plotValues(6, pointIndex)))
                                                totalN = n1Value + n2Value
                                                rowValues(2) = NumberFormatter.FormatValue(n1Value, 0)
                                                rowValues(3) = NumberFormatter.FormatValue(n2Value, 0)
                                                rowValues(11) = NumberFormatter.FormatValue(totalN, 0)
                                                rowValues(12) = NumberFormatter.FormatValue(plotValues(6, pointIndex), settings.PercentDecimals)
                                                rowValues(13) = NumberFormatter.FormatValue(100 * n1Value / totalN, settings.PercentDecimals)
                                            Else
                                                ratioValue = plotValues(6, pointIndex)
                                                rowValues(2) = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(plotValues(5, pointIndex)) * plotValues(6, pointIndex) / 100))
                                                rowValues(3) = Math.Abs(MathHelper.AbsValue(plotValues(5, pointIndex)) - rowValues(2))
                                                rowValues(11) = Math.Abs(MathHelper.AbsValue(plotValues(5, pointIndex)))
                                                rowValues(12) = NumberFormatter.FormatValue(plotValues(6, pointIndex), settings.PercentDecimals)
                                                rowValues(13) = NumberFormatter.FormatValue(100 * Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(plotValues(5, pointIndex)) * plotValues(6, pointIndex) / 100)) / Math.Abs(MathHelper.AbsValue(plotValues(5, pointIndex))), settings.PercentDecimals)
                                            End If
                                    End Select
                                    ' Columns 5 and 15 use the index decimals and column 10 the
                                    ' power decimals. Columns 6, 7 and 16 show parameters 1, 2 and
                                    ' 7 with the parameter decimals.
                                    rowValues(5) = NumberFormatter.FormatValue(index2Value, settings.IndexDecimals)
                                    rowValues(15) = NumberFormatter.FormatValue(index1Value, settings.IndexDecimals)
                                    rowValues(10) = NumberFormatter.FormatValue(plotValues(4, pointIndex), settings.PowerDecimals)
                                    rowValues(6) = NumberFormatter.FormatValue(plotValues(1, pointIndex), settings.ParamDecimals)
                                    rowValues(7) = NumberFormatter.FormatValue(plotValues(2, pointIndex), settings.ParamDecimals)
                                    rowValues(16) = NumberFormatter.FormatValue(plotValues(7, pointIndex), settings.ParamDecimals)
                                    ' Columns 1 to 16 go into this point's valueTable row; column
                                    ' 0 is never used.
                                    For column = 1 To 16
                                        valueTable(pointIndex, column) = rowValues(column)
                                    Next
                                    ' Only the first MaxReportRows points get detail text. With
                                    ' MaxReportRows 0, no point qualifies and detailRows is never
                                    ' touched.
                                    If pointIndex <= settings.MaxReportRows Then
                                        ' Each detail row starts as a concatenation of fixed
                                        ' resource texts. Label, value and suffix triples are then
                                        ' appended through NumberFormatter.AppendText, and one
                                        ' entry goes through BuildIndexedLabel instead.
                                        detailRows(pointIndex) = StringTable.GetResourceString(1979766)
                                        detailRows(pointIndex) &= StringTable.GetResourceString(1945642)
                                        detailRows(pointIndex) &= StringTable.GetResourceString(1977953)
                                        detailRows(pointIndex) &= StringTable.GetResourceString(1934901)
                                        detailRows(pointIndex) = NumberFormatter.AppendText(detailRows(pointIndex), StringTable.GetResourceString(250582), rowValues(2), StringTable.GetResourceString(249219))
                                        detailRows(pointIndex) = NumberFormatter.AppendText(detailRows(pointIndex), StringTable.GetResourceString(250591), rowValues(3), StringTable.GetResourceString(249219))
                                        If plotValues(6, pointIndex) <> -1.7E+308 Then
                                            ' The percentage uses two fewer decimals than the
                                            ' power, so both show the same precision: 0.1877 at 4
                                            ' decimals becomes 18.77 at 2. It is left blank when
                                            ' row 6 holds the -1.7E+308 marker.
                                            cellText = NumberFormatter.FormatValue((1 - plotValues(4, pointIndex)) * 100, settings.PowerDecimals - 2)
                                        Else
                                            cellText = ""
                                        End If
                                        detailRows(pointIndex) = NumberFormatter.AppendText(detailRows(pointIndex), StringTable.GetResourceString(250618), cellText, StringTable.GetResourceString(249219))
                                        detailRows(pointIndex) = NumberFormatter.AppendText(detailRows(pointIndex), StringTable.GetResourceString(250625), rowValues(15), StringTable.GetResourceString(249219))
                                        detailRows(pointIndex) = NumberFormatter.AppendText(detailRows(pointIndex), StringTable.GetResourceString(250600), rowValues(6), StringTable.GetResourceString(249219))
                                        detailRows(pointIndex) = NumberFormatter.AppendText(detailRows(pointIndex), StringTable.GetResourceString(250609), rowValues(7), StringTable.GetResourceString(249219))
                                        detailRows(pointIndex) = NumberFormatter.AppendText(detailRows(pointIndex), StringTable.GetResourceString(1322131), rowValues(16), StringTable.GetResourceString(249219))
                                        ' The difference of parameters 1 and 2 is left blank if
                                        ' either one holds the -1.7E+308 marker.
                                        If Not (plotValues(1, pointIndex) = -1.7E+308) And Not (plotValues(2, pointIndex) = -1.7E+308) Then
                                            cellText = NumberFormatter.FormatValue(plotValues(1, pointIndex) - plotValues(2, pointIndex), settings.ParamDecimals)
                                        Else
                                            cellText = ""
                                        End If
                                        detailRows(pointIndex) = NumberFormatter.AppendText(detailRows(pointIndex), StringTable.GetResourceString(265128), cellText, StringTable.GetResourceString(249219))
                                        ' lookup is only passed to BuildDesignReport in this
                                        ' method, so these texts depend on what that call left in
                                        ' lookup(0) for the current point.
                                        If lookup(0).AlternativeHypo = 0 Then
                                            cellText = StringTable.GetResourceString(250650)
                                        Else
                                            cellText = StringTable.GetResourceString(250657)
                                        End If
                                        detailRows(pointIndex) = NumberFormatter.BuildIndexedLabel(0, detailRows(pointIndex), StringTable.GetResourceString(265336), cellText)
                                        cellText = lookup(0).NumStages.ToString()
                                        detailRows(pointIndex) = NumberFormatter.AppendText(detailRows(pointIndex), StringTable.GetResourceString(260119), cellText, StringTable.GetResourceString(249219))
                                        ' solveMode is also only passed to BuildDesignReport, and
                                        ' it chooses between two fixed texts here.
                                        If solveMode = 0 Then
                                            cellText = StringTable.GetResourceString(1935141)
                                        Else
                                            cellText = StringTable.GetResourceString(1935210)
                                        End If
                                        detailRows(pointIndex) = NumberFormatter.AppendText(detailRows(pointIndex), StringTable.GetResourceString(1935263), cellText, StringTable.GetResourceString(249219))
                                    End If
                                Next
                            Next
                        Next
                    Next
                Next
            Next
        Next
        ' With the export flag set, no report, definitions or charts are made. Only 1 minus the
        ' power of the first point, together with the procedure id, is handed to ExportPlot.
        If Globals.Flags.IsEnabled Then
            Globals.Flags.ExportPlot(procIdNum, 1 - plotValues(4, 1))
        Else
            ' The table is written from valueTable after the grid, row by row.
            If settings.ShowReport = 1 Then
                headerWritten = 0
                For row = 1 To CInt(totalPoints)
                    ' The header block runs only once, before row 1. It reads lookup(0), solveMode
                    ' and repCount from the evaluations, and headerWritten stays 1 afterwards for
                    ' WriteRulerSection.
                    If headerWritten = 0 Then
                        report.PageTitle.Line1a = panelTitle
                        ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1935272), 0, report)
                        ArgumentBridge.WritePanelValue(panelData, report, True, "")
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935331), 0, lookup(0).NumStages.ToString(), 0, report, 3)
                        ' One subheading is added for each boundary list with a positive
                        ' NumSkipped, taking its text from a panel slot between 1058 and 1061.
                        ' Types 1 and 2 check BE; 7 and 8 check BFE; 3 checks BE and BH; 4 and 5
                        ' check BE and BFE; 6 checks all four lists; 9 checks BFE and BFH. Other
                        ' type values add nothing.
                        Select Case lookup(0).GSDesign
                            Case 1
                                If lookup(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelData(1058).Values2(0), 0, report, 3)
                                End If
                            Case 2
                                If lookup(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelData(1058).Values2(0), 0, report, 3)
                                End If
                            Case 3
                                If lookup(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, panelData(1058).Values2(0), 0, report, 3)
                                End If
                                If lookup(0).BH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, panelData(1059).Values2(0), 0, report, 3)
                                End If
                            Case 4
                                If lookup(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelData(1058).Values2(0), 0, report, 3)
                                End If
                                If lookup(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelData(1060).Values2(0), 0, report, 3)
                                End If
                            Case 5
                                If lookup(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelData(1058).Values2(0), 0, report, 3)
                                End If
                                If lookup(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelData(1060).Values2(0), 0, report, 3)
                                End If
                            Case 6
                                If lookup(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, panelData(1058).Values2(0), 0, report, 3)
                                End If
                                If lookup(0).BH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, panelData(1059).Values2(0), 0, report, 3)
                                End If
                                If lookup(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, panelData(1060).Values2(0), 0, report, 3)
                                End If
                                If lookup(0).BFH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, panelData(1061).Values2(0), 0, report, 3)
                                End If
                            Case 7
                                If lookup(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelData(1060).Values2(0), 0, report, 3)
                                End If
                            Case 8
                                If lookup(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelData(1060).Values2(0), 0, report, 3)
                                End If
                            Case 9
                                If lookup(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, panelData(1060).Values2(0), 0, report, 3)
                                End If
                                If lookup(0).BFH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, panelData(1061).Values2(0), 0, report, 3)
                                End If
                        End Select
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935702), 0, lookup(0).AltHypoStr, 0, report, 3)
                        ' With solveMode 0, the names of the lists that apply to the design type
                        ' are listed. Any other solveMode writes one fixed subheading in their
                        ' place.
                        If solveMode = 0 Then
                            Select Case lookup(0).GSDesign
                                Case 1
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, lookup(0).BE.Name, 0, report, 3)
                                Case 2
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, lookup(0).BE.Name, 0, report, 3)
                                Case 3
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, lookup(0).BE.Name, 0, report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, lookup(0).BH.Name, 0, report, 3)
                                Case 4
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, lookup(0).BE.Name, 0, report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, lookup(0).BFE.Name, 0, report, 3)
                                Case 5
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, lookup(0).BE.Name, 0, report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, lookup(0).BFE.Name, 0, report, 3)
                                Case 6
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, lookup(0).BE.Name, 0, report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, lookup(0).BFE.Name, 0, report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, lookup(0).BH.Name, 0, report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, lookup(0).BFH.Name, 0, report, 3)
                                Case 7
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, lookup(0).BFE.Name, 0, report, 3)
                                Case 8
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, lookup(0).BFE.Name, 0, report, 3)
                                Case 9
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, lookup(0).BFE.Name, 0, report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, lookup(0).BFH.Name, 0, report, 3)
                            End Select
                        Else
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, report, 3)
                        End If
                        ' The repetition count and the seed text close the header. The seed line
                        ' uses the value and flag checked at the start.
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936241), 0, NumberFormatter.FormatValue(repCount, 0), 0, report, 3)
                        ArgumentBridge.AddFirstSubheading(RandomSource.FormatSeed(seedValue, seedFlag, StringTable.GetResourceString(102516)), 2, report, 3)
                        ' Two header rows are written to match the data rows below. The search
                        ' modes add a leading column for column 14, and SampleSizeType 1 or 2 adds
                        ' a pair for columns 12 and 13. That gives 9 cells for SolveFor 4 with
                        ' type 0, 10 for a search with type 0, and 11 or 12 with the pair. Ratio
                        ' and percent headers differ only in the pair's label.
                        Select Case settings.SampleSizeType
                            Case 0
                                If settings.SolveFor > 4 Then
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(126344), 0, StringTable.GetResourceString(126217), 0, StringTable.GetResourceString(921681), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                                Else
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(126344), 0, StringTable.GetResourceString(126217), 0, StringTable.GetResourceString(921681), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                                End If
                            Case 1
                                If settings.SolveFor > 4 Then
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(126344), 0, StringTable.GetResourceString(126217), 0, StringTable.GetResourceString(921681), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                                Else
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(126344), 0, StringTable.GetResourceString(126217), 0, StringTable.GetResourceString(921681), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                                End If
                            Case 2
                                If settings.SolveFor > 4 Then
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(126344), 0, StringTable.GetResourceString(126217), 0, StringTable.GetResourceString(921681), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                                Else
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(126344), 0, StringTable.GetResourceString(126217), 0, StringTable.GetResourceString(921681), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                                End If
                        End Select
                        ' Highlights one fixed column for SolveFor 4. Otherwise it highlights
                        ' another fixed column plus one or both of two more, chosen by
                        ' choiceIndex, which still holds the slot 323 choice here: 1 and 2 pick
                        ' one each, and every other choice picks both.
                        Select Case settings.SolveFor
                            Case 4
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), report)
                            Case Else
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), report)
                                Select Case choiceIndex
                                    Case 1
                                        ArgumentBridge.HighlightColumn(StringTable.GetResourceString(247329), report)
                                    Case 2
                                        ArgumentBridge.HighlightColumn(StringTable.GetResourceString(247324), report)
                                    Case Else
                                        ArgumentBridge.AddHighlightedColumns(New String() {StringTable.GetResourceString(247324), StringTable.GetResourceString(247329)}, report)
                                End Select
                        End Select
                        headerWritten = 1
                    End If
                    ' Each row is written in the column order its header set up. The four layouts
                    ' differ only by the leading column 14 and the 12/13 pair.
                    If showExtraColumns = Pass2023.Enums._YesNo.Yes Then
                        If settings.SolveFor > 4 Then
                            ArgumentBridge.InvokeLateBound(valueTable(row, 14), 2, valueTable(row, 1), 2, valueTable(row, 2), 2, valueTable(row, 3), 2, valueTable(row, 11), 2, valueTable(row, 12), 2, valueTable(row, 13), 2, valueTable(row, 6), 2, valueTable(row, 7), 2, valueTable(row, 16), 2, valueTable(row, 15), 2, valueTable(row, 5), 2, report, "", 0)
                        Else
                            ArgumentBridge.InvokeLateBound(valueTable(row, 1), 2, valueTable(row, 2), 2, valueTable(row, 3), 2, valueTable(row, 11), 2, valueTable(row, 12), 2, valueTable(row, 13), 2, valueTable(row, 6), 2, valueTable(row, 7), 2, valueTable(row, 16), 2, valueTable(row, 15), 2, valueTable(row, 5), 2, report, "", 0)
                        End If
                    ElseIf settings.SolveFor > 4 Then
                        ArgumentBridge.InvokeLateBound(valueTable(row, 14), 2, valueTable(row, 1), 2, valueTable(row, 2), 2, valueTable(row, 3), 2, valueTable(row, 11), 2, valueTable(row, 6), 2, valueTable(row, 7), 2, valueTable(row, 16), 2, valueTable(row, 15), 2, valueTable(row, 5), 2, report, "", 0)
                    Else
                        ArgumentBridge.AppendNumberedValues(valueTable(row, 1), 2, valueTable(row, 2), 2, valueTable(row, 3), 2, valueTable(row, 11), 2, valueTable(row, 6), 2, valueTable(row, 7), 2, valueTable(row, 16), 2, valueTable(row, 15), 2, valueTable(row, 5), 2, report, "", 0)
                    End If
                Next
                ' Sixteen candidate texts are collected (slot 5 is never filled), and a subset is
                ' copied into lines in a fixed order. lineCount is the highest index, so lines
                ' holds lineCount + 1 entries. Search modes put entry 9 second, and ratio or
                ' percent input adds entries 11 and 12 or 13 and 14.
                If settings.ShowDefinitions <> 0 Then
                    ReDim definitions(15)
                    definitions(0) = StringTable.GetResourceString(154765)
                    ' notesMode is only passed to BuildDesignReport. Any value other than 0 or 1
                    ' leaves entries 1 and 10 as Nothing.
                    If notesMode = 0 Then
                        definitions(1) = StringTable.GetResourceString(1936296)
                    ElseIf notesMode = 1 Then
                        definitions(1) = StringTable.GetResourceString(1936696)
                    End If
                    definitions(2) = StringTable.GetResourceString(1963744)
                    definitions(3) = StringTable.GetResourceString(1978062)
                    definitions(4) = StringTable.GetResourceString(1980046)
                    definitions(6) = StringTable.GetResourceString(1937782)
                    definitions(7) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value5)
                    definitions(8) = StringTable.GetResourceString(1964428)
                    definitions(9) = StringTable.GetResourceString(1938016)
                    If notesMode = 0 Then
                        definitions(10) = StringTable.GetResourceString(1938166)
                    ElseIf notesMode = 1 Then
                        definitions(10) = StringTable.GetResourceString(1938576)
                    End If
                    definitions(11) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value30)
                    definitions(12) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value31)
                    definitions(13) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value32)
                    definitions(14) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value33)
                    definitions(15) = StringTable.GetResourceString(1947861)
                    Select Case settings.UseR
                        Case 0
                            If settings.SolveFor > 4 Then
                                lineCount = 9
                                ReDim lines(lineCount)
                                lines(0) = definitions(0)
                                lines(1) = definitions(9)
                                lines(2) = definitions(1)
                                lines(3) = definitions(2)
                                lines(4) = definitions(8)
                                lines(5) = definitions(3)
                                lines(6) = definitions(4)
                                lines(7) = definitions(15)
                                lines(8) = definitions(6)
                                lines(9) = definitions(10)
                            Else
                                lineCount = 8
                                ReDim lines(lineCount)
                                lines(0) = definitions(0)
                                lines(1) = definitions(1)
                                lines(2) = definitions(2)
                                lines(3) = definitions(8)
                                lines(4) = definitions(3)
                                lines(5) = definitions(4)
                                lines(6) = definitions(15)
                                lines(7) = definitions(6)
                                lines(8) = definitions(10)
                            End If
                        Case 1
                            ' A ratio set through choice 0 gets the same list as plain counts.
                            ' Other ratio choices add entries 11 and 12.
                            If choiceIndex = 0 Then
                                If settings.SolveFor > 4 Then
                                    lineCount = 9
                                    ReDim lines(lineCount)
                                    lines(0) = definitions(0)
                                    lines(1) = definitions(9)
                                    lines(2) = definitions(1)
                                    lines(3) = definitions(2)
                                    lines(4) = definitions(8)
                                    lines(5) = definitions(3)
                                    lines(6) = definitions(4)
                                    lines(7) = definitions(15)
                                    lines(8) = definitions(6)
                                    lines(9) = definitions(10)
                                Else
                                    lineCount = 8
                                    ReDim lines(lineCount)
                                    lines(0) = definitions(0)
                                    lines(1) = definitions(1)
                                    lines(2) = definitions(2)
                                    lines(3) = definitions(8)
                                    lines(4) = definitions(3)
                                    lines(5) = definitions(4)
                                    lines(6) = definitions(15)
                                    lines(7) = definitions(6)
                                    lines(8) = definitions(10)
                                End If
                            ElseIf settings.SolveFor > 4 Then
                                lineCount = 11
                                ReDim lines(lineCount)
                                lines(0) = definitions(0)
                                lines(1) = definitions(9)
                                lines(2) = definitions(1)
                                lines(3) = definitions(2)
                                lines(4) = definitions(8)
                                lines(5) = definitions(11)
                                lines(6) = definitions(12)
                                lines(7) = definitions(3)
                                lines(8) = definitions(4)
                                lines(9) = definitions(15)
                                lines(10) = definitions(6)
                                lines(11) = definitions(10)
                            Else
                                lineCount = 10
                                ReDim lines(lineCount)
                                lines(0) = definitions(0)
                                lines(1) = definitions(1)
                                lines(2) = definitions(2)
                                lines(3) = definitions(8)
                                lines(4) = definitions(11)
                                lines(5) = definitions(12)
                                lines(6) = definitions(3)
                                lines(7) = definitions(4)
                                lines(8) = definitions(15)
                                lines(9) = definitions(6)
                                lines(10) = definitions(10)
                            End If
                        Case Else
                            If settings.SolveFor > 4 Then
                                lineCount = 11
                                ReDim lines(lineCount)
                                lines(0) = definitions(0)
                                lines(1) = definitions(9)
                                lines(2) = definitions(1)
                                lines(3) = definitions(2)
                                lines(4) = definitions(8)
                                lines(5) = definitions(13)
                                lines(6) = definitions(14)
                                lines(7) = definitions(3)
                                lines(8) = definitions(4)
                                lines(9) = definitions(15)
                                lines(10) = definitions(6)
                                lines(11) = definitions(10)
                            Else
                                lineCount = 10
                                ReDim lines(lineCount)
                                lines(0) = definitions(0)
                                lines(1) = definitions(1)
                                lines(2) = definitions(2)
                                lines(3) = definitions(8)
                                lines(4) = definitions(13)
                                lines(5) = definitions(14)
                                lines(6) = definitions(3)
                                lines(7) = definitions(4)
                                lines(8) = definitions(15)
                                lines(9) = definitions(6)
                                lines(10) = definitions(10)
                            End If
                    End Select
                    ArgumentBridge.AddDefinitionLines(lineCount, lines, report)
                End If
                ' The page layout is applied only when the table was written.
                ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
            End If
            ' Runs whether or not the table was written. It gets detailRows, the row cap (0 when
            ' detail text is off) and headerWritten, which is 1 only if the table was written.
            DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, detailRows, settings.MaxReportRows, headerWritten, plotRulers(1), panelTitle, report)
            ' The notes section is four fixed lines, and FirstSectionTitle is set before they are
            ' written.
            If settings.ShowNotesSection <> 0 Then
                report.FirstSectionTitle = 1
                lineCount = 3
                ReDim lines(lineCount)
                lines(0) = StringTable.GetResourceString(87650)
                lines(1) = StringTable.GetResourceString(1939108)
                lines(2) = StringTable.GetResourceString(1939378)
                lines(3) = StringTable.GetResourceString(1939618)
                DropoutTables.WriteGroupHeader(lineCount, lines, report, False)
            End If
            ' settings.Plot is filled once and then three charts are produced in order: scatter,
            ' line and bar. Subtype, axes, interactivity and show mode are reassigned before each
            ' ApplyPlotOption call, since every call receives the shared settings.Plot as the
            ' preceding assignments left it.
            If settings.Plot.ShowPlots = 1 Or settings.Plot.Show3VarPlots = 1 Or settings.Plot.Show4VarPlots = 1 Then
                chartTitles.TestName = paramTitles(0)
                settings.Plot.ProcIDNum = CType(procIdNum, Pass2023.Enums.ProcId)
                settings.Plot.PowerDisplay = ChartBuilder.PowerDisplayModes.Power
                settings.Plot.PlotDataInputType = Pass2023.Enums._PlotDataInputType.TwoSample
                ' Rows 5 and 6 of plotValues are the two size inputs. Setting iYAxisParm to
                ' SolveFor works because 4, 5 and 6 are the result row and the two size rows, so
                ' the Y axis always shows what the run computed.
                settings.Plot.SampleSize1Index = 5
                settings.Plot.iN2_R_Perc = 6
                settings.Plot.SampleSizeType = CType(settings.SampleSizeType, Pass2023.Enums._SampleSizeType)
                settings.Plot.DisplayTotalN = Math.Abs(panelData(101).Values2(0))
                settings.Plot.TotalNTitle = panelData(336).Values2(0)
                settings.Plot.UseR = CType(settings.UseR, Pass2023.Enums._UseRType)
                settings.Plot.LoadPlotValues(totalPoints, rangeCounts, paramDecimals, paramIndices, plotValues, paramTitles, chartTitles, param4Values, True)
                settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
                settings.Plot.iYAxisParm = settings.SolveFor
                ' The scatter chart takes its X and legend parameters from slots 23 and 24 through
                ' the same character lookup used at the start. Zero means none.
                If panelData(23).Values2(0) > 0 Then
                    settings.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1966475), panelData(23).Values2(0), 1)))
                Else
                    settings.Plot.iXAxisParm = 0
                End If
                If panelData(24).Values2(0) > 0 Then
                    settings.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1966475), panelData(24).Values2(0), 1)))
                Else
                    settings.Plot.iLegendParm = 0
                End If
                settings.Plot.Interactive = panelData(25).Values2(0)
                settings.Plot.ShowWhen = CType(panelData(70).Values2(0), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(panelData(17).Values2(0), settings.Plot, panelForm)
                ' Line and bar charts share slots 62 to 64 for the X, Z and legend parameters.
                ' Each reads its own interactivity, show-mode and option slots: 53, 71 and 52 for
                ' lines, 55, 72 and 54 for bars.
                settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
                settings.Plot.iYAxisParm = settings.SolveFor
                If panelData(62).Values2(0) > 0 Then
                    settings.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1966475), panelData(62).Values2(0), 1)))
                Else
                    settings.Plot.iXAxisParm = 0
                End If
                If panelData(63).Values2(0) > 0 Then
                    settings.Plot.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1966475), panelData(63).Values2(0), 1)))
                Else
                    settings.Plot.iZAxisParm = 0
                End If
                If panelData(64).Values2(0) > 0 Then
                    settings.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1966475), panelData(64).Values2(0), 1)))
                Else
                    settings.Plot.iLegendParm = 0
                End If
                settings.Plot.Interactive = panelData(53).Values2(0)
                settings.Plot.ShowWhen = CType(panelData(71).Values2(0), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(panelData(52).Values2(0), settings.Plot, panelForm)
                settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
                settings.Plot.iYAxisParm = settings.SolveFor
                If panelData(62).Values2(0) > 0 Then
                    settings.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1966475), panelData(62).Values2(0), 1)))
                Else
                    settings.Plot.iXAxisParm = 0
                End If
                If panelData(63).Values2(0) > 0 Then
                    settings.Plot.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1966475), panelData(63).Values2(0), 1)))
                Else
                    settings.Plot.iZAxisParm = 0
                End If
                If panelData(64).Values2(0) > 0 Then
                    settings.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1966475), panelData(64).Values2(0), 1)))
                Else
                    settings.Plot.iLegendParm = 0
                End If
                settings.Plot.Interactive = panelData(55).Values2(0)
                settings.Plot.ShowWhen = CType(panelData(72).Values2(0), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(panelData(54).Values2(0), settings.Plot, panelForm)
            End If
            ' Chart section of the report. A blank line separates it from the table only when the
            ' table was written; the rulers are then laid out and written under the titles(4)
            ' heading.
            If settings.Plot.ShowPlots = 1 Or settings.Plot.Show3VarPlots = 1 Or settings.Plot.Show4VarPlots = 1 Then
                RtfFormatting.AppendText(panelForm.RichTextBox_Notes, titles(6))
                report.PictureSizeFlag = 1
                report.FirstSectionTitle = 1
                If settings.ShowReport = 1 Then
                    ArgumentBridge.WriteEmptyLine(report)
                End If
                ArgumentBridge.LayoutRulers(settings.Plot, plotRulers, report, StringTable.GetResourceString(87639))
                ArgumentBridge.WriteRulerParagraphs(rulerCount, titles(4), 4, 4, 1, rulerTitles, sectionCount, titles, plotRulers, sections, report)
            End If
            ' Section lists and panel notes are written on every run without the export flag, with
            ' or without a table or charts.
            ArgumentBridge.ReadSectionLists(0, sectionCount, sections, titles)
            panelForm.ShowPanelNotes(panelData(90).Values2(0), report)
        End If
' Normal completion and the ErrorHandler path both end here, re-enabling editing and restoring the
' cursor.
Finish:
        ArgumentBridge.EnableEditing(True)
        Cursor.Current = Cursors.Default
        Exit Sub
' Runtime errors raised after On Error land here. The cursor is restored and the load error shown,
' then Resume Finish clears the error and runs the common exit.
ErrorHandler:
        Cursor.Current = Cursors.Default
        SeriesSpecParser.ShowLoadError()
        Resume Finish
' Input errors reported through errorText end here. The cursor is restored and the message shown
' in a box, after which the method returns.
ShowError:
        Cursor.Current = Cursors.Default
        MsgBox(errorText, MsgBoxStyle.OkOnly)
    End Sub
End Module
