' Builds a power or sample-size report for a grid of group-sequential design cases, and can also
' draw plots of the results. It reads fixed positions of the panel items into a settings structure
' and parses six parameter lists. It then walks every combination of those lists in six nested
' loops, sending each one through LoadStageInputs and BuildDesign. In mode 4 a single BuildDesign
' pass per row gives the power. In mode 5 the sample size is searched by doubling, then halving
' steps, then unit steps, until the achieved power reaches the target. The row results are kept in
' designValues and reportRows and are written out only after the loops end, so the header can use
' the design details left by the last BuildDesign call. If Globals.Flags.IsEnabled, only the first
' row's power is exported.
Partial Module BoundaryProbabilityCalculator
    ''' <summary>
    ''' procNumber is used only for the flag export and as the plot's procedure id. items is read
    ''' purely by fixed index, mostly through Values2(0). panelForm receives the progress notes, the
    ''' plot windows and the final report.
    ''' </summary>
    Public Sub GenerateSampleSizeReport(ByRef procNumber As Integer, ByRef items() As PanelObjects.PanelObjType, ByRef panelForm As Pass2023.PanelFrm)
        Dim stageValue8, designValue7, computedEffect As Double
        Dim paramValues3() As Double
        Dim stageValue9, designValue8, beta As Double
        Dim paramValues4() As Double
        Dim designIndices2() As Integer
        Dim sideOption As Integer
        Dim chartTitles As PanelObjects.PassChartTitlesType
        Dim designValue1, designValue3 As Double
        Dim designText1, designText2, designText3, designText4, designText5, designText6, designText7, designText8, designText9, designText10 As String
        Dim designValue2, designValue4 As Double
        Dim stageOption1, converged As Integer
        Dim errorMessage As String
        Dim designIndices1() As Integer
        Dim groupSequential As DesignModel.GroupSequentialType
        Dim gsMean As DesignModel.GSMeanType
        Dim subjects() As DesignModel.GSSubjectType
        Dim stepSize As Integer
        Dim report As PanelObjects.HeType
        Dim designValue6 As Double
        ' These loop counters are declared Object, so the For loops and their stores into the
        ' Integer array loopIndices go through late-bound conversion. Each counter still runs over
        ' whole numbers from 1 to its loop count.
        Dim index2, index3, index4, index5, index6 As Object
        Dim stageOption2, designCount3, designCount4, designCount2, designCount1 As Integer
        Dim looks() As DesignModel.LookType
        Dim definitionOption As Integer
        Dim paramValues1(), paramValues2() As Double
        Dim stageValue3, stageValue4, designValue5, sampleSize As Double
        Dim paramValues5() As Double
        Dim stageValue10, stageValue5 As Double
        Dim paramValues6() As Double
        Dim rulerCount, reportedCount As Integer
        Dim rowValues As Object
        Dim stageValue1, stageValue2 As Double
        Dim designFlag1 As Integer
        Dim targetPower, achievedPower As Double
        Dim designRulers() As PanelObjects.RulerType
        Dim stageValue6, stageValue7 As Double
        Dim sectionCount As Integer
        Dim seedFlag As Boolean
        Dim designFlag5, designFlag6, designFlag4, designFlag3, designFlag2 As Integer
        Dim detailText() As String
        Dim settings As PanelObjects.SettingsSetQ
        Dim limitValue, effectValue As Double
        ' Rows 1 to 6 hold the parameter values of each case, and column 0 is never filled because
        ' rowIndex starts at 1. Row 4 starts as the fourth parameter and is later replaced by
        ' beta. Row 7 (powerRow) keeps the original fourth value.
        Dim designValues(,) As Double
        Dim passMode, nameIndex, index1 As Integer
        Dim decimalPlaces() As Integer
        ' For each case, holds the 1-based position in each parameter's list, so the plotting code
        ' can tell which value of each parameter the row used.
        Dim loopIndices(,) As Integer
        Dim powerRow As Integer
        Dim yesNo As Pass2023.Enums._YesNo
        Dim iterations, rowIndex As Integer
        Dim lowerSampleSize As Double
        Dim maxSampleSize, lineCount As Integer
        Dim loopCounts() As Integer
        Dim rowCount As Double
        ' Holds the formatted cells of each case by rowIndex and column 1 to 16, so the table can
        ' be written after all cases are computed.
        Dim reportRows(,) As Object
        Dim betaCopy As Double
        Dim extraIndices() As Integer
        Dim variableNames() As String
        Dim extraValues1(), extraValues2() As Double
        Dim randomSeed As Double
        Dim text As String
        Dim noteLines(), definitionLines() As String
        Dim subtitle As String
        Dim sectionTitles() As String
        Dim rulers() As PanelObjects.RulerType
        ' The ruler paragraphs at the end fill these lists, and ReadSectionLists then reads them
        ' back.
        Dim sectionLists(1) As PanelObjects.SectionListType
        Dim outcomeItem, headerWritten As Integer
        Dim upperSampleSize As Double
        Dim searchState As Integer
        Dim headerLines(1) As String
        Dim column, row As Integer

        yesNo = Pass2023.Enums._YesNo.No2
        ' The six parameters fix the size of every per-parameter array below; index 0 of each is
        ' left unused and slots 1 to 6 carry the parameters.
        settings.Plot.NumParameters = 6
        ReDim loopCounts(settings.Plot.NumParameters)
        ReDim decimalPlaces(settings.Plot.NumParameters)

        ' The progress counter is cleared and a wait cursor is shown. The cursor is put back on
        ' every exit path: Finish, ErrorHandler and ErrorTrap.
        Globals.ProgressCount = 0
        Cursor.Current = Cursors.WaitCursor
        Globals.ProgressCount = 0

        RtfFormatting.AppendText(panelForm.RichTextBox_Notes, Globals.InfoMessages(53))

        ' From here on, any runtime error shows the load-error dialog and resumes at Finish, which
        ' re-enables editing. The validation failures below instead jump to ErrorTrap, which ends
        ' the Sub after its message box without passing through Finish.
        On Error GoTo ErrorHandler

        ' Only slots 1, 4 and 6 are filled. Slot 1 becomes the page title, slot 4 heads the ruler
        ' paragraphs, and slot 6 is echoed to the notes box when plots are drawn.
        ReDim sectionTitles(6)
        sectionTitles(1) = StringTable.GetResourceString(1961627)
        sectionTitles(4) = StringTable.GetResourceString(87639)
        sectionTitles(6) = StringTable.GetResourceString(245105)

        ReDim extraValues2(settings.Plot.NumParameters)
        ReDim extraValues1(settings.Plot.NumParameters)
        ' variableNames gets one slot more than the other arrays, because index NumParameters + 1
        ' (7) is filled below and then copied into the PowerId slot.
        ReDim variableNames(settings.Plot.NumParameters + 1)
        ReDim extraIndices(settings.Plot.NumParameters)

        ' The seed value is checked before anything else is read. If CheckSeed leaves a non-empty
        ' errorMessage, the run stops at ErrorTrap with that message.
        randomSeed = MathHelper.ParseDouble(items(40).Values2(0))
        RandomSource.CheckSeed(randomSeed, seedFlag, errorMessage)
        If errorMessage <> "" Then GoTo ErrorTrap

        ' Abs folds a signed flag value such as -1 into 1, so the later tests against 1 or 0 see
        ' the option as set.
        settings.NotesOption = System.Math.Abs(items(196).Values2(0))
        ' These trimmed, upper-cased texts are the list specifications parsed further down into
        ' paramValues1 to paramValues4 and paramValues6. ParamText5 is set by the mode choice
        ' below.
        settings.ParamText1 = UCase(Trim(CStr(items(2).Values2(0))))
        settings.ParamText2 = UCase(Trim(CStr(items(3).Values2(0))))
        settings.ParamText6 = UCase(Trim(CStr(items(1329).Values2(0))))
        settings.ParamText3 = UCase(Trim(CStr(items(8).Values2(0))))
        settings.ParamText4 = UCase(Trim(CStr(items(9).Values2(0))))

        ' The 1-based selection picks one character of a fixed resource string, and Val turns it
        ' into a parameter index. A selection of 0 or less leaves the index untouched, since Mid
        ' needs a start of at least 1.
        If items(23).Values2(0) > 0 Then
            settings.XAxisIndex = Val(Mid(StringTable.GetResourceString(1945335), CInt(items(23).Values2(0)), 1))
        End If
        If items(24).Values2(0) > 0 Then
            settings.LegendIndex = Val(Mid(StringTable.GetResourceString(1945335), CInt(items(24).Values2(0)), 1))
        End If

        ' This caps the doubling phase of the mode 5 search; once a sample size above it still
        ' falls short of the target power, the search stops.
        maxSampleSize = CInt(MathHelper.ParseNumber(items(1045).Values2(0)))

        settings.ShowReport = System.Math.Abs(items(180).Values2(0))
        settings.ShowDefinitions = System.Math.Abs(items(20).Values2(0))

        settings.Plot.ShowPlots = System.Math.Abs(items(12).Values2(0))
        settings.Plot.Show3VarPlots = System.Math.Abs(items(56).Values2(0))
        settings.Plot.Show4VarPlots = System.Math.Abs(items(57).Values2(0))
        ' Sample size and the solved-for value share one precision item, so both columns always
        ' show the same number of decimals.
        settings.DecimalSampleSize = CInt(items(46).Values2(0))
        settings.DecimalSolveFor = CInt(items(46).Values2(0))
        settings.DecimalEffectSize = CInt(items(308).Values2(0))
        settings.DecimalStd1 = CInt(items(166).Values2(0))
        settings.DecimalStd2 = CInt(items(145).Values2(0))
        settings.DecimalCorrelation = CInt(items(331).Values2(0))
        settings.DecimalSum1 = CInt(items(342).Values2(0))
        settings.DecimalIterate = CInt(items(47).Values2(0))
        settings.DecimalAlpha = CInt(items(343).Values2(0))
        settings.DecimalProb1 = CInt(items(311).Values2(0))
        settings.DecimalCrit1 = CInt(items(339).Values2(0))
        settings.DecimalCrit2 = CInt(items(340).Values2(0))
        ' When the item matches a fixed keyword string, the detail limit becomes 5000, the same as
        ' the row cap checked later; any other entry is taken as a count and made non-negative.
        If items(179).Values2(0) = StringTable.GetResourceString(246387) Then
            settings.DetailRowLimit = 5000
        Else
            settings.DetailRowLimit = System.Math.Abs(CInt(items(179).Values2(0)))
        End If
        ' A zero in item 28 turns detail text off. With a limit of 0, detailText is never
        ' allocated and the test rowIndex <= DetailRowLimit can never pass, because rowIndex
        ' starts at 1.
        If System.Math.Abs(items(28).Values2(0)) = 0 Then settings.DetailRowLimit = 0

        settings.Plot.DecimalPltProbs = CInt(items(47).Values2(0))
        subtitle = Trim(CStr(items(22).Values2(0)))
        ' The zero-based selection is shifted by one. A selection of 0 (case 1) computes power for
        ' given sample sizes in mode 4, and any other selection searches for the sample size in
        ' mode 5.
        outcomeItem = CInt(items(1).Values2(0) + 1)
        Select Case outcomeItem
            Case 1
                settings.SolveForMode = 4
                settings.UseRIndex = 0
                ' In mode 4 the fifth list comes from the panel. In mode 5 it is a fixed resource
                ' text, because the search overwrites the fifth value in every row anyway.
                settings.ParamText5 = UCase(Trim(CStr(items(317).Values2(0))))
                settings.PlotSampleSizeType = 0
            Case Else
                settings.SolveForMode = 5
                settings.UseRIndex = 1
                chartTitles.ARatio = 8
                settings.ParamText5 = StringTable.GetResourceString(2681)
                settings.PlotSampleSizeType = 0
        End Select

        PlotHelpers.SetChartDisplayFlags(2, settings.Chart, settings.Plot, items)
        passMode = 2

        ReDim rulers(4)

        ' Names 0 to 2 come from consecutive items 150 to 152; slots 4 and 7 both take item 159.
        For nameIndex = 0 To 2
            variableNames(nameIndex) = CStr(items(150 + nameIndex).Values2(0))
        Next
        variableNames(3) = CStr(items(155).Values2(0))
        variableNames(4) = CStr(items(159).Values2(0))
        variableNames(5) = CStr(items(336).Values2(0))
        variableNames(6) = CStr(items(1330).Values2(0))
        variableNames(7) = CStr(items(159).Values2(0))

        ' These are the per-parameter decimal places given to the plot arrays. Slot 5, the sample
        ' size, is always shown with 0 decimals.
        decimalPlaces(1) = settings.DecimalProb1
        decimalPlaces(2) = settings.DecimalProb1
        decimalPlaces(3) = settings.DecimalAlpha
        decimalPlaces(4) = settings.DecimalIterate
        decimalPlaces(5) = 0
        decimalPlaces(6) = settings.DecimalProb1
        settings.Plot.PowerId = 4
        ' PowerId is 4, so slot 4 gets the name stored in slot NumParameters + 1 = 7.
        variableNames(settings.Plot.PowerId) = variableNames(settings.Plot.NumParameters + 1)

        ' The report and the three layout globals are reset before any title or section is written
        ' into this report.
        ArgumentBridge.ResetDocument(report)
        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0

        ArgumentBridge.ResetPageTitle(report.PageTitle)
        report.PageTitle.Title = sectionTitles(1)

        ReDim headerLines(1)

        ' Each parse fills its paramValues array and returns the number of values, which becomes
        ' that loop's count. The loops read the values at indices 1 to count. Every parse is
        ' checked right away, so a bad list stops the run before any computation.
        loopCounts(1) = FormLauncher.ParseSequence(settings.ParamText1, 1.0, 0.0, paramValues1, 1, settings.SolveForMode, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo ErrorTrap
        loopCounts(2) = FormLauncher.ParseSequence(settings.ParamText2, 1.0, 0.0, paramValues2, 2, settings.SolveForMode, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo ErrorTrap
        loopCounts(3) = FormLauncher.ParseSequence(settings.ParamText3, 1.0, 0.0, paramValues3, 3, settings.SolveForMode, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo ErrorTrap
        ' The fourth parameter goes through ParseRangeValues instead of ParseSequence and takes
        ' neither of the last two arguments.
        loopCounts(4) = FormLauncher.ParseRangeValues(settings.ParamText4, 1.0, 0.0, paramValues4, 4, settings.SolveForMode, errorMessage, "")
        If errorMessage > "" Then GoTo ErrorTrap

        ' This makes sure mode 5 always has a fifth list to parse, using a resource default when
        ' the text is empty.
        If settings.SolveForMode = 5 Then
            If settings.ParamText5 = "" Then settings.ParamText5 = StringTable.GetResourceString(2696)
        End If

        ' The fifth and sixth lists are given wider numeric arguments than the first four: 1E+200
        ' and 1 for the fifth, and plus and minus 1E+100 for the sixth.
        loopCounts(5) = FormLauncher.ParseSequence(settings.ParamText5, 1.0E+200, 1.0, paramValues5, 5, settings.SolveForMode, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo ErrorTrap
        ' A first fifth value of 0 is replaced by 50. In mode 5 this value is overwritten by the
        ' search before any row is reported.
        If paramValues5(1) = 0 Then paramValues5(1) = 50

        loopCounts(6) = FormLauncher.ParseSequence(settings.ParamText6, 1.0E+100, -1.0E+100, paramValues6, 6, settings.SolveForMode, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo ErrorTrap

        ' The product is taken in Double so that large counts cannot overflow Integer before the
        ' check. For example, six lists of 10 values give 1,000,000 rows, which exceeds 5000 and
        ' is rejected.
        rowCount = CDbl(loopCounts(1)) * loopCounts(2) * loopCounts(3) * loopCounts(4) * loopCounts(5) * loopCounts(6)
        If rowCount > 5000 Then
            errorMessage = Globals.InfoMessages(600)
            GoTo ErrorTrap
        End If

        ' The arrays are sized only now that the row count is known. designValues has rows 0 to 7,
        ' and reportRows has 16 cell columns per case.
        ReDim designValues(settings.Plot.NumParameters + 1, CInt(rowCount))
        powerRow = 7
        ReDim loopIndices(settings.Plot.NumParameters, CInt(rowCount))
        ReDim reportRows(CInt(rowCount), 16)

        PlotHelpers.AssignTopIndices(settings.Plot.NumParameters, loopCounts, settings.SolveForMode, settings.XAxisIndex, settings.LegendIndex, 0)

        ' The detail limit is clipped to the real number of rows. For example, a limit of 5000
        ' with 12 cases gives 12 detail entries.
        If settings.DetailRowLimit <> 0 Then
            If settings.DetailRowLimit > rowCount Then settings.DetailRowLimit = CInt(rowCount)
            ReDim detailText(settings.DetailRowLimit)
        End If

        ' rowIndex numbers the cases in loop order, with the sixth parameter changing fastest. For
        ' example, with counts (2,1,1,1,1,3), row 4 is index1 = 2 and index6 = 1.
        rowIndex = 0
        headerWritten = 0
        For index1 = 1 To loopCounts(1)
            For index2 = 1 To loopCounts(2)
                For index3 = 1 To loopCounts(3)
                    For index4 = 1 To loopCounts(4)
                        For index5 = 1 To loopCounts(5)
                            For index6 = 1 To loopCounts(6)
                                rowIndex = rowIndex + 1

                                ' A progress line with the current row number is written before
                                ' each case, so long grids show movement in the notes box.
                                RtfFormatting.AppendText(panelForm.RichTextBox_Notes, StringTable.GetResourceString(1881014) & rowIndex)

                                loopIndices(1, rowIndex) = index1
                                loopIndices(2, rowIndex) = index2
                                loopIndices(3, rowIndex) = index3
                                loopIndices(4, rowIndex) = index4
                                loopIndices(5, rowIndex) = index5
                                loopIndices(6, rowIndex) = index6

                                ' Each case copies its six chosen values into its column of
                                ' designValues, and LoadStageInputs reads that array for this row.
                                designValues(1, rowIndex) = paramValues1(index1)
                                designValues(2, rowIndex) = paramValues2(index2)
                                designValues(3, rowIndex) = paramValues3(index3)
                                designValues(4, rowIndex) = paramValues4(index4)
                                designValues(5, rowIndex) = paramValues5(index5)
                                designValues(6, rowIndex) = paramValues6(index6)

                                ' This keeps the original fourth value in row 7, because row 4 is
                                ' overwritten with beta once the row is computed. Column 14 of the
                                ' mode 5 table is formatted from row 7.
                                designValues(powerRow, rowIndex) = paramValues4(index4)

                                ' Mode 4 calls BuildDesign once with first argument 0 and takes
                                ' the power as given. Mode 5 calls it repeatedly with first
                                ' argument 1 while changing the sample size.
                                Select Case settings.SolveForMode
                                    Case 4
                                        LoadStageInputs(stageOption1, stageOption2, rowIndex, stageValue1, stageValue2, stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, stageValue9, sampleSize, stageValue10, designValues, targetPower, settings)
                                        BuildDesign(0, targetPower, converged, rowIndex, stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, sampleSize, stageValue10, designValue1, designValue2, designValue3, designValue4, achievedPower, computedEffect, designValue5, passMode, designValue6, looks, designCount1, designCount2, designCount3, designCount4, reportedCount, randomSeed, seedFlag, designIndices1, designIndices2, errorMessage, designFlag1, designFlag2, designFlag3, designFlag4, designFlag5, designFlag6, items, rowValues, sectionCount, rowCount, sectionLists, sideOption, definitionOption, designText1, designText2, designText3, designText4, designText5, designText6, designText7, designText8, designText9, designText10, designValue7, designValue8, sectionTitles, subjects, groupSequential, gsMean, designRulers, panelForm, report)
                                        If errorMessage > "" Then GoTo ErrorTrap
                                        ' beta is one minus the achieved power and is stored in
                                        ' row 4. For example, a power of 0.85 stores 0.15.
                                        beta = 1 - achievedPower
                                        betaCopy = beta
                                        designValues(4, rowIndex) = beta
                                    Case 5
                                        ' Phase 1 starts at 64 and doubles until the power reaches
                                        ' the target. For example, 64 and 128 fall short and 256
                                        ' meets it on the third pass. The step is then 256 / 4 =
                                        ' 64, so the next try is 192, the middle of 128 to 256. If
                                        ' 64 meets the target on the first pass, the step is 32
                                        ' and the next try is 32.
                                        iterations = 0
                                        sampleSize = 64
                                        converged = 0
                                        searchState = 0
                                        Do
                                            iterations = iterations + 1
                                            ' The trial size is written into row 5 before each
                                            ' call, so after the search row 5 holds the last size
                                            ' that was evaluated.
                                            designValues(5, rowIndex) = sampleSize
                                            LoadStageInputs(stageOption1, stageOption2, rowIndex, stageValue1, stageValue2, stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, stageValue9, sampleSize, stageValue10, designValues, targetPower, settings)
                                            BuildDesign(1, targetPower, converged, rowIndex, stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, sampleSize, stageValue10, designValue1, designValue2, designValue3, designValue4, achievedPower, computedEffect, designValue5, passMode, designValue6, looks, designCount1, designCount2, designCount3, designCount4, reportedCount, randomSeed, seedFlag, designIndices1, designIndices2, errorMessage, designFlag1, designFlag2, designFlag3, designFlag4, designFlag5, designFlag6, items, rowValues, sectionCount, rowCount, sectionLists, sideOption, definitionOption, designText1, designText2, designText3, designText4, designText5, designText6, designText7, designText8, designText9, designText10, designValue7, designValue8, sectionTitles, subjects, groupSequential, gsMean, designRulers, panelForm, report)
                                            If errorMessage > "" Then GoTo ErrorTrap

                                            ' A power equal to the target counts as met here, but
                                            ' the final unit-step loop needs power strictly above
                                            ' the target.
                                            If achievedPower < targetPower Then
                                                ' The stop test runs after an evaluation that fell
                                                ' short. For example, with a maximum of 1000 the
                                                ' sizes 64 to 1024 are all evaluated, and the search
                                                ' then stops with searchState 2. converged stays 0,
                                                ' so neither refinement phase runs and the row
                                                ' reports 1024 with too little power.
                                                If sampleSize > maxSampleSize Then
                                                    searchState = 2
                                                End If
                                                sampleSize = sampleSize + sampleSize
                                            Else
                                                If iterations = 1 Then
                                                    stepSize = CInt(sampleSize / 2)
                                                Else
                                                    stepSize = CInt(sampleSize / 4)
                                                End If
                                                sampleSize = sampleSize - stepSize
                                                searchState = 1
                                            End If
                                        Loop While searchState <= 0

                                        ' Phase 2 halves the step after each evaluation and moves
                                        ' down when the power exceeds the target, up otherwise.
                                        ' CInt rounds halves to even, so a step of 1 halves to 0.
                                        If searchState = 1 Then
                                            Do
                                                iterations = iterations + 1
                                                ' converged is set to 1 when a pass starts with a
                                                ' step of 1, and the loop exits once converged is
                                                ' positive. That last pass adds a step of 0, so the
                                                ' size stays as evaluated.
                                                If stepSize = 1 Then
                                                    converged = 1
                                                End If

                                                designValues(5, rowIndex) = sampleSize
                                                LoadStageInputs(stageOption1, stageOption2, rowIndex, stageValue1, stageValue2, stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, stageValue9, sampleSize, stageValue10, designValues, targetPower, settings)
                                                BuildDesign(1, targetPower, converged, rowIndex, stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, sampleSize, stageValue10, designValue1, designValue2, designValue3, designValue4, achievedPower, computedEffect, designValue5, passMode, designValue6, looks, designCount1, designCount2, designCount3, designCount4, reportedCount, randomSeed, seedFlag, designIndices1, designIndices2, errorMessage, designFlag1, designFlag2, designFlag3, designFlag4, designFlag5, designFlag6, items, rowValues, sectionCount, rowCount, sectionLists, sideOption, definitionOption, designText1, designText2, designText3, designText4, designText5, designText6, designText7, designText8, designText9, designText10, designValue7, designValue8, sectionTitles, subjects, groupSequential, gsMean, designRulers, panelForm, report)
                                                If errorMessage > "" Then GoTo ErrorTrap

                                                stepSize = CInt(stepSize / 2)
                                                If achievedPower > targetPower Then
                                                    upperSampleSize = sampleSize
                                                    sampleSize = sampleSize - stepSize
                                                Else
                                                    lowerSampleSize = sampleSize
                                                    sampleSize = sampleSize + stepSize
                                                End If
                                            Loop While converged <= 0
                                        End If

                                        ' Phase 3 runs only after a completed bisection. If the
                                        ' last evaluated size is still short of the target, it
                                        ' adds 1 at a time until the power is strictly above the
                                        ' target.
                                        If converged = 1 Then
                                            If achievedPower < targetPower Then
                                                Do
                                                    iterations = iterations + 1
                                                    sampleSize = sampleSize + 1
                                                    designValues(5, rowIndex) = sampleSize
                                                    LoadStageInputs(stageOption1, stageOption2, rowIndex, stageValue1, stageValue2, stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, stageValue9, sampleSize, stageValue10, designValues, targetPower, settings)
                                                    BuildDesign(1, targetPower, converged, rowIndex, stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, sampleSize, stageValue10, designValue1, designValue2, designValue3, designValue4, achievedPower, computedEffect, designValue5, passMode, designValue6, looks, designCount1, designCount2, designCount3, designCount4, reportedCount, randomSeed, seedFlag, designIndices1, designIndices2, errorMessage, designFlag1, designFlag2, designFlag3, designFlag4, designFlag5, designFlag6, items, rowValues, sectionCount, rowCount, sectionLists, sideOption, definitionOption, designText1, designText2, designText3, designText4, designText5, designText6, designText7, designText8, designText9, designText10, designValue7, designValue8, sectionTitles, subjects, groupSequential, gsMean, designRulers, panelForm, report)
                                                    If errorMessage > "" Then GoTo ErrorTrap
                                                Loop Until achievedPower > targetPower
                                            End If
                                        End If
                                        ' beta comes from the last BuildDesign evaluation, which
                                        ' matches the size left in row 5.
                                        beta = 1 - achievedPower
                                End Select

                                ' The third parameter is shown as the limit column, and the effect
                                ' column shows the value returned by the last BuildDesign call.
                                limitValue = designValues(3, rowIndex)
                                effectValue = computedEffect
                                designValues(4, rowIndex) = beta

                                ' A fresh array is built for each row, with index 0 unused. Slots
                                ' 3, 4, 8, 9 and 11 to 13 are never filled here, and slot 14 is
                                ' filled only in mode 5.
                                rowValues = New Object(16) {}
                                ' The power cell is filled only when the stored beta is not
                                ' negative; otherwise slot 1 stays empty.
                                If designValues(4, rowIndex) >= 0 Then rowValues(1) = NumberFormatter.FormatValue(1 - designValues(4, rowIndex), (settings.DecimalSolveFor))
                                If settings.SolveForMode > 4 Then
                                    ' In mode 5 column 14 shows one minus the original fourth
                                    ' value kept in row 7, next to the achieved power in column 1.
                                    rowValues(14) = NumberFormatter.FormatValue(1 - designValues(powerRow, rowIndex), (settings.DecimalSum1))
                                End If

                                rowValues(2) = NumberFormatter.FormatValue(designValues(5, rowIndex), 0)
                                rowValues(5) = NumberFormatter.FormatValue(effectValue, (settings.DecimalEffectSize))
                                rowValues(15) = NumberFormatter.FormatValue(limitValue, (settings.DecimalEffectSize))
                                rowValues(10) = NumberFormatter.FormatValue(designValues(4, rowIndex), (settings.DecimalSolveFor))
                                rowValues(6) = NumberFormatter.FormatValue(designValues(1, rowIndex), (settings.DecimalStd1))
                                rowValues(7) = NumberFormatter.FormatValue(designValues(2, rowIndex), (settings.DecimalStd1))
                                rowValues(16) = NumberFormatter.FormatValue(designValues(6, rowIndex), (settings.DecimalStd1))

                                ' The cells are copied into reportRows because the table is
                                ' written only after every case is computed.
                                For column = 1 To 16
                                    reportRows(rowIndex, column) = rowValues(column)
                                Next

                                ' Only the first DetailRowLimit cases get a narrative paragraph;
                                ' later rows are left out of detailText.
                                If rowIndex <= settings.DetailRowLimit Then
                                    detailText(rowIndex) = StringTable.GetResourceString(1961742)
                                    detailText(rowIndex) = detailText(rowIndex) & StringTable.GetResourceString(1945642)
                                    detailText(rowIndex) = detailText(rowIndex) & StringTable.GetResourceString(1962034)
                                    detailText(rowIndex) = detailText(rowIndex) & StringTable.GetResourceString(1934901)

                                    ' Each of the following calls passes the running text, a label
                                    ' string, a value and the same closing string, and the
                                    ' returned text is stored back, so the order of these calls is
                                    ' the order of the sentences.
                                    detailText(rowIndex) = NumberFormatter.AppendText(detailText(rowIndex), StringTable.GetResourceString(250582), rowValues(2), StringTable.GetResourceString(249219))

                                    ' When the sixth parameter equals -1.7E+308 the percentage is
                                    ' left blank. Otherwise power is shown as a percentage with
                                    ' two fewer decimals; for example, beta 0.2 with
                                    ' DecimalSolveFor 4 gives 80 with 2 decimals.
                                    If designValues(6, rowIndex) <> -1.7E+308 Then
                                        text = NumberFormatter.FormatValue((1 - designValues(4, rowIndex)) * 100, settings.DecimalSolveFor - 2)
                                    Else
                                        text = ""
                                    End If
                                    detailText(rowIndex) = NumberFormatter.AppendText(detailText(rowIndex), StringTable.GetResourceString(250618), text, StringTable.GetResourceString(249219))

                                    detailText(rowIndex) = NumberFormatter.AppendText(detailText(rowIndex), StringTable.GetResourceString(250625), rowValues(15), StringTable.GetResourceString(249219))
                                    detailText(rowIndex) = NumberFormatter.AppendText(detailText(rowIndex), StringTable.GetResourceString(250600), rowValues(6), StringTable.GetResourceString(249219))
                                    detailText(rowIndex) = NumberFormatter.AppendText(detailText(rowIndex), StringTable.GetResourceString(250609), rowValues(7), StringTable.GetResourceString(249219))
                                    detailText(rowIndex) = NumberFormatter.AppendText(detailText(rowIndex), StringTable.GetResourceString(1322131), rowValues(16), StringTable.GetResourceString(249219))

                                    ' The difference of the first two parameters is shown only
                                    ' when neither equals -1.7E+308. For example, 10 and 7 give 3.
                                    If Not (designValues(1, rowIndex) = -1.7E+308) And Not (designValues(2, rowIndex) = -1.7E+308) Then
                                        text = NumberFormatter.FormatValue(designValues(1, rowIndex) - designValues(2, rowIndex), (settings.DecimalStd1))
                                    Else
                                        text = ""
                                    End If
                                    detailText(rowIndex) = NumberFormatter.AppendText(detailText(rowIndex), StringTable.GetResourceString(265128), text, StringTable.GetResourceString(249219))

                                    ' looks(0) and sideOption reflect the BuildDesign call for
                                    ' this row, so each paragraph describes its own case.
                                    If looks(0).AlternativeHypo = 0 Then
                                        text = StringTable.GetResourceString(250650)
                                    Else
                                        text = StringTable.GetResourceString(250657)
                                    End If
                                    detailText(rowIndex) = NumberFormatter.BuildIndexedLabel(0, detailText(rowIndex), StringTable.GetResourceString(265336), text)
                                    text = looks(0).NumStages.ToString

                                    detailText(rowIndex) = NumberFormatter.AppendText(detailText(rowIndex), StringTable.GetResourceString(260119), text, StringTable.GetResourceString(249219))

                                    If sideOption = 0 Then
                                        text = StringTable.GetResourceString(1935141)
                                    Else
                                        text = StringTable.GetResourceString(1935210)
                                    End If
                                    detailText(rowIndex) = NumberFormatter.AppendText(detailText(rowIndex), StringTable.GetResourceString(1935263), text, StringTable.GetResourceString(249219))
                                End If
                            Next
                        Next
                    Next
                Next
            Next
        Next

        ' In the flag mode only the first row's power, 1 - designValues(4, 1), is exported. The
        ' table, detail section, notes, plots and panel display are all skipped.
        If Globals.Flags.IsEnabled Then
            Globals.Flags.ExportPlot(procNumber, 1 - designValues(4, 1))
        Else
            ' Abs at the settings step turns a signed flag into 1, which is the value tested here.
            If settings.ShowReport = 1 Then
                headerWritten = 0
                For row = 1 To CInt(rowCount)
                    ' The header block is written once, just before the first row. It uses
                    ' looks(0), sideOption and reportedCount as the last computed case left them.
                    If headerWritten = 0 Then
                        report.PageTitle.Line1a = subtitle
                        ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1935272), 0, report)
                        ArgumentBridge.WritePanelValue(items, report, True, "")
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935331), 0, looks(0).NumStages.ToString, 0, report, 3)
                        ' For each design code 1 to 9, a subheading is added for each boundary
                        ' whose NumSkipped is positive. BE, BH, BFE and BFH take their values from
                        ' items 1058, 1059, 1060 and 1061. Any other code adds no subheading here.
                        Select Case looks(0).GSDesign
                            Case 1
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, items(1058).Values2(0), 0, report, 3)
                                End If
                            Case 2
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, items(1058).Values2(0), 0, report, 3)
                                End If
                            Case 3
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, items(1058).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, items(1059).Values2(0), 0, report, 3)
                                End If
                            Case 4
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, items(1058).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, items(1060).Values2(0), 0, report, 3)
                                End If
                            Case 5
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, items(1058).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, items(1060).Values2(0), 0, report, 3)
                                End If
                            Case 6
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, items(1058).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, items(1059).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, items(1060).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BFH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, items(1061).Values2(0), 0, report, 3)
                                End If
                            Case 7
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, items(1060).Values2(0), 0, report, 3)
                                End If
                            Case 8
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, items(1060).Values2(0), 0, report, 3)
                                End If
                            Case 9
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, items(1060).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BFH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, items(1061).Values2(0), 0, report, 3)
                                End If
                        End Select
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935702), 0, looks(0).AltHypoStr, 0, report, 3)
                        ' With sideOption 0 the boundary names of the chosen design are listed;
                        ' any other value writes a single fixed subheading instead.
                        If sideOption = 0 Then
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
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936241), 0, NumberFormatter.FormatValue(reportedCount, 0), 0, report, 3)
                        ArgumentBridge.AddFirstSubheading(RandomSource.DescribeSeed(randomSeed, seedFlag, StringTable.GetResourceString(102516)), 2, report, 3)
                        ' Mode 5 writes one more column heading pair than mode 4, for the column
                        ' 14 value placed first in each row. The highlighted column also depends
                        ' on the mode.
                        If settings.SolveForMode > 4 Then
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(86682), 0, StringTable.GetResourceString(1157486), 0, StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(86682), 0, StringTable.GetResourceString(1157486), 0, StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                        End If
                        Select Case settings.SolveForMode
                            Case 4
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), report)
                            Case Else
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), report)
                        End Select
                        headerWritten = 1
                    End If
                    ' Mode 5 rows carry eight cells in the order 14, 1, 2, 6, 7, 16, 15, 5, and
                    ' mode 4 rows carry the same seven without 14. This matches the column count
                    ' of the headers written above.
                    If settings.SolveForMode > 4 Then
                        ArgumentBridge.AppendNumberedValues(reportRows(row, 14), 2, reportRows(row, 1), 2, reportRows(row, 2), 2, reportRows(row, 6), 2, reportRows(row, 7), 2, reportRows(row, 16), 2, reportRows(row, 15), 2, reportRows(row, 5), 2, report, "", 0)
                    Else
                        ArgumentBridge.AppendNumberedValues(reportRows(row, 1), 2, reportRows(row, 2), 2, reportRows(row, 6), 2, reportRows(row, 7), 2, reportRows(row, 16), 2, reportRows(row, 15), 2, reportRows(row, 5), 2, report, "", 0)
                    End If
                Next

                ' Only chosen slots of definitionLines are filled, and definitionOption from
                ' BuildDesign picks the variants in slots 1 and 10. If it is neither 0 nor 1,
                ' those two slots stay empty.
                If settings.ShowDefinitions <> 0 Then
                    ReDim definitionLines(15)
                    definitionLines(0) = StringTable.GetResourceString(154765)
                    If definitionOption = 0 Then
                        definitionLines(1) = StringTable.GetResourceString(1936296)
                    ElseIf definitionOption = 1 Then
                        definitionLines(1) = StringTable.GetResourceString(1936696)
                    End If
                    definitionLines(2) = StringTable.GetResourceString(1937218)
                    definitionLines(3) = StringTable.GetResourceString(1960997)
                    definitionLines(4) = StringTable.GetResourceString(1962121)
                    definitionLines(6) = StringTable.GetResourceString(1937782)
                    definitionLines(7) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value5)
                    definitionLines(9) = StringTable.GetResourceString(1938016)
                    If definitionOption = 0 Then
                        definitionLines(10) = StringTable.GetResourceString(1938166)
                    ElseIf definitionOption = 1 Then
                        definitionLines(10) = StringTable.GetResourceString(1938576)
                    End If
                    definitionLines(15) = StringTable.GetResourceString(1946241)
                    ' lineCount is the highest index, not the count. Mode 5 passes nine lines with
                    ' slot 9 placed second, and mode 4 passes eight.
                    If settings.SolveForMode > 4 Then
                        lineCount = 8
                        ReDim noteLines(lineCount)
                        noteLines(0) = definitionLines(0)
                        noteLines(1) = definitionLines(9)
                        noteLines(2) = definitionLines(1)
                        noteLines(3) = definitionLines(2)
                        noteLines(4) = definitionLines(3)
                        noteLines(5) = definitionLines(4)
                        noteLines(6) = definitionLines(15)
                        noteLines(7) = definitionLines(6)
                        noteLines(8) = definitionLines(10)
                    Else
                        lineCount = 7
                        ReDim noteLines(lineCount)
                        noteLines(0) = definitionLines(0)
                        noteLines(1) = definitionLines(1)
                        noteLines(2) = definitionLines(2)
                        noteLines(3) = definitionLines(3)
                        noteLines(4) = definitionLines(4)
                        noteLines(5) = definitionLines(15)
                        noteLines(6) = definitionLines(6)
                        noteLines(7) = definitionLines(10)
                    End If
                    ArgumentBridge.AddDefinitionLines(lineCount, noteLines, report)
                End If
                ' The layout, number format, precision and spacing values are applied to the whole
                ' report once the table and definitions are in place.
                ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
            End If

            ' The detail section is written even when the table was skipped. headerWritten is 1
            ' only when the table header was written above.
            DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, detailText, settings.DetailRowLimit, headerWritten, rulers(1), subtitle, report)

            If settings.NotesOption <> 0 Then
                ' Four fixed note lines are passed, and lineCount again gives the highest index.
                lineCount = 3
                ReDim noteLines(lineCount)
                noteLines(0) = StringTable.GetResourceString(87650)
                noteLines(1) = StringTable.GetResourceString(1939108)
                noteLines(2) = StringTable.GetResourceString(1939378)
                noteLines(3) = StringTable.GetResourceString(1939618)
                DropoutTables.WriteGroupHeader(lineCount, noteLines, report, False)
            End If

            ' Plots are drawn when any of the three flags is 1, which Abs at the settings step
            ' makes possible for signed flag values.
            If settings.Plot.ShowPlots = 1 Or settings.Plot.Show3VarPlots = 1 Or settings.Plot.Show4VarPlots = 1 Then
                chartTitles.TestName = variableNames(0)
                settings.Plot.ProcIDNum = procNumber
                settings.Plot.PowerDisplay = ChartBuilder.PowerDisplayModes.Both
                settings.Plot.PlotDataInputType = Pass2023.Enums._PlotDataInputType.TwoSample
                ' These settings use parameter slot 5 as the sample size and slot 6 as the second
                ' index.
                settings.Plot.SampleSize1Index = 5
                settings.Plot.iN2_R_Perc = 6
                settings.Plot.SampleSizeType = settings.PlotSampleSizeType

                settings.Plot.DisplayTotalN = System.Math.Abs(items(101).Values2(0))
                settings.Plot.TotalNTitle = CStr(items(336).Values2(0))
                settings.Plot.UseR = settings.UseRIndex

                ' The grid of values, loop positions, names and decimals is loaded once and then
                ' shared by all three charts below.
                settings.Plot.LoadPlotArrays(rowCount, loopCounts, decimalPlaces, loopIndices, designValues, variableNames, chartTitles, paramValues4, True)

                settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
                ' iYAxisParm is set to the mode number, 4 or 5. That is the designValues row each
                ' mode fills with its result: beta in row 4, or the searched sample size in row 5.
                settings.Plot.iYAxisParm = settings.SolveForMode
                ' The scatter chart takes its axis and legend choices from items 23 and 24, and
                ' its options from items 25, 70 and 17.
                If items(23).Values2(0) > 0 Then
                    settings.Plot.iXAxisParm = Val(Mid(StringTable.GetResourceString(1945335), CInt(items(23).Values2(0)), 1))
                Else
                    settings.Plot.iXAxisParm = 0
                End If
                If items(24).Values2(0) > 0 Then
                    settings.Plot.iLegendParm = Val(Mid(StringTable.GetResourceString(1945335), CInt(items(24).Values2(0)), 1))
                Else
                    settings.Plot.iLegendParm = 0
                End If
                settings.Plot.Interactive = CInt(items(25).Values2(0))
                settings.Plot.ShowWhen = CInt(items(70).Values2(0))
                ChartBuilder.ApplyPlotOption(items(17).Values2(0), settings.Plot, panelForm)

                ' The line and bar charts share the same axis choices from items 62 to 64, but
                ' each takes its own interactive, timing and option items.
                settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
                settings.Plot.iYAxisParm = settings.SolveForMode
                If items(62).Values2(0) > 0 Then
                    settings.Plot.iXAxisParm = Val(Mid(StringTable.GetResourceString(1945335), CInt(items(62).Values2(0)), 1))
                Else
                    settings.Plot.iXAxisParm = 0
                End If
                If items(63).Values2(0) > 0 Then
                    settings.Plot.iZAxisParm = Val(Mid(StringTable.GetResourceString(1945335), CInt(items(63).Values2(0)), 1))
                Else
                    settings.Plot.iZAxisParm = 0
                End If
                If items(64).Values2(0) > 0 Then
                    settings.Plot.iLegendParm = Val(Mid(StringTable.GetResourceString(1945335), CInt(items(64).Values2(0)), 1))
                Else
                    settings.Plot.iLegendParm = 0
                End If
                settings.Plot.Interactive = CInt(items(53).Values2(0))
                settings.Plot.ShowWhen = CInt(items(71).Values2(0))
                ChartBuilder.ApplyPlotOption(items(52).Values2(0), settings.Plot, panelForm)

                ' The same Plot structure is reused, so every field the bar chart needs is set
                ' again here instead of relying on values left by the line chart.
                settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
                settings.Plot.iYAxisParm = settings.SolveForMode
                If items(62).Values2(0) > 0 Then
                    settings.Plot.iXAxisParm = Val(Mid(StringTable.GetResourceString(1945335), CInt(items(62).Values2(0)), 1))
                Else
                    settings.Plot.iXAxisParm = 0
                End If
                If items(63).Values2(0) > 0 Then
                    settings.Plot.iZAxisParm = Val(Mid(StringTable.GetResourceString(1945335), CInt(items(63).Values2(0)), 1))
                Else
                    settings.Plot.iZAxisParm = 0
                End If
                If items(64).Values2(0) > 0 Then
                    settings.Plot.iLegendParm = Val(Mid(StringTable.GetResourceString(1945335), CInt(items(64).Values2(0)), 1))
                Else
                    settings.Plot.iLegendParm = 0
                End If
                settings.Plot.Interactive = CInt(items(55).Values2(0))
                settings.Plot.ShowWhen = CInt(items(72).Values2(0))
                ChartBuilder.ApplyPlotOption(items(54).Values2(0), settings.Plot, panelForm)
            End If

            ' Chart notes and ruler paragraphs follow under the same condition as the plots. A
            ' blank line separates them from the table only when a table was written.
            If settings.Plot.ShowPlots = 1 Or settings.Plot.Show3VarPlots = 1 Or settings.Plot.Show4VarPlots = 1 Then
                RtfFormatting.AppendText(panelForm.RichTextBox_Notes, sectionTitles(6))

                report.PictureSizeFlag = 1
                report.FirstSectionTitle = 1
                If settings.ShowReport = 1 Then
                    ArgumentBridge.WriteEmptyLine(report)
                End If
                ArgumentBridge.LayoutRulers(settings.Plot, rulers, report, StringTable.GetResourceString(87639))
                ArgumentBridge.WriteRulerParagraphs(rulerCount, sectionTitles(4), 4, 4, 1, headerLines, sectionCount, sectionTitles, rulers, sectionLists, report)
            End If

            ' The section lists filled by the ruler paragraphs are read back into sectionTitles on
            ' every non-export run, whether or not plots were drawn.
            ArgumentBridge.ReadSectionLists(0, sectionCount, sectionLists, sectionTitles)

            ' The finished report is handed to the panel along with the display choice in item 90.
            panelForm.ShowPanelNotes(CInt(items(90).Values2(0)), report)
        End If

' Normal completion and the ErrorHandler path both end here, re-enabling editing and restoring the
' cursor.
Finish:
        ArgumentBridge.EnableEditing(True)
        Cursor.Current = Cursors.Default
        Exit Sub

' Runtime errors raised after the On Error line arrive here, show the generic load error, and then
' continue at Finish.
ErrorHandler:
        Cursor.Current = Cursors.Default
        SeriesSpecParser.ShowLoadError()
        Resume Finish

' Parse, seed and row-count failures arrive here with a specific message. After the message box
' the Sub ends without running Finish.
ErrorTrap:
        Cursor.Current = Cursors.Default
        MsgBox(errorMessage)
    End Sub
End Module
