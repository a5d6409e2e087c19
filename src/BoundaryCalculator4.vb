' Builds the complete output of a two-group sequential-design calculation from the values on a
' form panel. It reads display and decimal settings, parses six parameter lists and runs one
' calculation for each combination of their values, up to 5000 combinations. For each combination
' it either computes power for the given sample size or searches for the smallest sample size that
' reaches the target power, using doubling, then bisection, then unit steps. Every evaluation goes
' through InitializeStageState and the longer BuildGroupSequentialReport overload, which share the
' working variables declared here. Results collect in the results, reportCells and summaryLines
' arrays. These are then written into the document as a report table, definitions, a summary
' section, references and up to three charts, after which the panel shows the notes.
Partial Module BoundaryCalculator4

	''' <summary>
	''' The ByRef arguments are only read here: procId tags the exported value and the plot
	''' settings, panelObjs supplies every input through Values2(0) at fixed indexes, and panel
	''' receives the progress notes, the charts and the finished document.
	''' </summary>
	Public Sub BuildGroupSequentialReport(ByRef procId As Integer, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef panel As Pass2023.PanelFrm)
		Dim timeValue As Double, sideValue1 As Double, computedValue As Double
		Dim param3Values() As Double
		Dim varianceValue As Double, sideValue2 As Double, beta As Double
		Dim param4Values() As Double
		Dim lookCounts() As Integer
		Dim boundSide As Integer
		Dim chartTitles As PanelObjects.PassChartTitlesType
		Dim boundValue1 As Double, boundValue3 As Double
		Dim label1 As String, label2 As String, label3 As String, label4 As String, label5 As String
		Dim label6 As String, label7 As String, label8 As String, label9 As String, label10 As String
		Dim boundValue2 As Double, boundValue4 As Double
		Dim stageIndex As Integer, searchDone As Integer
		Dim errorMessage As String
		Dim lookTimes() As Integer
		Dim design As DesignModel.GroupSequentialType
		Dim meanInfo As DesignModel.GSMeanType
		Dim subjects() As DesignModel.GSSubjectType
		Dim stepSize As Integer
		Dim document As PanelObjects.HeType
		Dim driftValue As Double
		Dim idx2, idx3, idx4, idx5, idx6 As Object
		Dim lookIndex As Integer, spendCount1 As Integer, spendCount2 As Integer, spendType2 As Integer, spendType1 As Integer
		Dim looks() As DesignModel.LookType
		Dim definitionType As Integer
		Dim param1Values() As Double, param2Values() As Double
		Dim rate1 As Double, rate2 As Double, infoValue As Double, sampleSize As Double
		Dim sampleSizes() As Double
		Dim allocation As Double, dropout1 As Double
		Dim param6Values() As Double
		Dim paragraphIndex As Integer, eventCount As Integer
		Dim rowCells As Object
		Dim accrualTime As Double, followTime As Double
		Dim iterCount As Integer
		Dim targetPower As Double, achievedPower As Double
		Dim stageRulers() As PanelObjects.RulerType
		Dim dropout2 As Double, ratio As Double
		Dim sectionCount As Integer
		Dim seedFlag As Boolean
		Dim option4 As Integer, option5 As Integer, option3 As Integer, option2 As Integer, option1 As Integer
		Dim summaryLines() As String
		Dim settings As PanelObjects.SettingsSetQ
		Dim param3Value As Double, resultValue As Double
		Dim results(,) As Double
		Dim groupCount As Integer, nameIndex As Integer, idx1 As Integer
		Dim decimalPlaces() As Integer
		Dim valueIndexes(,) As Integer
		Dim copyColumn As Integer
		Dim yesNo As Pass2023.Enums._YesNo
		Dim iteration As Integer, scenario As Integer
		Dim lowerSize As Double
		Dim maxSampleSize As Integer, lineCount As Integer
		Dim valueCounts() As Integer
		Dim scenarioCount As Double
		Dim reportCells(,) As Object
		Dim lastBeta As Double
		Dim stepValues() As Integer
		Dim parameterNames() As String
		Dim maxValues() As Double, minValues() As Double
		Dim seedValue As Double
		Dim cellText As String
		Dim lines() As String, definitions() As String
		Dim titleText As String
		Dim sectionTitles() As String
		Dim rulers() As PanelObjects.RulerType
		Dim sectionList(1) As PanelObjects.SectionListType
		Dim selection As Integer, headerDone As Integer
		Dim upperSize As Double
		Dim searchState As Integer
		Dim sectionNames(1) As String
		Dim cellIndex As Integer, reportRow As Integer

		yesNo = Pass2023.Enums._YesNo.No2

		' Six parameters take part in the scenario grid and the plots: 1 to 3 and 6 come from
		' their own text boxes, 4 is the parameter 4 list and is later replaced by beta, and 5 is
		' sample size. The arrays sized from this count are used from index 1, and results and
		' parameterNames also use index 7.
		settings.Plot.NumParameters = 6
		ReDim valueCounts(settings.Plot.NumParameters)
		ReDim decimalPlaces(settings.Plot.NumParameters)

		Globals.ProgressCount = 0

		Cursor.Current = Cursors.WaitCursor

		Globals.ProgressCount = 0

		RtfFormatting.AppendText(panel.RichTextBox_Notes, Globals.InfoMessages(53))

		' From here on a runtime error jumps to ErrProc, while input checks that fill errorMessage
		' jump to PassErr_Integral instead.
		On Error GoTo ErrProc

		ReDim sectionTitles(6)
		sectionTitles(1) = StringTable.GetResourceString(1962449)
		sectionTitles(4) = StringTable.GetResourceString(87639)
		sectionTitles(6) = StringTable.GetResourceString(245105)

		ReDim minValues(settings.Plot.NumParameters)
		ReDim maxValues(settings.Plot.NumParameters)
		ReDim parameterNames(settings.Plot.NumParameters + 1)
		ReDim stepValues(settings.Plot.NumParameters)

		' The seed comes from control 40, and CheckSeed reports both seedFlag and any error text.
		' A non-empty message stops the run before any setting is read.
		seedValue = MathHelper.GetDouble(panelObjs(40).Values2(0))
		RandomSource.CheckSeed(seedValue, seedFlag, errorMessage)

		If errorMessage <> "" Then GoTo PassErr_Integral

		settings.ShowReferences = Math.Abs(panelObjs(196).Values2(0))

		settings.Param1Text = UCase(Trim(panelObjs(2).Values2(0)))
		settings.Param2Text = UCase(Trim(panelObjs(3).Values2(0)))
		settings.Param6Text = UCase(Trim(panelObjs(1329).Values2(0)))
		settings.Param3Text = UCase(Trim(panelObjs(8).Values2(0)))
		settings.Param4Text = UCase(Trim(panelObjs(9).Values2(0)))

		If panelObjs(23).Values2(0) > 0 Then settings.XAxisParm = Val(Mid(StringTable.GetResourceString(1945335), panelObjs(23).Values2(0), 1))

		If panelObjs(24).Values2(0) > 0 Then settings.LegendParm = Val(Mid(StringTable.GetResourceString(1945335), panelObjs(24).Values2(0), 1))

		' maxSampleSize only limits the doubling phase of the sample-size search further down.
		maxSampleSize = MathHelper.GetNumber(panelObjs(1045).Values2(0))

		settings.ShowReport = Math.Abs(panelObjs(180).Values2(0))
		settings.ShowDefinitions = Math.Abs(panelObjs(20).Values2(0))

		settings.Plot.ShowPlots = Math.Abs(panelObjs(12).Values2(0))

		settings.Plot.Show3VarPlots = Math.Abs(panelObjs(56).Values2(0))

		settings.Plot.Show4VarPlots = Math.Abs(panelObjs(57).Values2(0))

		' One control drives both the report and power decimals, so they cannot differ.
		settings.ReportDecimals = panelObjs(46).Values2(0)
		settings.PowerDecimals = panelObjs(46).Values2(0)

		settings.ValueDecimals = panelObjs(308).Values2(0)

		settings.MeanDecimals = panelObjs(166).Values2(0)
		settings.TimeDecimals = panelObjs(145).Values2(0)
		settings.WhichPower = panelObjs(331).Values2(0)
		settings.ProbDecimals = panelObjs(342).Values2(0)

		settings.ParamDecimals = panelObjs(47).Values2(0)
		settings.RatioDecimals = panelObjs(343).Values2(0)
		settings.ProportionDecimals = panelObjs(311).Values2(0)

		settings.YAxisParm = panelObjs(339).Values2(0)

		settings.ZAxisParm = panelObjs(340).Values2(0)

		' Choosing the special resource-string entry asks for 5000 summaries, which equals the
		' scenario cap and so covers every scenario. Any other entry is taken as an absolute
		' integer count.
		If panelObjs(179).Values2(0) = StringTable.GetResourceString(246387) Then
			settings.SummaryCount = 5000
		Else
			settings.SummaryCount = Math.Abs(CInt(panelObjs(179).Values2(0)))
		End If

		' A cleared checkbox 28 turns the summaries off whatever count was chosen above.
		If Math.Abs(panelObjs(28).Values2(0)) = 0 Then settings.SummaryCount = 0

		settings.Plot.DecimalPltProbs = panelObjs(47).Values2(0)

		titleText = Trim(panelObjs(22).Values2(0))

		' The combo index is zero-based. Selection 1 solves for power (SolveFor 4, result in
		' results column 4); any other selection solves for sample size (SolveFor 5, column 5).
		' SolveFor later picks the branch inside the scenario loop, the plot y-axis, the extra
		' report column and the highlighted heading.
		selection = panelObjs(1).Values2(0) + 1
		Select Case selection
			Case 1
				settings.SolveFor = 4
				settings.SampleType = 0

				settings.SampleSizeText = UCase(Trim(panelObjs(317).Values2(0)))

				settings.SizeType = 0

			Case Else
				settings.SolveFor = 5
				settings.SampleType = 1

				chartTitles.ARatio = 8

				' In sample-size mode the entered sizes are not used. The fixed text only gives
				' column 5 a value until the search overwrites it.
				settings.SampleSizeText = StringTable.GetResourceString(2681)

				settings.SizeType = 0
		End Select

		PlotHelpers.SetChartDisplayFlags(2, settings.Chart, settings.Plot, panelObjs)

		' The count of two groups is passed unchanged to every calculation call.
		groupCount = 2

		ReDim rulers(4)

		For nameIndex = 0 To 2
			parameterNames(nameIndex) = panelObjs(150 + nameIndex).Values2(0)
		Next

		parameterNames(3) = panelObjs(155).Values2(0)
		parameterNames(4) = panelObjs(159).Values2(0)
		parameterNames(5) = panelObjs(336).Values2(0)

		parameterNames(6) = panelObjs(1330).Values2(0)

		parameterNames(7) = panelObjs(159).Values2(0)

		' Decimal places used by the plots for each parameter. Sample size (5) is always shown as
		' a whole number.
		decimalPlaces(1) = settings.ProportionDecimals
		decimalPlaces(2) = settings.ProportionDecimals
		decimalPlaces(3) = settings.RatioDecimals
		decimalPlaces(4) = settings.ParamDecimals
		decimalPlaces(5) = 0
		decimalPlaces(6) = settings.ProportionDecimals

		settings.Plot.PowerId = 4
		parameterNames(settings.Plot.PowerId) = parameterNames(settings.Plot.NumParameters + 1)

		' The document is cleared before its page title and layout options are set, so nothing
		' from an earlier run carries into the new report.
		ArgumentBridge.ResetDocument(document)

		Globals.Options2.LayoutPrimary = -1
		Globals.Options2.LayoutSecondary = 0
		Globals.Options2.LayoutTertiary = 0

		ArgumentBridge.ResetPageTitle(document.PageTitle)
		document.PageTitle.Title = sectionTitles(1)

		ReDim sectionNames(1)

		' Each parser returns how many values it read and fills a 1-based array, which matches the
		' loops starting at 1. The six counts later multiply into the scenario count.
		valueCounts(1) = FormLauncher.ParseSequence(settings.Param1Text, 1.0#, 0.0#, param1Values, 1, settings.SolveFor, errorMessage, "", True, 0)
		If errorMessage > "" Then GoTo PassErr_Integral

		valueCounts(2) = FormLauncher.ParseSequence(settings.Param2Text, 1.0#, 0.0#, param2Values, 2, settings.SolveFor, errorMessage, "", True, 0)
		If errorMessage > "" Then GoTo PassErr_Integral

		valueCounts(3) = FormLauncher.ParseSequence(settings.Param3Text, 1.0#, 0.0#, param3Values, 3, settings.SolveFor, errorMessage, "", True, 0)
		If errorMessage > "" Then GoTo PassErr_Integral

		' Parameter 4 goes through ParseRangeValues rather than ParseSequence.
		valueCounts(4) = FormLauncher.ParseRangeValues(settings.Param4Text, 1.0#, 0.0#, param4Values, 4, settings.SolveFor, errorMessage, "")
		If errorMessage > "" Then GoTo PassErr_Integral

		' An empty sample-size list in sample-size mode falls back to a default resource string so
		' the parser still yields at least one value.
		If settings.SolveFor = 5 Then
			If settings.SampleSizeText = "" Then
				settings.SampleSizeText = StringTable.GetResourceString(2696)
			End If
		End If

		valueCounts(5) = FormLauncher.ParseSequence(settings.SampleSizeText, 1.0E+200, 1.0#, sampleSizes, 5, settings.SolveFor, errorMessage, "", True, 0)
		If errorMessage > "" Then GoTo PassErr_Integral

		' A first sample size of zero is replaced by 50 before any calculation uses it.
		If sampleSizes(1) = 0 Then sampleSizes(1) = 50

		valueCounts(6) = FormLauncher.ParseSequence(settings.Param6Text, 1.0E+100, -1.0E+100, param6Values, 6, settings.SolveFor, errorMessage, "", True, 0)
		If errorMessage > "" Then GoTo PassErr_Integral

		' The product is formed in Double so that large counts cannot overflow Integer before the
		' 5000 check. For example, 3, 2, 1, 1, 4 and 1 values give 24 scenarios.
		scenarioCount = CDbl(valueCounts(1)) * CDbl(valueCounts(2)) * valueCounts(3) * valueCounts(4) * valueCounts(5) * valueCounts(6)

		If scenarioCount > 5000 Then
			errorMessage = Globals.InfoMessages(600)
			GoTo PassErr_Integral
		End If

		' results is indexed (parameter 0 to 7, scenario 0 to scenarioCount), and only scenario
		' indexes from 1 are filled.
		ReDim results(settings.Plot.NumParameters + 1, CInt(scenarioCount))

		' Column 7 keeps an untouched copy of the parameter 4 value, because column 4 is
		' overwritten by beta after each calculation.
		copyColumn = 7

		' valueIndexes records which list position each scenario used, so SetPlotData can group
		' results by parameter value.
		ReDim valueIndexes(settings.Plot.NumParameters, CInt(scenarioCount))
		ReDim reportCells(CInt(scenarioCount), 16)

		PlotHelpers.AssignTopIndices(settings.Plot.NumParameters, valueCounts, settings.SolveFor, settings.XAxisParm, settings.LegendParm, 0)

		' The summary count is clipped to the number of scenarios. For example, 5000 requested
		' with 24 scenarios gives summaryLines 24 entries.
		If settings.SummaryCount <> 0 Then

			If settings.SummaryCount > scenarioCount Then
				settings.SummaryCount = CInt(scenarioCount)
			End If

			ReDim summaryLines(settings.SummaryCount)

		End If

		' Scenarios are numbered in loop order with idx6 varying fastest. With counts 2,1,1,1,1,3,
		' scenario 4 is the first value of parameter 1 taken twice... rather, it is the second
		' value of parameter 1 with the first value of parameter 6.
		scenario = 0
		headerDone = 0

		For idx1 = 1 To valueCounts(1)
			For idx2 = 1 To valueCounts(2)
				For idx3 = 1 To valueCounts(3)
					For idx4 = 1 To valueCounts(4)
						For idx5 = 1 To valueCounts(5)
							For idx6 = 1 To valueCounts(6)

								scenario += 1
								' One progress line per scenario is appended to the notes box
								' while the loops run.
								RtfFormatting.AppendText(panel.RichTextBox_Notes, StringTable.GetResourceString(1881014) & CStr(scenario))

								valueIndexes(1, scenario) = idx1
								valueIndexes(2, scenario) = idx2
								valueIndexes(3, scenario) = idx3
								valueIndexes(4, scenario) = idx4
								valueIndexes(5, scenario) = idx5
								valueIndexes(6, scenario) = idx6

								results(1, scenario) = param1Values(idx1)
								results(2, scenario) = param2Values(idx2)
								results(3, scenario) = param3Values(idx3)
								results(4, scenario) = param4Values(idx4)
								results(5, scenario) = sampleSizes(idx5)
								results(6, scenario) = param6Values(idx6)

								results(copyColumn, scenario) = param4Values(idx4)

								Select Case settings.SolveFor

									' Power mode makes one evaluation. Mode 0 is passed, and the
									' achieved power comes back through the ByRef achievedPower.
									' Its complement is stored as beta in column 4.
									Case 4
										InitializeStageState(stageIndex, lookIndex, scenario, accrualTime, followTime, rate1, rate2, dropout1, dropout2, ratio, timeValue, varianceValue, sampleSize, allocation, results, targetPower, settings)
										BuildGroupSequentialReport(0, targetPower, searchDone, scenario, rate1, rate2, dropout1, dropout2, ratio, timeValue, sampleSize, allocation, boundValue1, boundValue2, boundValue3, boundValue4, achievedPower, computedValue, infoValue, groupCount, driftValue, looks, spendType1, spendType2, spendCount1, spendCount2, eventCount, seedValue, seedFlag, lookTimes, lookCounts, errorMessage, iterCount, option1, option2, option3, option4, option5, panelObjs, rowCells, sectionCount, scenarioCount, sectionList, boundSide, definitionType, label1, label2, label3, label4, label5, label6, label7, label8, label9, label10, sideValue1, sideValue2, sectionTitles, subjects, design, meanInfo, stageRulers, panel, document)

										If errorMessage > "" Then GoTo PassErr_Integral

										beta = 1 - achievedPower
										lastBeta = beta
										results(4, scenario) = beta

									Case 5
										' Sample-size search starts at 64. While power is short of
										' the target the size doubles (64, 128, 256, ...). The
										' first size that reaches the target ends this phase with
										' a step back toward the last failing size.
										iteration = 0
										sampleSize = 64
										searchDone = 0
										searchState = 0

										Do
											iteration += 1
											results(5, scenario) = sampleSize
											InitializeStageState(stageIndex, lookIndex, scenario, accrualTime, followTime, rate1, rate2, dropout1, dropout2, ratio, timeValue, varianceValue, sampleSize, allocation, results, targetPower, settings)
											BuildGroupSequentialReport(1, targetPower, searchDone, scenario, rate1, rate2, dropout1, dropout2, ratio, timeValue, sampleSize, allocation, boundValue1, boundValue2, boundValue3, boundValue4, achievedPower, computedValue, infoValue, groupCount, driftValue, looks, spendType1, spendType2, spendCount1, spendCount2, eventCount, seedValue, seedFlag, lookTimes, lookCounts, errorMessage, iterCount, option1, option2, option3, option4, option5, panelObjs, rowCells, sectionCount, scenarioCount, sectionList, boundSide, definitionType, label1, label2, label3, label4, label5, label6, label7, label8, label9, label10, sideValue1, sideValue2, sectionTitles, subjects, design, meanInfo, stageRulers, panel, document)

											If errorMessage > "" Then GoTo PassErr_Integral

											If achievedPower < targetPower Then
												' Passing maxSampleSize sets state 2, which ends the
												' doubling without a bisection or unit-step phase.
												' The size is still doubled once more after the flag
												' is set.
												If sampleSize > maxSampleSize Then searchState = 2
												sampleSize += sampleSize
											Else
												' A success on the first try at 64 has no known
												' failing size below it, so the search drops to 32.
												' A later success at n means n/2 failed, so the
												' midpoint 3n/4 is reached with a step of n/4; for
												' example, 64 fails and 128 passes, giving 96.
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
											' Bisection halves the step each pass, moving down
											' when power exceeds the target and up otherwise (96,
											' then 80 or 112, and so on). When the step about to
											' be evaluated is 1, searchDone is set before the call
											' so the calculator receives it. CInt(0.5) then rounds
											' to 0, so the size stays put and the loop ends.
											Do
												iteration += 1
												If stepSize = 1 Then searchDone = 1
												results(5, scenario) = sampleSize
												InitializeStageState(stageIndex, lookIndex, scenario, accrualTime, followTime, rate1, rate2, dropout1, dropout2, ratio, timeValue, varianceValue, sampleSize, allocation, results, targetPower, settings)
												BuildGroupSequentialReport(1, targetPower, searchDone, scenario, rate1, rate2, dropout1, dropout2, ratio, timeValue, sampleSize, allocation, boundValue1, boundValue2, boundValue3, boundValue4, achievedPower, computedValue, infoValue, groupCount, driftValue, looks, spendType1, spendType2, spendCount1, spendCount2, eventCount, seedValue, seedFlag, lookTimes, lookCounts, errorMessage, iterCount, option1, option2, option3, option4, option5, panelObjs, rowCells, sectionCount, scenarioCount, sectionList, boundSide, definitionType, label1, label2, label3, label4, label5, label6, label7, label8, label9, label10, sideValue1, sideValue2, sectionTitles, subjects, design, meanInfo, stageRulers, panel, document)

												If errorMessage > "" Then GoTo PassErr_Integral

												stepSize = CInt(stepSize / 2)
												If achievedPower > targetPower Then
													upperSize = sampleSize
													sampleSize -= stepSize
												Else
													lowerSize = sampleSize
													sampleSize += stepSize
												End If
											Loop While searchDone <= 0
										End If

										' If the size left by the bisection still falls short, it
										' is raised one subject at a time until power strictly
										' exceeds the target.
										If searchDone = 1 Then
											If achievedPower < targetPower Then
												Do
													iteration += 1
													sampleSize += 1
													results(5, scenario) = sampleSize
													InitializeStageState(stageIndex, lookIndex, scenario, accrualTime, followTime, rate1, rate2, dropout1, dropout2, ratio, timeValue, varianceValue, sampleSize, allocation, results, targetPower, settings)
													BuildGroupSequentialReport(1, targetPower, searchDone, scenario, rate1, rate2, dropout1, dropout2, ratio, timeValue, sampleSize, allocation, boundValue1, boundValue2, boundValue3, boundValue4, achievedPower, computedValue, infoValue, groupCount, driftValue, looks, spendType1, spendType2, spendCount1, spendCount2, eventCount, seedValue, seedFlag, lookTimes, lookCounts, errorMessage, iterCount, option1, option2, option3, option4, option5, panelObjs, rowCells, sectionCount, scenarioCount, sectionList, boundSide, definitionType, label1, label2, label3, label4, label5, label6, label7, label8, label9, label10, sideValue1, sideValue2, sectionTitles, subjects, design, meanInfo, stageRulers, panel, document)

													If errorMessage > "" Then GoTo PassErr_Integral
												Loop Until achievedPower > targetPower
											End If
										End If

										' Beta comes from the last evaluated size, which in the
										' unit-step phase is the first size above the target.
										beta = 1 - achievedPower

								End Select

								' Both branches meet here. Column 4 receives beta, and for
								' sample-size mode this is the first time it does.
								param3Value = results(3, scenario)
								resultValue = computedValue
								results(4, scenario) = beta

								' A new 17-slot array is made for each scenario. Cells 3, 4, 8, 9
								' and 11 to 13 are never set and stay Nothing in reportCells.
								rowCells = New Object(16) {}

								' Power (1 − beta) is formatted only when beta is not negative.
								If results(4, scenario) >= 0 Then
									rowCells(1) = NumberFormatter.FormatValue(1 - results(4, scenario), settings.PowerDecimals)
								End If

								' Cell 14 exists only in sample-size mode. It shows 1 minus the
								' original parameter 4 value kept in column 7.
								If settings.SolveFor > 4 Then
									rowCells(14) = NumberFormatter.FormatValue(1 - results(copyColumn, scenario), settings.ProbDecimals)
								End If

								rowCells(2) = NumberFormatter.FormatValue(results(5, scenario), 0)
								rowCells(5) = NumberFormatter.FormatValue(resultValue, settings.ValueDecimals)
								rowCells(15) = NumberFormatter.FormatValue(param3Value, settings.ValueDecimals)
								rowCells(10) = NumberFormatter.FormatValue(results(4, scenario), settings.PowerDecimals)
								rowCells(6) = NumberFormatter.FormatValue(results(1, scenario), settings.MeanDecimals)
								rowCells(7) = NumberFormatter.FormatValue(results(2, scenario), settings.MeanDecimals)
								rowCells(16) = NumberFormatter.FormatValue(results(6, scenario), settings.MeanDecimals)

								For cellIndex = 1 To 16
									reportCells(scenario, cellIndex) = rowCells(cellIndex)
								Next

								' Summaries are built only for the first SummaryCount scenarios.
								' Each piece is added with AppendText and closed with the same
								' separator resource.
								If scenario <= settings.SummaryCount Then
									summaryLines(scenario) = StringTable.GetResourceString(1962583)
									summaryLines(scenario) = summaryLines(scenario) & StringTable.GetResourceString(1945642)
									summaryLines(scenario) = summaryLines(scenario) & StringTable.GetResourceString(1962034)
									summaryLines(scenario) = summaryLines(scenario) & StringTable.GetResourceString(1934901)
									summaryLines(scenario) = NumberFormatter.AppendText(summaryLines(scenario), StringTable.GetResourceString(250582), rowCells(2), StringTable.GetResourceString(249219))

									' The percentage text is left empty when column 6 holds
									' -1.7E+308.
									If results(6, scenario) <> -1.7E+308 Then
										' Multiplying by 100 shifts the decimals, so two fewer are
										' used. For example, power 0.81234 with 4 decimals becomes
										' 81.23.
										cellText = NumberFormatter.FormatValue((1 - results(4, scenario)) * 100, settings.PowerDecimals - 2)
									Else
										cellText = ""
									End If

									summaryLines(scenario) = NumberFormatter.AppendText(summaryLines(scenario), StringTable.GetResourceString(250618), cellText, StringTable.GetResourceString(249219))
									summaryLines(scenario) = NumberFormatter.AppendText(summaryLines(scenario), StringTable.GetResourceString(250625), rowCells(15), StringTable.GetResourceString(249219))
									summaryLines(scenario) = NumberFormatter.AppendText(summaryLines(scenario), StringTable.GetResourceString(250600), rowCells(6), StringTable.GetResourceString(249219))
									summaryLines(scenario) = NumberFormatter.AppendText(summaryLines(scenario), StringTable.GetResourceString(250609), rowCells(7), StringTable.GetResourceString(249219))
									summaryLines(scenario) = NumberFormatter.AppendText(summaryLines(scenario), StringTable.GetResourceString(1322131), rowCells(16), StringTable.GetResourceString(249219))

									' The difference of parameters 1 and 2 is shown only when
									' neither of them holds -1.7E+308.
									If Not (results(1, scenario) = -1.7E+308) And Not (results(2, scenario) = -1.7E+308) Then
										cellText = NumberFormatter.FormatValue(results(1, scenario) - results(2, scenario), settings.MeanDecimals)
									Else
										cellText = ""
									End If

									summaryLines(scenario) = NumberFormatter.AppendText(summaryLines(scenario), StringTable.GetResourceString(265128), cellText, StringTable.GetResourceString(249219))

									' looks(0) and boundSide reflect the calculation just made for
									' this scenario, because each call refills them.
									If looks(0).AlternativeHypo = 0 Then
										cellText = StringTable.GetResourceString(250650)
									Else
										cellText = StringTable.GetResourceString(250657)
									End If

									summaryLines(scenario) = NumberFormatter.BuildIndexedLabel(0, summaryLines(scenario), StringTable.GetResourceString(265336), cellText)

									cellText = looks(0).NumStages.ToString()
									summaryLines(scenario) = NumberFormatter.AppendText(summaryLines(scenario), StringTable.GetResourceString(260119), cellText, StringTable.GetResourceString(249219))

									If boundSide = 0 Then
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

		' With the global flag enabled, only the first scenario's power is exported. No report,
		' plots or notes are produced.
		If Globals.Flags.IsEnabled Then
			Globals.Flags.ExportPlot(procId, 1 - results(4, 1))
		Else

			If settings.ShowReport = 1 Then
				' The header is written once, before the first row. Its stage count, design,
				' bounds, event count and seed come from the last scenario calculated.
				headerDone = 0

				For reportRow = 1 To CInt(scenarioCount)

					If headerDone = 0 Then

						document.PageTitle.Line1a = titleText

						ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1935272), 0, document)
						ArgumentBridge.WritePanelValue(panelObjs, document, True, "")

						ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935331), 0, looks(0).NumStages.ToString(), 0, document, 3)

						' For each design, the bound sets with skipped looks add a subheading
						' listing those looks from controls 1058 to 1061. Designs 3 and 6 label
						' the BE line differently from designs 1, 2, 4 and 5, and designs 7 to 9
						' have no BE line.
						Select Case looks(0).GSDesign

							Case 1
								If looks(0).BE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, document, 3)
								End If

							Case 2
								If looks(0).BE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, document, 3)
								End If

							Case 3
								If looks(0).BE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, panelObjs(1058).Values2(0), 0, document, 3)
								End If

								If looks(0).BH.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, panelObjs(1059).Values2(0), 0, document, 3)
								End If

							Case 4
								If looks(0).BE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, document, 3)
								End If

								If looks(0).BFE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, document, 3)
								End If

							Case 5
								If looks(0).BE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, document, 3)
								End If

								If looks(0).BFE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, document, 3)
								End If

							Case 6
								If looks(0).BE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, panelObjs(1058).Values2(0), 0, document, 3)
								End If

								If looks(0).BH.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, panelObjs(1059).Values2(0), 0, document, 3)
								End If

								If looks(0).BFE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, panelObjs(1060).Values2(0), 0, document, 3)
								End If

								If looks(0).BFH.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, panelObjs(1061).Values2(0), 0, document, 3)
								End If

							Case 7
								If looks(0).BFE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, document, 3)
								End If

							Case 8
								If looks(0).BFE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, document, 3)
								End If

							Case 9
								If looks(0).BFE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, panelObjs(1060).Values2(0), 0, document, 3)
								End If

								If looks(0).BFH.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, panelObjs(1061).Values2(0), 0, document, 3)
								End If

						End Select

						ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935702), 0, looks(0).AltHypoStr, 0, document, 3)

						' When boundSide is 0, the bound names used by the design are listed. Any
						' other value gives a single fixed subheading.
						If boundSide = 0 Then

							Select Case looks(0).GSDesign

								Case 1
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, document, 3)

								Case 2
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, document, 3)

								Case 3
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, document, 3)
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, document, 3)

								Case 4
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, document, 3)
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, document, 3)

								Case 5
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, document, 3)
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, document, 3)

								Case 6
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, document, 3)
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, looks(0).BFE.Name, 0, document, 3)
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, document, 3)
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, looks(0).BFH.Name, 0, document, 3)

								Case 7
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, document, 3)

								Case 8
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, document, 3)

								Case 9
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, looks(0).BFE.Name, 0, document, 3)
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, looks(0).BFH.Name, 0, document, 3)

							End Select
						Else
							ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, document, 3)
						End If

						ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936241), 0, NumberFormatter.FormatValue(eventCount, 0), 0, document, 3)

						ArgumentBridge.AddFirstSubheading(RandomSource.SeedText(seedValue, seedFlag, StringTable.GetResourceString(102516)), 2, document, 3)

						' Two heading rows are written. Sample-size mode has one more label pair
						' at the front, matching the extra cell 14 in each row.
						If settings.SolveFor > 4 Then
							ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, document)
							ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(86682), 0, StringTable.GetResourceString(1157486), 0, StringTable.GetResourceString(921681), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, document)
						Else
							ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, document)
							ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(86682), 0, StringTable.GetResourceString(1157486), 0, StringTable.GetResourceString(921681), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, document)
						End If

						' The highlighted heading sits at the position of the solved-for cell: the
						' first column (power) in power mode, and the third (sample size) in
						' sample-size mode.
						Select Case settings.SolveFor
							Case 4
								ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), document)
							Case Else
								ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), document)
						End Select

						headerDone = 1
					End If

					' Row cells follow the heading order: (14), 1, 2, 6, 7, 16, 15, 5.
					If settings.SolveFor > 4 Then
						ArgumentBridge.AppendNumberedValues(reportCells(reportRow, 14), 2, reportCells(reportRow, 1), 2, reportCells(reportRow, 2), 2, reportCells(reportRow, 6), 2, reportCells(reportRow, 7), 2, reportCells(reportRow, 16), 2, reportCells(reportRow, 15), 2, reportCells(reportRow, 5), 2, document, "", 0)
					Else
						ArgumentBridge.AppendNumberedValues(reportCells(reportRow, 1), 2, reportCells(reportRow, 2), 2, reportCells(reportRow, 6), 2, reportCells(reportRow, 7), 2, reportCells(reportRow, 16), 2, reportCells(reportRow, 15), 2, reportCells(reportRow, 5), 2, document, "", 0)
					End If

				Next

				' definitions is sparse, and only the filled slots are copied into lines. A
				' definitionType other than 0 or 1 leaves entries 1 and 10 empty.
				If settings.ShowDefinitions <> 0 Then

					ReDim definitions(15)

					definitions(0) = StringTable.GetResourceString(154765)

					If definitionType = 0 Then
						definitions(1) = StringTable.GetResourceString(1936296)
					ElseIf definitionType = 1 Then
						definitions(1) = StringTable.GetResourceString(1936696)
					End If

					definitions(2) = StringTable.GetResourceString(1937218)
					definitions(3) = StringTable.GetResourceString(1960997)
					definitions(4) = StringTable.GetResourceString(1962849)

					definitions(6) = StringTable.GetResourceString(1937782)
					definitions(7) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value5)

					definitions(9) = StringTable.GetResourceString(1938016)
					If definitionType = 0 Then
						definitions(10) = StringTable.GetResourceString(1938166)
					ElseIf definitionType = 1 Then
						definitions(10) = StringTable.GetResourceString(1938576)
					End If

					definitions(15) = StringTable.GetResourceString(1947861)

					' Sample-size mode puts definitions(9) second, in line with its extra leading
					' column. lineCount is the last index, not the number of lines.
					If settings.SolveFor > 4 Then
						lineCount = 8
						ReDim lines(lineCount)
						lines(0) = definitions(0)
						lines(1) = definitions(9)
						lines(2) = definitions(1)
						lines(3) = definitions(2)
						lines(4) = definitions(3)
						lines(5) = definitions(4)
						lines(6) = definitions(15)
						lines(7) = definitions(6)
						lines(8) = definitions(10)
					Else
						lineCount = 7
						ReDim lines(lineCount)
						lines(0) = definitions(0)
						lines(1) = definitions(1)
						lines(2) = definitions(2)
						lines(3) = definitions(3)
						lines(4) = definitions(4)
						lines(5) = definitions(15)
						lines(6) = definitions(6)
						lines(7) = definitions(10)
					End If

					ArgumentBridge.AddDefinitionLines(lineCount, lines, document)

				End If

				' Page layout, margins and number format for the finished report are applied once
				' all rows and definitions are in.
				ArgumentBridge.ApplyReportSettings(document, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

			End If

			' The summary section is written even when the report table is off. headerDone tells
			' it whether a report header already exists.
			DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, summaryLines, settings.SummaryCount, headerDone, rulers(1), titleText, document)

			' Four reference lines are written, and lineCount 3 is the last index.
			If settings.ShowReferences <> 0 Then
				lineCount = 3
				ReDim lines(lineCount)
				lines(0) = StringTable.GetResourceString(87650)
				lines(1) = StringTable.GetResourceString(1939108)
				lines(2) = StringTable.GetResourceString(1939378)
				lines(3) = StringTable.GetResourceString(1939618)
				DropoutTables.WriteGroupHeader(lineCount, lines, document, False)
			End If

			' SetPlotData loads the grid once, then scatter, line and bar charts are applied in
			' turn with the same Plot settings. Each block therefore resets every field it needs.
			' The y-axis is SolveFor, meaning column 4 (beta) or column 5 (sample size).
			If settings.Plot.ShowPlots = 1 Or settings.Plot.Show3VarPlots = 1 Or settings.Plot.Show4VarPlots = 1 Then

				chartTitles.TestName = parameterNames(0)

				settings.Plot.ProcIDNum = procId

				settings.Plot.PowerDisplay = ChartBuilder.PowerDisplayModes.Beta

				settings.Plot.PlotDataInputType = Pass2023.Enums._PlotDataInputType.TwoSample
				settings.Plot.SampleSize1Index = 5
				settings.Plot.iN2_R_Perc = 6
				settings.Plot.SampleSizeType = settings.SizeType
				settings.Plot.DisplayTotalN = Math.Abs(panelObjs(101).Values2(0))
				settings.Plot.TotalNTitle = panelObjs(336).Values2(0)
				settings.Plot.UseR = settings.SampleType
				settings.Plot.SetPlotData(scenarioCount, valueCounts, decimalPlaces, valueIndexes, results, parameterNames, chartTitles, param4Values, True)

				settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
				settings.Plot.iYAxisParm = settings.SolveFor
				If panelObjs(23).Values2(0) > 0 Then
					settings.Plot.iXAxisParm = Val(Mid(StringTable.GetResourceString(1945335), panelObjs(23).Values2(0), 1))
				Else
					settings.Plot.iXAxisParm = 0
				End If

				If panelObjs(24).Values2(0) > 0 Then
					settings.Plot.iLegendParm = Val(Mid(StringTable.GetResourceString(1945335), panelObjs(24).Values2(0), 1))
				Else
					settings.Plot.iLegendParm = 0
				End If

				settings.Plot.Interactive = panelObjs(25).Values2(0)
				settings.Plot.ShowWhen = panelObjs(70).Values2(0)

				ChartBuilder.ApplyPlotOption(panelObjs(17).Values2(0), settings.Plot, panel)

				' The line and bar charts share axis controls 62 to 64, but each has its own
				' interactive, show-when and option controls.
				settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
				settings.Plot.iYAxisParm = settings.SolveFor
				If panelObjs(62).Values2(0) > 0 Then
					settings.Plot.iXAxisParm = Val(Mid(StringTable.GetResourceString(1945335), panelObjs(62).Values2(0), 1))
				Else
					settings.Plot.iXAxisParm = 0
				End If
				If panelObjs(63).Values2(0) > 0 Then
					settings.Plot.iZAxisParm = Val(Mid(StringTable.GetResourceString(1945335), panelObjs(63).Values2(0), 1))
				Else
					settings.Plot.iZAxisParm = 0
				End If
				If panelObjs(64).Values2(0) > 0 Then
					settings.Plot.iLegendParm = Val(Mid(StringTable.GetResourceString(1945335), panelObjs(64).Values2(0), 1))
				Else
					settings.Plot.iLegendParm = 0
				End If

				settings.Plot.Interactive = panelObjs(53).Values2(0)

				settings.Plot.ShowWhen = panelObjs(71).Values2(0)

				ChartBuilder.ApplyPlotOption(panelObjs(52).Values2(0), settings.Plot, panel)

				settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
				settings.Plot.iYAxisParm = settings.SolveFor
				If panelObjs(62).Values2(0) > 0 Then
					settings.Plot.iXAxisParm = Val(Mid(StringTable.GetResourceString(1945335), panelObjs(62).Values2(0), 1))
				Else
					settings.Plot.iXAxisParm = 0
				End If
				If panelObjs(63).Values2(0) > 0 Then
					settings.Plot.iZAxisParm = Val(Mid(StringTable.GetResourceString(1945335), panelObjs(63).Values2(0), 1))
				Else
					settings.Plot.iZAxisParm = 0
				End If
				If panelObjs(64).Values2(0) > 0 Then
					settings.Plot.iLegendParm = Val(Mid(StringTable.GetResourceString(1945335), panelObjs(64).Values2(0), 1))
				Else
					settings.Plot.iLegendParm = 0
				End If

				settings.Plot.Interactive = panelObjs(55).Values2(0)

				settings.Plot.ShowWhen = panelObjs(72).Values2(0)

				ChartBuilder.ApplyPlotOption(panelObjs(54).Values2(0), settings.Plot, panel)

			End If

			' A second pass under the same condition places the charts' rulers and section
			' paragraphs into the document after the report text.
			If settings.Plot.ShowPlots = 1 Or settings.Plot.Show3VarPlots = 1 Or settings.Plot.Show4VarPlots = 1 Then

				RtfFormatting.AppendText(panel.RichTextBox_Notes, sectionTitles(6))

				document.PictureSizeFlag = 1
				document.FirstSectionTitle = 1

				' A blank line separates the charts from the report table only when the table was
				' written.
				If settings.ShowReport = 1 Then
					ArgumentBridge.WriteEmptyLine(document)
				End If

				ArgumentBridge.LayoutRulers(settings.Plot, rulers, document, StringTable.GetResourceString(87639))

				ArgumentBridge.WriteRulerParagraphs(paragraphIndex, sectionTitles(4), 4, 4, 1, sectionNames, sectionCount, sectionTitles, rulers, sectionList, document)

			End If

			' Section lists are read whether or not charts were produced.
			ArgumentBridge.ReadSectionLists(0, sectionCount, sectionList, sectionTitles)

			panel.ShowPanelNotes(panelObjs(90).Values2(0), document)

		End If

' Both the normal end and ErrProc arrive here, so editing is re-enabled and the cursor is restored
' on either path.
PassExit_Integral:

		ArgumentBridge.EnableEditing(True)
		Cursor.Current = Cursors.Default

		Exit Sub

' Runtime errors show a load error. Resume then clears the error state and continues at
' PassExit_Integral.
ErrProc:

		Cursor.Current = Cursors.Default

		SeriesSpecParser.ShowLoadError()
		Resume PassExit_Integral

' Input errors arrive here by GoTo with errorMessage already filled, and only the cursor is
' restored before the message box.
PassErr_Integral:

		Cursor.Current = Cursors.Default
		MsgBox(errorMessage)
	End Sub

End Module
