' Produces a report of power or of required sample size for a multi-stage design, across every
' combination of seven user-entered parameter lists. Settings are read from fixed positions of the
' panel array and each list is parsed into values. Nested loops then enumerate the combinations,
' with the last list varying fastest. For each combination, BuildDesign runs either once at a
' given size or repeatedly inside a doubling-then-bisection search, and its power fills the shared
' combinations table. That table feeds the numeric table, per-combination detail text,
' definitions, notes and three chart passes, while the headers read looks, boundaryMode, solveFor
' and designCount5 as the last BuildDesign call left them.
Partial Module BoundaryProbabilities
    ''' <summary>
    ''' Runs the whole calculation, writes its output into report and hands that report to panelForm
    ''' for display. Each panel entry's Values2(0) holds one setting. procNumber is used only for
    ''' the plot export and the chart settings. Every explicit jump to ModuleErrorHandler happens
    ''' before any output is shown. Runtime errors go to ErrorHandler through On Error.
    ''' </summary>
    Public Sub BuildSequentialReport(ByRef procNumber As Integer, ByRef panel() As PanelObjects.PanelObjType, ByRef panelForm As Pass2023.PanelFrm)
        Dim stageValue6 As Double
        Dim designValue7 As Double
        Dim designN As Double
        Dim param4Values() As Double
        Dim stageValue7 As Double
        Dim designValue8 As Double
        Dim beta As Double
        Dim param5Values() As Double
        Dim designIndices2() As Integer
        Dim boundaryMode As Integer
        Dim chartTitles As PanelObjects.PassChartTitlesType
        Dim designValue1 As Double
        Dim designValue3 As Double
        Dim designText1 As String
        Dim designText7 As String
        Dim designText4 As String
        Dim designText10 As String
        Dim designText2 As String
        Dim designText5 As String
        Dim designText8 As String
        Dim designText11 As String
        Dim designText6 As String
        Dim designText9 As String
        Dim designText3 As String
        Dim designValue2 As Double
        Dim designValue4 As Double
        Dim stageNumber As Integer
        Dim stopSearch As Integer
        Dim errorMessage As String
        Dim designIndices1() As Integer
        Dim design As DesignModel.GroupSequentialType
        Dim meanSettings As DesignModel.GSMeanType
        Dim subjects() As DesignModel.GSSubjectType
        Dim stepSize As Integer
        Dim report As PanelObjects.HeType
        Dim designValue6 As Double
        Dim index2 As Object
        Dim index3 As Object
        Dim index4 As Object
        Dim index5 As Object
        Dim index6 As Object
        Dim index7 As Object
        Dim stageTotal As Integer
        Dim designCount3 As Integer
        Dim designCount4 As Integer
        Dim designCount2 As Integer
        Dim designCount1 As Integer
        Dim looks() As DesignModel.LookType
        Dim solveFor As Integer
        Dim param1Values() As Double
        Dim param2Values() As Double
        Dim stageValue1 As Double
        Dim stageValue2 As Double
        Dim designValue5 As Double
        Dim sampleSize As Double
        Dim param6Values() As Double
        Dim stageValue8 As Double
        Dim stageValue3 As Double
        Dim param7Values() As Double
        Dim rulerIndex As Integer
        Dim designCount5 As Integer
        Dim reportRow As Object
        Dim stageLimit1 As Double
        Dim stageLimit2 As Double
        Dim designFlag1 As Integer
        Dim targetPower As Double
        Dim power As Double
        Dim rulers() As PanelObjects.RulerType
        Dim stageValue4 As Double
        Dim param3Values() As Double
        Dim stageValue5 As Double
        Dim sectionCount As Integer
        Dim seedIsRandom As Boolean
        Dim designFlag6 As Integer
        Dim designFlag7 As Integer
        Dim designFlag5 As Integer
        Dim designFlag4 As Integer
        Dim designFlag2 As Integer
        Dim designFlag3 As Integer
        Dim detailReports() As String
        Dim settings As PanelObjects.SettingsSetQ
        Dim column15Value As Double
        Dim column5Value As Double
        ' combinations(p, k) holds parameter p (1 to 7) for combination k (1 to combinationCount).
        ' Row 5 is later overwritten with the computed beta, and in the solved case row 6 with the
        ' searched size. Row 8 keeps the original parameter-5 input. Index 0 is unused in both
        ' dimensions.
        Dim combinations(,) As Double
        Dim checkCount As Integer
        Dim titleIndex As Integer
        Dim index1 As Integer
        Dim paramDecimals() As Integer
        ' combinationIndices(p, k) records which list position of parameter p combination k used;
        ' it is handed to AssignPlotData together with combinations.
        Dim combinationIndices(,) As Integer
        Dim betaColumn As Integer
        Dim yesNo As Pass2023.Enums._YesNo
        Dim iteration As Integer
        Dim combinationIndex As Integer
        Dim lowerSampleSize As Double
        Dim maxSampleSize As Integer
        Dim lineCount As Integer
        Dim valueCounts() As Integer
        Dim combinationCount As Double
        ' reportRows(k, c) keeps the formatted strings of combination k, so the numeric table can
        ' be written after every combination has been computed; columns 1 to 16 mirror reportRow.
        Dim reportRows(,) As Object
        Dim lastBeta As Double
        Dim paramIntegers() As Integer
        Dim paramTitles() As String
        Dim paramValuesA() As Double
        Dim paramValuesB() As Double
        Dim seedValue As Double
        Dim cellText As String
        Dim noteLines() As String
        Dim definitionTexts() As String
        Dim testTypeText As String
        Dim captions() As String
        Dim rulerTitles() As PanelObjects.RulerType
        Dim sectionList(1) As PanelObjects.SectionListType
        Dim designChoice As Integer
        Dim reportStarted As Integer
        Dim upperSampleSize As Double
        Dim searchState As Integer
        Dim rulerNames(1) As String
        Dim columnIndex As Integer
        Dim rowIndex As Integer

        yesNo = Pass2023.Enums._YesNo.No2
        ' There are seven input parameters, so the per-parameter arrays below are sized 0 to 7 and
        ' used from index 1.
        settings.PlotSettings.NumParameters = 7
        ReDim valueCounts(settings.PlotSettings.NumParameters)
        ReDim paramDecimals(settings.PlotSettings.NumParameters)
        Globals.ProgressCount = 0
        ' The wait cursor stays until ExitHere, ErrorHandler or ModuleErrorHandler restores the
        ' default.
        Cursor.Current = Cursors.WaitCursor
        Globals.ProgressCount = 0
        RtfFormatting.AppendText(panelForm.RichTextBox_Notes, Globals.InfoMessages(53))
        ' From here on, any runtime error goes to ErrorHandler, which shows a load error and
        ' leaves through ExitHere. Validation failures instead jump explicitly to
        ' ModuleErrorHandler.
        On Error GoTo ErrorHandler

        ' Only slots 1, 4 and 6 are filled. Slot 1 becomes the page title, slot 4 the ruler
        ' caption and slot 6 the progress note before plotting. The whole array is also passed to
        ' BuildDesign and to the section helpers.
        ReDim captions(6)
        captions(1) = StringTable.GetResourceString(1956789)
        captions(4) = StringTable.GetResourceString(87639)
        captions(6) = StringTable.GetResourceString(245105)

        ReDim paramValuesB(settings.PlotSettings.NumParameters)
        ReDim paramValuesA(settings.PlotSettings.NumParameters)
        ' paramTitles has one slot more than the parameters; slot 8 supplies the title that the
        ' power slot takes further down.
        ReDim paramTitles(settings.PlotSettings.NumParameters + 1)
        ReDim paramIntegers(settings.PlotSettings.NumParameters)

        ' The seed comes from panel 40. CheckSeed sets seedIsRandom and reports an invalid entry
        ' through errorMessage, which ends the run before anything is computed. The same seed and
        ' flag go to every BuildDesign call and are printed in the report header.
        seedValue = MathHelper.ToDoubleValue(panel(40).Values2(0))
        RandomSource.CheckSeed(seedValue, seedIsRandom, errorMessage)
        If errorMessage <> "" Then GoTo ModuleErrorHandler

        ' Math.Abs maps a stored -1 and a stored 1 to the same value 1, so the later tests against
        ' 1 or against non-zero treat either as switched on.
        settings.ShowNotes = Math.Abs(panel(196).Values2(0))
        ' List texts are trimmed and upper-cased before parsing. The panel positions do not follow
        ' parameter order: parameter 7 comes from panel 1324 and parameter 3 from panel 10.
        settings.Param1Text = UCase(Trim(CStr(panel(2).Values2(0))))
        settings.Param2Text = UCase(Trim(CStr(panel(3).Values2(0))))
        settings.Param7Text = UCase(Trim(CStr(panel(1324).Values2(0))))
        settings.Param4Text = UCase(Trim(CStr(panel(8).Values2(0))))
        settings.Param5Text = UCase(Trim(CStr(panel(9).Values2(0))))
        settings.Param3Text = UCase(Trim(CStr(panel(10).Values2(0))))

        ' A non-zero choice is a one-based position into a lookup string. The single character at
        ' that position, read with Val, is the parameter number for the X axis. The same lookup is
        ' repeated for each chart pass further down.
        If panel(23).Values2(0) > 0 Then
            settings.XAxisIndex = CInt(Val(Mid(StringTable.GetResourceString(1950911), CInt(panel(23).Values2(0)), 1)))
        End If
        If panel(24).Values2(0) > 0 Then
            settings.LegendIndex = CInt(Val(Mid(StringTable.GetResourceString(1950911), CInt(panel(24).Values2(0)), 1)))
        End If

        ' This is the ceiling for the doubling stage of the sample-size search: once a trial size
        ' above it still misses the target power, the search stops.
        maxSampleSize = CInt(MathHelper.ToNumericValue(panel(1045).Values2(0)))

        settings.ShowNumericReport = Math.Abs(panel(180).Values2(0))
        settings.ShowDefinitions = Math.Abs(panel(20).Values2(0))

        settings.PlotSettings.ShowPlots = Math.Abs(panel(12).Values2(0))
        settings.PlotSettings.Show3VarPlots = Math.Abs(panel(56).Values2(0))
        settings.PlotSettings.Show4VarPlots = Math.Abs(panel(57).Values2(0))

        ' These are the decimal places NumberFormatter uses for each report column; the report
        ' decimals and the power decimals both come from panel 46.
        settings.ReportDecimals = panel(46).Values2(0)
        settings.PowerDecimals = panel(46).Values2(0)
        settings.NDecimals = panel(308).Values2(0)
        settings.ParamDecimals = panel(166).Values2(0)
        settings.Param3Decimals = panel(309).Values2(0)
        settings.LookSetting = panel(145).Values2(0)
        settings.PowerSetting = panel(331).Values2(0)
        settings.RatioDecimals = panel(342).Values2(0)
        settings.PlotDecimals = panel(47).Values2(0)
        settings.Param4Decimals = panel(343).Values2(0)
        settings.ProbDecimals = panel(311).Values2(0)
        settings.Param3PlotDecimals = panel(312).Values2(0)
        settings.ExtraDecimals1 = panel(339).Values2(0)
        settings.ExtraDecimals2 = panel(340).Values2(0)

        ' Matching the resource string selects 5000 detail reports, the same as the cap on
        ' combinations, so every combination can get one. Otherwise the entered count is taken as
        ' a positive integer. A zero in panel 28 switches detail reports off entirely.
        If panel(179).Values2(0) = StringTable.GetResourceString(246387) Then
            settings.DetailReportCount = 5000
        Else
            settings.DetailReportCount = Math.Abs(CInt(panel(179).Values2(0)))
        End If
        If Math.Abs(panel(28).Values2(0)) = 0 Then
            settings.DetailReportCount = 0
        End If

        settings.PlotSettings.DecimalPltProbs = panel(47).Values2(0)

        ' This text becomes the table subtitle (PageTitle.Line1a) and is also passed to
        ' WriteRulerSection.
        testTypeText = Trim(CStr(panel(22).Values2(0)))

        ' designChoice 1 computes power for the given sample sizes (TestType 5). Any other choice
        ' searches for the sample size that reaches the target power (TestType 6). TestType also
        ' goes to the parsers and later becomes the Y-axis parameter number of every chart.
        designChoice = panel(1).Values2(0) + 1

        Select Case designChoice
            ' Both branches set sample-size type 0. Only the solved case sets UseRFlag to 1, which
            ' later becomes PlotSettings.UseR.
            Case 1
                settings.TestType = 5
                settings.UseRFlag = 0
                settings.Param6Text = UCase(Trim(CStr(panel(317).Values2(0))))
                settings.SampleSizeTypeFlag = 0
            Case Else
                settings.TestType = 6
                settings.UseRFlag = 1
                chartTitles.ARatio = 8
                ' In the solved case the sample-size list text comes from a resource string
                ' instead of panel 317, because the search overwrites row 6 for every combination.
                settings.Param6Text = StringTable.GetResourceString(2681)
                settings.SampleSizeTypeFlag = 0
        End Select

        PlotHelpers.SetChartDisplayFlags(2, settings.ChartSettings, settings.PlotSettings, panel)
        checkCount = 2

        ReDim rulerTitles(4)
        ' Titles 0 to 3 come from panels 150 to 153; title 0 later names the test on the charts.
        For titleIndex = 0 To 3
            paramTitles(titleIndex) = panel(150 + titleIndex).Values2(0)
        Next titleIndex
        paramTitles(4) = panel(155).Values2(0)
        paramTitles(5) = panel(159).Values2(0)
        paramTitles(6) = panel(336).Values2(0)
        paramTitles(7) = panel(1325).Values2(0)
        ' Slot 8 reads the same panel as slot 5 and is the title copied into the power slot below.
        paramTitles(8) = panel(159).Values2(0)

        ' These are the decimal places per parameter for the plot labels. Parameter 6 is the
        ' sample size and is shown without decimals.
        paramDecimals(1) = settings.ProbDecimals
        paramDecimals(2) = settings.ProbDecimals
        paramDecimals(3) = settings.Param3PlotDecimals
        paramDecimals(4) = settings.Param4Decimals
        paramDecimals(5) = settings.PlotDecimals
        paramDecimals(6) = 0
        paramDecimals(7) = settings.ProbDecimals

        ' Parameter 5 is the power slot for plotting, so its title is taken from slot
        ' NumParameters + 1, which is slot 8.
        settings.PlotSettings.PowerId = 5
        paramTitles(settings.PlotSettings.PowerId) = paramTitles(settings.PlotSettings.NumParameters + 1)

        ' The report is reset and the layout options are set before anything is appended.
        ' BuildDesign later receives this same report.
        ArgumentBridge.ResetDocument(report)
        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0
        ArgumentBridge.ResetPageTitle(report.PageTitle)
        ' Caption 1 is the page title; the numeric table header adds testTypeText below it.
        report.PageTitle.Title = captions(1)

        ReDim rulerNames(1)
        ' Each parser fills its array from index 1 and returns how many values it read, which
        ' becomes that parameter's loop count. The two numbers after the text are the high bound,
        ' then the low bound. Parameters 1, 2 and 7 are effectively unbounded, parameter 3 must be
        ' non-negative, parameters 4 and 5 lie between 0 and 1, and parameter 6 is at least 1.
        valueCounts(1) = FormLauncher.ParseSequence(settings.Param1Text, 1.0E+100, -1.0E+100, param1Values, 1, settings.TestType, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo ModuleErrorHandler
        valueCounts(2) = FormLauncher.ParseSequence(settings.Param2Text, 1.0E+100, -1.0E+100, param2Values, 2, settings.TestType, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo ModuleErrorHandler
        valueCounts(3) = FormLauncher.ParseSequence(settings.Param3Text, 1.0E+200, 0, param3Values, 3, settings.TestType, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo ModuleErrorHandler
        valueCounts(4) = FormLauncher.ParseSequence(settings.Param4Text, 1, 0, param4Values, 4, settings.TestType, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo ModuleErrorHandler
        ' Parameter 5 goes through ParseRangeValues instead of ParseSequence, with the same 0 to 1
        ' bounds as parameter 4.
        valueCounts(5) = FormLauncher.ParseRangeValues(settings.Param5Text, 1, 0, param5Values, 5, settings.TestType, errorMessage, "")
        If errorMessage > "" Then GoTo ModuleErrorHandler

        ' In the solved case, a blank list text is replaced by a second resource string before
        ' parsing.
        If settings.TestType = 6 Then
            If settings.Param6Text = "" Then
                settings.Param6Text = StringTable.GetResourceString(2696)
            End If
        End If
        ' Parameter 6 is the sample-size list: it is stored in row 6 and printed in column 2 with
        ' no decimals.
        valueCounts(6) = FormLauncher.ParseSequence(settings.Param6Text, 1.0E+200, 1, param6Values, 6, settings.TestType, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo ModuleErrorHandler

        ' A zero first sample-size entry becomes 50 before any combination is built; other entries
        ' stay as parsed.
        If param6Values(1) = 0 Then param6Values(1) = 50

        valueCounts(7) = FormLauncher.ParseSequence(settings.Param7Text, 1.0E+100, -1.0E+100, param7Values, 7, settings.TestType, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo ModuleErrorHandler

        ' The first operand is converted to Double, so the whole product is formed in Double and
        ' cannot overflow Integer before the 5000 check. Example: counts 10, 10, 10, 10, 1, 1, 1
        ' give 10000, which stops the run with message 600.
        combinationCount = CDbl(valueCounts(1)) * CDbl(valueCounts(2)) * valueCounts(3) * valueCounts(4) * valueCounts(5) * valueCounts(6) * valueCounts(7)

        ' Above 5000 combinations the run stops before any result array is allocated.
        If combinationCount > 5000 Then
            errorMessage = Globals.InfoMessages(600)
            GoTo ModuleErrorHandler
        End If

        ' The arrays are sized from the final count: rows 0 to 8 for each combination, and 16
        ' report columns per combination. betaColumn 8 is the row that keeps the parameter-5
        ' input.
        ReDim combinations(settings.PlotSettings.NumParameters + 1, CInt(combinationCount))
        betaColumn = 8
        ReDim combinationIndices(settings.PlotSettings.NumParameters, CInt(combinationCount))
        ReDim reportRows(CInt(combinationCount), 16)

        ' The value counts and the chosen X-axis and legend parameters are handed to the plotting
        ' helper before the loops run.
        PlotHelpers.AssignTopIndices(settings.PlotSettings.NumParameters, valueCounts, settings.TestType, settings.XAxisIndex, settings.LegendIndex, 0)

        ' The detail count is clipped to the number of combinations, so combinations past it get
        ' no detail text. With a count of 0 the array is never sized, and WriteRulerSection
        ' receives a count of 0.
        If settings.DetailReportCount <> 0 Then
            If settings.DetailReportCount > combinationCount Then
                settings.DetailReportCount = CInt(combinationCount)
            End If
            ReDim detailReports(settings.DetailReportCount)
        End If

        combinationIndex = 0
        reportStarted = 0
        ' Seven nested loops enumerate every combination, and the innermost one (parameter 7)
        ' varies fastest. Example: counts 2, 1, 1, 1, 1, 1, 3 give combinations 1 to 6.
        ' Combination 4 uses the second value of parameter 1 and the first value of parameter 7.
        For index1 = 1 To valueCounts(1)
            For index2 = 1 To valueCounts(2)
                For index3 = 1 To valueCounts(3)
                    For index4 = 1 To valueCounts(4)
                        For index5 = 1 To valueCounts(5)
                            For index6 = 1 To valueCounts(6)
                                For index7 = 1 To valueCounts(7)
                                    ' combinationIndex counts from 1, which matches the column
                                    ' numbering of combinations and reportRows.
                                    combinationIndex = combinationIndex + 1

                                    ' A progress line with the combination number is appended to
                                    ' the notes box for each combination.
                                    RtfFormatting.AppendText(panelForm.RichTextBox_Notes, StringTable.GetResourceString(1881014) & combinationIndex)
                                    combinationIndices(1, combinationIndex) = index1
                                    combinationIndices(2, combinationIndex) = index2
                                    combinationIndices(3, combinationIndex) = index3
                                    combinationIndices(4, combinationIndex) = index4
                                    combinationIndices(5, combinationIndex) = index5
                                    combinationIndices(6, combinationIndex) = index6
                                    combinationIndices(7, combinationIndex) = index7

                                    ' Row k starts as the raw input values. Rows 5 and 6 are
                                    ' overwritten after the design is evaluated, so row 8 keeps a
                                    ' copy of the parameter-5 input.
                                    combinations(1, combinationIndex) = param1Values(index1)
                                    combinations(2, combinationIndex) = param2Values(index2)
                                    combinations(3, combinationIndex) = param3Values(index3)
                                    combinations(4, combinationIndex) = param4Values(index4)
                                    combinations(5, combinationIndex) = param5Values(index5)
                                    combinations(6, combinationIndex) = param6Values(index6)
                                    combinations(7, combinationIndex) = param7Values(index7)
                                    combinations(betaColumn, combinationIndex) = param5Values(index5)

                                    ' TestType 5 evaluates the design once, at the given sample
                                    ' size. TestType 6 searches for the size.
                                    Select Case settings.TestType
                                        Case 5
                                            ' InitializeStage runs before every BuildDesign call.
                                            ' It receives the combinations table, the current
                                            ' index, targetPower and settings. BuildDesign then
                                            ' returns power, designN, looks, boundaryMode,
                                            ' solveFor and the other outputs through its
                                            ' arguments. The first argument is 0 here and 1 in
                                            ' every search call.
                                            InitializeStage(stageNumber, stageTotal, combinationIndex, stageLimit1, stageLimit2, stageValue1, stageValue2, stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, sampleSize, stageValue8, combinations, targetPower, settings)
                                            BuildDesign(0, targetPower, stopSearch, combinationIndex, stageValue1, stageValue2, stageValue3, stageValue4, stageValue5, stageValue6, sampleSize, stageValue8,
                                                designValue1, designValue2, designValue3, designValue4, power, designN, designValue5, checkCount, designValue6, looks,
                                                designCount1, designCount2, designCount3, designCount4, designCount5, seedValue, seedIsRandom, designIndices1, designIndices2, errorMessage,
                                                designFlag1, designFlag2, designFlag3, designFlag4, designFlag5, designFlag6, designFlag7, panel, reportRow, sectionCount, combinationCount, sectionList,
                                                boundaryMode, solveFor, designText1, designText2, designText3, designText4, designText5, designText6, designText7, designText8, designText9, designText10, designText11,
                                                designValue7, designValue8, captions, subjects, design, meanSettings, rulers, panelForm, report)
                                            ' Any message from BuildDesign ends the run before any
                                            ' output is written.
                                            If errorMessage > "" Then GoTo ModuleErrorHandler

                                            ' Row 5 now holds one minus the computed power; the
                                            ' table and the charts turn it back into power.
                                            beta = 1 - power
                                            lastBeta = beta
                                            combinations(5, combinationIndex) = beta

                                        Case 6
                                            ' The search starts at 64 and doubles the size while
                                            ' power stays below targetPower. The first size that
                                            ' reaches the target ends this stage. Example: 64
                                            ' misses and 128 reaches, so stepSize is 32 and the
                                            ' next trial is 96, midway between 64 and 128.
                                            iteration = 0
                                            sampleSize = 64
                                            stopSearch = 0
                                            searchState = 0
                                            Do
                                                iteration = iteration + 1
                                                ' Row 6 always holds the size being evaluated, so
                                                ' after the search it equals the last evaluated
                                                ' size.
                                                combinations(6, combinationIndex) = sampleSize
                                                InitializeStage(stageNumber, stageTotal, combinationIndex, stageLimit1, stageLimit2, stageValue1, stageValue2, stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, sampleSize, stageValue8, combinations, targetPower, settings)
                                                ' Each trial repeats the full InitializeStage and
                                                ' BuildDesign pair, so one combination costs one
                                                ' design evaluation per trial.
                                                BuildDesign(1, targetPower, stopSearch, combinationIndex, stageValue1, stageValue2, stageValue3, stageValue4, stageValue5, stageValue6, sampleSize, stageValue8,
                                                    designValue1, designValue2, designValue3, designValue4, power, designN, designValue5, checkCount, designValue6, looks,
                                                    designCount1, designCount2, designCount3, designCount4, designCount5, seedValue, seedIsRandom, designIndices1, designIndices2, errorMessage,
                                                    designFlag1, designFlag2, designFlag3, designFlag4, designFlag5, designFlag6, designFlag7, panel, reportRow, sectionCount, combinationCount, sectionList,
                                                    boundaryMode, solveFor, designText1, designText2, designText3, designText4, designText5, designText6, designText7, designText8, designText9, designText10, designText11,
                                                    designValue7, designValue8, captions, subjects, design, meanSettings, rulers, panelForm, report)
                                                If errorMessage > "" Then GoTo ModuleErrorHandler

                                                If power < targetPower Then
                                                    ' searchState 2 ends the doubling when a size above
                                                    ' maxSampleSize still misses the target. Row 6,
                                                    ' power and designN keep that last evaluated size.
                                                    ' Example: with maxSampleSize 1000 the trials are
                                                    ' 64, 128, 256, 512 and 1024, and a miss at 1024
                                                    ' stops the search.
                                                    If sampleSize > maxSampleSize Then
                                                        searchState = 2
                                                    End If
                                                    sampleSize += sampleSize
                                                Else
                                                    ' On the first trial there is no smaller failed
                                                    ' size, so half of 64 is used. Later, the gap back
                                                    ' to the previous, failed size is half the current
                                                    ' size, so a quarter of the size lands midway in
                                                    ' that gap.
                                                    If iteration = 1 Then
                                                        stepSize = CInt(sampleSize / 2)
                                                    Else
                                                        stepSize = CInt(sampleSize / 4)
                                                    End If
                                                    sampleSize -= stepSize
                                                    searchState = 1
                                                End If
                                            Loop Until searchState > 0

                                            ' This is the bisection. Each pass evaluates
                                            ' sampleSize, halves stepSize with CInt, then moves
                                            ' down after a power above the target and up
                                            ' otherwise. Example: starting at 96 with step 32, the
                                            ' moves are ±16, ±8, ±4, ±2 and ±1, followed by a
                                            ' final evaluation.
                                            If searchState = 1 Then
                                                Do
                                                    iteration = iteration + 1
                                                    ' stopSearch is set before the evaluation, so
                                                    ' BuildDesign is called with stopSearch = 1 exactly
                                                    ' on the last bisection trial.
                                                    If stepSize = 1 Then
                                                        stopSearch = 1
                                                    End If
                                                    combinations(6, combinationIndex) = sampleSize
                                                    InitializeStage(stageNumber, stageTotal, combinationIndex, stageLimit1, stageLimit2, stageValue1, stageValue2, stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, sampleSize, stageValue8, combinations, targetPower, settings)
                                                    BuildDesign(1, targetPower, stopSearch, combinationIndex, stageValue1, stageValue2, stageValue3, stageValue4, stageValue5, stageValue6, sampleSize, stageValue8,
                                                        designValue1, designValue2, designValue3, designValue4, power, designN, designValue5, checkCount, designValue6, looks,
                                                        designCount1, designCount2, designCount3, designCount4, designCount5, seedValue, seedIsRandom, designIndices1, designIndices2, errorMessage,
                                                        designFlag1, designFlag2, designFlag3, designFlag4, designFlag5, designFlag6, designFlag7, panel, reportRow, sectionCount, combinationCount, sectionList,
                                                        boundaryMode, solveFor, designText1, designText2, designText3, designText4, designText5, designText6, designText7, designText8, designText9, designText10, designText11,
                                                        designValue7, designValue8, captions, subjects, design, meanSettings, rulers, panelForm, report)
                                                    If errorMessage > "" Then GoTo ModuleErrorHandler

                                                    ' CInt rounds half to even, so the steps run 32, 16,
                                                    ' 8, 4, 2, 1 and then 0. The final move is therefore
                                                    ' zero and sampleSize stays on the size just
                                                    ' evaluated. An odd step such as 3 or 5 becomes 2.
                                                    stepSize = CInt(stepSize / 2)
                                                    ' A power exactly equal to the target counts as a
                                                    ' miss here and moves the size up, whereas the
                                                    ' doubling stage accepts equality.
                                                    If power > targetPower Then
                                                        upperSampleSize = sampleSize
                                                        sampleSize -= stepSize
                                                    Else
                                                        lowerSampleSize = sampleSize
                                                        sampleSize += stepSize
                                                    End If
                                                Loop Until stopSearch > 0
                                            End If

                                            ' After the bisection, a final size that still misses
                                            ' the target is raised by 1 and re-evaluated until
                                            ' power exceeds targetPower. The reported size is then
                                            ' the first one past the target in that upward walk.
                                            ' This stage runs only when stopSearch is 1, and after
                                            ' a searchState 2 stop the bisection is skipped.
                                            If stopSearch = 1 Then
                                                If power < targetPower Then
                                                    Do
                                                        iteration = iteration + 1
                                                        sampleSize += 1
                                                        combinations(6, combinationIndex) = sampleSize
                                                        InitializeStage(stageNumber, stageTotal, combinationIndex, stageLimit1, stageLimit2, stageValue1, stageValue2, stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, sampleSize, stageValue8, combinations, targetPower, settings)
                                                        BuildDesign(1, targetPower, stopSearch, combinationIndex, stageValue1, stageValue2, stageValue3, stageValue4, stageValue5, stageValue6, sampleSize, stageValue8,
                                                            designValue1, designValue2, designValue3, designValue4, power, designN, designValue5, checkCount, designValue6, looks,
                                                            designCount1, designCount2, designCount3, designCount4, designCount5, seedValue, seedIsRandom, designIndices1, designIndices2, errorMessage,
                                                            designFlag1, designFlag2, designFlag3, designFlag4, designFlag5, designFlag6, designFlag7, panel, reportRow, sectionCount, combinationCount, sectionList,
                                                            boundaryMode, solveFor, designText1, designText2, designText3, designText4, designText5, designText6, designText7, designText8, designText9, designText10, designText11,
                                                            designValue7, designValue8, captions, subjects, design, meanSettings, rulers, panelForm, report)
                                                        If errorMessage > "" Then GoTo ModuleErrorHandler
                                                    Loop Until power > targetPower
                                                End If
                                            End If

                                            ' In the solved case beta is taken from the power at
                                            ' the final evaluated size.
                                            beta = 1 - power
                                    End Select

                                    ' Column 15 shows parameter 4 with the sample-size decimals.
                                    ' Column 5 shows designN from the last BuildDesign call.
                                    column15Value = combinations(4, combinationIndex)
                                    column5Value = designN
                                    ' Row 5 is rewritten with beta for both test types, so the
                                    ' table and the charts use the computed value rather than the
                                    ' parameter-5 input.
                                    combinations(5, combinationIndex) = beta

                                    ' A new row array is built for each combination and copied
                                    ' into reportRows below.
                                    ReDim reportRow(16)
                                    ' Power is shown only when beta is non-negative; a negative
                                    ' beta leaves column 1 blank.
                                    If combinations(5, combinationIndex) >= 0 Then
                                        reportRow(1) = NumberFormatter.FormatValue(1 - combinations(5, combinationIndex), settings.PowerDecimals)
                                    End If
                                    ' Only the solved case fills column 14, with one minus the
                                    ' parameter-5 input kept in row 8; it becomes the extra first
                                    ' column of that table. Example: an input of 0.2 shows as 0.8.
                                    If settings.TestType > 5 Then
                                        reportRow(14) = NumberFormatter.FormatValue(1 - combinations(betaColumn, combinationIndex), settings.RatioDecimals)
                                    End If
                                    ' Column 2 is the sample size from row 6 with no decimals; in
                                    ' the solved case that is the searched size.
                                    reportRow(2) = NumberFormatter.FormatValue(combinations(6, combinationIndex), 0)
                                    reportRow(5) = NumberFormatter.FormatValue(column5Value, settings.NDecimals)
                                    reportRow(15) = NumberFormatter.FormatValue(column15Value, settings.NDecimals)
                                    reportRow(10) = NumberFormatter.FormatValue(combinations(5, combinationIndex), settings.PowerDecimals)
                                    reportRow(6) = NumberFormatter.FormatValue(combinations(1, combinationIndex), settings.ParamDecimals)
                                    reportRow(7) = NumberFormatter.FormatValue(combinations(2, combinationIndex), settings.ParamDecimals)
                                    reportRow(8) = NumberFormatter.FormatValue(combinations(3, combinationIndex), settings.Param3Decimals)
                                    reportRow(16) = NumberFormatter.FormatValue(combinations(7, combinationIndex), settings.ParamDecimals)

                                    ' Slots 1 to 16 are copied; slot 0 of reportRow is never used.
                                    For columnIndex = 1 To 16
                                        reportRows(combinationIndex, columnIndex) = reportRow(columnIndex)
                                    Next columnIndex

                                    ' Detail text is built only for the first DetailReportCount
                                    ' combinations. Each text is made by appending labelled
                                    ' values, each followed by the same resource suffix.
                                    If combinationIndex <= settings.DetailReportCount Then
                                        detailReports(combinationIndex) = StringTable.GetResourceString(1956311)
                                        detailReports(combinationIndex) = detailReports(combinationIndex) & StringTable.GetResourceString(1952224)
                                        detailReports(combinationIndex) = detailReports(combinationIndex) & StringTable.GetResourceString(1956912)
                                        detailReports(combinationIndex) = NumberFormatter.AppendText(detailReports(combinationIndex), StringTable.GetResourceString(250582), reportRow(2), StringTable.GetResourceString(249219))
                                        detailReports(combinationIndex) = NumberFormatter.AppendText(detailReports(combinationIndex), StringTable.GetResourceString(250591), reportRow(3), StringTable.GetResourceString(249219))
                                        ' Power is written as a percentage with two fewer decimals
                                        ' than the power column. Example: beta 0.1877 with
                                        ' PowerDecimals 4 gives 81.23. A row-6 value of -1.7E+308
                                        ' leaves the cell blank.
                                        If combinations(6, combinationIndex) <> -1.7E+308 Then
                                            cellText = NumberFormatter.FormatValue((1 - combinations(5, combinationIndex)) * 100, settings.PowerDecimals - 2)
                                        Else
                                            cellText = ""
                                        End If
                                        detailReports(combinationIndex) = NumberFormatter.AppendText(detailReports(combinationIndex), StringTable.GetResourceString(250618), cellText, StringTable.GetResourceString(249219))
                                        detailReports(combinationIndex) = NumberFormatter.AppendText(detailReports(combinationIndex), StringTable.GetResourceString(250625), reportRow(15), StringTable.GetResourceString(249219))
                                        detailReports(combinationIndex) = NumberFormatter.AppendText(detailReports(combinationIndex), StringTable.GetResourceString(265242), reportRow(6), StringTable.GetResourceString(249219))
                                        detailReports(combinationIndex) = NumberFormatter.AppendText(detailReports(combinationIndex), StringTable.GetResourceString(265251), reportRow(7), StringTable.GetResourceString(249219))
                                        detailReports(combinationIndex) = NumberFormatter.AppendText(detailReports(combinationIndex), StringTable.GetResourceString(1322131), reportRow(16), StringTable.GetResourceString(249219))
                                        ' The difference of parameters 1 and 2 is shown unless
                                        ' either one is -1.7E+308. Example: 0.50 and 0.30 give
                                        ' 0.20 at ParamDecimals 2.
                                        If combinations(1, combinationIndex) <> -1.7E+308 And combinations(2, combinationIndex) <> -1.7E+308 Then
                                            cellText = NumberFormatter.FormatValue(combinations(1, combinationIndex) - combinations(2, combinationIndex), settings.ParamDecimals)
                                        Else
                                            cellText = ""
                                        End If
                                        detailReports(combinationIndex) = NumberFormatter.AppendText(detailReports(combinationIndex), StringTable.GetResourceString(265128), cellText, StringTable.GetResourceString(249219))
                                        ' The parameter-3 column (8) and column 9 are added with
                                        ' BuildIndexedLabel instead of AppendText.
                                        detailReports(combinationIndex) = NumberFormatter.BuildIndexedLabel(0, detailReports(combinationIndex), StringTable.GetResourceString(1437942), reportRow(8))
                                        detailReports(combinationIndex) = NumberFormatter.BuildIndexedLabel(0, detailReports(combinationIndex), StringTable.GetResourceString(1456519), reportRow(9))
                                        ' looks(0) holds what the latest BuildDesign call left,
                                        ' which for this combination is its final evaluation.
                                        If looks(0).AlternativeHypo = 0 Then
                                            cellText = StringTable.GetResourceString(250650)
                                        Else
                                            cellText = StringTable.GetResourceString(250657)
                                        End If
                                        detailReports(combinationIndex) = NumberFormatter.BuildIndexedLabel(0, detailReports(combinationIndex), StringTable.GetResourceString(265336), cellText)
                                        ' The stage count comes from the last evaluated design.
                                        cellText = looks(0).NumStages.ToString
                                        detailReports(combinationIndex) = NumberFormatter.AppendText(detailReports(combinationIndex), StringTable.GetResourceString(260119), cellText, StringTable.GetResourceString(249219))
                                        ' boundaryMode, also returned by BuildDesign, chooses one
                                        ' of two texts for the boundary line.
                                        If boundaryMode = 0 Then
                                            cellText = StringTable.GetResourceString(1935141)
                                        Else
                                            cellText = StringTable.GetResourceString(1935210)
                                        End If
                                        detailReports(combinationIndex) = NumberFormatter.AppendText(detailReports(combinationIndex), StringTable.GetResourceString(1935263), cellText, StringTable.GetResourceString(249219))
                                    End If

                                Next index7
                            Next index6
                        Next index5
                    Next index4
                Next index3
            Next index2
        Next index1

        ' With the export flag set, only the power of combination 1 goes to ExportPlot, and no
        ' table, notes or charts are written.
        If Globals.Flags.IsEnabled Then
            Globals.Flags.ExportPlot(procNumber, 1 - combinations(5, 1))
        Else
            ' The table header is written once, before the first row. It uses looks, boundaryMode
            ' and designCount5 as left by the last combination's final BuildDesign call.
            If settings.ShowNumericReport = 1 Then
                reportStarted = 0
                For rowIndex = 1 To CInt(combinationCount)
                    If reportStarted = 0 Then
                        report.PageTitle.Line1a = testTypeText
                        ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1935272), 0, report)
                        ArgumentBridge.WritePanelValue(panel, report, True, "")
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935331), 0, looks(0).NumStages.ToString, 0, report, 3)
                        ' GSDesign decides which boundary records get a skipped-looks line. Each
                        ' line appears only when that record has NumSkipped > 0. The values come
                        ' from panel 1058 for BE, 1059 for BH, 1060 for BFE and 1061 for BFH.
                        Select Case looks(0).GSDesign
                            Case 1
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panel(1058).Values2(0), 0, report, 3)
                                End If
                            Case 2
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panel(1058).Values2(0), 0, report, 3)
                                End If
                            Case 3
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, panel(1058).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, panel(1059).Values2(0), 0, report, 3)
                                End If
                            Case 4
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panel(1058).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panel(1060).Values2(0), 0, report, 3)
                                End If
                            Case 5
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panel(1058).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panel(1060).Values2(0), 0, report, 3)
                                End If
                            Case 6
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, panel(1058).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, panel(1059).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, panel(1060).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BFH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, panel(1061).Values2(0), 0, report, 3)
                                End If
                            Case 7
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panel(1060).Values2(0), 0, report, 3)
                                End If
                            Case 8
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panel(1060).Values2(0), 0, report, 3)
                                End If
                            Case 9
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, panel(1060).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BFH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, panel(1061).Values2(0), 0, report, 3)
                                End If
                        End Select
                        ' The alternative-hypothesis text is taken directly from looks(0).
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935702), 0, looks(0).AltHypoStr, 0, report, 3)
                        ' With boundaryMode 0, the names of the boundary records that GSDesign
                        ' uses are listed, with different labels when several records are present.
                        ' Any other mode prints one fixed line instead.
                        If boundaryMode = 0 Then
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
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1953401), 0, report, 3)
                        End If

                        ' designCount5 from the last BuildDesign call is printed as a whole
                        ' number, followed by the seed text built from seedValue and seedIsRandom.
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936241), 0, NumberFormatter.FormatValue(designCount5, 0), 0, report, 3)
                        ArgumentBridge.AddFirstSubheading(RandomSource.FormatSeedText(seedValue, seedIsRandom, StringTable.GetResourceString(102516)), 2, report, 3)

                        ' The heading calls must match AppendNumberedValues below. The solved case
                        ' has nine columns (14, 1, 2, 6, 7, 16, 8, 15, 5). The fixed-size case has
                        ' eight, the same without 14.
                        If settings.TestType > 5 Then
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0,
                                StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(74384), 0,
                                StringTable.GetResourceString(1140104), 0, StringTable.GetResourceString(1278997), 0, StringTable.GetResourceString(921681), 0,
                                StringTable.GetResourceString(921204), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0,
                                StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(74384), 0,
                                StringTable.GetResourceString(1140104), 0, StringTable.GetResourceString(1278997), 0, StringTable.GetResourceString(921681), 0,
                                StringTable.GetResourceString(921204), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                        End If

                        ' The highlighted heading marks the computed quantity: the column-1 power
                        ' heading when power is computed, and the heading over column 2, the
                        ' sample size, when the size is searched.
                        Select Case settings.TestType
                            Case 5
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), report)
                            Case Else
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), report)
                        End Select
                        reportStarted = 1
                    End If

                    ' Each stored row is written in the column order the headings set; its values
                    ' already carry their formatting.
                    If settings.TestType > 5 Then
                        ArgumentBridge.AppendNumberedValues(reportRows(rowIndex, 14), 2,
                            reportRows(rowIndex, 1), 2,
                            reportRows(rowIndex, 2), 2,
                            reportRows(rowIndex, 6), 2,
                            reportRows(rowIndex, 7), 2,
                            reportRows(rowIndex, 16), 2,
                            reportRows(rowIndex, 8), 2,
                            reportRows(rowIndex, 15), 2,
                            reportRows(rowIndex, 5), 2, report, "", 0)
                    Else
                        ArgumentBridge.AppendNumberedValues(reportRows(rowIndex, 1), 2,
                            reportRows(rowIndex, 2), 2,
                            reportRows(rowIndex, 6), 2,
                            reportRows(rowIndex, 7), 2,
                            reportRows(rowIndex, 16), 2,
                            reportRows(rowIndex, 8), 2,
                            reportRows(rowIndex, 15), 2,
                            reportRows(rowIndex, 5), 2, report, "", 0)
                    End If
                Next rowIndex

                ' Definitions are picked by slot, and solveFor from BuildDesign chooses between
                ' two wordings for slots 1 and 10. lineCount is the highest index passed. It is 9
                ' (ten lines) for the solved case, which adds slot 9 second, and 8 (nine lines)
                ' otherwise.
                If settings.ShowDefinitions <> 0 Then
                    ReDim definitionTexts(15)
                    definitionTexts(0) = StringTable.GetResourceString(154765)
                    If solveFor = 0 Then
                        definitionTexts(1) = StringTable.GetResourceString(1936296)
                    ElseIf solveFor = 1 Then
                        definitionTexts(1) = StringTable.GetResourceString(1936696)
                    End If
                    definitionTexts(2) = StringTable.GetResourceString(1937218)
                    definitionTexts(3) = StringTable.GetResourceString(1949044)
                    definitionTexts(4) = StringTable.GetResourceString(1952684)
                    definitionTexts(5) = StringTable.GetResourceString(1954618)
                    definitionTexts(6) = StringTable.GetResourceString(1937782)
                    definitionTexts(7) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value5)
                    definitionTexts(9) = StringTable.GetResourceString(1938016)
                    If solveFor = 0 Then
                        definitionTexts(10) = StringTable.GetResourceString(1938166)
                    ElseIf solveFor = 1 Then
                        definitionTexts(10) = StringTable.GetResourceString(1938576)
                    End If
                    definitionTexts(15) = StringTable.GetResourceString(1947861)

                    If settings.TestType > 5 Then
                        lineCount = 9
                        ReDim noteLines(lineCount)
                        noteLines(0) = definitionTexts(0)
                        noteLines(1) = definitionTexts(9)
                        noteLines(2) = definitionTexts(1)
                        noteLines(3) = definitionTexts(2)
                        noteLines(4) = definitionTexts(3)
                        noteLines(5) = definitionTexts(15)
                        noteLines(6) = definitionTexts(4)
                        noteLines(7) = definitionTexts(5)
                        noteLines(8) = definitionTexts(6)
                        noteLines(9) = definitionTexts(10)
                    Else
                        lineCount = 8
                        ReDim noteLines(lineCount)
                        noteLines(0) = definitionTexts(0)
                        noteLines(1) = definitionTexts(1)
                        noteLines(2) = definitionTexts(2)
                        noteLines(3) = definitionTexts(3)
                        noteLines(4) = definitionTexts(4)
                        noteLines(5) = definitionTexts(15)
                        noteLines(6) = definitionTexts(5)
                        noteLines(7) = definitionTexts(6)
                        noteLines(8) = definitionTexts(10)
                    End If
                    ArgumentBridge.AddDefinitionLines(lineCount, noteLines, report)
                End If

                ' Layout and margin arguments are applied after all table and definition content
                ' has been added.
                ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "",
                    ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double],
                    1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
            End If

            ' The detail texts are passed whether or not the numeric table was written, together
            ' with their count and reportStarted.
            DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, detailReports, settings.DetailReportCount, reportStarted, rulerTitles(1), testTypeText, report)

            ' The notes are four fixed lines; lineCount 3 is their highest index.
            If settings.ShowNotes <> 0 Then
                lineCount = 3
                ReDim noteLines(lineCount)
                noteLines(0) = StringTable.GetResourceString(87650)
                noteLines(1) = StringTable.GetResourceString(1939108)
                noteLines(2) = StringTable.GetResourceString(1939378)
                noteLines(3) = StringTable.GetResourceString(1939618)
                DropoutTables.WriteGroupHeader(lineCount, noteLines, report, False)
            End If

            ' Three chart passes (scatter, line and bar) share the same plot data. Each sets the Y
            ' axis to parameter number TestType, so it plots row 5 (beta) when power is computed
            ' and row 6 (sample size) when the size is searched. Each picks its X, Z and legend
            ' parameters through the lookup string and then calls ApplyPlotOption. The line and
            ' bar passes share axis panels 62 to 64 but read separate interactive, show-when and
            ' option panels.
            If settings.PlotSettings.ShowPlots = 1 Or settings.PlotSettings.Show3VarPlots = 1 Or settings.PlotSettings.Show4VarPlots = 1 Then
                chartTitles.TestName = paramTitles(0)
                settings.PlotSettings.ProcIDNum = CType(procNumber, Pass2023.Enums.ProcId)
                settings.PlotSettings.PowerDisplay = ChartBuilder.PowerDisplayModes.PowerAfterCalculation
                settings.PlotSettings.PlotDataInputType = Pass2023.Enums._PlotDataInputType.TwoSample
                ' Parameter 6 is passed as the sample-size index, and row 8 (the saved parameter-5
                ' input) as iN2_R_Perc.
                settings.PlotSettings.SampleSize1Index = 6
                settings.PlotSettings.iN2_R_Perc = 8
                ' The sample-size type and UseR come from the flags set in the designChoice branch
                ' at the top.
                settings.PlotSettings.SampleSizeType = CType(settings.SampleSizeTypeFlag, Pass2023.Enums._SampleSizeType)
                settings.PlotSettings.DisplayTotalN = Math.Abs(panel(101).Values2(0))
                settings.PlotSettings.TotalNTitle = panel(336).Values2(0)
                settings.PlotSettings.UseR = CType(settings.UseRFlag, Pass2023.Enums._UseRType)
                ' AssignPlotData runs after the loops, when rows 5 and 6 of every combination hold
                ' their computed values.
                settings.PlotSettings.AssignPlotData(combinationCount, valueCounts, paramDecimals, combinationIndices, combinations, paramTitles, chartTitles, param5Values, True)

                settings.PlotSettings.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
                settings.PlotSettings.iYAxisParm = settings.TestType
                If panel(23).Values2(0) > 0 Then
                    settings.PlotSettings.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1950911), CInt(panel(23).Values2(0)), 1)))
                Else
                    settings.PlotSettings.iXAxisParm = 0
                End If
                If panel(24).Values2(0) > 0 Then
                    settings.PlotSettings.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1950911), CInt(panel(24).Values2(0)), 1)))
                Else
                    settings.PlotSettings.iLegendParm = 0
                End If
                settings.PlotSettings.Interactive = panel(25).Values2(0)
                settings.PlotSettings.ShowWhen = CType(panel(70).Values2(0), ChartBuilder.ShowWhenMode)
                ' The scatter pass takes its option value from panel 17 and passes it with the
                ' filled PlotSettings and panelForm.
                ChartBuilder.ApplyPlotOption(panel(17).Values2(0), settings.PlotSettings, panelForm)

                settings.PlotSettings.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
                settings.PlotSettings.iYAxisParm = settings.TestType
                If panel(62).Values2(0) > 0 Then
                    settings.PlotSettings.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1950911), CInt(panel(62).Values2(0)), 1)))
                Else
                    settings.PlotSettings.iXAxisParm = 0
                End If
                If panel(63).Values2(0) > 0 Then
                    settings.PlotSettings.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1950911), CInt(panel(63).Values2(0)), 1)))
                Else
                    settings.PlotSettings.iZAxisParm = 0
                End If
                If panel(64).Values2(0) > 0 Then
                    settings.PlotSettings.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1950911), CInt(panel(64).Values2(0)), 1)))
                Else
                    settings.PlotSettings.iLegendParm = 0
                End If
                settings.PlotSettings.Interactive = panel(53).Values2(0)
                settings.PlotSettings.ShowWhen = CType(panel(71).Values2(0), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(panel(52).Values2(0), settings.PlotSettings, panelForm)

                settings.PlotSettings.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
                settings.PlotSettings.iYAxisParm = settings.TestType
                If panel(62).Values2(0) > 0 Then
                    settings.PlotSettings.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1950911), CInt(panel(62).Values2(0)), 1)))
                Else
                    settings.PlotSettings.iXAxisParm = 0
                End If
                If panel(63).Values2(0) > 0 Then
                    settings.PlotSettings.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1950911), CInt(panel(63).Values2(0)), 1)))
                Else
                    settings.PlotSettings.iZAxisParm = 0
                End If
                If panel(64).Values2(0) > 0 Then
                    settings.PlotSettings.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1950911), CInt(panel(64).Values2(0)), 1)))
                Else
                    settings.PlotSettings.iLegendParm = 0
                End If
                settings.PlotSettings.Interactive = panel(55).Values2(0)
                settings.PlotSettings.ShowWhen = CType(panel(72).Values2(0), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(panel(54).Values2(0), settings.PlotSettings, panelForm)
            End If

            ' Plot rulers are laid out only when a chart option is on. A blank line separates them
            ' from the numeric table when that table was written.
            If settings.PlotSettings.ShowPlots = 1 Or settings.PlotSettings.Show3VarPlots = 1 Or settings.PlotSettings.Show4VarPlots = 1 Then
                RtfFormatting.AppendText(panelForm.RichTextBox_Notes, captions(6))
                ' These report flags are set before the rulers and their paragraphs are written.
                report.PictureSizeFlag = 1
                report.FirstSectionTitle = 1
                If settings.ShowNumericReport = 1 Then
                    ArgumentBridge.WriteEmptyLine(report)
                End If
                ArgumentBridge.LayoutRulers(settings.PlotSettings, rulerTitles, report, StringTable.GetResourceString(87639))
                ' captions(4) is the ruler caption. rulerIndex, rulerNames, sectionCount and
                ' sectionList feed the section list read back below.
                ArgumentBridge.WriteRulerParagraphs(rulerIndex, captions(4), 4, 4, 1, rulerNames, sectionCount, captions, rulerTitles, sectionList, report)
            End If

            ' The section lists are read back, and then the notes panel shows the report with the
            ' option from panel 90.
            ArgumentBridge.ReadSectionLists(0, sectionCount, sectionList, captions)
            panelForm.ShowPanelNotes(CInt(panel(90).Values2(0)), report)
        End If

' The normal path and ErrorHandler both end here: editing is re-enabled and the default cursor
' restored.
ExitHere:
        ArgumentBridge.EnableEditing(True)
        Cursor.Current = Cursors.Default
        Exit Sub

' Runtime errors after On Error show a generic load error and then finish through ExitHere.
ErrorHandler:
        Cursor.Current = Cursors.Default
        SeriesSpecParser.ShowLoadError()
        Resume ExitHere

' This is reached only by an explicit GoTo after a parser, seed, combination-count or BuildDesign
' message. The cursor is reset and errorMessage is shown in a message box.
ModuleErrorHandler:
        Cursor.Current = Cursors.Default
        MsgBox(errorMessage)
    End Sub
End Module
