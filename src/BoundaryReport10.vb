' Turns one run's panel inputs into a group-sequential report. BuildReport reads display and
' sizing settings from panelItems, parses seven input lists and walks every combination of their
' values, allowing at most 5000. For each combination it either computes power from one
' ComputeBoundaries call or searches n1 or n2 in three phases (doubling, halving, then a one-step
' climb), pairing ExtractDesignParameters with ComputeBoundaries over the shared table array at
' each step. Formatted cells go into rows and, up to LineLimit, into detail lines; afterwards doc
' receives either an export value or the header, table, definitions, notes and charts before
' panelForm shows it. looks, boundaryMode, outputKind and intOut5 are assigned in this method only
' as ComputeBoundaries arguments, so the report header reflects the last combination computed.
Partial Friend Module BoundaryReport10

    ''' <summary>
    ''' Builds the full report for one run. panelItems supplies the panel inputs by index, and panelForm receives
    ''' progress text and finally shows doc. procedureId is cast to the procedure id for the charts and passed
    ''' to the export. Validation problems show a message box, and other runtime errors show the
    ''' load error.
    ''' </summary>
    Public Sub BuildReport(ByRef procedureId As Integer, ByRef panelItems As PanelObjects.PanelObjType(), ByRef panelForm As Pass2023.PanelFrm)
        ' sizeOption keeps the sizing choice that later steps read again: the panelItems(323)
        ' value when a sample size is solved, or the panelItems(313) value when power is solved.
        ' The column highlighting and the choice of definition lines both branch on it, so it must
        ' not be reused for anything else in between.
        Dim sizeOption As Integer
        Dim designVal8, extraOut1, effectValue As Double
        Dim values3() As Double
        Dim designVal9, extraOut2, power As Double
        Dim values4() As Double
        Dim intList2() As Integer
        Dim boundaryMode As Integer
        Dim chartTitles As PanelObjects.PassChartTitlesType
        Dim outA, outC As Double
        ' These format strings are passed to every ComputeBoundaries call and are not read
        ' anywhere else in this method.
        Dim nFormat, zFormat, meanFormat, alphaFormat, sdFormat, powerFormat, timeFormat, infoFormat, deltaFormat, betaFormat As String
        Dim outB, outD As Double
        Dim extractCode, doneFlag As Integer
        Dim errorText As String
        Dim intList1() As Integer
        Dim gsDesign As DesignModel.GroupSequentialType
        Dim gsMeans As DesignModel.GSMeanType
        Dim gsSubjects() As DesignModel.GSSubjectType
        Dim stepSize As Integer
        Dim doc As PanelObjects.HeType
        Dim outF As Double
        Dim index2, index3, index4, index5, index6, index7 As Object
        Dim extractIndex, intOut3, intOut4, intOut2, intOut1 As Integer
        ' looks is filled only through the ComputeBoundaries arguments; looks(0) then supplies the
        ' stage count, design number, hypothesis text and boundary names for the detail lines and
        ' the report header.
        Dim looks() As DesignModel.LookType
        Dim outputKind As Integer
        Dim values1(), values2() As Double
        Dim designVal3, designVal4, outE, n1 As Double
        Dim values5() As Double
        Dim n2 As Double
        Dim values6() As Double
        Dim designVal5 As Double
        Dim values7() As Double
        Dim sectionStart, intOut5 As Integer
        Dim row As Object
        Dim designVal1, designVal2 As Double
        Dim intArg1 As Integer
        Dim targetBeta, achievedBeta As Double
        Dim boundRulers() As PanelObjects.RulerType
        Dim designVal6, designVal7 As Double
        Dim sectionCount As Integer
        Dim seedFlag As Boolean
        Dim intArg5, intArg6, intArg4, intArg3, intArg2 As Integer
        Dim lines() As String
        ' settings is a local structure that gathers the panel choices; settings.Plot is filled in
        ' two stages, display flags early on and chart data only after the numeric report is
        ' written.
        Dim settings As PanelObjects.SettingsSetQ
        Dim rowValue3, rowEffect As Double
        ' table(parameter, combination) holds one column per combination: rows 1 to 7 get the
        ' seven parsed inputs, row 8 (powerRow) keeps the value4 entry, and row 4 is overwritten
        ' with the computed power once the combination is solved. Rows 5 and 6 are also rewritten
        ' with each candidate during a sample size search.
        Dim table(,) As Double
        Dim cbMode, ruleIndex, index1 As Integer
        Dim decimals() As Integer
        ' indexTable(parameter, combination) records which position of each values array a
        ' combination used; it is read only by SetPlotData, together with table, counts and
        ' decimals.
        Dim indexTable(,) As Integer
        Dim powerRow As Integer
        Dim showRatio As Pass2023.Enums._YesNo
        ' iterations counts the evaluation passes of a search; the doubling phase uses it to
        ' choose a half step on its first pass and a quarter step after any doubling.
        Dim iterations, comboCount As Integer
        Dim lowBound As Double
        Dim maxSearch As Integer
        Dim n1Value, n2Value, totalValue As Double
        Dim lineCount As Integer
        Dim counts() As Integer
        Dim combos As Double
        ' rows(combination, column) stores the sixteen cells built for each combination; columns 1
        ' to 3, 5 to 7 and 10 to 16 are filled, and the numeric report reads them back by column
        ' number after every combination is done.
        Dim rows(,) As Object
        Dim lastPower As Double
        Dim extraCounts() As Integer
        Dim varNames() As String
        Dim extraValues1(), extraValues2() As Double
        Dim seedValue As Double
        Dim cellText As String
        Dim noteLines(), noteTexts() As String
        Dim titleLine As String
        Dim messages() As String
        Dim rulers() As PanelObjects.RulerType
        Dim sections(1) As PanelObjects.SectionListType
        Dim solveChoice, headerDone As Integer
        Dim highBound As Double
        Dim searchState As Integer
        Dim headings(1) As String

        ' showRatio turns Yes only in the sizing choices that also set SampleSizeKind to 1 or 2,
        ' so it marks exactly the runs whose table gets the two extra ratio or percent columns and
        ' the matching heading entries.
        showRatio = Pass2023.Enums._YesNo.No2
        ' With seven parameters, counts, decimals, extraValues1, extraValues2 and extraCounts run
        ' from 0 to 7 and varNames from 0 to 8; index 0 of counts and decimals is never set here,
        ' and varNames(8) holds the power column name.
        settings.Plot.NumParameters = 7
        ReDim counts(settings.Plot.NumParameters)
        ReDim decimals(settings.Plot.NumParameters)
        Globals.ProgressCount = 0
        ' The wait cursor is reset at ExitPoint, ErrHndlr and ShowError, so each way out of the
        ' method restores the default cursor.
        Cursor.Current = Cursors.WaitCursor
        Globals.ProgressCount = 0

        Dim ratio As Double
        Dim col, combo As Integer

        RtfFormatting.AppendText(panelForm.RichTextBox_Notes, Globals.InfoMessages(53))
        ' From here on a runtime error jumps to ErrHndlr, which shows the load error and resumes
        ' at ExitPoint; input problems found by the checks below set errorText and jump to
        ' ShowError instead.
        On Error GoTo ErrHndlr

        ' messages is sized to 6 but only slots 1, 4 and 6 are filled: 1 becomes the page title, 4
        ' the heading text for the chart paragraphs and 6 the progress note written before the
        ' charts. The whole array also goes to ComputeBoundaries, WriteRulerParagraphs and
        ' ReadSectionLists.
        ReDim messages(6)
        messages(1) = StringTable.GetResourceString(1978788)
        messages(4) = StringTable.GetResourceString(87639)
        messages(6) = StringTable.GetResourceString(245105)
        ReDim extraValues2(settings.Plot.NumParameters)
        ReDim extraValues1(settings.Plot.NumParameters)
        ReDim varNames(settings.Plot.NumParameters + 1)
        ReDim extraCounts(settings.Plot.NumParameters)

        ' The seed is read before any other input; ValidateSeed fills seedFlag and errorText, and
        ' a non-empty errorText stops the run here. seedValue and seedFlag then go to every
        ' ComputeBoundaries call and to DescribeSeed in the report header.
        seedValue = MathHelper.ReadDouble(panelItems(40).Values2(0))
        RandomSource.ValidateSeed(seedValue, seedFlag, errorText)
        If errorText <> "" Then GoTo ShowError

        ' Math.Abs makes a flag stored as -1 count the same as 1, which matters because
        ' ShowNumericReport and the three plot flags are later tested with = 1 rather than <> 0.
        settings.ShowNotes = Math.Abs(panelItems(196).Values2(0))
        ' Input texts are trimmed and upper-cased before the parsers see them; the seventh input
        ' comes from panelItems(1329), and Input5Text and Input6Text are filled later according to
        ' the sizing choice.
        settings.Input1Text = UCase(Trim(panelItems(2).Values2(0)))
        settings.Input2Text = UCase(Trim(panelItems(3).Values2(0)))
        settings.Input7Text = UCase(Trim(panelItems(1329).Values2(0)))
        settings.Input3Text = UCase(Trim(panelItems(8).Values2(0)))
        settings.Input4Text = UCase(Trim(panelItems(9).Values2(0)))

        ' A positive panel choice is used as a 1-based character position in a resource string,
        ' and Val of that one character becomes the parameter index; a zero choice leaves the
        ' index at its default of 0, and a non-digit character also gives 0.
        If panelItems(23).Values2(0) > 0 Then settings.XAxisIndex = Val(Mid(StringTable.GetResourceString(1966475), panelItems(23).Values2(0), 1))
        If panelItems(24).Values2(0) > 0 Then settings.LegendIndex = Val(Mid(StringTable.GetResourceString(1966475), panelItems(24).Values2(0), 1))

        ' maxSearch limits the doubling phase of the n1 and n2 searches: once the value just
        ' evaluated exceeds it while achievedBeta is still below targetBeta, the search stops
        ' growing and keeps that value.
        maxSearch = MathHelper.ReadNumber(panelItems(1045).Values2(0))

        settings.ShowNumericReport = Math.Abs(panelItems(180).Values2(0))
        settings.ShowDefinitions = Math.Abs(panelItems(20).Values2(0))

        ' If any of these three plot flags equals 1, the chart block near the end runs; all three
        ' are compared with 1 after Math.Abs.
        settings.Plot.ShowPlots = Math.Abs(panelItems(12).Values2(0))
        settings.Plot.Show3VarPlots = Math.Abs(panelItems(56).Values2(0))
        settings.Plot.Show4VarPlots = Math.Abs(panelItems(57).Values2(0))
        ' Alpha and power share one decimal setting, panelItems(46); the percentage cell of the
        ' detail lines later uses PowerDecimals minus 2 because it scales the value by 100.
        settings.AlphaDecimals = panelItems(46).Values2(0)
        settings.PowerDecimals = panelItems(46).Values2(0)
        settings.EffectDecimals = panelItems(308).Values2(0)

        settings.MeanDecimals = panelItems(166).Values2(0)
        settings.RatioDecimals = panelItems(145).Values2(0)
        settings.PercentDecimals = panelItems(331).Values2(0)
        settings.BetaDecimals = panelItems(342).Values2(0)

        settings.VarDecimals4 = panelItems(47).Values2(0)
        settings.VarDecimals3 = panelItems(343).Values2(0)

        ' VarDecimals1 is reused for parameters 1, 2 and 7 in the decimals array below;
        ' RatioVarDecimals and PercentVarDecimals apply only to parameter 6 when SampleSizeKind is
        ' 1 or 2.
        settings.VarDecimals1 = panelItems(311).Values2(0)
        settings.RatioVarDecimals = panelItems(339).Values2(0)
        settings.PercentVarDecimals = panelItems(340).Values2(0)

        ' The detail line limit is 5000 when the panel holds one specific resource text, otherwise
        ' the absolute integer value of the entry; a non-numeric entry makes CInt raise an error,
        ' which goes to ErrHndlr.
        If panelItems(179).Values2(0) = StringTable.GetResourceString(246387) Then
            settings.LineLimit = 5000
        Else
            settings.LineLimit = Math.Abs(CInt(panelItems(179).Values2(0)))
        End If

        ' A zero in panelItems(28) turns the detail lines off whatever panelItems(179) holds.
        If Math.Abs(panelItems(28).Values2(0)) = 0 Then
            settings.LineLimit = 0
        End If

        ' Chart probabilities use the same panelItems(47) decimal setting as VarDecimals4.
        settings.Plot.DecimalPltProbs = panelItems(47).Values2(0)

        ' titleLine is used twice: as the first page title line of the numeric report and as the
        ' title passed to WriteRulerSection for the detail lines.
        titleLine = Trim(panelItems(22).Values2(0))

        ' panelItems(1) is zero-based, so solveChoice 1 means solving for power. That mode reads its sizing
        ' choice from panelItems(313) below.
        solveChoice = panelItems(1).Values2(0) + 1

        ' SolveFor doubles as the table row of the solved quantity: 4 is power (row 4), 5 is n1
        ' (row 5) and 6 is n2 (row 6). The inner cases map panelItems(323) to a solved row, the
        ' UseR style of the second size input, the texts to parse and SampleSizeKind.
        Select Case solveChoice
            Case 1
                settings.SolveFor = 4
            Case Else
                sizeOption = panelItems(323).Values2(0)
                ' For example, choice 1 solves n2 (SolveFor 6) with the n1 text from
                ' panelItems(320), while choice 2 solves n1 (SolveFor 5) with the second size text
                ' from panelItems(321); choices 3 and 4 also solve n1 but read their second text
                ' with UseR 1 or 2 and switch SampleSizeKind to 1 or 2.
                Select Case sizeOption
                    Case 0
                        settings.SolveFor = 5
                        settings.UseR = 1
                        chartTitles.ARatio = 6
                        ' In choices 0, 2, 3 and 4 the n1 text is a fixed resource text rather
                        ' than a panel entry; only its parsed count shapes the combination loops,
                        ' since the search overwrites row 5 with its own candidates starting at
                        ' 64.
                        settings.Input5Text = StringTable.GetResourceString(2681)
                        settings.Input6Text = StringTable.GetResourceString(21503)
                        settings.SampleSizeKind = 0
                    Case 1
                        settings.SolveFor = 6
                        settings.UseR = 0
                        settings.Input5Text = UCase(Trim(panelItems(320).Values2(0)))
                        ' When n2 is solved the same fixed resource text fills the second size
                        ' input, and the n2 search likewise overwrites row 6 with its own
                        ' candidates.
                        settings.Input6Text = StringTable.GetResourceString(2681)
                        settings.SampleSizeKind = 0
                    Case 2
                        settings.SolveFor = 5
                        settings.UseR = 0
                        settings.Input5Text = StringTable.GetResourceString(2681)
                        settings.Input6Text = UCase(Trim(panelItems(321).Values2(0)))
                        settings.SampleSizeKind = 0
                    Case 3
                        settings.SolveFor = 5
                        settings.UseR = 1
                        settings.Input5Text = StringTable.GetResourceString(2681)
                        settings.Input6Text = UCase(Trim(panelItems(322).Values2(0)))
                        showRatio = Pass2023.Enums._YesNo.Yes
                        settings.SampleSizeKind = 1
                    Case 4
                        settings.SolveFor = 5
                        settings.UseR = 2
                        settings.Input5Text = StringTable.GetResourceString(2681)
                        settings.Input6Text = UCase(Trim(panelItems(328).Values2(0)))
                        showRatio = Pass2023.Enums._YesNo.Yes
                        settings.SampleSizeKind = 2
                End Select
        End Select

        ' Only the power mode reaches this branch, since every size choice sets SolveFor to 5 or
        ' 6; here both size texts come from the panel and panelItems(313) decides how the second
        ' one is read.
        If settings.SolveFor < 5 Then
            sizeOption = panelItems(313).Values2(0)
            Select Case sizeOption
                Case 0
                    settings.UseR = 1
                    chartTitles.ARatio = 6
                    settings.Input5Text = UCase(Trim(panelItems(6).Values2(0)))
                    settings.Input6Text = StringTable.GetResourceString(21503)
                    settings.SampleSizeKind = 0
                ' Choices 1 and 2 share the panelItems(317) size text and differ in the second
                ' input, panelItems(117) with UseR 0 or panelItems(118) with UseR 1; any other
                ' choice reads both texts from panelItems(329) and panelItems(330) with UseR 2.
                Case 1
                    settings.UseR = 0
                    settings.Input5Text = UCase(Trim(panelItems(317).Values2(0)))
                    settings.Input6Text = UCase(Trim(panelItems(117).Values2(0)))
                    settings.SampleSizeKind = 0
                Case 2
                    settings.UseR = 1
                    settings.Input5Text = UCase(Trim(panelItems(317).Values2(0)))
                    settings.Input6Text = UCase(Trim(panelItems(118).Values2(0)))
                    showRatio = Pass2023.Enums._YesNo.Yes
                    settings.SampleSizeKind = 1
                Case Else
                    settings.UseR = 2
                    settings.Input5Text = UCase(Trim(panelItems(329).Values2(0)))
                    settings.Input6Text = UCase(Trim(panelItems(330).Values2(0)))
                    showRatio = Pass2023.Enums._YesNo.Yes
                    settings.SampleSizeKind = 2
            End Select
        End If

        PlotHelpers.SetChartDisplayFlags(2, settings.Chart, settings.Plot, panelItems)

        ' cbMode is fixed at 2 and passed as is to each ComputeBoundaries call. rulers(4) is sized
        ' here; rulers(1) feeds WriteRulerSection and the whole array goes to LayoutRulers.
        cbMode = 2
        ReDim rulers(4)

        ' varNames(k) takes panelItems(150 + k) for k from 0 to 4; varNames(0) later becomes the
        ' chart test name, and varNames(4) is overwritten below by the power column name from
        ' panelItems(159).
        For ruleIndex = 0 To 4
            varNames(ruleIndex) = panelItems(150 + ruleIndex).Values2(0)
        Next

        ' Names 5 and 6 follow SampleSizeKind; for kind 2 the first name comes from
        ' panelItems(336), the same input that later supplies the plot's TotalNTitle.
        Select Case settings.SampleSizeKind
            Case 0
                varNames(5) = panelItems(157).Values2(0)
                varNames(6) = panelItems(158).Values2(0)
            Case 1
                varNames(5) = panelItems(157).Values2(0)
                varNames(6) = panelItems(337).Values2(0)
            Case 2
                varNames(5) = panelItems(336).Values2(0)
                varNames(6) = panelItems(338).Values2(0)
        End Select

        varNames(7) = panelItems(1330).Values2(0)
        varNames(8) = panelItems(159).Values2(0)

        ' decimals gives the chart precision per parameter: parameter 5 and, for SampleSizeKind 0,
        ' parameter 6 are shown as whole numbers, while kinds 1 and 2 show parameter 6 with the
        ' ratio or percent variable decimals.
        decimals(1) = settings.VarDecimals1
        decimals(2) = settings.VarDecimals1
        decimals(3) = settings.VarDecimals3
        decimals(4) = settings.VarDecimals4
        decimals(5) = 0

        Select Case settings.SampleSizeKind
            Case 0
                decimals(6) = 0
            Case 1
                decimals(6) = settings.RatioVarDecimals
            Case 2
                decimals(6) = settings.PercentVarDecimals
        End Select

        decimals(7) = settings.VarDecimals1

        ' PowerId 4 names the table row that holds the computed power for the charts, and the same
        ' index selects which varNames entry gets the power column name.
        settings.Plot.PowerId = 4

        ' The power column's name comes from index NumParameters + 1 (panelItems(159)) and replaces panelItems(153)
        ' from the name loop. It has to run after that loop.
        varNames(settings.Plot.PowerId) = varNames(settings.Plot.NumParameters + 1)

        ArgumentBridge.ResetDocument(doc)
        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0
        ArgumentBridge.ResetPageTitle(doc.PageTitle)

        doc.PageTitle.Title = messages(1)

        ' headings is cleared to two empty slots and is only passed on to WriteRulerParagraphs.
        ReDim headings(1)

        ' Get the values of each input variable
        counts(1) = FormLauncher.ParseSequence(settings.Input1Text, 1, 0, values1, 1, settings.SolveFor, errorText, "", True, 0)
        ' errorText > "" is true for any non-empty text, so each parse stops the run at the first
        ' input it rejects, before any later input is parsed.
        If errorText > "" Then GoTo ShowError

        ' Each parser returns how many values it stored, and the combination loops read every
        ' values array from index 1 up to that count.
        counts(2) = FormLauncher.ParseSequence(settings.Input2Text, 1, 0, values2, 2, settings.SolveFor, errorText, "", True, 0)
        If errorText > "" Then GoTo ShowError

        counts(3) = FormLauncher.ParseSequence(settings.Input3Text, 1, 0, values3, 3, settings.SolveFor, errorText, "", True, 0)
        If errorText > "" Then GoTo ShowError

        ' Input 4 goes through ParseRangeValues rather than ParseSequence; values4 is later also
        ' handed straight to SetPlotData.
        counts(4) = FormLauncher.ParseRangeValues(settings.Input4Text, 1, 0, values4, 4, settings.SolveFor, errorText, "")
        If errorText > "" Then GoTo ShowError

        ' When n1 is solved and its text is empty, a default resource text is parsed in its place.
        If settings.SolveFor = 5 Then
            If settings.Input5Text = "" Then
                settings.Input5Text = StringTable.GetResourceString(2696)
            End If
        End If

        ' The first size list is parsed with its own numeric arguments, 1.0E+200 and 1, rather
        ' than the 1 and 0 used for the first three inputs.
        counts(5) = FormLauncher.ParseSequence(settings.Input5Text, 1.0E+200, 1, values5, 5, settings.SolveFor, errorText, "", True, 0)
        If errorText > "" Then GoTo ShowError

        ' Only the first entry is checked: a zero first n1 becomes 50, so an entered list of 0 and
        ' 80 runs with 50 and 80.
        If values5(1) = 0 Then values5(1) = 50

        ' UseR decides how the second size input is read: with UseR 0 a zero first entry becomes
        ' 50, while UseR 1 and the other cases replace a zero first entry with 1; the last case
        ' parses with a smaller upper numeric argument than UseR 1.
        Select Case settings.UseR
            Case 0
                ' In the mode that solves n2, an empty second size text gets the same default
                ' resource text as an empty n1 text.
                If settings.SolveFor = 6 Then
                    If settings.Input6Text = "" Then
                        settings.Input6Text = StringTable.GetResourceString(2696)
                    End If
                End If

                counts(6) = FormLauncher.ParseSequence(settings.Input6Text, 1.0E+200, 1, values6, 6, settings.SolveFor, errorText, "", True, 0)
                If errorText > "" Then GoTo ShowError

                If values6(1) = 0 Then values6(1) = 50

            Case 1

                counts(6) = FormLauncher.ParseSequence(settings.Input6Text, 1.0E+200, 1.0E-200, values6, 6, settings.SolveFor, errorText, "", True, 0)
                If errorText > "" Then GoTo ShowError

                If values6(1) = 0 Then values6(1) = 1

            Case Else

                counts(6) = FormLauncher.ParseSequence(settings.Input6Text, 99.9999999999999, 1.0E-200, values6, 6, settings.SolveFor, errorText, "", True, 0)
                If errorText > "" Then GoTo ShowError

                If values6(1) = 0 Then values6(1) = 1

        End Select

        counts(7) = FormLauncher.ParseSequence(settings.Input7Text, 1.0E+100, -1.0E+100, values7, 7, settings.SolveFor, errorText, "", True, 0)
        If errorText > "" Then GoTo ShowError

        ' The product is taken in Double, so large counts cannot overflow Integer before the 5000
        ' check; for example counts of 10, 10, 5, 2, 5, 2 and 1 give 10000 and stop the run with
        ' InfoMessages(600).
        combos = CDbl(counts(1)) * CDbl(counts(2)) * counts(3) * counts(4) * counts(5) * counts(6) * counts(7)

        If combos > 5000 Then
            errorText = Globals.InfoMessages(600)
            GoTo ShowError
        End If

        ' The arrays are sized from combos only after the check, so CInt(combos) fits; table gets
        ' rows 0 to 8 because powerRow is NumParameters + 1.
        ReDim table(settings.Plot.NumParameters + 1, CInt(combos))
        powerRow = 8
        ReDim indexTable(settings.Plot.NumParameters, CInt(combos))
        ReDim rows(CInt(combos), 16)

        PlotHelpers.AssignTopIndices(settings.Plot.NumParameters, counts, settings.SolveFor, settings.XAxisIndex, settings.LegendIndex, 0)
        ' LineLimit is clamped to combos, so 5000 becomes 12 for twelve combinations; with
        ' LineLimit 0, lines is never allocated and no combination passes the comboCount <=
        ' LineLimit test.
        If settings.LineLimit <> 0 Then
            If settings.LineLimit > combos Then settings.LineLimit = CInt(combos)
            ReDim lines(settings.LineLimit)
        End If

        comboCount = 0
        headerDone = 0

        ' The loops enumerate combinations with input 7 varying fastest, and comboCount numbers
        ' them from 1. For counts of 2, 1, 1, 1, 1, 1 and 3, combination 4 uses the second value
        ' of input 1 and the first value of input 7.
        For index1 = 1 To counts(1)
            For index2 = 1 To counts(2)
                For index3 = 1 To counts(3)
                    For index4 = 1 To counts(4)
                        For index5 = 1 To counts(5)
                            For index6 = 1 To counts(6)
                                For index7 = 1 To counts(7)

                                    comboCount = comboCount + 1
                                    ' A progress line with the combination number goes to the
                                    ' notes box on every pass.
                                    RtfFormatting.AppendText(panelForm.RichTextBox_Notes, StringTable.GetResourceString(1881014) & CStr(comboCount))
                                    indexTable(1, comboCount) = index1
                                    indexTable(2, comboCount) = index2
                                    indexTable(3, comboCount) = index3
                                    indexTable(4, comboCount) = index4
                                    indexTable(5, comboCount) = index5
                                    indexTable(6, comboCount) = index6
                                    indexTable(7, comboCount) = index7
                                    table(1, comboCount) = values1(index1)
                                    table(2, comboCount) = values2(index2)
                                    table(3, comboCount) = values3(index3)
                                    table(4, comboCount) = values4(index4)
                                    table(5, comboCount) = values5(index5)
                                    table(6, comboCount) = values6(index6)
                                    table(7, comboCount) = values7(index7)
                                    ' Row 8 keeps the entered value4 because row 4 is overwritten
                                    ' with the computed power further down; the output cell
                                    ' row(14) is built from this copy.
                                    table(powerRow, comboCount) = values4(index4)

                                    Select Case settings.SolveFor

                                        Case 4
                                            ' In power mode one ExtractDesignParameters and
                                            ' ComputeBoundaries pair is enough, with 0 as the
                                            ' first ComputeBoundaries argument; the search modes
                                            ' pass 1.
                                            ExtractDesignParameters(extractCode, extractIndex, comboCount, designVal1, designVal2, designVal3, designVal4, designVal5, designVal6, designVal7, designVal8, designVal9, n1, n2, table, targetBeta, settings)
                                            ComputeBoundaries(0, targetBeta, doneFlag, comboCount, designVal3, designVal4, designVal5, designVal6, designVal7, designVal8, n1, n2,
                                                              outA, outB, outC, outD, achievedBeta, effectValue, outE, cbMode, outF, looks, intOut1, intOut2, intOut3, intOut4, intOut5,
                                                              seedValue, seedFlag, intList1, intList2, errorText, intArg1, intArg2, intArg3, intArg4, intArg5, intArg6, panelItems, row,
                                                              sectionCount, combos, sections, boundaryMode, outputKind, nFormat, alphaFormat, betaFormat, meanFormat, sdFormat, deltaFormat, zFormat, powerFormat, infoFormat, timeFormat,
                                                              extraOut1, extraOut2, messages, gsSubjects, gsDesign, gsMeans, boundRulers, panelForm, doc)
                                            ' A non-empty errorText after ComputeBoundaries stops
                                            ' the whole run, not only this combination.
                                            If errorText > "" Then GoTo ShowError
                                            ' power is 1 - achievedBeta; the table update here is
                                            ' repeated after the Select, so every mode ends with
                                            ' power in row 4.
                                            power = 1 - achievedBeta
                                            lastPower = power
                                            table(4, comboCount) = power

                                        Case 5
                                            ' The n1 search has three phases. It starts at 64 and
                                            ' doubles while achievedBeta stays below targetBeta;
                                            ' the first time it is not below, n1 steps back by
                                            ' half of itself on the first pass (64 to 32) or by a
                                            ' quarter after a doubling (128 to 96), and the
                                            ' bisection phase takes over.
                                            iterations = 0
                                            n1 = 64
                                            doneFlag = 0
                                            searchState = 0
                                            Do
                                                iterations = iterations + 1
                                                ' Each candidate is written into row 5 before the
                                                ' calls, so after the search row 5 holds the n1 that
                                                ' was evaluated last.
                                                table(5, comboCount) = n1
                                                ExtractDesignParameters(extractCode, extractIndex, comboCount, designVal1, designVal2, designVal3, designVal4, designVal5, designVal6, designVal7, designVal8, designVal9, n1, n2, table, targetBeta, settings)
                                                ComputeBoundaries(1, targetBeta, doneFlag, comboCount, designVal3, designVal4, designVal5, designVal6, designVal7, designVal8, n1, n2,
                                                                  outA, outB, outC, outD, achievedBeta, effectValue, outE, cbMode, outF, looks, intOut1, intOut2, intOut3, intOut4, intOut5,
                                                                  seedValue, seedFlag, intList1, intList2, errorText, intArg1, intArg2, intArg3, intArg4, intArg5, intArg6, panelItems, row,
                                                                  sectionCount, combos, sections, boundaryMode, outputKind, nFormat, alphaFormat, betaFormat, meanFormat, sdFormat, deltaFormat, zFormat, powerFormat, infoFormat, timeFormat,
                                                                  extraOut1, extraOut2, messages, gsSubjects, gsDesign, gsMeans, boundRulers, panelForm, doc)
                                                If errorText > "" Then GoTo ShowError
                                                If achievedBeta < targetBeta Then
                                                    ' Past maxSearch the doubling ends with searchState
                                                    ' 2 and the bisection is skipped; n1 has already
                                                    ' been doubled, but row 5 still holds the last value
                                                    ' actually evaluated. With maxSearch 1000, a
                                                    ' shortfall at 1024 stops the search with 1024 in
                                                    ' row 5.
                                                    If n1 > maxSearch Then searchState = 2
                                                    n1 = n1 + n1
                                                Else
                                                    If iterations = 1 Then
                                                        stepSize = CInt(n1 / 2)
                                                    Else
                                                        stepSize = CInt(n1 / 4)
                                                    End If
                                                    n1 = n1 - stepSize
                                                    searchState = 1
                                                End If
                                            Loop While searchState <= 0
                                            ' Bisection: each pass halves stepSize and moves n1
                                            ' down when achievedBeta exceeds targetBeta, otherwise
                                            ' up. From a step of 32 the moves are 16, 8, 4, 2, 1
                                            ' and finally 0, on the pass that starts with stepSize
                                            ' 1.
                                            If searchState = 1 Then
                                                Do
                                                    iterations = iterations + 1
                                                    ' doneFlag is set before the calls, so
                                                    ' ComputeBoundaries also receives 1 on the last
                                                    ' bisection pass, and the loop ends after that pass.
                                                    If stepSize = 1 Then
                                                        doneFlag = 1
                                                    End If
                                                    table(5, comboCount) = n1
                                                    ExtractDesignParameters(extractCode, extractIndex, comboCount, designVal1, designVal2, designVal3, designVal4, designVal5, designVal6, designVal7, designVal8, designVal9, n1, n2, table, targetBeta, settings)
                                                    ComputeBoundaries(1, targetBeta, doneFlag, comboCount, designVal3, designVal4, designVal5, designVal6, designVal7, designVal8, n1, n2,
                                                                      outA, outB, outC, outD, achievedBeta, effectValue, outE, cbMode, outF, looks, intOut1, intOut2, intOut3, intOut4, intOut5,
                                                                      seedValue, seedFlag, intList1, intList2, errorText, intArg1, intArg2, intArg3, intArg4, intArg5, intArg6, panelItems, row,
                                                                      sectionCount, combos, sections, boundaryMode, outputKind, nFormat, alphaFormat, betaFormat, meanFormat, sdFormat, deltaFormat, zFormat, powerFormat, infoFormat, timeFormat,
                                                                      extraOut1, extraOut2, messages, gsSubjects, gsDesign, gsMeans, boundRulers, panelForm, doc)
                                                    If errorText > "" Then GoTo ShowError
                                                    ' CInt rounds halves to even, so a step of 1 becomes
                                                    ' 0 and the last pass leaves n1 unchanged, while a
                                                    ' step of 3 becomes 2 and then 1; from any positive
                                                    ' start the step reaches 1 and doneFlag gets set.
                                                    stepSize = CInt(stepSize / 2)
                                                    If achievedBeta > targetBeta Then
                                                        highBound = n1
                                                        n1 = n1 - stepSize
                                                    Else
                                                        lowBound = n1
                                                        n1 = n1 + stepSize
                                                    End If
                                                Loop While doneFlag <= 0
                                            End If

                                            ' After the bisection the last evaluated n1 can still
                                            ' leave achievedBeta below targetBeta; this climb adds
                                            ' 1 at a time and stops only once achievedBeta is
                                            ' strictly above it, so a value equal to targetBeta
                                            ' keeps climbing.
                                            If doneFlag = 1 Then
                                                If achievedBeta < targetBeta Then
                                                    Do
                                                        iterations = iterations + 1
                                                        n1 = n1 + 1
                                                        table(5, comboCount) = n1
                                                        ExtractDesignParameters(extractCode, extractIndex, comboCount, designVal1, designVal2, designVal3, designVal4, designVal5, designVal6, designVal7, designVal8, designVal9, n1, n2, table, targetBeta, settings)
                                                        ComputeBoundaries(1, targetBeta, doneFlag, comboCount, designVal3, designVal4, designVal5, designVal6, designVal7, designVal8, n1, n2,
                                                                          outA, outB, outC, outD, achievedBeta, effectValue, outE, cbMode, outF, looks, intOut1, intOut2, intOut3, intOut4, intOut5,
                                                                          seedValue, seedFlag, intList1, intList2, errorText, intArg1, intArg2, intArg3, intArg4, intArg5, intArg6, panelItems, row,
                                                                          sectionCount, combos, sections, boundaryMode, outputKind, nFormat, alphaFormat, betaFormat, meanFormat, sdFormat, deltaFormat, zFormat, powerFormat, infoFormat, timeFormat,
                                                                          extraOut1, extraOut2, messages, gsSubjects, gsDesign, gsMeans, boundRulers, panelForm, doc)
                                                        If errorText > "" Then GoTo ShowError
                                                    Loop Until achievedBeta > targetBeta
                                                End If
                                            End If

                                            ' power again comes from the last call, so it matches
                                            ' the n1 left in row 5.
                                            power = 1 - achievedBeta

                                        ' Solving n2 repeats the n1 search step for step on n2 and
                                        ' table row 6, with the same start of 64, the same
                                        ' maxSearch limit and the same rounding of steps.
                                        Case 6
                                            iterations = 0
                                            n2 = 64
                                            doneFlag = 0
                                            searchState = 0
                                            Do
                                                iterations = iterations + 1
                                                table(6, comboCount) = n2
                                                ExtractDesignParameters(extractCode, extractIndex, comboCount, designVal1, designVal2, designVal3, designVal4, designVal5, designVal6, designVal7, designVal8, designVal9, n1, n2, table, targetBeta, settings)
                                                ComputeBoundaries(1, targetBeta, doneFlag, comboCount, designVal3, designVal4, designVal5, designVal6, designVal7, designVal8, n1, n2,
                                                                  outA, outB, outC, outD, achievedBeta, effectValue, outE, cbMode, outF, looks, intOut1, intOut2, intOut3, intOut4, intOut5,
                                                                  seedValue, seedFlag, intList1, intList2, errorText, intArg1, intArg2, intArg3, intArg4, intArg5, intArg6, panelItems, row,
                                                                  sectionCount, combos, sections, boundaryMode, outputKind, nFormat, alphaFormat, betaFormat, meanFormat, sdFormat, deltaFormat, zFormat, powerFormat, infoFormat, timeFormat,
                                                                  extraOut1, extraOut2, messages, gsSubjects, gsDesign, gsMeans, boundRulers, panelForm, doc)
                                                If errorText > "" Then GoTo ShowError
                                                If achievedBeta < targetBeta Then
                                                    ' As in the n1 search, row 6 keeps the last
                                                    ' evaluated n2 when the limit stops the doubling.
                                                    If n2 > maxSearch Then searchState = 2
                                                    n2 = n2 + n2
                                                Else
                                                    If iterations = 1 Then
                                                        stepSize = CInt(n2 / 2)
                                                    Else
                                                        stepSize = CInt(n2 / 4)
                                                    End If
                                                    n2 = n2 - stepSize
                                                    searchState = 1
                                                End If
                                            Loop While searchState <= 0
                                            If searchState = 1 Then
                                                Do
                                                    iterations = iterations + 1
                                                    If stepSize = 1 Then
                                                        doneFlag = 1
                                                    End If
                                                    table(6, comboCount) = n2
                                                    ExtractDesignParameters(extractCode, extractIndex, comboCount, designVal1, designVal2, designVal3, designVal4, designVal5, designVal6, designVal7, designVal8, designVal9, n1, n2, table, targetBeta, settings)
                                                    ComputeBoundaries(1, targetBeta, doneFlag, comboCount, designVal3, designVal4, designVal5, designVal6, designVal7, designVal8, n1, n2,
                                                                      outA, outB, outC, outD, achievedBeta, effectValue, outE, cbMode, outF, looks, intOut1, intOut2, intOut3, intOut4, intOut5,
                                                                      seedValue, seedFlag, intList1, intList2, errorText, intArg1, intArg2, intArg3, intArg4, intArg5, intArg6, panelItems, row,
                                                                      sectionCount, combos, sections, boundaryMode, outputKind, nFormat, alphaFormat, betaFormat, meanFormat, sdFormat, deltaFormat, zFormat, powerFormat, infoFormat, timeFormat,
                                                                      extraOut1, extraOut2, messages, gsSubjects, gsDesign, gsMeans, boundRulers, panelForm, doc)
                                                    If errorText > "" Then GoTo ShowError
                                                    stepSize = CInt(stepSize / 2)
                                                    If achievedBeta > targetBeta Then
                                                        highBound = n2
                                                        n2 = n2 - stepSize
                                                    Else
                                                        lowBound = n2
                                                        n2 = n2 + stepSize
                                                    End If
                                                Loop While doneFlag <= 0
                                            End If

                                            ' The final climb for n2 also stops only once
                                            ' achievedBeta is strictly above targetBeta.
                                            If doneFlag = 1 Then
                                                If achievedBeta < targetBeta Then
                                                    Do
                                                        iterations = iterations + 1
                                                        n2 = n2 + 1
                                                        table(6, comboCount) = n2
                                                        ExtractDesignParameters(extractCode, extractIndex, comboCount, designVal1, designVal2, designVal3, designVal4, designVal5, designVal6, designVal7, designVal8, designVal9, n1, n2, table, targetBeta, settings)
                                                        ComputeBoundaries(1, targetBeta, doneFlag, comboCount, designVal3, designVal4, designVal5, designVal6, designVal7, designVal8, n1, n2,
                                                                          outA, outB, outC, outD, achievedBeta, effectValue, outE, cbMode, outF, looks, intOut1, intOut2, intOut3, intOut4, intOut5,
                                                                          seedValue, seedFlag, intList1, intList2, errorText, intArg1, intArg2, intArg3, intArg4, intArg5, intArg6, panelItems, row,
                                                                          sectionCount, combos, sections, boundaryMode, outputKind, nFormat, alphaFormat, betaFormat, meanFormat, sdFormat, deltaFormat, zFormat, powerFormat, infoFormat, timeFormat,
                                                                          extraOut1, extraOut2, messages, gsSubjects, gsDesign, gsMeans, boundRulers, panelForm, doc)
                                                        If errorText > "" Then GoTo ShowError
                                                    Loop Until achievedBeta > targetBeta
                                                End If
                                            End If

                                            power = 1 - achievedBeta

                                    End Select

                                    ' rowValue3 and rowEffect are taken after the Select so they
                                    ' hold input 3 for this combination and effectValue from its
                                    ' last ComputeBoundaries call.
                                    rowValue3 = table(3, comboCount)
                                    rowEffect = effectValue
                                    ' In the size modes row 4 changes here from the entered value4
                                    ' to the computed power, which is why row 8 was copied
                                    ' earlier.
                                    table(4, comboCount) = power

                                    ' A new array each pass keeps cells that a branch skips, such
                                    ' as row(1) when row 4 is negative or row(3) in the UseR 1
                                    ' case, empty instead of holding the previous combination's
                                    ' text.
                                    row = New Object(16) {}

                                    ' row(1) formats 1 minus row 4, which gives back achievedBeta
                                    ' from the last call; it stays empty when row 4 is negative.
                                    If table(4, comboCount) >= 0 Then row(1) = NumberFormatter.FormatValue(1 - table(4, comboCount), (settings.PowerDecimals))

                                    ' Only the size modes get row(14), 1 minus the entered value4
                                    ' kept in row 8; an entered 0.9 gives 0.1 at BetaDecimals.
                                    If settings.SolveFor > 4 Then row(14) = NumberFormatter.FormatValue(1 - table(powerRow, comboCount), (settings.BetaDecimals))

                                    Select Case settings.UseR
                                        ' With UseR 0 both sizes are used as entered or solved.
                                        ' ratio is n2 / n1 when both are positive, for example 60
                                        ' / 40 = 1.5, and -1.7E+308 otherwise; row(11) stores the
                                        ' unformatted total, here 100.
                                        Case 0
                                            row(2) = NumberFormatter.FormatValue(table(5, comboCount), 0)
                                            If table(5, comboCount) > 0 And table(6, comboCount) > 0 Then
                                                ratio = table(6, comboCount) / table(5, comboCount)
                                            Else
                                                ratio = -1.7E+308
                                            End If
                                            row(3) = NumberFormatter.FormatValue(table(6, comboCount), 0)
                                            row(11) = table(5, comboCount) + table(6, comboCount)

                                        ' With UseR 1 the second size is |n1 × r| for r in row 6:
                                        ' n1 40 and r 1.5 give 60, a total of 100 in row(11) and
                                        ' 1.5 back in row(13); row(3) stays empty when row 6
                                        ' equals -1.7E+308.
                                        Case 1
                                            row(2) = NumberFormatter.FormatValue(table(5, comboCount), 0)
                                            If table(6, comboCount) <> -1.7E+308 Then
                                                ratio = table(6, comboCount)
                                                row(3) = NumberFormatter.FormatValue(Math.Abs(MathHelper.AbsValue(table(5, comboCount) * table(6, comboCount))), 0)
                                            End If
                                            row(11) = table(5, comboCount) + Math.Abs(MathHelper.AbsValue(table(5, comboCount) * table(6, comboCount)))
                                            row(12) = NumberFormatter.FormatValue(table(6, comboCount), (settings.RatioDecimals))
                                            row(13) = NumberFormatter.FormatValue(Math.Abs(MathHelper.AbsValue(table(5, comboCount) * table(6, comboCount))) / table(5, comboCount), (settings.RatioDecimals))

                                        ' With UseR 2 row 6 holds a percent p. When n1 is solved,
                                        ' n2 = n1 × (100 − p) / p, so n1 30 with p 30 gives n2 70,
                                        ' a total of 100 and 30 in row(13).
                                        Case 2
                                            If settings.SolveFor = 5 Then
                                                ratio = table(6, comboCount)
                                                n1Value = table(5, comboCount)
                                                n2Value = Math.Abs(MathHelper.AbsValue(table(5, comboCount) * (100 - table(6, comboCount)) / table(6, comboCount)))
                                                totalValue = n1Value + n2Value
                                                row(2) = NumberFormatter.FormatValue(n1Value, 0)
                                                row(3) = NumberFormatter.FormatValue(n2Value, 0)
                                                row(11) = NumberFormatter.FormatValue(totalValue, 0)
                                                row(12) = NumberFormatter.FormatValue(table(6, comboCount), (settings.PercentDecimals))
                                                row(13) = NumberFormatter.FormatValue(100 * n1Value / totalValue, (settings.PercentDecimals))
                                            Else
                                                ' In the power mode row 5 holds the total instead:
                                                ' n1 = total × p / 100 and n2 = total − n1, so 100
                                                ' with p 30 gives 30 and 70. row(2), row(3) and
                                                ' row(11) are stored as plain numbers here, not
                                                ' formatted text.
                                                ratio = table(6, comboCount)
                                                row(2) = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(table(5, comboCount)) * table(6, comboCount) / 100))
                                                row(3) = Math.Abs(MathHelper.AbsValue(table(5, comboCount)) - row(2))
                                                row(11) = Math.Abs(MathHelper.AbsValue(table(5, comboCount)))
                                                row(12) = NumberFormatter.FormatValue(table(6, comboCount), (settings.PercentDecimals))
                                                row(13) = NumberFormatter.FormatValue(100 * Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(table(5, comboCount)) * table(6, comboCount) / 100)) / Math.Abs(MathHelper.AbsValue(table(5, comboCount))), (settings.PercentDecimals))
                                            End If
                                    End Select

                                    ' The remaining cells are formatted the same way in every
                                    ' mode: the effect and input 3 use EffectDecimals, row 4 uses
                                    ' PowerDecimals, and inputs 1, 2 and 7 use MeanDecimals.
                                    row(5) = NumberFormatter.FormatValue(rowEffect, (settings.EffectDecimals))
                                    row(15) = NumberFormatter.FormatValue(rowValue3, (settings.EffectDecimals))
                                    row(10) = NumberFormatter.FormatValue(table(4, comboCount), (settings.PowerDecimals))
                                    row(6) = NumberFormatter.FormatValue(table(1, comboCount), (settings.MeanDecimals))
                                    row(7) = NumberFormatter.FormatValue(table(2, comboCount), (settings.MeanDecimals))
                                    row(16) = NumberFormatter.FormatValue(table(7, comboCount), (settings.MeanDecimals))

                                    ' The cells are copied into rows because row is replaced on
                                    ' the next pass and the numeric report is written only after
                                    ' all combinations are done.
                                    For col = 1 To 16
                                        rows(comboCount, col) = row(col)
                                    Next

                                    ' Detail lines are built only for the first LineLimit
                                    ' combinations; lines was sized to that limit, so comboCount
                                    ' stays within its bounds here.
                                    If comboCount <= settings.LineLimit Then

                                        ' Each detail line starts from four fixed resource texts,
                                        ' then AppendText adds label, value and suffix triples for
                                        ' row(2), row(3), the percentage cell, row(15), row(6),
                                        ' row(7), row(16) and the difference cell.
                                        lines(comboCount) = StringTable.GetResourceString(1978926)
                                        lines(comboCount) &= StringTable.GetResourceString(1945642)
                                        lines(comboCount) &= StringTable.GetResourceString(1977953)
                                        lines(comboCount) &= StringTable.GetResourceString(1934901)
                                        lines(comboCount) = NumberFormatter.AppendText(lines(comboCount), StringTable.GetResourceString(250582), row(2), StringTable.GetResourceString(249219))
                                        lines(comboCount) = NumberFormatter.AppendText(lines(comboCount), StringTable.GetResourceString(250591), row(3), StringTable.GetResourceString(249219))
                                        If table(6, comboCount) <> -1.7E+308 Then
                                            ' The percentage cell scales 1 minus row 4 by 100 and
                                            ' drops two decimals to match, so with PowerDecimals 4
                                            ' a value of 0.1234 prints as 12.34; it is blank when
                                            ' row 6 equals -1.7E+308.
                                            cellText = NumberFormatter.FormatValue((1 - table(4, comboCount)) * 100, settings.PowerDecimals - 2)
                                        Else
                                            cellText = ""
                                        End If
                                        lines(comboCount) = NumberFormatter.AppendText(lines(comboCount), StringTable.GetResourceString(250618), cellText, StringTable.GetResourceString(249219))
                                        lines(comboCount) = NumberFormatter.AppendText(lines(comboCount), StringTable.GetResourceString(250625), row(15), StringTable.GetResourceString(249219))
                                        lines(comboCount) = NumberFormatter.AppendText(lines(comboCount), StringTable.GetResourceString(250600), row(6), StringTable.GetResourceString(249219))
                                        lines(comboCount) = NumberFormatter.AppendText(lines(comboCount), StringTable.GetResourceString(250609), row(7), StringTable.GetResourceString(249219))
                                        lines(comboCount) = NumberFormatter.AppendText(lines(comboCount), StringTable.GetResourceString(1322131), row(16), StringTable.GetResourceString(249219))
                                        ' The difference of inputs 1 and 2 is printed only when
                                        ' neither equals -1.7E+308; otherwise the cell is blank.
                                        If Not (table(1, comboCount) = -1.7E+308) And Not (table(2, comboCount) = -1.7E+308) Then
                                            cellText = NumberFormatter.FormatValue(table(1, comboCount) - table(2, comboCount), (settings.MeanDecimals))
                                        Else
                                            cellText = ""
                                        End If
                                        lines(comboCount) = NumberFormatter.AppendText(lines(comboCount), StringTable.GetResourceString(265128), cellText, StringTable.GetResourceString(249219))
                                        ' These fields come from looks(0) as this combination's
                                        ' last ComputeBoundaries call left it: AlternativeHypo 0
                                        ' picks one label and any other value the other.
                                        If looks(0).AlternativeHypo = 0 Then
                                            cellText = StringTable.GetResourceString(250650)
                                        Else
                                            cellText = StringTable.GetResourceString(250657)
                                        End If
                                        lines(comboCount) = NumberFormatter.BuildIndexedLabel(0, lines(comboCount), StringTable.GetResourceString(265336), cellText)
                                        cellText = looks(0).NumStages.ToString()
                                        lines(comboCount) = NumberFormatter.AppendText(lines(comboCount), StringTable.GetResourceString(260119), cellText, StringTable.GetResourceString(249219))
                                        ' boundaryMode 0 picks one text and any other value a
                                        ' second one.
                                        If boundaryMode = 0 Then
                                            cellText = StringTable.GetResourceString(1935141)
                                        Else
                                            cellText = StringTable.GetResourceString(1935210)
                                        End If
                                        lines(comboCount) = NumberFormatter.AppendText(lines(comboCount), StringTable.GetResourceString(1935263), cellText, StringTable.GetResourceString(249219))

                                    End If

                                Next
                            Next
                        Next
                    Next
                Next
            Next
        Next

        ' With Globals.Flags enabled the run only exports 1 minus row 4 of the first combination
        ' for procedureId; the numeric report, detail lines, charts and ShowPanelNotes are all
        ' skipped.
        If Globals.Flags.IsEnabled Then
            Globals.Flags.ExportPlot(procedureId, 1 - table(4, 1))
        Else
            ' The table, definitions and page settings are written only when the numeric report is
            ' on; the detail lines, notes and charts below are written either way.
            If settings.ShowNumericReport = 1 Then

                headerDone = 0
                ' The header is written on the first pass only, guarded by headerDone, and each
                ' pass then adds that combination's row; headerDone stays 1 afterwards and is
                ' passed to WriteRulerSection.
                For combo = 1 To CInt(combos)

                    If headerDone = 0 Then

                        doc.PageTitle.Line1a = titleLine
                        ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1935272), 0, doc)

                        ArgumentBridge.WritePanelValue(panelItems, doc, True, "")

                        ' The header values from looks(0) describe the final combination computed
                        ' rather than each combination, since looks is assigned nowhere else in
                        ' this method.
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935331), 0, looks(0).NumStages.ToString(), 0, doc, 3)

                        ' Each GSDesign case lists only the boundary sets it uses (BE, BH, BFE,
                        ' BFH), each paired with its own input, panelItems(1058) to panelItems(1061). A set is
                        ' listed only when it has skipped looks.
                        Select Case looks(0).GSDesign
                            Case 1
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelItems(1058).Values2(0), 0, doc, 3)
                                End If
                            Case 2
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelItems(1058).Values2(0), 0, doc, 3)
                                End If
                            ' Designs 3 and 6 label the panelItems(1058) entry with a different
                            ' resource heading from designs 1, 2, 4 and 5.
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
                                ' Design 9 uses the same headings for panelItems(1060) and
                                ' panelItems(1061) as design 6, while designs 4, 5, 7 and 8 use
                                ' another heading for panelItems(1060).
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, panelItems(1060).Values2(0), 0, doc, 3)
                                End If
                                If looks(0).BFH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, panelItems(1061).Values2(0), 0, doc, 3)
                                End If
                        End Select

                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935702), 0, looks(0).AltHypoStr, 0, doc, 3)

                        ' With boundaryMode 0 the subheadings name each boundary set the design
                        ' uses, design 6 listing four in the order BE, BFE, BH, BFH; any other
                        ' mode writes one fixed pair of resource texts instead.
                        If boundaryMode = 0 Then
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

                        ' intOut5 is printed as a whole number; like looks, it is set only through
                        ' the ComputeBoundaries arguments.
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936241), 0, NumberFormatter.FormatValue(intOut5, 0), 0, doc, 3)
                        ' The seed text from DescribeSeed is written through a shorter
                        ' AddFirstSubheading form that takes only the text and the values 2 and 3.
                        ArgumentBridge.AddFirstSubheading(RandomSource.DescribeSeed(seedValue, seedFlag, StringTable.GetResourceString(102516)), 2, doc, 3)

                        ' Two heading rows are written, and each has one entry per cell that the
                        ' row calls below pass: SampleSizeKind 0 gives 9 columns in power mode and
                        ' 10 in the size modes, and kinds 1 and 2 add two more for row(12) and
                        ' row(13).
                        Select Case settings.SampleSizeKind
                            Case 0
                                ' The size modes start each heading row with one extra column for
                                ' row(14), which only they fill.
                                If settings.SolveFor > 4 Then
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0,
                                                                  StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, doc)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0,
                                                                  StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(126344), 0,
                                                                  StringTable.GetResourceString(126217), 0, StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(247586), 0,
                                                                  StringTable.GetResourceString(247586), 0, doc)
                                Else
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0,
                                                                  StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, doc)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0,
                                                                  StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(126344), 0,
                                                                  StringTable.GetResourceString(126217), 0, StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(247586), 0,
                                                                  StringTable.GetResourceString(247586), 0, doc)
                                End If
                            Case 1
                                If settings.SolveFor > 4 Then
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0,
                                                                  StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0,
                                                                  StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, doc)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0,
                                                                  StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247314), 0,
                                                                  StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(126344), 0, StringTable.GetResourceString(126217), 0,
                                                                  StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, doc)
                                Else
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0,
                                                                  StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0,
                                                                  StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, doc)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0,
                                                                  StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247314), 0,
                                                                  StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(126344), 0, StringTable.GetResourceString(126217), 0,
                                                                  StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, doc)
                                End If
                            Case 2
                                If settings.SolveFor > 4 Then
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0,
                                                                  StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0,
                                                                  StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, doc)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0,
                                                                  StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247317), 0,
                                                                  StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(126344), 0, StringTable.GetResourceString(126217), 0,
                                                                  StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, doc)
                                Else
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0,
                                                                  StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0,
                                                                  StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, doc)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0,
                                                                  StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247317), 0,
                                                                  StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(126344), 0, StringTable.GetResourceString(126217), 0,
                                                                  StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, doc)
                                End If
                        End Select

                        ' The highlighted columns mark what was solved: one column in power mode,
                        ' and in the size modes another column plus one or both size columns.
                        Select Case settings.SolveFor
                            Case 4
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), doc)
                            Case Else
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), doc)
                                ' sizeOption still holds the panelItems(323) choice in the size modes.
                                ' Option 1 (n2 solved) and option 2 (n1 solved with n2 entered)
                                ' each highlight one size column. Options 0, 3 and 4, where n2
                                ' follows from n1, highlight both.
                                Select Case sizeOption
                                    Case 1
                                        ArgumentBridge.HighlightColumn(StringTable.GetResourceString(247329), doc)
                                    Case 2
                                        ArgumentBridge.HighlightColumn(StringTable.GetResourceString(247324), doc)
                                    Case Else
                                        ArgumentBridge.AddHighlightedColumns(New String() {StringTable.GetResourceString(247324), StringTable.GetResourceString(247329)}, doc)
                                End Select
                        End Select

                        headerDone = 1
                    End If

                    ' The cell order here matches the heading rows: row(14) first in the size
                    ' modes, then rows 1, 2, 3 and 11, the cells 12 and 13 when showRatio is Yes,
                    ' and finally 6, 7, 16, 15 and 5.
                    If showRatio = Pass2023.Enums._YesNo.Yes Then
                        If settings.SolveFor > 4 Then
                            ArgumentBridge.InvokeLateBound(rows(combo, 14), 2, rows(combo, 1), 2, rows(combo, 2), 2, rows(combo, 3), 2, rows(combo, 11), 2, rows(combo, 12), 2,
                                                           rows(combo, 13), 2, rows(combo, 6), 2, rows(combo, 7), 2, rows(combo, 16), 2, rows(combo, 15), 2, rows(combo, 5), 2, doc, "", 0)
                        Else
                            ArgumentBridge.InvokeLateBound(rows(combo, 1), 2, rows(combo, 2), 2, rows(combo, 3), 2, rows(combo, 11), 2, rows(combo, 12), 2,
                                                           rows(combo, 13), 2, rows(combo, 6), 2, rows(combo, 7), 2, rows(combo, 16), 2, rows(combo, 15), 2, rows(combo, 5), 2, doc, "", 0)
                        End If
                    ElseIf settings.SolveFor > 4 Then
                        ArgumentBridge.InvokeLateBound(rows(combo, 14), 2, rows(combo, 1), 2, rows(combo, 2), 2, rows(combo, 3), 2, rows(combo, 11), 2,
                                                       rows(combo, 6), 2, rows(combo, 7), 2, rows(combo, 16), 2, rows(combo, 15), 2, rows(combo, 5), 2, doc, "", 0)
                    Else
                        ' Power mode without ratio columns uses AppendNumberedValues rather than
                        ' InvokeLateBound for its nine cells.
                        ArgumentBridge.AppendNumberedValues(rows(combo, 1), 2, rows(combo, 2), 2, rows(combo, 3), 2, rows(combo, 11), 2,
                                                            rows(combo, 6), 2, rows(combo, 7), 2, rows(combo, 16), 2, rows(combo, 15), 2, rows(combo, 5), 2, doc, "", 0)
                    End If

                Next

                ' noteTexts(5) is never filled, and slots 1 and 10 stay empty when outputKind is
                ' neither 0 nor 1; the Select below copies a subset into noteLines in display
                ' order.
                If settings.ShowDefinitions <> 0 Then
                    ReDim noteTexts(15)
                    noteTexts(0) = StringTable.GetResourceString(154765)
                    If outputKind = 0 Then
                        noteTexts(1) = StringTable.GetResourceString(1936296)
                    ElseIf outputKind = 1 Then
                        noteTexts(1) = StringTable.GetResourceString(1936696)
                    End If
                    noteTexts(2) = StringTable.GetResourceString(1963744)
                    noteTexts(3) = StringTable.GetResourceString(1978062)
                    noteTexts(4) = StringTable.GetResourceString(1979214)
                    noteTexts(6) = StringTable.GetResourceString(1937782)
                    noteTexts(7) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value5)
                    noteTexts(8) = StringTable.GetResourceString(1964428)
                    noteTexts(9) = StringTable.GetResourceString(1938016)
                    If outputKind = 0 Then
                        noteTexts(10) = StringTable.GetResourceString(1938166)
                    ElseIf outputKind = 1 Then
                        noteTexts(10) = StringTable.GetResourceString(1938576)
                    End If
                    noteTexts(11) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value30)
                    noteTexts(12) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value31)
                    noteTexts(13) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value32)
                    noteTexts(14) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value33)
                    noteTexts(15) = StringTable.GetResourceString(1946241)

                    ' lineCount is the top index, so 9 means ten definition lines. The size modes
                    ' add noteTexts(9) as the second line, and ratio or percent runs insert
                    ' noteTexts(11) and (12), or (13) and (14), after noteTexts(8).
                    Select Case settings.UseR
                        Case 0
                            If settings.SolveFor > 4 Then
                                lineCount = 9
                                ReDim noteLines(lineCount)
                                noteLines(0) = noteTexts(0)
                                noteLines(1) = noteTexts(9)
                                noteLines(2) = noteTexts(1)
                                noteLines(3) = noteTexts(2)
                                noteLines(4) = noteTexts(8)
                                noteLines(5) = noteTexts(3)
                                noteLines(6) = noteTexts(4)
                                noteLines(7) = noteTexts(15)
                                noteLines(8) = noteTexts(6)
                                noteLines(9) = noteTexts(10)
                            Else
                                lineCount = 8
                                ReDim noteLines(lineCount)
                                noteLines(0) = noteTexts(0)
                                noteLines(1) = noteTexts(1)
                                noteLines(2) = noteTexts(2)
                                noteLines(3) = noteTexts(8)
                                noteLines(4) = noteTexts(3)
                                noteLines(5) = noteTexts(4)
                                noteLines(6) = noteTexts(15)
                                noteLines(7) = noteTexts(6)
                                noteLines(8) = noteTexts(10)
                            End If
                        Case 1
                            ' sizeOption 0 is the UseR 1 choice that keeps SampleSizeKind 0 in
                            ' both modes, so it prints no ratio columns and uses the same lines as
                            ' UseR 0.
                            If sizeOption = 0 Then
                                If settings.SolveFor > 4 Then
                                    lineCount = 9
                                    ReDim noteLines(lineCount)
                                    noteLines(0) = noteTexts(0)
                                    noteLines(1) = noteTexts(9)
                                    noteLines(2) = noteTexts(1)
                                    noteLines(3) = noteTexts(2)
                                    noteLines(4) = noteTexts(8)
                                    noteLines(5) = noteTexts(3)
                                    noteLines(6) = noteTexts(4)
                                    noteLines(7) = noteTexts(15)
                                    noteLines(8) = noteTexts(6)
                                    noteLines(9) = noteTexts(10)
                                Else
                                    lineCount = 8
                                    ReDim noteLines(lineCount)
                                    noteLines(0) = noteTexts(0)
                                    noteLines(1) = noteTexts(1)
                                    noteLines(2) = noteTexts(2)
                                    noteLines(3) = noteTexts(8)
                                    noteLines(4) = noteTexts(3)
                                    noteLines(5) = noteTexts(4)
                                    noteLines(6) = noteTexts(15)
                                    noteLines(7) = noteTexts(6)
                                    noteLines(8) = noteTexts(10)
                                End If
                            ElseIf settings.SolveFor > 4 Then
                                lineCount = 11
                                ReDim noteLines(lineCount)
                                noteLines(0) = noteTexts(0)
                                noteLines(1) = noteTexts(9)
                                noteLines(2) = noteTexts(1)
                                noteLines(3) = noteTexts(2)
                                noteLines(4) = noteTexts(8)
                                noteLines(5) = noteTexts(11)
                                noteLines(6) = noteTexts(12)
                                noteLines(7) = noteTexts(3)
                                noteLines(8) = noteTexts(4)
                                noteLines(9) = noteTexts(15)
                                noteLines(10) = noteTexts(6)
                                noteLines(11) = noteTexts(10)
                            Else
                                lineCount = 10
                                ReDim noteLines(lineCount)
                                noteLines(0) = noteTexts(0)
                                noteLines(1) = noteTexts(1)
                                noteLines(2) = noteTexts(2)
                                noteLines(3) = noteTexts(8)
                                noteLines(4) = noteTexts(11)
                                noteLines(5) = noteTexts(12)
                                noteLines(6) = noteTexts(3)
                                noteLines(7) = noteTexts(4)
                                noteLines(8) = noteTexts(15)
                                noteLines(9) = noteTexts(6)
                                noteLines(10) = noteTexts(10)
                            End If
                        Case Else
                            If settings.SolveFor > 4 Then
                                lineCount = 11
                                ReDim noteLines(lineCount)
                                noteLines(0) = noteTexts(0)
                                noteLines(1) = noteTexts(9)
                                noteLines(2) = noteTexts(1)
                                noteLines(3) = noteTexts(2)
                                noteLines(4) = noteTexts(8)
                                noteLines(5) = noteTexts(13)
                                noteLines(6) = noteTexts(14)
                                noteLines(7) = noteTexts(3)
                                noteLines(8) = noteTexts(4)
                                noteLines(9) = noteTexts(15)
                                noteLines(10) = noteTexts(6)
                                noteLines(11) = noteTexts(10)
                            Else
                                lineCount = 10
                                ReDim noteLines(lineCount)
                                noteLines(0) = noteTexts(0)
                                noteLines(1) = noteTexts(1)
                                noteLines(2) = noteTexts(2)
                                noteLines(3) = noteTexts(8)
                                noteLines(4) = noteTexts(13)
                                noteLines(5) = noteTexts(14)
                                noteLines(6) = noteTexts(3)
                                noteLines(7) = noteTexts(4)
                                noteLines(8) = noteTexts(15)
                                noteLines(9) = noteTexts(6)
                                noteLines(10) = noteTexts(10)
                            End If
                    End Select

                    ArgumentBridge.AddDefinitionLines(lineCount, noteLines, doc)
                End If

                ' Page layout settings are applied only inside the numeric report branch.
                ArgumentBridge.ApplyReportSettings(doc, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0,
                                                   Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
            End If

            ' The detail lines section runs whether or not the numeric report was written; it gets
            ' LineLimit, the headerDone state and rulers(1), and with LineLimit 0 no lines were
            ' built.
            DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, lines, settings.LineLimit, headerDone, rulers(1), titleLine, doc)

            If settings.ShowNotes <> 0 Then
                ' lineCount 3 is again a top index, giving four note lines.
                lineCount = 3
                ReDim noteLines(lineCount)
                noteLines(0) = StringTable.GetResourceString(87650)
                noteLines(1) = StringTable.GetResourceString(1939108)
                noteLines(2) = StringTable.GetResourceString(1939378)
                noteLines(3) = StringTable.GetResourceString(1939618)
                DropoutTables.WriteGroupHeader(lineCount, noteLines, doc, False)
            End If

            ' The plot settings are filled once and shared by the scatter, line and bar passes
            ' below; SetPlotData gets table, indexTable, counts, decimals and varNames, so all
            ' three charts draw from the same combination data.
            If settings.Plot.ShowPlots = 1 Or settings.Plot.Show3VarPlots = 1 Or settings.Plot.Show4VarPlots = 1 Then

                chartTitles.TestName = varNames(0)
                settings.Plot.ProcIDNum = CType(procedureId, Pass2023.Enums.ProcId)
                settings.Plot.PowerDisplay = ChartBuilder.PowerDisplayModes.Normal
                settings.Plot.PlotDataInputType = Pass2023.Enums._PlotDataInputType.TwoSample
                ' Rows 5 and 6 of table are named as the two size inputs, the second read
                ' according to UseR and SampleSizeKind, which are set just after.
                settings.Plot.SampleSize1Index = 5
                settings.Plot.iN2_R_Perc = 6
                settings.Plot.SampleSizeType = CType(settings.SampleSizeKind, Pass2023.Enums._SampleSizeType)
                settings.Plot.DisplayTotalN = Math.Abs(panelItems(101).Values2(0))
                ' TotalNTitle comes from panelItems(336), the same input that names parameter 5
                ' when SampleSizeKind is 2.
                settings.Plot.TotalNTitle = panelItems(336).Values2(0)
                settings.Plot.UseR = CType(settings.UseR, Pass2023.Enums._UseRType)
                settings.Plot.SetPlotData(combos, counts, decimals, indexTable, table, varNames, chartTitles, values4, True)

                settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
                ' iYAxisParm uses SolveFor directly because it equals the table row of the solved
                ' value: 4 for power, 5 for n1, 6 for n2.
                settings.Plot.iYAxisParm = settings.SolveFor
                ' The scatter X axis and legend repeat the resource-string lookup done earlier for
                ' XAxisIndex and LegendIndex, with 0 when no choice is made.
                If panelItems(23).Values2(0) > 0 Then
                    settings.Plot.iXAxisParm = Val(Mid(StringTable.GetResourceString(1966475), panelItems(23).Values2(0), 1))
                Else
                    settings.Plot.iXAxisParm = 0
                End If
                If panelItems(24).Values2(0) > 0 Then
                    settings.Plot.iLegendParm = Val(Mid(StringTable.GetResourceString(1966475), panelItems(24).Values2(0), 1))
                Else
                    settings.Plot.iLegendParm = 0
                End If
                settings.Plot.Interactive = panelItems(25).Values2(0)
                settings.Plot.ShowWhen = CType(panelItems(70).Values2(0), ChartBuilder.ShowWhenMode)
                ' ApplyPlotOption runs once per chart type with that chart's option input, so the
                ' subtype, axis and legend fields must be set before each call.
                ChartBuilder.ApplyPlotOption(panelItems(17).Values2(0), settings.Plot, panelForm)

                ' The line and bar charts share the axis, depth and legend choices panelItems(62) to panelItems(64).
                ' Only the interactive, show-when and option inputs differ.
                settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
                settings.Plot.iYAxisParm = settings.SolveFor
                If panelItems(62).Values2(0) > 0 Then
                    settings.Plot.iXAxisParm = Val(Mid(StringTable.GetResourceString(1966475), panelItems(62).Values2(0), 1))
                Else
                    settings.Plot.iXAxisParm = 0
                End If
                If panelItems(63).Values2(0) > 0 Then
                    ' Only the line and bar passes set a Z axis; the scatter pass does not touch
                    ' iZAxisParm.
                    settings.Plot.iZAxisParm = Val(Mid(StringTable.GetResourceString(1966475), panelItems(63).Values2(0), 1))
                Else
                    settings.Plot.iZAxisParm = 0
                End If
                If panelItems(64).Values2(0) > 0 Then
                    settings.Plot.iLegendParm = Val(Mid(StringTable.GetResourceString(1966475), panelItems(64).Values2(0), 1))
                Else
                    settings.Plot.iLegendParm = 0
                End If
                settings.Plot.Interactive = panelItems(53).Values2(0)
                settings.Plot.ShowWhen = CType(panelItems(71).Values2(0), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(panelItems(52).Values2(0), settings.Plot, panelForm)

                ' The bar pass is the last to change settings.Plot, so LayoutRulers below sees its
                ' subtype and axis choices.
                settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
                settings.Plot.iYAxisParm = settings.SolveFor
                If panelItems(62).Values2(0) > 0 Then
                    settings.Plot.iXAxisParm = Val(Mid(StringTable.GetResourceString(1966475), panelItems(62).Values2(0), 1))
                Else
                    settings.Plot.iXAxisParm = 0
                End If
                If panelItems(63).Values2(0) > 0 Then
                    settings.Plot.iZAxisParm = Val(Mid(StringTable.GetResourceString(1966475), panelItems(63).Values2(0), 1))
                Else
                    settings.Plot.iZAxisParm = 0
                End If
                If panelItems(64).Values2(0) > 0 Then
                    settings.Plot.iLegendParm = Val(Mid(StringTable.GetResourceString(1966475), panelItems(64).Values2(0), 1))
                Else
                    settings.Plot.iLegendParm = 0
                End If
                settings.Plot.Interactive = panelItems(55).Values2(0)
                settings.Plot.ShowWhen = CType(panelItems(72).Values2(0), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(panelItems(54).Values2(0), settings.Plot, panelForm)
            End If

            ' The chart paragraphs follow in a second check on the same flags, after all three
            ' ApplyPlotOption calls.
            If settings.Plot.ShowPlots = 1 Or settings.Plot.Show3VarPlots = 1 Or settings.Plot.Show4VarPlots = 1 Then

                RtfFormatting.AppendText(panelForm.RichTextBox_Notes, messages(6))

                doc.PictureSizeFlag = 1
                doc.FirstSectionTitle = 1

                ' A blank line separates the charts from the table only when the table was
                ' written.
                If settings.ShowNumericReport = 1 Then ArgumentBridge.WriteEmptyLine(doc)

                ' LayoutRulers receives the plot settings and the rulers array, then
                ' WriteRulerParagraphs writes the chart sections with messages(4) as heading;
                ' sectionStart is never assigned in this method, so it passes 0.
                ArgumentBridge.LayoutRulers(settings.Plot, rulers, doc, StringTable.GetResourceString(87639))

                ArgumentBridge.WriteRulerParagraphs(sectionStart, messages(4), 4, 4, 1, headings, sectionCount, messages, rulers, sections, doc)
            End If

            ' ReadSectionLists runs whether or not charts were drawn, using the sections and
            ' sectionCount also handed to ComputeBoundaries and WriteRulerParagraphs.
            ArgumentBridge.ReadSectionLists(0, sectionCount, sections, messages)

            ' panelForm shows doc only at the end of the non-export path; the export path and both
            ' error paths never call ShowPanelNotes.
            panelForm.ShowPanelNotes(CInt(panelItems(90).Values2(0)), doc)
        End If

ExitPoint:
        ' ExitPoint is reached by falling through after a finished run or by Resume from ErrHndlr;
        ' it turns editing back on and restores the cursor.
        ArgumentBridge.EnableEditing(True)
        Cursor.Current = Cursors.Default
        ' Exit Sub keeps a finished run from falling into the error labels below.
        Exit Sub

ErrHndlr:
        Cursor.Current = Cursors.Default
        ' ErrHndlr is the On Error target: it restores the cursor and shows the generic load error
        ' rather than errorText, and Resume clears the error before continuing at ExitPoint.
        SeriesSpecParser.ShowLoadError()
        Resume ExitPoint

ShowError:
        Cursor.Current = Cursors.Default
        ' ShowError is reached only by GoTo, from the seed check, the parsers, the 5000
        ' combination limit or a ComputeBoundaries call, and shows errorText as that step left it.
        MsgBox(errorText, MsgBoxStyle.OkOnly)

    End Sub

End Module
