Imports Microsoft.VisualBasic.CompilerServices

Partial Module DesignReport

    ''' <summary>
    ''' Builds the whole report for one panel. It reads every input from PanelMgr entries, parses
    ''' six value lists and runs every combination of them through BuildSequentialDesign. For design
    ''' choice 1 each combination gets one call that yields power. For any other choice a search
    ''' over sample sizes calls it many times. The results collect in results, tableCells and
    ''' summaryLines. Only after all combinations are done are the table, definitions, summaries,
    ''' references and charts written to report and shown on PanForm.
    ''' </summary>
    Public Sub GeneratePanelReport(ByRef panel_number As Integer, ByRef PanelMgr() As PanelObjects.PanelObjType, ByRef PanForm As Pass2023.PanelFrm)
        Dim colValue8 As Double, testAlpha As Double, expectedSampleSize As Double
        Dim param3Values() As Double
        Dim colValue9 As Double, testBeta As Double, beta As Double
        Dim param4Values() As Double
        Dim stageCounts() As Integer
        Dim futilityBinding As Integer
        Dim chartTitles As PanelObjects.PassChartTitlesType
        Dim finalPowerA As Double, powerA As Double
        Dim nFormat As String, powerFormat As String, meanFormat As String, alphaFormat As String, sdFormat As String, infoFormat As String, fractionFormat As String, timeFormat As String, zFormat As String, deltaFormat As String, betaFormat As String
        Dim finalPowerB As Double, powerB As Double
        Dim status As Integer, finalStep As Integer
        Dim errorMessage As String
        Dim ind() As Integer
        Dim gsDesign As DesignModel.GroupSequentialType
        Dim gsMean As DesignModel.GSMeanType
        Dim gsSubjects() As DesignModel.GSSubjectType
        Dim stepSize As Integer
        Dim report As PanelObjects.HeType
        Dim mean1 As Double
        ' These five loop counters are declared As Object, so the nested loops below run
        ' late-bound and every use of them is wrapped in CInt before it indexes an array.
        Dim index2 As Object, index3 As Object, index4 As Object, index5 As Object, index6 As Object
        Dim count As Integer, ja As Integer, panNoOBF As Integer, firstPanel As Integer, nSt As Integer
        Dim looks() As DesignModel.LookType
        Dim definitionType As Integer
        Dim param1Values() As Double, param2Values() As Double
        Dim colValue3 As Double, colValue4 As Double, minBndZ As Double, sampleSize As Double
        Dim param5Values() As Double
        Dim colValue10 As Double, colValue5 As Double
        Dim param6Values() As Double
        Dim rulerIndex As Integer, simulationCount As Integer
        Dim rowCells As Object
        Dim colValue1 As Double, colValue2 As Double
        Dim testDirs As Integer
        Dim weight1 As Double, targetPower As Double, power As Double, weight2 As Double
        Dim designRulers() As PanelObjects.RulerType
        Dim colValue6 As Double, colValue7 As Double
        Dim sectionNumber As Integer
        Dim seedFlag As Boolean
        Dim showDenominators As Integer, extraDesign As Integer, erParms As Integer, extraBoundaries As Integer, testThreeZn As Integer
        Dim summaryLines() As String
        Dim lookTimes() As Double
        Dim settings As PanelObjects.SettingsSetQ
        Dim testType As Integer
        Dim spacingValue As Double
        Dim gridPoints As Integer
        Dim baseValue As Double, param3Value As Double, expectedN As Double
        ' Rows 1 to 6 hold the parameter values of each scenario, row 7 (alphaCol) keeps a copy of
        ' the fourth value, and the columns are scenario numbers starting at 1; the chart data is
        ' built from this array.
        Dim results(,) As Double
        Dim sectionCount As Integer
        Dim valueDifference As Double
        Dim paramIndex As Integer, index1 As Integer
        Dim plotDecimals() As Integer
        ' For each parameter and scenario, the 1-based position of the value taken from that
        ' parameter's list, so charts can group scenarios by list entry rather than by value.
        Dim valueIndices(,) As Integer
        Dim alphaCol As Integer
        Dim yesNo As Pass2023.Enums._YesNo
        Dim iteration As Integer, scenario As Integer
        Dim lowerLimit As Double, upperLimit As Double, lowerN As Double
        Dim maxN As Integer, lastLine As Integer
        Dim numValues() As Integer
        Dim numScenarios As Double
        ' One row per scenario and 16 text columns, filled from rowCells, so the table can be
        ' written after the loops finish and after the header has been built.
        Dim tableCells(,) As Object
        Dim savedBeta As Double
        Dim paramFlags() As Integer
        Dim paramNames() As String
        Dim paramMins() As Double, paramMaxs() As Double
        Dim timeFraction As Double, seed As Double
        Dim cellText As String
        Dim noteLines() As String, definitions() As String
        Dim reportTitle As String
        Dim sectionTitles() As String
        Dim rulers() As PanelObjects.RulerType
        Dim sections(1) As PanelObjects.SectionListType
        Dim designChoice As Integer, headerDone As Integer
        Dim altValue As Double, upperN As Double
        ' Sample-size search state: 0 while doubling, 1 once a size reaches the target power, 2
        ' once the doubling passes maxN without reaching it.
        Dim searchState As Integer
        Dim subHeads(1) As String
        Dim col As Integer, row As Integer

        ' The plot settings fix six parameters, and the arrays below are sized 0 to NumParameters
        ' so that parameters can be addressed 1 to 6 with slot 0 left unused.
        yesNo = Pass2023.Enums._YesNo.No2
        settings.Plot.NumParameters = 6
        ReDim numValues(settings.Plot.NumParameters)
        ReDim plotDecimals(settings.Plot.NumParameters)
        Globals.ProgressCount = 0
        ' The wait cursor set here is put back to Default on all three exits: CleanExit, ProcError
        ' and ShowMessage.
        Cursor.Current = Cursors.WaitCursor
        Globals.ProgressCount = 0
        RtfFormatting.AppendText(PanForm.RichTextBox_Notes, Globals.InfoMessages(53))

        ' From here on any runtime error jumps to ProcError, which shows a load error and resumes
        ' at CleanExit; the calls above this point are not covered by this handler.
        On Error GoTo ProcError

        ' Only slots 1, 4 and 6 are filled: 1 becomes the page title, 4 heads the chart paragraphs
        ' and 6 is posted to the notes box when charts are drawn; the whole array also goes to
        ' BuildSequentialDesign and the section routines.
        ReDim sectionTitles(6)
        sectionTitles(1) = StringTable.GetResourceString(1946893)
        sectionTitles(4) = StringTable.GetResourceString(87639)
        sectionTitles(6) = StringTable.GetResourceString(245105)
        ReDim paramMaxs(settings.Plot.NumParameters)
        ReDim paramMins(settings.Plot.NumParameters)
        ' One slot larger than the others because slot NumParameters + 1 holds a name that is
        ' later copied into the PowerId slot.
        ReDim paramNames(settings.Plot.NumParameters + 1)
        ReDim paramFlags(settings.Plot.NumParameters)

        ' The seed is checked before any other input, and CheckSeed can set seedFlag as well as
        ' errorMessage; a non-empty message stops the run before anything is computed.
        seed = MathHelper.ReadNumber(PanelMgr(40).Values2(0))
        RandomSource.CheckSeed(seed, seedFlag, errorMessage)
        If errorMessage <> "" Then GoTo ShowMessage

        ' Each on/off option in this procedure is read the same way: a late-bound call on a member
        ' of Math, named by a string-table entry, applied to the panel value, with the result
        ' converted to an Integer flag.
        settings.ShowReferences = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {PanelMgr(196).Values2(0)}, Nothing, Nothing, Nothing))
        ' The list texts are trimmed and upper-cased here once, so the parsers below always get
        ' the same form whatever the user typed.
        settings.Param1Text = UCase(Trim(CStr(PanelMgr(2).Values2(0))))
        settings.Param2Text = UCase(Trim(CStr(PanelMgr(3).Values2(0))))
        settings.Param6Text = UCase(Trim(CStr(PanelMgr(1381).Values2(0))))
        settings.Param3Text = UCase(Trim(CStr(PanelMgr(8).Values2(0))))
        settings.Param4Text = UCase(Trim(CStr(PanelMgr(9).Values2(0))))
        ' A selection of 0 leaves XAxisIndex at its default; a positive selection picks the
        ' character at that 1-based position in a string-table entry and Val turns it into the
        ' parameter number. The same mapping is used for the legend and for every chart axis
        ' further down.
        If PanelMgr(23).Values2(0) > 0 Then
            settings.XAxisIndex = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(PanelMgr(23).Values2(0)), 1)))
        End If
        If PanelMgr(24).Values2(0) > 0 Then
            settings.LegendIndex = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(PanelMgr(24).Values2(0)), 1)))
        End If

        lowerLimit = MathHelper.ReadDouble(PanelMgr(1010).Values2(0))
        upperLimit = MathHelper.ReadDouble(PanelMgr(1118).Values2(0))
        baseValue = MathHelper.ReadDouble(PanelMgr(1004).Values2(0))
        ' A zero base value is rejected here, before the remaining design inputs are read, and the
        ' run ends in the message box.
        If baseValue = 0 Then
            errorMessage = StringTable.GetResourceString(1934228)
            GoTo ShowMessage
        End If
        altValue = MathHelper.ReadDouble(PanelMgr(1112).Values2(0))
        gridPoints = CInt(PanelMgr(1330).Values2(0))
        timeFraction = MathHelper.ReadDouble(PanelMgr(1105).Values2(0))
        spacingValue = Val(PanelMgr(1331).Values2(0))
        valueDifference = altValue - baseValue
        ' maxN is the largest sample size the doubling search may evaluate before it stops with
        ' searchState 2; CInt rounds the entered value to the nearest whole number.
        maxN = CInt(MathHelper.ReadDouble(PanelMgr(1045).Values2(0)))

        settings.ShowReport = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {PanelMgr(180).Values2(0)}, Nothing, Nothing, Nothing))
        settings.ShowDefinitions = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {PanelMgr(20).Values2(0)}, Nothing, Nothing, Nothing))
        settings.Plot.ShowPlots = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {PanelMgr(12).Values2(0)}, Nothing, Nothing, Nothing))
        settings.Plot.Show3VarPlots = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {PanelMgr(56).Values2(0)}, Nothing, Nothing, Nothing))
        settings.Plot.Show4VarPlots = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {PanelMgr(57).Values2(0)}, Nothing, Nothing, Nothing))

        ' Power and probability decimals both come from the same panel entry, so they always
        ' match.
        settings.PowerDecimals = CInt(PanelMgr(46).Values2(0))
        settings.ProbDecimals = CInt(PanelMgr(46).Values2(0))
        settings.SampleDecimals = CInt(PanelMgr(308).Values2(0))
        settings.MeanDecimals = CInt(PanelMgr(166).Values2(0))
        settings.StdDevDecimals = CInt(PanelMgr(145).Values2(0))
        settings.EffectDecimals = CInt(PanelMgr(331).Values2(0))
        settings.AlphaDecimals = CInt(PanelMgr(342).Values2(0))
        settings.ProbPlotDecimals = CInt(PanelMgr(47).Values2(0))
        settings.AlphaPlotDecimals = CInt(PanelMgr(343).Values2(0))
        settings.MeanPlotDecimals = CInt(PanelMgr(311).Values2(0))
        settings.TableOption1 = CInt(PanelMgr(339).Values2(0))
        settings.TableOption2 = CInt(PanelMgr(340).Values2(0))

        ' When the entry equals the string-table text, the summary limit becomes 5000, the same as
        ' the scenario limit; otherwise the absolute value of the number is used, so a negative
        ' entry still counts.
        If PanelMgr(179).Values2(0) = StringTable.GetResourceString(246387) Then
            settings.MaxSummaries = 5000
        Else
            settings.MaxSummaries = Math.Abs(CInt(PanelMgr(179).Values2(0)))
        End If
        ' A zero from this on/off option overrides the limit and turns off summaries, and then
        ' summaryLines is never allocated or filled.
        If NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {PanelMgr(28).Values2(0)}, Nothing, Nothing, Nothing) = 0 Then
            settings.MaxSummaries = 0
        End If

        settings.Plot.DecimalPltProbs = CInt(PanelMgr(47).Values2(0))
        reportTitle = Trim(CStr(PanelMgr(22).Values2(0)))
        ' The panel selection is zero-based, so selection 0 becomes design choice 1.
        designChoice = CInt(PanelMgr(1).Values2(0) + 1)

        Select Case designChoice
            ' Choice 1 solves for power: the sample sizes are the user's own list from entry 317
            ' and each scenario needs a single design run.
            Case 1
                settings.SolveFor = 4
                settings.UseR = 0
                settings.Param5Text = UCase(Trim(CStr(PanelMgr(317).Values2(0))))
                settings.SampleSizeType = 0
            Case Else
                ' Every other choice solves for sample size: the fifth list starts from a
                ' string-table default, because the search below replaces those values, and UseR
                ' is switched on for the charts.
                settings.SolveFor = 5
                settings.UseR = 1
                chartTitles.ARatio = 8
                settings.Param5Text = StringTable.GetResourceString(2681)
                settings.SampleSizeType = 0
        End Select

        PlotHelpers.SetChartDisplayFlags(2, settings.Chart, settings.Plot, PanelMgr)
        sectionCount = 2
        ReDim rulers(4)

        ' Parameter names come from panel entries 150 to 152, 155, 159, 336 and 1382; entry 159
        ' fills both slot 4 and slot 7.
        For paramIndex = 0 To 2
            paramNames(paramIndex) = CStr(PanelMgr(150 + paramIndex).Values2(0))
        Next
        paramNames(3) = CStr(PanelMgr(155).Values2(0))
        paramNames(4) = CStr(PanelMgr(159).Values2(0))
        paramNames(5) = CStr(PanelMgr(336).Values2(0))
        paramNames(6) = CStr(PanelMgr(1382).Values2(0))
        paramNames(7) = CStr(PanelMgr(159).Values2(0))

        plotDecimals(1) = settings.MeanPlotDecimals
        plotDecimals(2) = settings.MeanPlotDecimals
        plotDecimals(3) = settings.AlphaPlotDecimals
        plotDecimals(4) = settings.ProbPlotDecimals
        ' Column 5 holds the sample size in both modes, so it is plotted with no decimals, as in
        ' the table.
        plotDecimals(5) = 0
        plotDecimals(6) = settings.MeanPlotDecimals
        settings.Plot.PowerId = 4
        ' Copies slot 7 into the PowerId slot; both slots were read from entry 159, so the name in
        ' slot 4 stays the same.
        paramNames(settings.Plot.PowerId) = paramNames(settings.Plot.NumParameters + 1)

        ' The report and its page title are reset before anything is written, so output from an
        ' earlier run on the same form cannot carry over.
        ArgumentBridge.ResetDocument(report)
        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0
        ArgumentBridge.ResetPageTitle(report.PageTitle)
        report.PageTitle.Title = sectionTitles(1)
        ReDim subHeads(1)

        ' Each list is parsed into a 1-based array and its count goes into numValues. Any
        ' non-empty errorMessage compares greater than the empty string, so the first list that
        ' fails to parse ends the run.
        numValues(1) = FormLauncher.ParseSequence(settings.Param1Text, 1.0E+200, 0, param1Values, 1, settings.SolveFor, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo ShowMessage
        numValues(2) = FormLauncher.ParseSequence(settings.Param2Text, 1.0E+200, 0, param2Values, 2, settings.SolveFor, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo ShowMessage
        ' The third list and the fourth (parsed as ranges) are given the bounds 1 and 0, while the
        ' first two get 1.0E+200 and 0 and the sixth gets symmetric bounds of 1.0E+100 and
        ' -1.0E+100, so it may be negative.
        numValues(3) = FormLauncher.ParseSequence(settings.Param3Text, 1, 0, param3Values, 3, settings.SolveFor, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo ShowMessage
        numValues(4) = FormLauncher.ParseRangeValues(settings.Param4Text, 1, 0, param4Values, 4, settings.SolveFor, errorMessage, "")
        If errorMessage > "" Then GoTo ShowMessage
        ' In sample-size mode the fifth list has already been set from a string-table default;
        ' this second default is used only if that text is empty.
        If settings.SolveFor = 5 Then
            If settings.Param5Text = "" Then
                settings.Param5Text = StringTable.GetResourceString(2696)
            End If
        End If
        numValues(5) = FormLauncher.ParseSequence(settings.Param5Text, 1.0E+200, 1, param5Values, 5, settings.SolveFor, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo ShowMessage
        ' A first sample size of 0 is replaced by 50 so that column 5 never starts at zero.
        If param5Values(1) = 0 Then
            param5Values(1) = 50
        End If
        numValues(6) = FormLauncher.ParseSequence(settings.Param6Text, 1.0E+100, -1.0E+100, param6Values, 6, settings.SolveFor, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo ShowMessage

        ' The product is taken in Double so a large product cannot overflow Integer before the
        ' check. For example, six lists of 10 values give 1,000,000 scenarios, which exceeds 5000
        ' and ends the run.
        numScenarios = CDbl(numValues(1)) * numValues(2) * numValues(3) * numValues(4) * numValues(5) * numValues(6)
        If numScenarios > 5000 Then
            errorMessage = Globals.InfoMessages(600)
            GoTo ShowMessage
        End If

        ' Scenario column 0 of these arrays is never filled, because the scenario counter starts
        ' at 1.
        ReDim results(settings.Plot.NumParameters + 1, CInt(numScenarios))
        alphaCol = 7
        ReDim valueIndices(settings.Plot.NumParameters, CInt(numScenarios))
        ReDim tableCells(CInt(numScenarios), 16)
        PlotHelpers.AssignTopIndices(settings.Plot.NumParameters, numValues, settings.SolveFor, settings.XAxisIndex, settings.LegendIndex, 0)
        ' The summary limit is clamped to the scenario count, so summaryLines always has exactly
        ' as many slots as there will be summaries.
        If settings.MaxSummaries <> 0 Then
            If settings.MaxSummaries > numScenarios Then
                settings.MaxSummaries = CInt(numScenarios)
            End If
            ReDim summaryLines(settings.MaxSummaries)
        End If

        ' The loops run the sixth list fastest. For example, with 2 values in the first list and 3
        ' in the sixth (all others 1), scenarios 1 to 3 use the first value of list 1 with values
        ' 1 to 3 of list 6, and scenario 4 moves to the second value of list 1.
        scenario = 0
        headerDone = 0
        For index1 = 1 To numValues(1)
            For index2 = 1 To numValues(2)
                For index3 = 1 To numValues(3)
                    For index4 = 1 To numValues(4)
                        For index5 = 1 To numValues(5)
                            For index6 = 1 To numValues(6)
                                scenario = scenario + 1
                                RtfFormatting.AppendText(PanForm.RichTextBox_Notes, StringTable.GetResourceString(1881014) & CStr(scenario))
                                valueIndices(1, scenario) = index1
                                valueIndices(2, scenario) = CInt(index2)
                                valueIndices(3, scenario) = CInt(index3)
                                valueIndices(4, scenario) = CInt(index4)
                                valueIndices(5, scenario) = CInt(index5)
                                valueIndices(6, scenario) = CInt(index6)
                                results(1, scenario) = param1Values(index1)
                                results(2, scenario) = param2Values(CInt(index2))
                                results(3, scenario) = param3Values(CInt(index3))
                                results(4, scenario) = param4Values(CInt(index4))
                                results(5, scenario) = param5Values(CInt(index5))
                                results(6, scenario) = param6Values(CInt(index6))
                                ' The fourth value is kept in alphaCol because results(4,
                                ' scenario) is overwritten with beta once the design has been run.
                                results(alphaCol, scenario) = param4Values(CInt(index4))

                                Select Case settings.SolveFor
                                    Case 4
                                        ' ReadColumnParameters gets the current scenario column of
                                        ' results and returns targetPower, sampleSize and the
                                        ' other column values; it runs before every
                                        ' BuildSequentialDesign call so each call sees the latest
                                        ' results(5, scenario).
                                        ReadColumnParameters(status, count, scenario, colValue1, colValue2, colValue3, colValue4, colValue5, colValue6, colValue7, colValue8, colValue9, sampleSize, colValue10, results, targetPower, settings)
                                        ' A single run in mode 0 returns power for the listed
                                        ' sample size. It also leaves looks, futilityBinding,
                                        ' definitionType and simulationCount set; those values
                                        ' from the last call are what the summaries, report header
                                        ' and definitions later use.
                                        BuildSequentialDesign(0, targetPower, finalStep, scenario, lowerLimit, upperLimit, baseValue, altValue, gridPoints, timeFraction, spacingValue, lookTimes,
                                            colValue3, colValue4, colValue5, colValue6, colValue7, colValue8, sampleSize, colValue10, finalPowerA, finalPowerB, powerA, powerB, power,
                                            expectedSampleSize, minBndZ, testType, weight1, weight2, sectionCount, mean1, looks, nSt, firstPanel, ja, panNoOBF,
                                            simulationCount, seed, seedFlag, ind, stageCounts, errorMessage, testDirs, testThreeZn, extraBoundaries, erParms, showDenominators, extraDesign,
                                            PanelMgr, rowCells, sectionNumber, numScenarios, sections, futilityBinding, definitionType, nFormat, alphaFormat, betaFormat, meanFormat, sdFormat,
                                            deltaFormat, zFormat, powerFormat, infoFormat, timeFormat, fractionFormat, testAlpha, testBeta, sectionTitles, gsSubjects, gsDesign, gsMean, designRulers,
                                            PanForm, report)
                                        If errorMessage > "" Then GoTo ShowMessage
                                        ' For example, power 0.83 gives beta 0.17, which becomes
                                        ' the fourth result of this scenario.
                                        beta = 1 - power
                                        savedBeta = beta
                                        results(4, scenario) = beta
                                    Case 5
                                        iteration = 0
                                        ' Starting at 64, each pass of this loop evaluates the
                                        ' current size and doubles it while power stays below
                                        ' targetPower. The first size that reaches the target is
                                        ' reduced by half of itself if it was 64, otherwise by a
                                        ' quarter, which sets up the bisection.
                                        sampleSize = 64
                                        finalStep = 0
                                        searchState = 0
                                        Do
                                            iteration = iteration + 1
                                            results(5, scenario) = sampleSize
                                            ReadColumnParameters(status, count, scenario, colValue1, colValue2, colValue3, colValue4, colValue5, colValue6, colValue7, colValue8, colValue9, sampleSize, colValue10, results, targetPower, settings)
                                            BuildSequentialDesign(1, targetPower, finalStep, scenario, lowerLimit, upperLimit, baseValue, altValue, gridPoints, timeFraction, spacingValue, lookTimes,
                                                colValue3, colValue4, colValue5, colValue6, colValue7, colValue8, sampleSize, colValue10, finalPowerA, finalPowerB, powerA, powerB, power,
                                                expectedSampleSize, minBndZ, testType, weight1, weight2, sectionCount, mean1, looks, nSt, firstPanel, ja, panNoOBF,
                                                simulationCount, seed, seedFlag, ind, stageCounts, errorMessage, testDirs, testThreeZn, extraBoundaries, erParms, showDenominators, extraDesign,
                                                PanelMgr, rowCells, sectionNumber, numScenarios, sections, futilityBinding, definitionType, nFormat, alphaFormat, betaFormat, meanFormat, sdFormat,
                                                deltaFormat, zFormat, powerFormat, infoFormat, timeFormat, fractionFormat, testAlpha, testBeta, sectionTitles, gsSubjects, gsDesign, gsMean, designRulers,
                                                PanForm, report)
                                            If errorMessage > "" Then GoTo ShowMessage
                                            If power < targetPower Then
                                                ' The maxN test runs on the size just evaluated, so
                                                ' the search stops with that size above maxN, its
                                                ' power below target and finalStep still 0;
                                                ' results(5, scenario) keeps that last evaluated
                                                ' size.
                                                If sampleSize > maxN Then
                                                    searchState = 2
                                                End If
                                                sampleSize += sampleSize
                                            Else
                                                ' For example, if 64 already reaches the target, the
                                                ' step is 32 and the search continues at 32; if only
                                                ' 128 does, the step is 32 and the search continues
                                                ' at 96.
                                                If iteration = 1 Then
                                                    stepSize = CInt(sampleSize / 2)
                                                Else
                                                    stepSize = CInt(sampleSize / 4)
                                                End If
                                                sampleSize -= stepSize
                                                searchState = 1
                                            End If
                                        Loop While searchState <= 0

                                        If searchState = 1 Then
                                            ' Bisection: each pass evaluates the current size,
                                            ' halves the step, and moves down when power exceeds
                                            ' the target or up otherwise. The starting steps are
                                            ' 64 times a power of two divided by 2 or 4, so
                                            ' halving always reaches exactly 1.
                                            Do
                                                iteration = iteration + 1
                                                ' When the step has reached 1 at the top of a pass,
                                                ' this pass is the last and finalStep is passed to
                                                ' BuildSequentialDesign as 1. CInt(1 / 2) rounds
                                                ' half to even and gives 0, so the size stays at the
                                                ' value just evaluated.
                                                If stepSize = 1 Then
                                                    finalStep = 1
                                                End If
                                                results(5, scenario) = sampleSize
                                                ReadColumnParameters(status, count, scenario, colValue1, colValue2, colValue3, colValue4, colValue5, colValue6, colValue7, colValue8, colValue9, sampleSize, colValue10, results, targetPower, settings)
                                                BuildSequentialDesign(1, targetPower, finalStep, scenario, lowerLimit, upperLimit, baseValue, altValue, gridPoints, timeFraction, spacingValue, lookTimes,
                                                    colValue3, colValue4, colValue5, colValue6, colValue7, colValue8, sampleSize, colValue10, finalPowerA, finalPowerB, powerA, powerB, power,
                                                    expectedSampleSize, minBndZ, testType, weight1, weight2, sectionCount, mean1, looks, nSt, firstPanel, ja, panNoOBF,
                                                    simulationCount, seed, seedFlag, ind, stageCounts, errorMessage, testDirs, testThreeZn, extraBoundaries, erParms, showDenominators, extraDesign,
                                                    PanelMgr, rowCells, sectionNumber, numScenarios, sections, futilityBinding, definitionType, nFormat, alphaFormat, betaFormat, meanFormat, sdFormat,
                                                    deltaFormat, zFormat, powerFormat, infoFormat, timeFormat, fractionFormat, testAlpha, testBeta, sectionTitles, gsSubjects, gsDesign, gsMean, designRulers,
                                                    PanForm, report)
                                                If errorMessage > "" Then GoTo ShowMessage
                                                stepSize = CInt(stepSize / 2)
                                                If power > targetPower Then
                                                    upperN = sampleSize
                                                    sampleSize -= stepSize
                                                Else
                                                    lowerN = sampleSize
                                                    sampleSize += stepSize
                                                End If
                                            Loop While finalStep <= 0
                                        End If

                                        If finalStep = 1 Then
                                            ' If the last bisection size still falls short, the
                                            ' size is raised one at a time and re-evaluated. The
                                            ' loop stops only when power is strictly above the
                                            ' target, so a power exactly equal to it takes one
                                            ' more step.
                                            If power < targetPower Then
                                                Do
                                                    iteration = iteration + 1
                                                    sampleSize += 1
                                                    results(5, scenario) = sampleSize
                                                    ReadColumnParameters(status, count, scenario, colValue1, colValue2, colValue3, colValue4, colValue5, colValue6, colValue7, colValue8, colValue9, sampleSize, colValue10, results, targetPower, settings)
                                                    BuildSequentialDesign(1, targetPower, finalStep, scenario, lowerLimit, upperLimit, baseValue, altValue, gridPoints, timeFraction, spacingValue, lookTimes,
                                                        colValue3, colValue4, colValue5, colValue6, colValue7, colValue8, sampleSize, colValue10, finalPowerA, finalPowerB, powerA, powerB, power,
                                                        expectedSampleSize, minBndZ, testType, weight1, weight2, sectionCount, mean1, looks, nSt, firstPanel, ja, panNoOBF,
                                                        simulationCount, seed, seedFlag, ind, stageCounts, errorMessage, testDirs, testThreeZn, extraBoundaries, erParms, showDenominators, extraDesign,
                                                        PanelMgr, rowCells, sectionNumber, numScenarios, sections, futilityBinding, definitionType, nFormat, alphaFormat, betaFormat, meanFormat, sdFormat,
                                                        deltaFormat, zFormat, powerFormat, infoFormat, timeFormat, fractionFormat, testAlpha, testBeta, sectionTitles, gsSubjects, gsDesign, gsMean, designRulers,
                                                        PanForm, report)
                                                    If errorMessage > "" Then GoTo ShowMessage
                                                Loop Until power > targetPower
                                            End If
                                        End If
                                        ' In sample-size mode beta is taken from the last size
                                        ' evaluated, which is also the size left in results(5,
                                        ' scenario).
                                        beta = 1 - power
                                End Select

                                param3Value = results(3, scenario)
                                expectedN = expectedSampleSize
                                results(4, scenario) = beta
                                ' A fresh 17-slot row is made for each scenario; only slots 1 to
                                ' 16 are used and are then copied into tableCells.
                                rowCells = New Object(16) {}
                                ' The power cell is filled only for a non-negative beta, and shows
                                ' 1 - beta; for example, a beta of 0.2 shows as 0.8 at
                                ' ProbDecimals places.
                                If results(4, scenario) >= 0 Then
                                    rowCells(1) = NumberFormatter.FormatValue(1 - results(4, scenario), settings.ProbDecimals)
                                End If
                                ' Slot 14 is filled only when solving for sample size and shows
                                ' the complement of the fourth value kept in alphaCol; that column
                                ' appears in the table only in this mode.
                                If settings.SolveFor > 4 Then
                                    rowCells(14) = NumberFormatter.FormatValue(1 - results(alphaCol, scenario), settings.AlphaDecimals)
                                End If
                                ' Cell layout: 2 is the sample size with no decimals, 5 the
                                ' expected sample size, 15 the third value, 10 beta, 6 and 7 the
                                ' first two values and 16 the sixth value.
                                rowCells(2) = NumberFormatter.FormatValue(results(5, scenario), 0)
                                rowCells(5) = NumberFormatter.FormatValue(expectedN, settings.SampleDecimals)
                                rowCells(15) = NumberFormatter.FormatValue(param3Value, settings.SampleDecimals)
                                rowCells(10) = NumberFormatter.FormatValue(results(4, scenario), settings.ProbDecimals)
                                rowCells(6) = NumberFormatter.FormatValue(results(1, scenario), settings.MeanDecimals)
                                rowCells(7) = NumberFormatter.FormatValue(results(2, scenario), settings.MeanDecimals)
                                rowCells(16) = NumberFormatter.FormatValue(results(6, scenario), settings.MeanDecimals)
                                For col = 1 To 16
                                    tableCells(scenario, col) = rowCells(col)
                                Next

                                ' Summaries are written only for the first MaxSummaries scenarios.
                                ' When MaxSummaries is 0 this test is always false, which keeps
                                ' the unallocated summaryLines untouched.
                                If scenario <= settings.MaxSummaries Then
                                    summaryLines(scenario) = StringTable.GetResourceString(1947027)
                                    summaryLines(scenario) = summaryLines(scenario) & StringTable.GetResourceString(1945642)
                                    summaryLines(scenario) = summaryLines(scenario) & StringTable.GetResourceString(1934812)
                                    summaryLines(scenario) = summaryLines(scenario) & StringTable.GetResourceString(1947313)
                                    ' Each AppendText call adds a label, a value from rowCells and
                                    ' the same closing string-table text to the running summary
                                    ' sentence.
                                    summaryLines(scenario) = NumberFormatter.AppendText(summaryLines(scenario), StringTable.GetResourceString(250582), rowCells(2), StringTable.GetResourceString(249219))
                                    summaryLines(scenario) = NumberFormatter.AppendText(summaryLines(scenario), StringTable.GetResourceString(250591), rowCells(3), StringTable.GetResourceString(249219))
                                    ' The value is multiplied by 100, so it is shown with two
                                    ' fewer decimals than ProbDecimals; for example, with 4
                                    ' decimals, 0.8123 becomes 81.23. An entry equal to -1.7E+308
                                    ' leaves the text blank.
                                    If results(6, scenario) <> -1.7E+308 Then
                                        cellText = NumberFormatter.FormatValue((1 - results(4, scenario)) * 100, settings.ProbDecimals - 2)
                                    Else
                                        cellText = ""
                                    End If
                                    summaryLines(scenario) = NumberFormatter.AppendText(summaryLines(scenario), StringTable.GetResourceString(250618), cellText, StringTable.GetResourceString(249219))
                                    summaryLines(scenario) = NumberFormatter.AppendText(summaryLines(scenario), StringTable.GetResourceString(250625), rowCells(15), StringTable.GetResourceString(249219))
                                    summaryLines(scenario) = NumberFormatter.AppendText(summaryLines(scenario), StringTable.GetResourceString(1935123), rowCells(6), StringTable.GetResourceString(249219))
                                    summaryLines(scenario) = NumberFormatter.AppendText(summaryLines(scenario), StringTable.GetResourceString(1935132), rowCells(7), StringTable.GetResourceString(249219))
                                    summaryLines(scenario) = NumberFormatter.AppendText(summaryLines(scenario), StringTable.GetResourceString(1322131), rowCells(16), StringTable.GetResourceString(249219))
                                    ' The difference of the first two values is shown only when
                                    ' neither of them equals -1.7E+308; otherwise the text is
                                    ' blank.
                                    If Not results(1, scenario) = -1.7E+308 And Not results(2, scenario) = -1.7E+308 Then
                                        cellText = NumberFormatter.FormatValue(results(1, scenario) - results(2, scenario), settings.MeanDecimals)
                                    Else
                                        cellText = ""
                                    End If
                                    summaryLines(scenario) = NumberFormatter.AppendText(summaryLines(scenario), StringTable.GetResourceString(265128), cellText, StringTable.GetResourceString(249219))
                                    ' looks(0) comes from the last BuildSequentialDesign call of
                                    ' this scenario; AlternativeHypo 0 selects one wording and any
                                    ' other value selects the other.
                                    If looks(0).AlternativeHypo = 0 Then
                                        cellText = StringTable.GetResourceString(250650)
                                    Else
                                        cellText = StringTable.GetResourceString(250657)
                                    End If
                                    summaryLines(scenario) = NumberFormatter.BuildIndexedLabel(0, summaryLines(scenario), StringTable.GetResourceString(265336), cellText)
                                    cellText = looks(0).NumStages.ToString()
                                    summaryLines(scenario) = NumberFormatter.AppendText(summaryLines(scenario), StringTable.GetResourceString(260119), cellText, StringTable.GetResourceString(249219))
                                    ' futilityBinding 0 and any other value each pick their own
                                    ' wording, taken from the last design run.
                                    If futilityBinding = 0 Then
                                        cellText = StringTable.GetResourceString(1935141)
                                    Else
                                        cellText = StringTable.GetResourceString(1935210)
                                    End If
                                    summaryLines(scenario) = NumberFormatter.AppendText(summaryLines(scenario), StringTable.GetResourceString(1935263), cellText, StringTable.GetResourceString(249219))
                                End If
                            Next
                        Next
                    Next
                Next
            Next
        Next

        ' When the export flag is set, only the power of scenario 1 (1 - beta) is exported, and no
        ' report, summaries or charts are written.
        If Globals.Flags.IsEnabled Then
            Globals.Flags.ExportPlot(panel_number, 1 - results(4, 1))
        Else
            ' The table is written only when ShowReport is 1. headerDone makes sure the title,
            ' panel values, design subheadings and column headings are written once, just before
            ' the first row.
            If settings.ShowReport = 1 Then
                headerDone = 0
                For row = 1 To CInt(numScenarios)
                    If headerDone = 0 Then
                        report.PageTitle.Line1a = reportTitle
                        ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1935272), 0, report)
                        ArgumentBridge.WritePanelValue(PanelMgr, report, True, "")
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935331), 0, looks(0).NumStages.ToString(), 0, report, 3)
                        ' For each GSDesign value, a subheading is added for each boundary that
                        ' has skipped looks (NumSkipped above 0), together with the panel value
                        ' for that boundary: BE with entry 1058, BH with 1059, BFE with 1060 and
                        ' BFH with 1061. Designs 3 and 6 label BE differently from designs 1, 2, 4
                        ' and 5.
                        Select Case looks(0).GSDesign
                            Case 1
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, PanelMgr(1058).Values2(0), 0, report, 3)
                                End If
                            Case 2
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, PanelMgr(1058).Values2(0), 0, report, 3)
                                End If
                            Case 3
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, PanelMgr(1058).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, PanelMgr(1059).Values2(0), 0, report, 3)
                                End If
                            Case 4
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, PanelMgr(1058).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, PanelMgr(1060).Values2(0), 0, report, 3)
                                End If
                            Case 5
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, PanelMgr(1058).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, PanelMgr(1060).Values2(0), 0, report, 3)
                                End If
                            Case 6
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, PanelMgr(1058).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, PanelMgr(1059).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, PanelMgr(1060).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BFH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, PanelMgr(1061).Values2(0), 0, report, 3)
                                End If
                            Case 7
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, PanelMgr(1060).Values2(0), 0, report, 3)
                                End If
                            Case 8
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, PanelMgr(1060).Values2(0), 0, report, 3)
                                End If
                            Case 9
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, PanelMgr(1060).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BFH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, PanelMgr(1061).Values2(0), 0, report, 3)
                                End If
                        End Select
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935702), 0, looks(0).AltHypoStr, 0, report, 3)
                        ' With futilityBinding 0, each boundary that GSDesign uses is listed by
                        ' name; any other value gives one fixed subheading in place of the
                        ' boundary names.
                        If futilityBinding = 0 Then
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
                        ' simulationCount and seedFlag are those left by the last design run and
                        ' by the seed check, so these two lines describe the whole table.
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936241), 0, NumberFormatter.FormatValue(simulationCount, 0), 0, report, 3)
                        ArgumentBridge.AddFirstSubheading(RandomSource.SeedDescription(seed, seedFlag, StringTable.GetResourceString(102516)), 2, report, 3)
                        ' In sample-size mode both heading rows get one extra leading column,
                        ' matching the extra cell 14 written at the start of each row below. Both
                        ' modes use two heading calls.
                        If settings.SolveFor > 4 Then
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1051048), 0, StringTable.GetResourceString(1936291), 0, StringTable.GetResourceString(921681), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1051048), 0, StringTable.GetResourceString(1936291), 0, StringTable.GetResourceString(921681), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                        End If
                        ' The column that was solved for is highlighted: the power column when
                        ' solving for power, the sample-size column otherwise.
                        Select Case settings.SolveFor
                            Case 4
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), report)
                            Case Else
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), report)
                        End Select
                        headerDone = 1
                    End If
                    ' Rows are written in scenario order. The cells are 1, 2, 6, 7, 16, 15 and 5,
                    ' with cell 14 first in sample-size mode, so the column order must match the
                    ' headings above.
                    If settings.SolveFor > 4 Then
                        ArgumentBridge.AppendNumberedValues(tableCells(row, 14), 2, tableCells(row, 1), 2, tableCells(row, 2), 2, tableCells(row, 6), 2, tableCells(row, 7), 2, tableCells(row, 16), 2, tableCells(row, 15), 2, tableCells(row, 5), 2, report, "", 0)
                    Else
                        ArgumentBridge.AppendNumberedValues(tableCells(row, 1), 2, tableCells(row, 2), 2, tableCells(row, 6), 2, tableCells(row, 7), 2, tableCells(row, 16), 2, tableCells(row, 15), 2, tableCells(row, 5), 2, report, "", 0)
                    End If
                Next

                If settings.ShowDefinitions <> 0 Then
                    definitions = New String(15) {}
                    definitions(0) = StringTable.GetResourceString(154765)
                    ' definitionType comes from the last design run; 0 and 1 each pick a wording
                    ' for slots 1 and 10, and any other value leaves those slots Nothing.
                    If definitionType = 0 Then
                        definitions(1) = StringTable.GetResourceString(1936296)
                    ElseIf definitionType = 1 Then
                        definitions(1) = StringTable.GetResourceString(1936696)
                    End If
                    definitions(2) = StringTable.GetResourceString(1937218)
                    definitions(3) = StringTable.GetResourceString(1937372)
                    definitions(4) = StringTable.GetResourceString(1947591)
                    definitions(6) = StringTable.GetResourceString(1937782)
                    definitions(7) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value5)
                    definitions(9) = StringTable.GetResourceString(1938016)
                    If definitionType = 0 Then
                        definitions(10) = StringTable.GetResourceString(1938166)
                    ElseIf definitionType = 1 Then
                        definitions(10) = StringTable.GetResourceString(1938576)
                    End If
                    definitions(11) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value30)
                    definitions(12) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value31)
                    definitions(13) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value32)
                    definitions(14) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value33)
                    definitions(15) = StringTable.GetResourceString(1947861)
                    ' The notes take a subset of the definitions. Sample-size mode puts
                    ' definitions(9) second, giving nine lines (0 to 8) instead of eight.
                    If settings.SolveFor > 4 Then
                        lastLine = 8
                        ReDim noteLines(lastLine)
                        noteLines(0) = definitions(0)
                        noteLines(1) = definitions(9)
                        noteLines(2) = definitions(1)
                        noteLines(3) = definitions(2)
                        noteLines(4) = definitions(3)
                        noteLines(5) = definitions(4)
                        noteLines(6) = definitions(15)
                        noteLines(7) = definitions(6)
                        noteLines(8) = definitions(10)
                    Else
                        lastLine = 7
                        ReDim noteLines(lastLine)
                        noteLines(0) = definitions(0)
                        noteLines(1) = definitions(1)
                        noteLines(2) = definitions(2)
                        noteLines(3) = definitions(3)
                        noteLines(4) = definitions(4)
                        noteLines(5) = definitions(15)
                        noteLines(6) = definitions(6)
                        noteLines(7) = definitions(10)
                    End If
                    ' AddDefinitionLines gets lastLine, the highest index, so it must match the
                    ' ReDim just above.
                    ArgumentBridge.AddDefinitionLines(lastLine, noteLines, report)
                End If
                ' Layout settings are applied only after the table and definitions have been
                ' written, and only when the table was shown.
                ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
            End If

            ' The summaries are written even when the table is off. They get headerDone, which is
            ' 1 only if the table header was written in this run.
            DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, summaryLines, settings.MaxSummaries, headerDone, rulers(1), reportTitle, report)
            If settings.ShowReferences <> 0 Then
                ' The four reference lines are indexed 0 to 3, so lastLine is 3.
                lastLine = 3
                ReDim noteLines(lastLine)
                noteLines(0) = StringTable.GetResourceString(87650)
                noteLines(1) = StringTable.GetResourceString(1939108)
                noteLines(2) = StringTable.GetResourceString(1939378)
                noteLines(3) = StringTable.GetResourceString(1939618)
                DropoutTables.WriteGroupHeader(lastLine, noteLines, report, False)
            End If

            ' The plot settings and data are set once here, and then three passes (scatter, line,
            ' bar) each set their own axes, interactivity and show-when mode from their own panel
            ' entries before ApplyPlotOption is called.
            If settings.Plot.ShowPlots = 1 Or settings.Plot.Show3VarPlots = 1 Or settings.Plot.Show4VarPlots = 1 Then
                chartTitles.TestName = paramNames(0)
                settings.Plot.ProcIDNum = CType(panel_number, Pass2023.Enums.ProcId)
                settings.Plot.PowerDisplay = ChartBuilder.PowerDisplayModes.Power
                settings.Plot.PlotDataInputType = Pass2023.Enums._PlotDataInputType.TwoSample
                settings.Plot.SampleSize1Index = 5
                settings.Plot.iN2_R_Perc = 6
                settings.Plot.SampleSizeType = CType(settings.SampleSizeType, Pass2023.Enums._SampleSizeType)
                settings.Plot.DisplayTotalN = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {PanelMgr(101).Values2(0)}, Nothing, Nothing, Nothing))
                settings.Plot.TotalNTitle = CStr(PanelMgr(336).Values2(0))
                settings.Plot.UseR = CType(settings.UseR, Pass2023.Enums._UseRType)
                ' The scenario data goes into the plot settings here, including the counts,
                ' decimals, value positions, results and names, so every later pass draws from the
                ' same finished results.
                settings.Plot.SetPlotData(numScenarios, numValues, plotDecimals, valueIndices, results, paramNames, chartTitles, param4Values, True)

                settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
                ' The Y axis is the solved column: 4 (beta) when solving for power, 5 (sample
                ' size) otherwise.
                settings.Plot.iYAxisParm = settings.SolveFor
                If PanelMgr(23).Values2(0) > 0 Then
                    settings.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(PanelMgr(23).Values2(0)), 1)))
                Else
                    settings.Plot.iXAxisParm = 0
                End If
                If PanelMgr(24).Values2(0) > 0 Then
                    settings.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(PanelMgr(24).Values2(0)), 1)))
                Else
                    settings.Plot.iLegendParm = 0
                End If
                settings.Plot.Interactive = CInt(PanelMgr(25).Values2(0))
                settings.Plot.ShowWhen = CType(CInt(PanelMgr(70).Values2(0)), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(PanelMgr(17).Values2(0), settings.Plot, PanForm)

                ' The line and bar passes share the X, Z and legend choices (entries 62 to 64) but
                ' read their interactivity, show-when mode and plot option from different entries.
                settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
                settings.Plot.iYAxisParm = settings.SolveFor
                If PanelMgr(62).Values2(0) > 0 Then
                    settings.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(PanelMgr(62).Values2(0)), 1)))
                Else
                    settings.Plot.iXAxisParm = 0
                End If
                If PanelMgr(63).Values2(0) > 0 Then
                    settings.Plot.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(PanelMgr(63).Values2(0)), 1)))
                Else
                    settings.Plot.iZAxisParm = 0
                End If
                If PanelMgr(64).Values2(0) > 0 Then
                    settings.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(PanelMgr(64).Values2(0)), 1)))
                Else
                    settings.Plot.iLegendParm = 0
                End If
                settings.Plot.Interactive = CInt(PanelMgr(53).Values2(0))
                settings.Plot.ShowWhen = CType(CInt(PanelMgr(71).Values2(0)), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(PanelMgr(52).Values2(0), settings.Plot, PanForm)

                settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
                settings.Plot.iYAxisParm = settings.SolveFor
                If PanelMgr(62).Values2(0) > 0 Then
                    settings.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(PanelMgr(62).Values2(0)), 1)))
                Else
                    settings.Plot.iXAxisParm = 0
                End If
                If PanelMgr(63).Values2(0) > 0 Then
                    settings.Plot.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(PanelMgr(63).Values2(0)), 1)))
                Else
                    settings.Plot.iZAxisParm = 0
                End If
                If PanelMgr(64).Values2(0) > 0 Then
                    settings.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(PanelMgr(64).Values2(0)), 1)))
                Else
                    settings.Plot.iLegendParm = 0
                End If
                settings.Plot.Interactive = CInt(PanelMgr(55).Values2(0))
                settings.Plot.ShowWhen = CType(CInt(PanelMgr(72).Values2(0)), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(PanelMgr(54).Values2(0), settings.Plot, PanForm)
            End If

            ' The same condition is tested again so the charts are laid out into the report only
            ' after all three passes have run; an empty line separates them from the table only
            ' when the table was written.
            If settings.Plot.ShowPlots = 1 Or settings.Plot.Show3VarPlots = 1 Or settings.Plot.Show4VarPlots = 1 Then
                RtfFormatting.AppendText(PanForm.RichTextBox_Notes, sectionTitles(6))
                report.PictureSizeFlag = 1
                report.FirstSectionTitle = 1
                If settings.ShowReport = 1 Then
                    ArgumentBridge.WriteEmptyLine(report)
                End If
                ArgumentBridge.LayoutRulers(settings.Plot, rulers, report, StringTable.GetResourceString(87639))
                ArgumentBridge.WriteRulerParagraphs(rulerIndex, sectionTitles(4), 4, 4, 1, subHeads, sectionNumber, sectionTitles, rulers, sections, report)
            End If
            ' ReadSectionLists runs whether or not charts were drawn, and then the finished report
            ' is shown on the panel.
            ArgumentBridge.ReadSectionLists(0, sectionNumber, sections, sectionTitles)
            PanForm.ShowPanelNotes(CInt(PanelMgr(90).Values2(0)), report)
        End If

' The normal path reaches this point after the report is shown, and ProcError reaches it through
' Resume; editing is switched back on before the cursor is reset.
CleanExit:
        ArgumentBridge.EnableEditing(True)
        Cursor.Current = Cursors.Default
        Exit Sub

' Any runtime error after the On Error statement lands here; Resume CleanExit clears the error
' state and carries on with the cleanup.
ProcError:
        Cursor.Current = Cursors.Default
        SeriesSpecParser.ShowLoadError()
        Resume CleanExit

' Every parse or check failure and any error text from BuildSequentialDesign ends here. The report
' is written only after all scenarios finish, so one failing scenario means nothing from earlier
' scenarios appears.
ShowMessage:
        Cursor.Current = Cursors.Default
        MsgBox(errorMessage, MsgBoxStyle.OkOnly)
    End Sub

End Module
