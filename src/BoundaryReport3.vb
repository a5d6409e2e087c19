' Computes and reports, for every combination of up to six parameter lists read from a panel,
' either an achieved value at a given sample size or the smallest sample size whose achieved value
' exceeds a target. Generate reads the panel controls (items) into a local settings structure and
' parses each parameter list into a 1-based array. It then enumerates every combination into the
' parallel results, indexTable and reportTable arrays, calling InitializeStageState and then
' ComputeDesignBounds for each trial. After the loop it either exports the first row's value
' through Globals.Flags, or writes the numeric table, definitions, detail texts, footer notes and
' up to three plots into header and panel. Input problems jump to oops with errorText, runtime
' errors go to myerr, and both restore the cursor.
Imports Pass2023

Partial Module BoundaryReport3

    ''' <summary>
    ''' All inputs come from items by fixed control index and all working state lives in locals.
    ''' Output goes to header, panel, Globals and the plot settings. procedureId is used only for
    ''' the export call and as the plot's ProcIDNum. Every parameter is ByRef, but the shown code
    ''' reassigns none of them, only reads items and writes into header and the panel's controls.
    ''' </summary>
    Public Sub Generate(ByRef procedureId As Integer, ByRef items() As PanelObjects.PanelObjType, ByRef panel As PanelFrm)

        Dim setting8 As Double, boundValue8 As Double, boundValue5 As Double
        Dim param3Values As Double()
        Dim setting9 As Double, boundValue9 As Double, resultValue As Double
        Dim param4Values As Double()
        Dim boundArray2() As Integer
        Dim testType As Integer
        Dim chartTitles As PanelObjects.PassChartTitlesType
        Dim boundValue1 As Double, boundValue3 As Double
        Dim nFormat As String, zFormat As String, meanFormat As String, alphaFormat As String, sdFormat As String, powerFormat As String, timeFormat As String, infoFormat As String, deltaFormat As String, betaFormat As String
        Dim boundValue2 As Double, boundValue4 As Double
        Dim stateFlag1 As Integer, searchDone As Integer
        Dim errorText As String
        Dim boundArray1() As Integer
        Dim sequentialDesign As DesignModel.GroupSequentialType
        Dim gsMean As DesignModel.GSMeanType
        Dim subjects As DesignModel.GSSubjectType()
        Dim stepSize As Integer
        Dim header As PanelObjects.HeType
        Dim boundValue7 As Double
        ' index2 to index6 are Object, so their For loops run late-bound and every use as a
        ' subscript or table entry goes through CInt; index1 is an Integer and is used directly.
        Dim index2, index3, index4, index5, index6 As Object
        Dim stateFlag2 As Integer, boundIndex3 As Integer, boundIndex4 As Integer, boundIndex2 As Integer, boundIndex1 As Integer
        Dim looks() As DesignModel.LookType
        Dim designKind As Integer
        Dim param1Values() As Double, param2Values() As Double
        Dim setting3 As Double, setting4 As Double, boundValue6 As Double, sampleSize As Double
        Dim param5Values As Double()
        Dim setting10 As Double, setting5 As Double
        Dim param6Values As Double()
        Dim rulerMode As Integer, boundIndex5 As Integer
        Dim rowValues As Object
        Dim setting1 As Double, setting2 As Double
        Dim boundIndex6 As Integer
        Dim targetValue As Double, achievedValue As Double
        Dim rulers() As PanelObjects.RulerType
        Dim setting6 As Double, setting7 As Double
        Dim sectionCount As Integer
        Dim inputFlag As Boolean
        Dim boundIndex10 As Integer, boundIndex11 As Integer, boundIndex9 As Integer, boundIndex8 As Integer, boundIndex7 As Integer
        Dim detailTexts() As String
        Dim settings As PanelObjects.SettingsSetQ
        Dim param3Value As Double, boundCopy As Double
        ' results is indexed (parameter row, combination column). Rows 1 to 6 start as that
        ' combination's parameter values. Row 4 is then replaced by one minus the achieved value,
        ' row 5 by the searched sample size in search mode, and row 7 (powerColumn) keeps the
        ' entered parameter-4 value; row 0 and column 0 stay unused.
        Dim results(,) As Double
        Dim sectionCounter As Integer, titleIndex As Integer, index1 As Integer
        Dim decimalsList() As Integer
        ' indexTable has the same layout as results but holds each parameter's 1-based position in
        ' its parsed list rather than the value; it is handed to FillInPlotArrays together with
        ' results.
        Dim indexTable(,) As Integer
        Dim powerColumn As Integer
        Dim iteration As Integer, rowCount As Integer
        Dim lowerSize As Double
        Dim maxSampleSize As Integer, lineCount As Integer
        ' valueCounts(k) is the number of values parsed for parameter k; their product is the
        ' number of combinations and of report rows.
        Dim valueCounts() As Integer
        Dim combinationCount As Double
        ' reportTable keeps the formatted text cells per combination, columns 1 to 16 copied from
        ' rowValues, so the table header can be written once after all the computation has
        ' finished.
        Dim reportTable(,) As Object
        Dim savedResult As Double
        Dim indexesA() As Integer
        Dim parameterNames() As String
        Dim valuesA() As Double, valuesB() As Double
        Dim inputValue As Double
        Dim cellText As String
        Dim noteTexts() As String, definitionParts() As String
        Dim lineTitle As String
        Dim titleTexts() As String
        Dim rulerList() As PanelObjects.RulerType
        Dim solveChoice As Integer, headerWritten As Integer
        Dim upperSize As Double
        Dim searchState As Integer
        Dim column As Integer, row As Integer
#Region "Variable Declarations"
        ' sectionLists is shared by ComputeDesignBounds, WriteRulerParagraphs and
        ' ReadSectionLists, so whatever the calls put there carries through to the end of the
        ' report.
        Dim sectionLists(1) As PanelObjects.SectionListType
        Dim extraNames(1) As String
#End Region
        Dim ReverseGroupsFlag As Enums._YesNo = Enums._YesNo.No2
        ' Six parameters size every per-parameter array below: valueCounts, decimalsList, valuesA,
        ' valuesB and indexesA get indexes 0 to 6, parameterNames 0 to 7, and results rows 0 to 7.
        settings.Plot.NumParameters = 6
        ReDim valueCounts(settings.Plot.NumParameters)
        ReDim decimalsList(settings.Plot.NumParameters)

        Globals.ProgressCount = 0
        ' The wait cursor set here is put back to Cursors.Default at each of the three exit labels
        ' fine, myerr and oops.
        Cursor.Current = Cursors.WaitCursor
        Globals.ProgressCount = 0
        With panel
            RtfFormatting.AppendText(.RichTextBox_Notes, Globals.InfoMessages(53))
        End With
        ' From here on, any runtime error, such as an out-of-range control index or reading an
        ' array that was never filled, jumps to myerr. Problems the code detects itself go to oops
        ' instead.
        On Error GoTo myerr
        ' Only slots 1, 4 and 6 of titleTexts are filled: 1 is the page title, 4 goes to
        ' WriteRulerParagraphs, and 6 is appended to the notes before the plot section.
        ReDim titleTexts(6)
        titleTexts(1) = StringTable.GetResourceString(1958890)
        titleTexts(4) = StringTable.GetResourceString(87639)
        titleTexts(6) = StringTable.GetResourceString(245105)
        ReDim valuesB(settings.Plot.NumParameters)
        ReDim valuesA(settings.Plot.NumParameters)
        ReDim parameterNames(settings.Plot.NumParameters + 1)
        ReDim indexesA(settings.Plot.NumParameters)
        ' inputValue from control 40 is checked by RandomSource.CheckValue, which also sets
        ' inputFlag. Both are passed to every ComputeDesignBounds call and later to DescribeValue
        ' for the header line.
        inputValue = MathHelper.GetDouble(items(40).Values2(0))
        RandomSource.CheckValue(inputValue, inputFlag, errorText)
        ' A non-empty errorText here stops the report before any list is parsed or any row is
        ' computed.
        If errorText <> "" Then
            GoTo oops
        End If
        ' Math.Sign turns each control value into -1, 0 or 1. Later tests use <> 0 for some of
        ' these flags and = 1 for others, so a negative value counts as on only for the <> 0
        ' tests.
        settings.ShowFooterNotes = Math.Sign(items(196).Values2(0))
        ' Each list is trimmed and upper-cased before parsing; the sixth list comes from control
        ' 1329, and each of these texts is parsed once below.
        settings.Param1Values = UCase(Trim(CType(items(2).Values2(0), String)))
        settings.Param2Values = UCase(Trim(CType(items(3).Values2(0), String)))
        settings.Param6Values = UCase(Trim(CType(items(1329).Values2(0), String)))
        settings.Param3Values = UCase(Trim(CType(items(8).Values2(0), String)))
        settings.Param4Values = UCase(Trim(CType(items(9).Values2(0), String)))
        ' A selected position p greater than 0 takes the p-th character of a resource string, and
        ' Val turns it into a parameter number, so that string acts as a position-to-parameter
        ' map. Position 0 leaves XAxisIndex unassigned here; the same lookup is repeated for the
        ' plot axes further down.
        If items(23).Values2(0) > 0 Then
            settings.XAxisIndex = CInt(Val(Mid(StringTable.GetResourceString(1945335), CType(items(23).Values2(0), Integer), 1)))
        End If
        If items(24).Values2(0) > 0 Then
            settings.LegendIndex = CInt(Val(Mid(StringTable.GetResourceString(1945335), CType(items(24).Values2(0), Integer), 1)))
        End If
        ' maxSampleSize only limits the doubling phase of the sample-size search: a size that
        ' still falls short while above this value ends the search.
        maxSampleSize = CInt(MathHelper.GetNumber(items(1045).Values2(0)))
        settings.ShowNumericReport = Math.Sign(items(180).Values2(0))
        settings.ShowDefinitions = Math.Sign(items(20).Values2(0))
        settings.Plot.ShowPlots = Math.Sign(items(12).Values2(0))
        settings.Plot.Show3VarPlots = Math.Sign(items(56).Values2(0))
        settings.Plot.Show4VarPlots = Math.Sign(items(57).Values2(0))
        ' Control 46 supplies both the alpha and the power decimals, and control 47 supplies both
        ' the probability decimals and the plot's probability decimals.
        settings.DecimalsAlpha = CType(items(46).Values2(0), Integer)
        settings.DecimalsPower = CType(items(46).Values2(0), Integer)
        settings.DecimalsN = CType(items(308).Values2(0), Integer)
        settings.DecimalsMeans = CType(items(166).Values2(0), Integer)
        settings.DecimalsSigma = CType(items(145).Values2(0), Integer)
        settings.DecimalsRatio = CType(items(331).Values2(0), Integer)
        settings.DecimalsBeta = CType(items(342).Values2(0), Integer)
        settings.DecimalsProbs = CType(items(47).Values2(0), Integer)
        settings.DecimalsTime = CType(items(343).Values2(0), Integer)
        settings.DecimalsSize = CType(items(311).Values2(0), Integer)
        settings.DecimalsBound = CType(items(339).Values2(0), Integer)
        settings.DecimalsSpending = CType(items(340).Values2(0), Integer)

        ' If control 179's text equals a resource string, the cap is 5000, the same as the
        ' combination limit; otherwise its absolute integer value is used, so -20 gives 20. A zero
        ' sign on control 28 then switches detail reports off whatever 179 says.
        If items(179).Values2(0) = StringTable.GetResourceString(246387) Then
            settings.MaxDetailReports = 5000
        Else
            settings.MaxDetailReports = Math.Abs(CType(items(179).Values2(0), Integer))
        End If
        If Math.Sign(items(28).Values2(0)) = 0 Then
            settings.MaxDetailReports = 0
        End If
        settings.Plot.DecimalPltProbs = CType(items(47).Values2(0), Integer)

        lineTitle = Trim(CType(items(22).Values2(0), String))

        ' solveChoice is the control's 0-based selection plus one. Choice 1 keeps the entered
        ' sample sizes and computes the achieved value into the parameter-4 slot (SolveFor 4). Any
        ' other choice searches for a sample size (SolveFor 5), and its parameter-5 text comes
        ' from a resource string, so the parsed values only set how many rows the fifth loop
        ' produces.
        solveChoice = CType(items(1).Values2(0) + 1, Integer)

        Select Case solveChoice
            Case 1
                settings.SolveFor = 4
                settings.UseRValue = 0
                settings.Param5Values = UCase(Trim(CType(items(317).Values2(0), String)))
                settings.SampleSizeTypeValue = 0
            Case Else
                settings.SolveFor = 5
                settings.UseRValue = 1
                chartTitles.ARatio = 8
                settings.Param5Values = StringTable.GetResourceString(2681)
                settings.SampleSizeTypeValue = 0
        End Select
        PlotHelpers.SetChartDisplayFlags(2, settings.Chart, settings.Plot, items)

        ' sectionCounter is assigned only here and is passed unchanged into every
        ' ComputeDesignBounds call.
        sectionCounter = 2

        ReDim rulerList(4)

        ' parameterNames(k) is the display name of parameter k. Entry 0, from control 150, later
        ' becomes the chart TestName, and entry 7 (NumParameters + 1) is the extra name slot used
        ' below.
        For titleIndex = 0 To 2
            parameterNames(titleIndex) = CType(items(150 + titleIndex).Values2(0), String)
        Next titleIndex

        parameterNames(3) = CType(items(155).Values2(0), String)
        parameterNames(4) = CType(items(159).Values2(0), String)
        parameterNames(5) = CType(items(336).Values2(0), String)
        parameterNames(6) = CType(items(1330).Values2(0), String)
        parameterNames(7) = CType(items(159).Values2(0), String)

        ' decimalsList gives the plots one precision per parameter: size decimals for parameters
        ' 1, 2 and 6, time decimals for 3, probability decimals for 4, and 0 for parameter 5.
        decimalsList(1) = settings.DecimalsSize
        decimalsList(2) = settings.DecimalsSize
        decimalsList(3) = settings.DecimalsTime
        decimalsList(4) = settings.DecimalsProbs

        decimalsList(5) = 0

        decimalsList(6) = settings.DecimalsSize

        settings.Plot.PowerId = 4

        ' With PowerId 4, the name in slot 4 is replaced by slot NumParameters + 1, which is 7, so
        ' the power position and the extra slot end up with the same text.
        parameterNames(settings.Plot.PowerId) = parameterNames(settings.Plot.NumParameters + 1)

        ' header is reset once here and then collects the whole report. Nothing clears it again
        ' before ShowPanelNotes receives it at the end.
        ArgumentBridge.ResetDocument(header)

        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0

        ArgumentBridge.ResetPageTitle(header.PageTitle)
        header.PageTitle.Title = titleTexts(1)

        ReDim extraNames(1)
        ' Each parse fills a value array that the loops below read from index 1 and returns its
        ' count into valueCounts(k). A non-empty errorText after any parse aborts through oops
        ' before the next list is read.
        valueCounts(1) = FormLauncher.ParseSequence(settings.Param1Values, 1.0E+200, 0.0, param1Values, 1, settings.SolveFor, errorText, "", True, 0)
        If errorText > "" Then GoTo oops
        valueCounts(2) = FormLauncher.ParseSequence(settings.Param2Values, 1.0E+200, 0.0, param2Values, 2, settings.SolveFor, errorText, "", True, 0)
        If errorText > "" Then GoTo oops
        valueCounts(3) = FormLauncher.ParseSequence(settings.Param3Values, 1.0, 0.0, param3Values, 3, settings.SolveFor, errorText, "", True, 0)
        If errorText > "" Then GoTo oops
        ' Parameter 4 is the only list read with ParseRangeValues rather than ParseSequence; its
        ' values later feed results rows 4 and 7 and the plots.
        valueCounts(4) = FormLauncher.ParseRangeValues(settings.Param4Values, 1.0, 0.0, param4Values, 4, settings.SolveFor, errorText, "")
        If errorText > "" Then GoTo oops
        ' In search mode the parameter-5 text falls back to a second resource string when it is
        ' empty, so the fifth loop still has a list to parse.
        If settings.SolveFor = 5 Then
            If settings.Param5Values = "" Then
                settings.Param5Values = StringTable.GetResourceString(2696)
            End If
        End If
        valueCounts(5) = FormLauncher.ParseSequence(settings.Param5Values, 1.0E+200, 1.0, param5Values, 5, settings.SolveFor, errorText, "", True, 0)
        If errorText > "" Then GoTo oops
        ' A first parameter-5 value of exactly 0 is replaced by 50 before it enters results; later
        ' values in the list are not checked.
        If param5Values(1) = 0.0 Then
            param5Values(1) = 50.0
        End If

        valueCounts(6) = FormLauncher.ParseSequence(settings.Param6Values, 1.0E+100, -1.0E+100, param6Values, 6, settings.SolveFor, errorText, "", True, 0)
        If errorText > "" Then GoTo oops
        ' The first factor goes through CDbl, so the product is computed as a Double. For example,
        ' counts 2, 3, 1, 4, 1 and 5 give 120 rows, while ten values in each of the six lists give
        ' 1,000,000, which exceeds 5000 and reports InfoMessages(600).
        combinationCount = CDbl(valueCounts(1)) * valueCounts(2) * valueCounts(3) * valueCounts(4) * valueCounts(5) * valueCounts(6)
        If combinationCount > 5000.0 Then
            errorText = Globals.InfoMessages(600)
            GoTo oops
        End If

        ' results gets rows 0 to 7 and one column per combination; column indexes are the running
        ' rowCount, which starts at 1.
        ReDim results(settings.Plot.NumParameters + 1, CInt(combinationCount))
        powerColumn = 7

        ReDim indexTable(settings.Plot.NumParameters, CInt(combinationCount))
        ReDim reportTable(CInt(combinationCount), 16)
        PlotHelpers.AssignTopIndices(settings.Plot.NumParameters, valueCounts, settings.SolveFor, settings.XAxisIndex, settings.LegendIndex, 0)

        ' The detail cap cannot exceed the number of rows; for example, 5000 with 12 combinations
        ' becomes 12, giving detailTexts slots 0 to 12. When detail reports are off, detailTexts
        ' is never allocated and never indexed, because rowCount starts at 1 and is never <= 0.
        If settings.MaxDetailReports <> 0 Then
            If settings.MaxDetailReports > combinationCount Then
                settings.MaxDetailReports = CInt(combinationCount)
            End If
            ReDim detailTexts(settings.MaxDetailReports)
        End If

        rowCount = 0
        headerWritten = 0
        ' The six loops visit every combination with index6 changing fastest. With counts
        ' (2,1,1,1,1,3), rows 1 to 3 have index1 = 1 and index6 = 1, 2, 3, and rows 4 to 6 repeat
        ' this with index1 = 2.
        For index1 = 1 To valueCounts(1)
            For index2 = 1 To valueCounts(2)
                For index3 = 1 To valueCounts(3)
                    For index4 = 1 To valueCounts(4)
                        For index5 = 1 To valueCounts(5)
                            For index6 = 1 To valueCounts(6)
                                rowCount = rowCount + 1

                                ' One progress note per row is appended to the panel's notes box,
                                ' so a 5000-row run adds 5000 notes.
                                RtfFormatting.AppendText(panel.RichTextBox_Notes, StringTable.GetResourceString(1881014) & CStr(rowCount))
                                indexTable(1, rowCount) = index1
                                indexTable(2, rowCount) = CInt(index2)
                                indexTable(3, rowCount) = CInt(index3)
                                indexTable(4, rowCount) = CInt(index4)
                                indexTable(5, rowCount) = CInt(index5)
                                indexTable(6, rowCount) = CInt(index6)
                                results(1, rowCount) = param1Values(index1)
                                results(2, rowCount) = param2Values(CInt(index2))
                                results(3, rowCount) = param3Values(CInt(index3))
                                results(4, rowCount) = param4Values(CInt(index4))
                                results(5, rowCount) = param5Values(CInt(index5))
                                results(6, rowCount) = param6Values(CInt(index6))
                                ' Row 7 keeps the entered parameter-4 value, because row 4 is
                                ' overwritten with the computed result below. In search mode
                                ' rowValues(14) is built from it.
                                results(powerColumn, rowCount) = param4Values(CInt(index4))
                                Select Case settings.SolveFor
                                    Case 4
                                        ' InitializeStageState is always called immediately before
                                        ' ComputeDesignBounds with the same rowCount and
                                        ' sampleSize, and the two share the setting, targetValue
                                        ' and results variables. This branch passes 0 as the first
                                        ' argument of ComputeDesignBounds, while every search call
                                        ' passes 1.
                                        InitializeStageState(stateFlag1, stateFlag2, rowCount, setting1, setting2, setting3, setting4, setting5, setting6, setting7, setting8, setting9, sampleSize, setting10, results, targetValue, settings)
                                        ComputeDesignBounds(0, targetValue, searchDone, rowCount, setting3, setting4, setting5, setting6, setting7, setting8, sampleSize, setting10, boundValue1, boundValue2, boundValue3, boundValue4, achievedValue, boundValue5, boundValue6, sectionCounter, boundValue7, looks, boundIndex1, boundIndex2, boundIndex3, boundIndex4, boundIndex5, inputValue, inputFlag, boundArray1, boundArray2, errorText, boundIndex6, boundIndex7, boundIndex8, boundIndex9, boundIndex10, boundIndex11, items, rowValues, sectionCount, combinationCount, sectionLists, testType, designKind, nFormat, alphaFormat, betaFormat, meanFormat, sdFormat, deltaFormat, zFormat, powerFormat, infoFormat, timeFormat, boundValue8, boundValue9, titleTexts, subjects, sequentialDesign, gsMean, rulers, panel, header)
                                        If errorText > "" Then GoTo oops
                                        ' The row stores 1 - achievedValue, and the report later
                                        ' prints 1 - results(4). An achieved 0.85 is therefore
                                        ' stored as 0.15 and shown again as 0.85.
                                        resultValue = 1.0 - achievedValue
                                        savedResult = resultValue
                                        results(4, rowCount) = resultValue
                                    Case 5
                                        ' Search phase 1 starts at 64 and doubles while
                                        ' achievedValue < targetValue. Once a size reaches the
                                        ' target, the next probe is the midpoint between the last
                                        ' failing size and the first meeting one. For example, if
                                        ' 64 fails and 128 meets, stepSize is 128 / 4 = 32 and the
                                        ' probe becomes 96; if 64 already meets, stepSize is 64 /
                                        ' 2 = 32 and the probe becomes 32.
                                        iteration = 0
                                        sampleSize = 64.0
                                        searchDone = 0
                                        searchState = 0
                                        Do
                                            iteration = iteration + 1
                                            ' results(5) is always set to the trial size before it
                                            ' is evaluated, so after the search it holds the last
                                            ' size actually tried.
                                            results(5, rowCount) = sampleSize
                                            InitializeStageState(stateFlag1, stateFlag2, rowCount, setting1, setting2, setting3, setting4, setting5, setting6, setting7, setting8, setting9, sampleSize, setting10, results, targetValue, settings)
                                            ComputeDesignBounds(1, targetValue, searchDone, rowCount, setting3, setting4, setting5, setting6, setting7, setting8, sampleSize, setting10, boundValue1, boundValue2, boundValue3, boundValue4, achievedValue, boundValue5, boundValue6, sectionCounter, boundValue7, looks, boundIndex1, boundIndex2, boundIndex3, boundIndex4, boundIndex5, inputValue, inputFlag, boundArray1, boundArray2, errorText, boundIndex6, boundIndex7, boundIndex8, boundIndex9, boundIndex10, boundIndex11, items, rowValues, sectionCount, combinationCount, sectionLists, testType, designKind, nFormat, alphaFormat, betaFormat, meanFormat, sdFormat, deltaFormat, zFormat, powerFormat, infoFormat, timeFormat, boundValue8, boundValue9, titleTexts, subjects, sequentialDesign, gsMean, rulers, panel, header)
                                            If errorText > "" Then GoTo oops
                                            If achievedValue < targetValue Then
                                                ' The test uses the size just evaluated, before
                                                ' doubling. With maxSampleSize 500, the sizes 64,
                                                ' 128, 256 and 512 are tried; if 512 still falls
                                                ' short, searchState 2 ends the search without
                                                ' refinement and results(5) stays 512.
                                                If sampleSize > maxSampleSize Then
                                                    searchState = 2
                                                End If
                                                sampleSize = sampleSize + sampleSize
                                            Else
                                                If iteration = 1 Then
                                                    stepSize = CInt(sampleSize / 2.0)
                                                Else
                                                    stepSize = CInt(sampleSize / 4.0)
                                                End If
                                                sampleSize = sampleSize - stepSize
                                                searchState = 1
                                            End If
                                        Loop Until searchState > 0
                                        ' Phase 2 halves stepSize after each probe, moving down
                                        ' when achievedValue exceeds targetValue and up otherwise.
                                        ' Continuing the example, 96 is probed with step 32, which
                                        ' becomes 16, so the next probe is 80 or 112, and so on
                                        ' down to a probe made with stepSize 1.
                                        If searchState = 1 Then
                                            Do
                                                iteration = iteration + 1
                                                ' stepSize enters this loop as 32 or a quarter of a
                                                ' doubled 64, so it is always a power of two and
                                                ' halving reaches exactly 1. The probe that starts
                                                ' with stepSize 1 is the last one.
                                                If stepSize = 1 Then
                                                    searchDone = 1
                                                End If
                                                results(5, rowCount) = sampleSize
                                                InitializeStageState(stateFlag1, stateFlag2, rowCount, setting1, setting2, setting3, setting4, setting5, setting6, setting7, setting8, setting9, sampleSize, setting10, results, targetValue, settings)
                                                ComputeDesignBounds(1, targetValue, searchDone, rowCount, setting3, setting4, setting5, setting6, setting7, setting8, sampleSize, setting10, boundValue1, boundValue2, boundValue3, boundValue4, achievedValue, boundValue5, boundValue6, sectionCounter, boundValue7, looks, boundIndex1, boundIndex2, boundIndex3, boundIndex4, boundIndex5, inputValue, inputFlag, boundArray1, boundArray2, errorText, boundIndex6, boundIndex7, boundIndex8, boundIndex9, boundIndex10, boundIndex11, items, rowValues, sectionCount, combinationCount, sectionLists, testType, designKind, nFormat, alphaFormat, betaFormat, meanFormat, sdFormat, deltaFormat, zFormat, powerFormat, infoFormat, timeFormat, boundValue8, boundValue9, titleTexts, subjects, sequentialDesign, gsMean, rulers, panel, header)
                                                If errorText > "" Then GoTo oops
                                                ' CInt rounds halves to even, so after the
                                                ' stepSize-1 probe CInt(0.5) is 0. sampleSize then
                                                ' stays on the size just evaluated, keeping it in
                                                ' line with results(5) and achievedValue.
                                                stepSize = CInt(stepSize / 2.0)
                                                ' Only a strictly greater achievedValue moves the
                                                ' probe down; a probe exactly equal to targetValue
                                                ' moves up, the same as a shortfall.
                                                If achievedValue > targetValue Then
                                                    upperSize = sampleSize
                                                    sampleSize = sampleSize - stepSize
                                                Else
                                                    lowerSize = sampleSize
                                                    sampleSize = sampleSize + stepSize
                                                End If
                                            Loop Until searchDone > 0
                                        End If
                                        ' This is reached only after the halving phase set
                                        ' searchDone. If the final probe is still below
                                        ' targetValue, the size is stepped up by one until
                                        ' achievedValue strictly exceeds it; for example, a short
                                        ' final probe at 87 is followed by 88, 89 and so on.
                                        If searchDone = 1 Then
                                            If achievedValue < targetValue Then
                                                Do
                                                    iteration = iteration + 1
                                                    sampleSize = sampleSize + 1
                                                    results(5, rowCount) = sampleSize
                                                    InitializeStageState(stateFlag1, stateFlag2, rowCount, setting1, setting2, setting3, setting4, setting5, setting6, setting7, setting8, setting9, sampleSize, setting10, results, targetValue, settings)
                                                    ComputeDesignBounds(1, targetValue, searchDone, rowCount, setting3, setting4, setting5, setting6, setting7, setting8, sampleSize, setting10, boundValue1, boundValue2, boundValue3, boundValue4, achievedValue, boundValue5, boundValue6, sectionCounter, boundValue7, looks, boundIndex1, boundIndex2, boundIndex3, boundIndex4, boundIndex5, inputValue, inputFlag, boundArray1, boundArray2, errorText, boundIndex6, boundIndex7, boundIndex8, boundIndex9, boundIndex10, boundIndex11, items, rowValues, sectionCount, combinationCount, sectionLists, testType, designKind, nFormat, alphaFormat, betaFormat, meanFormat, sdFormat, deltaFormat, zFormat, powerFormat, infoFormat, timeFormat, boundValue8, boundValue9, titleTexts, subjects, sequentialDesign, gsMean, rulers, panel, header)
                                                    If errorText > "" Then GoTo oops
                                                Loop Until achievedValue > targetValue
                                            End If
                                        End If
                                        ' In search mode the stored result is 1 - achievedValue
                                        ' for the last size evaluated, whether the search
                                        ' converged or stopped at the maxSampleSize limit.
                                        resultValue = 1.0 - achievedValue
                                End Select
                                param3Value = results(3, rowCount)
                                ' boundCopy takes the boundValue5 left by this row's last
                                ' ComputeDesignBounds call and becomes report column 5.
                                boundCopy = boundValue5
                                results(4, rowCount) = resultValue
                                ' ReDim gives rowValues a fresh 17-slot array for every row, so
                                ' columns this row does not set are Nothing rather than values
                                ' left over from the previous combination.
                                ReDim rowValues(16)

                                ' Column 1 is the achieved value (1 - results(4)). It is filled
                                ' only when results(4) is not negative, that is when achievedValue
                                ' is at most 1; otherwise the cell stays Nothing.
                                If results(4, rowCount) >= 0.0 Then rowValues(1) = NumberFormatter.FormatValue(1.0 - results(4, rowCount), (settings.DecimalsPower))

                                ' Only search mode fills column 14, as one minus the entered
                                ' parameter-4 value kept in row 7, formatted with the beta
                                ' decimals.
                                If settings.SolveFor > 4 Then rowValues(14) = NumberFormatter.FormatValue(1.0 - results(powerColumn, rowCount), (settings.DecimalsBeta))

                                ' Column 2 is the sample size (results row 5) with no decimals.
                                ' Columns 6, 7 and 16 are parameters 1, 2 and 6 with the means
                                ' decimals, and column 15 is parameter 3.
                                rowValues(2) = NumberFormatter.FormatValue(results(5, rowCount), 0)

                                rowValues(5) = NumberFormatter.FormatValue(boundCopy, (settings.DecimalsN))

                                rowValues(15) = NumberFormatter.FormatValue(param3Value, (settings.DecimalsN))

                                rowValues(10) = NumberFormatter.FormatValue(results(4, rowCount), (settings.DecimalsPower))

                                rowValues(6) = NumberFormatter.FormatValue(results(1, rowCount), (settings.DecimalsMeans))

                                rowValues(7) = NumberFormatter.FormatValue(results(2, rowCount), (settings.DecimalsMeans))

                                rowValues(16) = NumberFormatter.FormatValue(results(6, rowCount), (settings.DecimalsMeans))

                                For column = 1 To 16
                                    reportTable(rowCount, column) = rowValues(column)
                                Next column

                                ' Detail text is built only for the first MaxDetailReports rows;
                                ' later rows still get their table cells but no detail text.
                                If rowCount <= settings.MaxDetailReports Then
                                    detailTexts(rowCount) = StringTable.GetResourceString(1959009)
                                    detailTexts(rowCount) = detailTexts(rowCount) & StringTable.GetResourceString(1945642)
                                    detailTexts(rowCount) = detailTexts(rowCount) & StringTable.GetResourceString(1959305)
                                    detailTexts(rowCount) = detailTexts(rowCount) & StringTable.GetResourceString(1957707)
                                    ' Each AppendText call gets the current text, a label
                                    ' resource, a value and the same closing resource 249219, and
                                    ' its returned string replaces the detail text.
                                    detailTexts(rowCount) = NumberFormatter.AppendText(detailTexts(rowCount), StringTable.GetResourceString(250582), rowValues(2), StringTable.GetResourceString(249219))

                                    ' Entries equal to -1.7E+308 count as missing. When parameter
                                    ' 6 holds that value the percent cell is left empty; otherwise
                                    ' it shows the achieved value times 100 with DecimalsPower - 2
                                    ' decimals, so an achieved 0.8123 gives 81.23.
                                    If results(6, rowCount) <> -1.7E+308 Then
                                        cellText = NumberFormatter.FormatValue((1.0 - results(4, rowCount)) * 100.0, settings.DecimalsPower - 2)
                                    Else
                                        cellText = ""
                                    End If

                                    detailTexts(rowCount) = NumberFormatter.AppendText(detailTexts(rowCount), StringTable.GetResourceString(250618), cellText, StringTable.GetResourceString(249219))
                                    detailTexts(rowCount) = NumberFormatter.AppendText(detailTexts(rowCount), StringTable.GetResourceString(250625), rowValues(15), StringTable.GetResourceString(249219))
                                    detailTexts(rowCount) = NumberFormatter.AppendText(detailTexts(rowCount), StringTable.GetResourceString(250600), rowValues(6), StringTable.GetResourceString(249219))
                                    detailTexts(rowCount) = NumberFormatter.AppendText(detailTexts(rowCount), StringTable.GetResourceString(250609), rowValues(7), StringTable.GetResourceString(249219))
                                    detailTexts(rowCount) = NumberFormatter.AppendText(detailTexts(rowCount), StringTable.GetResourceString(1322131), rowValues(16), StringTable.GetResourceString(249219))
                                    ' The difference of parameters 1 and 2 is shown only when
                                    ' neither is the -1.7E+308 missing marker; for example, 10.5
                                    ' and 8 give 2.5.
                                    If results(1, rowCount) <> -1.7E+308 And results(2, rowCount) <> -1.7E+308 Then
                                        cellText = NumberFormatter.FormatValue(results(1, rowCount) - results(2, rowCount), (settings.DecimalsMeans))
                                    Else
                                        cellText = ""
                                    End If

                                    detailTexts(rowCount) = NumberFormatter.AppendText(detailTexts(rowCount), StringTable.GetResourceString(265128), cellText, StringTable.GetResourceString(249219))
                                    ' looks is only ever passed to ComputeDesignBounds before this
                                    ' point; if it holds no array, this line raises a runtime
                                    ' error that On Error sends to myerr.
                                    If looks(0).AlternativeHypo = 0 Then
                                        cellText = StringTable.GetResourceString(250650)
                                    Else
                                        cellText = StringTable.GetResourceString(250657)
                                    End If

                                    detailTexts(rowCount) = NumberFormatter.BuildIndexedLabel(0, detailTexts(rowCount), StringTable.GetResourceString(265336), cellText)

                                    cellText = looks(0).NumStages.ToString
                                    detailTexts(rowCount) = NumberFormatter.AppendText(detailTexts(rowCount), StringTable.GetResourceString(260119), cellText, StringTable.GetResourceString(249219))
                                    If testType = 0 Then
                                        cellText = StringTable.GetResourceString(1935141)
                                    Else
                                        cellText = StringTable.GetResourceString(1935210)
                                    End If
                                    detailTexts(rowCount) = NumberFormatter.AppendText(detailTexts(rowCount), StringTable.GetResourceString(1935263), cellText, StringTable.GetResourceString(249219))
                                End If
                            Next index6
                        Next index5
                    Next index4
                Next index3
            Next index2
        Next index1
        ' With Globals.Flags enabled, only the first row's achieved value (1 - results(4, 1)) is
        ' exported, and no table, notes or plots are produced.
        If Globals.Flags.IsEnabled Then
            Globals.Flags.ExportPlot(procedureId, 1.0 - results(4, 1))
        Else

            If settings.ShowNumericReport = 1 Then
                headerWritten = 0
                For row = 1 To CInt(combinationCount)
                    ' The header block is written once, before the first row. looks, testType and
                    ' boundIndex5 are not reset per row, so the header reflects the state after
                    ' the final combination.
                    If headerWritten = 0 Then

                        header.PageTitle.Line1a = lineTitle
                        ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1935272), 0, header)

                        ArgumentBridge.WritePanelValue(items, header, True, "")

                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935331), 0, looks(0).NumStages.ToString, 0, header, 3)

                        ' Each design number shows the skipped-look counts for the bound families
                        ' it uses. BE appears for 1 to 6, BH for 3 and 6, BFE for 4 to 9, and BFH
                        ' for 6 and 9, with controls 1058 to 1061 respectively, and each only when
                        ' that family's NumSkipped is positive.
                        Select Case looks(0).GSDesign
                            Case 1
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, items(1058).Values2(0), 0, header, 3)
                                End If
                            Case 2
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, items(1058).Values2(0), 0, header, 3)
                                End If
                            Case 3
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, items(1058).Values2(0), 0, header, 3)
                                End If
                                If looks(0).BH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, items(1059).Values2(0), 0, header, 3)
                                End If
                            Case 4
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, items(1058).Values2(0), 0, header, 3)
                                End If
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, items(1060).Values2(0), 0, header, 3)
                                End If
                            Case 5
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, items(1058).Values2(0), 0, header, 3)
                                End If
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, items(1060).Values2(0), 0, header, 3)
                                End If
                            Case 6
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, items(1058).Values2(0), 0, header, 3)
                                End If
                                If looks(0).BH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, items(1059).Values2(0), 0, header, 3)
                                End If
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, items(1060).Values2(0), 0, header, 3)
                                End If
                                If looks(0).BFH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, items(1061).Values2(0), 0, header, 3)
                                End If
                            Case 7
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, items(1060).Values2(0), 0, header, 3)
                                End If
                            Case 8
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, items(1060).Values2(0), 0, header, 3)
                                End If
                            Case 9
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, items(1060).Values2(0), 0, header, 3)
                                End If
                                If looks(0).BFH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, items(1061).Values2(0), 0, header, 3)
                                End If
                            Case Else
                        End Select

                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935702), 0, looks(0).AltHypoStr, 0, header, 3)

                        ' For testType 0, the same family pattern as above lists each family's
                        ' Name, without the NumSkipped test; any other testType gets one fixed
                        ' label pair instead.
                        If testType = 0 Then
                            Select Case looks(0).GSDesign
                                Case 1
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, header, 3)
                                Case 2
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, header, 3)
                                Case 3
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, header, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, header, 3)
                                Case 4
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, header, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, header, 3)
                                Case 5
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, header, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, header, 3)
                                Case 6
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, header, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, looks(0).BFE.Name, 0, header, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, header, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, looks(0).BFH.Name, 0, header, 3)
                                Case 7
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, header, 3)
                                Case 8
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, header, 3)
                                Case 9
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, looks(0).BFE.Name, 0, header, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, looks(0).BFH.Name, 0, header, 3)
                                Case Else
                            End Select
                        Else
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, header, 3)
                        End If

                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936241), 0, NumberFormatter.FormatValue(boundIndex5, 0), 0, header, 3)
                        ArgumentBridge.AddFirstSubheading(RandomSource.DescribeValue(inputValue, inputFlag, StringTable.GetResourceString(102516)), 2, header, 3)
                        ' Search mode has one extra leading column for column 14, giving eight
                        ' header cells against seven otherwise. These header rows must stay in the
                        ' same order as the AppendNumberedValues cells below.
                        If settings.SolveFor > 4 Then
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, header)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1043073), 0, StringTable.GetResourceString(1045803), 0, StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, header)
                        Else
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, header)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1043073), 0, StringTable.GetResourceString(1045803), 0, StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, header)
                        End If

                        ' The highlighted header is the solved column: the achieved value when
                        ' SolveFor is 4 and the sample size otherwise.
                        Select Case settings.SolveFor
                            Case 4
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), header)
                            Case Else
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), header)
                        End Select
                        headerWritten = 1
                    End If
                    ' Cells come from reportTable columns 14 (search mode only), 1, 2, 6, 7, 16,
                    ' 15 and 5: one minus entered parameter 4, achieved value, sample size,
                    ' parameters 1, 2 and 6, parameter 3, and boundValue5.
                    If settings.SolveFor > 4 Then
                        ArgumentBridge.AppendNumberedValues(reportTable(row, 14), 2, reportTable(row, 1), 2, reportTable(row, 2), 2, reportTable(row, 6), 2, reportTable(row, 7), 2, reportTable(row, 16), 2, reportTable(row, 15), 2, reportTable(row, 5), 2, header, "", 0)
                    Else
                        ArgumentBridge.AppendNumberedValues(reportTable(row, 1), 2, reportTable(row, 2), 2, reportTable(row, 6), 2, reportTable(row, 7), 2, reportTable(row, 16), 2, reportTable(row, 15), 2, reportTable(row, 5), 2, header, "", 0)
                    End If
                Next row

                ' definitionParts is filled sparsely, and slots 5, 8 and 11 to 14 stay unset.
                ' designKind 0 or 1 picks the text for slots 1 and 10, and any other designKind
                ' leaves them Nothing.
                If settings.ShowDefinitions <> 0 Then
                    ReDim definitionParts(15)
                    definitionParts(0) = StringTable.GetResourceString(154765)
                    If designKind = 0 Then
                        definitionParts(1) = StringTable.GetResourceString(1936296)
                    ElseIf designKind = 1 Then
                        definitionParts(1) = StringTable.GetResourceString(1936696)
                    End If
                    definitionParts(2) = StringTable.GetResourceString(1937218)
                    definitionParts(3) = StringTable.GetResourceString(1957937)
                    definitionParts(4) = StringTable.GetResourceString(1959396)
                    definitionParts(6) = StringTable.GetResourceString(1937782)
                    definitionParts(7) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value5)
                    definitionParts(9) = StringTable.GetResourceString(1938016)
                    If designKind = 0 Then
                        definitionParts(10) = StringTable.GetResourceString(1938166)
                    ElseIf designKind = 1 Then
                        definitionParts(10) = StringTable.GetResourceString(1938576)
                    End If
                    definitionParts(15) = StringTable.GetResourceString(1946241)
                    ' lineCount is the last index, not a count. Search mode therefore writes nine
                    ' lines, with slot 9 placed second, and the other mode writes eight.
                    If settings.SolveFor > 4 Then
                        lineCount = 8
                        ReDim noteTexts(lineCount)
                        noteTexts(0) = definitionParts(0)
                        noteTexts(1) = definitionParts(9)
                        noteTexts(2) = definitionParts(1)
                        noteTexts(3) = definitionParts(2)
                        noteTexts(4) = definitionParts(3)
                        noteTexts(5) = definitionParts(4)
                        noteTexts(6) = definitionParts(15)
                        noteTexts(7) = definitionParts(6)
                        noteTexts(8) = definitionParts(10)
                    Else
                        lineCount = 7
                        ReDim noteTexts(lineCount)
                        noteTexts(0) = definitionParts(0)
                        noteTexts(1) = definitionParts(1)
                        noteTexts(2) = definitionParts(2)
                        noteTexts(3) = definitionParts(3)
                        noteTexts(4) = definitionParts(4)
                        noteTexts(5) = definitionParts(15)
                        noteTexts(6) = definitionParts(6)
                        noteTexts(7) = definitionParts(10)
                    End If
                    ArgumentBridge.AddDefinitionLines(lineCount, noteTexts, header)
                End If
                ArgumentBridge.ApplyReportSettings(header, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
            End If

            ' This section is written even when the numeric table is skipped. headerWritten is 1
            ' only when ShowNumericReport is 1 and at least one row was written, otherwise it is
            ' still 0.
            DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, detailTexts, settings.MaxDetailReports, headerWritten, rulerList(1), lineTitle, header)
            If settings.ShowFooterNotes <> 0 Then
                ' lineCount 3 is again the last index, so four footer lines (0 to 3) are passed to
                ' WriteGroupHeader.
                lineCount = 3
                ReDim noteTexts(lineCount)
                noteTexts(0) = StringTable.GetResourceString(87650)
                noteTexts(1) = StringTable.GetResourceString(1939108)
                noteTexts(2) = StringTable.GetResourceString(1939378)
                noteTexts(3) = StringTable.GetResourceString(1939618)

                DropoutTables.WriteGroupHeader(lineCount, noteTexts, header, False)
            End If

            ' The three ApplyPlotOption calls share one settings.Plot. FillInPlotArrays runs once,
            ' and each call changes only the subtype, axes, interactivity and ShowWhen before
            ' drawing, so everything else set here applies to all three.
            If settings.Plot.ShowPlots = 1 Or settings.Plot.Show3VarPlots = 1 Or settings.Plot.Show4VarPlots = 1 Then

                chartTitles.TestName = parameterNames(0)
                settings.Plot.ProcIDNum = CType(procedureId, Enums.ProcId)
                settings.Plot.PowerDisplay = ChartBuilder.PowerDisplayModes.TruePower
                settings.Plot.PlotDataInputType = Enums._PlotDataInputType.TwoSample
                settings.Plot.SampleSize1Index = 5
                settings.Plot.iN2_R_Perc = 6
                settings.Plot.SampleSizeType = CType(settings.SampleSizeTypeValue, Enums._SampleSizeType)
                settings.Plot.DisplayTotalN = Math.Sign(items(101).Values2(0))
                settings.Plot.TotalNTitle = CType(items(336).Values2(0), String)
                settings.Plot.UseR = CType(settings.UseRValue, Enums._UseRType)
                settings.Plot.FillInPlotArrays(combinationCount, valueCounts, decimalsList, indexTable, results, parameterNames, chartTitles, param4Values, True)
                settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
                ' The Y axis is the solved parameter, SolveFor 4 or 5, whose results row holds the
                ' computed value for each combination.
                settings.Plot.iYAxisParm = settings.SolveFor
                ' This uses the same position-to-parameter lookup as XAxisIndex and LegendIndex
                ' above; an unselected control gives axis 0.
                If items(23).Values2(0) > 0 Then
                    settings.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CType(items(23).Values2(0), Integer), 1)))
                Else
                    settings.Plot.iXAxisParm = 0
                End If
                If items(24).Values2(0) > 0 Then
                    settings.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CType(items(24).Values2(0), Integer), 1)))
                Else
                    settings.Plot.iLegendParm = 0
                End If
                settings.Plot.Interactive = CType(items(25).Values2(0), Integer)
                settings.Plot.ShowWhen = CType(items(70).Values2(0), ChartBuilder.ShowWhenMode)

                ChartBuilder.ApplyPlotOption(items(17).Values2(0), settings.Plot, panel)
                settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
                settings.Plot.iYAxisParm = settings.SolveFor
                ' The line plot and the bar plot read the same X, Z and legend controls (62 to 64)
                ' and differ only in their option, interactivity and ShowWhen controls.
                If items(62).Values2(0) > 0 Then
                    settings.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CType(items(62).Values2(0), Integer), 1)))
                Else
                    settings.Plot.iXAxisParm = 0
                End If
                If items(63).Values2(0) > 0 Then
                    settings.Plot.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CType(items(63).Values2(0), Integer), 1)))
                Else
                    settings.Plot.iZAxisParm = 0
                End If
                If items(64).Values2(0) > 0 Then
                    settings.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CType(items(64).Values2(0), Integer), 1)))
                Else
                    settings.Plot.iLegendParm = 0
                End If

                settings.Plot.Interactive = CType(items(53).Values2(0), Integer)
                settings.Plot.ShowWhen = CType(items(71).Values2(0), ChartBuilder.ShowWhenMode)

                ChartBuilder.ApplyPlotOption(items(52).Values2(0), settings.Plot, panel)
                settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
                settings.Plot.iYAxisParm = settings.SolveFor
                If items(62).Values2(0) > 0 Then
                    settings.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CType(items(62).Values2(0), Integer), 1)))
                Else
                    settings.Plot.iXAxisParm = 0
                End If
                If items(63).Values2(0) > 0 Then
                    settings.Plot.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CType(items(63).Values2(0), Integer), 1)))
                Else
                    settings.Plot.iZAxisParm = 0
                End If
                If items(64).Values2(0) > 0 Then
                    settings.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CType(items(64).Values2(0), Integer), 1)))
                Else
                    settings.Plot.iLegendParm = 0
                End If
                settings.Plot.Interactive = CType(items(55).Values2(0), Integer)
                settings.Plot.ShowWhen = CType(items(72).Values2(0), ChartBuilder.ShowWhenMode)

                ChartBuilder.ApplyPlotOption(items(54).Values2(0), settings.Plot, panel)

            End If
            ' This repeats the plot condition so the notes line, picture flags and ruler layout
            ' come after all three plots have been configured.
            If settings.Plot.ShowPlots = 1 Or settings.Plot.Show3VarPlots = 1 Or settings.Plot.Show4VarPlots = 1 Then
                RtfFormatting.AppendText(panel.RichTextBox_Notes, titleTexts(6))

                header.PictureSizeFlag = 1
                header.FirstSectionTitle = 1
                ' A blank line separates the plots from the numeric table only when that table was
                ' written.
                If settings.ShowNumericReport = 1 Then
                    ArgumentBridge.WriteEmptyLine(header)
                End If
                ArgumentBridge.LayoutRulers(settings.Plot, rulerList, header, StringTable.GetResourceString(87639))
                ArgumentBridge.WriteRulerParagraphs(rulerMode, titleTexts(4), 4, 4, 1, extraNames, sectionCount, titleTexts, rulerList, sectionLists, header)
            End If

            ArgumentBridge.ReadSectionLists(0, sectionCount, sectionLists, titleTexts)

            ' The report is complete at this point and the accumulated header is handed to the
            ' panel, using the setting from control 90.
            panel.ShowPanelNotes(CType(items(90).Values2(0), Integer), header)
        End If
' This is the normal exit, also reached from myerr through Resume, so the cursor is restored and
' editing re-enabled on both paths.
fine:
        ArgumentBridge.EnableEditing(True)
        Cursor.Current = Cursors.Default
        Exit Sub
' A runtime error after the On Error statement lands here. Resume fine clears the error and leaves
' through fine.
myerr:
        Cursor.Current = Cursors.Default
        SeriesSpecParser.ShowLoadError()
        Resume fine
' This is the exit for errors the code detects itself: it restores the cursor and shows errorText,
' then the Sub ends.
oops:
        Cursor.Current = Cursors.Default
        MsgBox(errorText)

    End Sub

End Module
