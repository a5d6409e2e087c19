' Reads a panel of group-sequential design inputs, expands seven parsed value lists into every
' combination, and for each combination either computes power once or searches for the smallest
' sample size that reaches the target power. Inputs go from panelObjs into settings, and
' ParseSequence and ParseRangeValues turn the text lists into 1-based arrays whose lengths fill
' counts. For each case, LoadStageInputs reads values from points, and ComputeDesignParameters
' returns achievedPower, resultValue and the looks description. The results collected in points,
' indexes and table are written to doc as a table, per-case text and up to three charts, unless
' Globals.Flags.IsEnabled selects a single export.
Option Strict Off
Option Explicit On
Partial Module GroupSequentialPlotBuilder2

	Public Sub BuildPanelReport(ByRef procId As Integer, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef panelForm As Pass2023.PanelFrm)

		Dim ratioValue, lowerBound, resultValue As Double
		Dim sdValues() As Double
		Dim sigmaValue, upperBound, betaValue As Double
		Dim alphaValues() As Double
		Dim stageOrder() As Integer
		Dim multiTest As Integer
		Dim chartTitles As PanelObjects.PassChartTitlesType
		Dim zValue, criticalLow As Double
		Dim labelA, labelB, labelC, labelD, labelE, labelF, labelG, labelH, labelI, labelJ As String
		Dim tValue, criticalHigh As Double
		Dim stageCount, finalSearch As Integer
		Dim errMsg As String
		Dim lookOrder() As Integer
		Dim gsDesign As DesignModel.GroupSequentialType
		Dim gsMean As DesignModel.GSMeanType
		Dim gsSubjects() As DesignModel.GSSubjectType
		Dim stepN As Integer
		Dim doc As PanelObjects.HeType
		Dim effectSize As Double
		' The six inner loop counters are Object, so using them as array indexes relies on late
		' binding under Option Strict Off; the outer counter iN1 is Integer.
		Dim iN2, iDelta, iSD, iAlpha, iPower, iRatio As Object
		Dim stageIndex, skipCount, finalCount, lookCount, stageTotal As Integer
		Dim looks() As DesignModel.LookType
		Dim solveMode As Integer
		Dim n1Values(), n2Values() As Double
		Dim mean1, mean2, nActual, sampleN As Double
		Dim powerValues() As Double
		Dim groupRatio, stdDev As Double
		Dim ratioValues() As Double
		Dim rulerIndex, alphaCount As Integer
		Dim rowValues As Object
		Dim variance1, variance2 As Double
		Dim rowCount As Integer
		Dim targetPower, achievedPower As Double
		Dim stageRulers() As PanelObjects.RulerType
		Dim deltaValue As Double
		Dim deltaValues() As Double
		Dim alphaValue As Double
		Dim sectionCount As Integer
		Dim powerFlag As Boolean
		Dim colEnd, colCount, colStart, rowEnd, rowStart As Integer
		Dim lookupRows() As String
		Dim settings As PanelObjects.SettingsSetQ
		Dim sdValue, resultCopy As Double
		Dim points(,) As Double
		Dim numRows, parmIndex, iN1 As Integer
		Dim columns() As Integer
		Dim indexes(,) As Integer
		Dim designRow As Integer
		Dim answer As Pass2023.Enums._YesNo
		Dim iteration, caseNo As Integer
		Dim lowerN As Double
		Dim nMax, lineCount As Integer
		Dim counts() As Integer
		Dim numCases As Double
		Dim table(,) As Object
		Dim lastBeta As Double
		Dim plotCounts() As Integer
		Dim parmNames() As String
		Dim highValues(), lowValues() As Double
		Dim powerGoal As Double
		Dim cellText As String
		Dim lines(), notes() As String
		Dim subTitle As String
		Dim titles() As String
		Dim rulers() As PanelObjects.RulerType
		Dim sections(1) As PanelObjects.SectionListType
		Dim choice, headerDone As Integer
		Dim upperN As Double
		Dim direction As Integer
		Dim sectionTitles(1) As String
		Dim col, row As Integer

		' The wait cursor set here is restored on every exit path: at LReturn, at Err_ and at
		' LMessage.
		answer = Pass2023.Enums._YesNo.No2
		' Seven parameters size every per-parameter array: counts, columns, lowValues, highValues
		' and plotCounts run 0..7, while parmNames and the rows of points run 0..8, so index 8 is
		' an extra slot.
		settings.Plot.NumParameters = 7
		ReDim counts(settings.Plot.NumParameters)
		ReDim columns(settings.Plot.NumParameters)
		Globals.ProgressCount = 0
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		Globals.ProgressCount = 0
		' The info message goes to the notes box before the error handler is active, so a failure
		' here is not routed to Err_.
		RtfFormatting.AppendText(panelForm.RichTextBox_Notes, Globals.InfoMessages(53))

		' Runtime errors from here on go to Err_, which shows a load error and resumes at LReturn.
		On Error GoTo Err_

		' Only slots 1, 4 and 6 are used: slot 1 becomes the page title, slot 4 the ruler
		' paragraph heading and slot 6 the note appended before the chart layout.
		ReDim titles(6)
		titles(1) = StringTable.GetResourceString(1950767)
		titles(4) = StringTable.GetResourceString(87639)
		titles(6) = StringTable.GetResourceString(245105)
		ReDim lowValues(settings.Plot.NumParameters)
		ReDim highValues(settings.Plot.NumParameters)
		ReDim parmNames(settings.Plot.NumParameters + 1)
		ReDim plotCounts(settings.Plot.NumParameters)
		' The target power is read and checked before any list is parsed; a non-empty errMsg from
		' the check ends the run at LMessage.
		powerGoal = MathHelper.ReadProbability(panelObjs(40).Values2(0))
		RandomSource.ValidateTarget(powerGoal, powerFlag, errMsg)
		If errMsg <> "" Then GoTo LMessage
		settings.NSim = Math.Abs(panelObjs(196).Values2(0))
		' These titles hold the raw text lists, upper-cased and trimmed, that ParseSequence later
		' splits into the per-parameter value arrays.
		settings.ProcTitle = UCase(Trim(panelObjs(2).Values2(0)))
		settings.Label1Title = UCase(Trim(panelObjs(3).Values2(0)))
		settings.Label2Title = UCase(Trim(panelObjs(1324).Values2(0)))
		settings.TestResultTitle = UCase(Trim(panelObjs(8).Values2(0)))
		settings.LowerNTitle = UCase(Trim(panelObjs(9).Values2(0)))
		settings.UpperNTitle = UCase(Trim(panelObjs(10).Values2(0)))

		' A positive selection index picks one character of a resource string by 1-based position
		' with Mid, and Val turns it into a number; zero or negative selections leave the setting
		' unchanged.
		If panelObjs(23).Values2(0) > 0 Then
			settings.DecimalAxisLabelsX = Val(Mid(StringTable.GetResourceString(1950911), panelObjs(23).Values2(0), 1))
		End If
		If panelObjs(24).Values2(0) > 0 Then
			settings.DecimalSeriesLabel = Val(Mid(StringTable.GetResourceString(1950911), panelObjs(24).Values2(0), 1))
		End If
		' nMax is the threshold for the doubling stage of the DesignType 6 sample-size search
		' below.
		nMax = CInt(MathHelper.ReadNumber(panelObjs(1045).Values2(0)))

		settings.NumPlots = Math.Abs(panelObjs(180).Values2(0))
		settings.NumBasePlots = Math.Abs(panelObjs(20).Values2(0))

		settings.Plot.ShowPlots = Math.Abs(panelObjs(12).Values2(0))
		settings.Plot.Show3VarPlots = Math.Abs(panelObjs(56).Values2(0))
		settings.Plot.Show4VarPlots = Math.Abs(panelObjs(57).Values2(0))
		settings.XType = panelObjs(46).Values2(0)
		settings.YType = panelObjs(46).Values2(0)
		settings.HypoType = panelObjs(308).Values2(0)
		settings.iP = panelObjs(166).Values2(0)
		settings.TStatType = panelObjs(309).Values2(0)
		settings.iT = panelObjs(145).Values2(0)
		settings.iNp = panelObjs(331).Values2(0)
		settings.QNpType = panelObjs(342).Values2(0)
		settings.iV = panelObjs(47).Values2(0)
		settings.QVarVParmType = panelObjs(343).Values2(0)
		settings.CovVParmType = panelObjs(311).Values2(0)
		settings.iCov = panelObjs(312).Values2(0)
		settings.Sim_Caption = panelObjs(339).Values2(0)
		settings.iSim_Beta = panelObjs(340).Values2(0)
		' The simulation-row limit is 5000 when the option text equals a specific resource string,
		' and otherwise the absolute integer value of the option; a zero in panelObjs(28)
		' overrides both and turns the per-case text rows off.
		If panelObjs(179).Values2(0) = StringTable.GetResourceString(246387) Then
			settings.iSim_Max = 5000
		Else
			settings.iSim_Max = Math.Abs(CInt(panelObjs(179).Values2(0)))
		End If
		If Math.Abs(panelObjs(28).Values2(0)) = 0 Then
			settings.iSim_Max = 0
		End If

		settings.Plot.DecimalPltProbs = panelObjs(47).Values2(0)
		subTitle = Trim(panelObjs(22).Values2(0))
		' The option value is zero-based, so selection 0 maps to Case 1 (DesignType 5, one
		' ComputeDesignParameters call per case) and every other selection maps to DesignType 6 (a
		' search over sampleN).
		choice = panelObjs(1).Values2(0) + 1
		Select Case choice
			Case 1
				settings.DesignType = 5
				settings.PowerId = 0
				settings.bE_N_or_Power = UCase(Trim(panelObjs(317).Values2(0)))
				settings.CovDisplayType = 0
			Case Else
				settings.DesignType = 6
				settings.PowerId = 1
				chartTitles.ARatio = 8
				settings.bE_N_or_Power = StringTable.GetResourceString(2681)
				settings.CovDisplayType = 0
		End Select
		PlotHelpers.SetChartDisplayFlags(2, settings.Chart, settings.Plot, panelObjs)

		numRows = 2
		ReDim rulers(4)

		For parmIndex = 0 To 3
			parmNames(parmIndex) = panelObjs(150 + parmIndex).Values2(0)
		Next
		parmNames(4) = panelObjs(155).Values2(0)
		parmNames(5) = panelObjs(159).Values2(0)
		parmNames(6) = panelObjs(336).Values2(0)
		parmNames(7) = panelObjs(1325).Values2(0)
		parmNames(8) = panelObjs(159).Values2(0)

		' columns holds one code per parameter row 1..7 and is handed to SetPlotPoints with the
		' plot data.
		columns(1) = settings.CovVParmType
		columns(2) = settings.CovVParmType
		columns(3) = settings.iCov
		columns(4) = settings.QVarVParmType
		columns(5) = settings.iV
		columns(6) = 0
		columns(7) = settings.CovVParmType
		settings.Plot.PowerId = 5

		' Plot parameter 5 is the row that ends up holding beta, so its name is replaced by
		' parmNames(8), the name read from panelObjs(159).
		parmNames(settings.Plot.PowerId) = parmNames(settings.Plot.NumParameters + 1)
		' The document and its page title are reset before any header is written, and the layout
		' globals are set for this report.
		ArgumentBridge.ResetDocument(doc)
		Globals.Options2.LayoutPrimary = -1
		Globals.Options2.LayoutSecondary = 0
		Globals.Options2.LayoutTertiary = 0
		ArgumentBridge.ResetPageTitle(doc.PageTitle)
		doc.PageTitle.Title = titles(1)
		ReDim sectionTitles(1)

		' Each list is parsed into a 1-based array, with the two numeric arguments as limits, and
		' the returned count fixes that parameter's loop length; any parse message stops the run
		' before the later lists are read. Row k of points and indexes corresponds to counts(k).
		counts(1) = FormLauncher.ParseSequence(settings.ProcTitle, 1.0E+100, -1.0E+100, n1Values, 1, settings.DesignType, errMsg, "", True, 0)
		If errMsg > "" Then GoTo LMessage
		counts(2) = FormLauncher.ParseSequence(settings.Label1Title, 1.0E+100, -1.0E+100, n2Values, 2, settings.DesignType, errMsg, "", True, 0)
		If errMsg > "" Then GoTo LMessage
		counts(3) = FormLauncher.ParseSequence(settings.UpperNTitle, 1.0E+200, 0.0, deltaValues, 3, settings.DesignType, errMsg, "", True, 0)
		If errMsg > "" Then GoTo LMessage
		counts(4) = FormLauncher.ParseSequence(settings.TestResultTitle, 1.0, 0.0, sdValues, 4, settings.DesignType, errMsg, "", True, 0)
		If errMsg > "" Then GoTo LMessage
		counts(5) = FormLauncher.ParseRangeValues(settings.LowerNTitle, 1.0, 0.0, alphaValues, 5, settings.DesignType, errMsg, "")
		If errMsg > "" Then GoTo LMessage
		If settings.DesignType = 6 Then
			If settings.bE_N_or_Power = "" Then settings.bE_N_or_Power = StringTable.GetResourceString(2696)
		End If
		counts(6) = FormLauncher.ParseSequence(settings.bE_N_or_Power, 1.0E+200, 1.0, powerValues, 6, settings.DesignType, errMsg, "", True, 0)
		If errMsg > "" Then GoTo LMessage
		' A first value of exactly 0 in the row-6 list is replaced by 50; the other entries are
		' kept as parsed.
		If powerValues(1) = 0.0 Then
			powerValues(1) = 50
		End If
		counts(7) = FormLauncher.ParseSequence(settings.Label2Title, 1.0E+100, -1.0E+100, ratioValues, 7, settings.DesignType, errMsg, "", True, 0)
		If errMsg > "" Then GoTo LMessage

		' Converting the first factor with CDbl makes the product Double, so large counts cannot
		' overflow Integer arithmetic; for example counts of 10, 10, 10, 5, 2, 3 and 2 give 60000
		' cases, which is over the limit and ends at LMessage.
		numCases = CDbl(counts(1)) * counts(2) * counts(3) * counts(4) * counts(5) * counts(6) * counts(7)
		If numCases > 5000.0 Then 'still too many cases
			errMsg = Globals.InfoMessages(600)
			GoTo LMessage
		End If

		' points has one row per parameter plus row 8 (designRow) and one column per case, and the
		' loop fills the columns from 1 upward.
		ReDim points(settings.Plot.NumParameters + 1, numCases)
		designRow = 8
		ReDim indexes(settings.Plot.NumParameters, numCases)
		ReDim table(numCases, 16)

		PlotHelpers.AssignTopIndices(settings.Plot.NumParameters, counts, settings.DesignType, settings.DecimalAxisLabelsX, settings.DecimalSeriesLabel, 0)

		' The per-case text rows are capped at the case count; when iSim_Max is 0 the array is
		' never allocated, and the test caseNo <= iSim_Max below is always false because caseNo
		' starts at 1.
		If settings.iSim_Max <> 0 Then
			If settings.iSim_Max > numCases Then
				settings.iSim_Max = CInt(numCases)
			End If
			ReDim lookupRows(settings.iSim_Max)
		End If

		'-----Tabulate the various combinations
		caseNo = 0
		headerDone = 0
		' Cases are numbered with iRatio changing fastest and iN1 slowest: with counts of 2 for
		' row 1, 3 for row 7 and 1 elsewhere, cases 1-3 share the first row-1 value and cycle the
		' three row-7 values, and cases 4-6 repeat that with the second row-1 value.
		For iN1 = 1 To counts(1)
			For iN2 = 1 To counts(2)
				For iDelta = 1 To counts(3)
					For iSD = 1 To counts(4)
						For iAlpha = 1 To counts(5)
							For iPower = 1 To counts(6)
								For iRatio = 1 To counts(7)
									caseNo = caseNo + 1
									' Each case appends a progress line with its number to the
									' notes box.
									RtfFormatting.AppendText(panelForm.RichTextBox_Notes, StringTable.GetResourceString(1881014) & caseNo)
									' indexes keeps each case's position in every value list and
									' is passed to SetPlotPoints together with points.
									indexes(1, caseNo) = iN1
									indexes(2, caseNo) = iN2
									indexes(3, caseNo) = iDelta
									indexes(4, caseNo) = iSD
									indexes(5, caseNo) = iAlpha
									indexes(6, caseNo) = iPower
									indexes(7, caseNo) = iRatio
									points(1, caseNo) = n1Values(iN1)
									points(2, caseNo) = n2Values(iN2)
									points(3, caseNo) = deltaValues(iDelta)
									points(4, caseNo) = sdValues(iSD)
									points(5, caseNo) = alphaValues(iAlpha)
									points(6, caseNo) = powerValues(iPower)
									points(7, caseNo) = ratioValues(iRatio)
									' Row 5 starts with alpha but is overwritten with beta once
									' the case is computed, so alpha is also kept in row 8 for the
									' 1 - alpha column of DesignType 6.
									points(designRow, caseNo) = alphaValues(iAlpha)

									Select Case settings.DesignType
										Case 5
											' For DesignType 5 the inputs are loaded from this
											' case's column of points, and a single mode-0 call
											' returns achievedPower, from which beta is stored in
											' row 5.
											LoadStageInputs(stageCount, stageIndex, caseNo, variance1, variance2, mean1, mean2, stdDev, deltaValue, alphaValue, ratioValue, sigmaValue, sampleN, groupRatio, points, targetPower, settings)
											ComputeDesignParameters(0, targetPower, finalSearch, caseNo, mean1, mean2, stdDev, deltaValue, alphaValue, ratioValue, sampleN, groupRatio, zValue, tValue, criticalLow, criticalHigh, achievedPower, resultValue, nActual, numRows, effectSize, looks, stageTotal, lookCount, skipCount, finalCount, alphaCount, powerGoal, powerFlag, lookOrder, stageOrder, errMsg, rowCount, rowStart, rowEnd, colStart, colEnd, colCount, panelObjs, rowValues, sectionCount, numCases, sections, multiTest, solveMode, labelA, labelD, labelJ, labelC, labelE, labelH, labelB, labelF, labelI, labelG, lowerBound, upperBound, titles, gsSubjects, gsDesign, gsMean, stageRulers, panelForm, doc)
											If errMsg > "" Then GoTo LMessage
											betaValue = 1 - achievedPower
											lastBeta = betaValue
											points(5, caseNo) = betaValue
										Case 6
											' The search starts sampleN at 64 and doubles it while
											' power stays below target. It stops when power
											' reaches the target or sampleN has passed nMax
											' (direction 2). If power is below target at 64 but
											' not at 128, stepN becomes 128/4 = 32 and the next
											' trial is 96. If 64 already meets the target, stepN
											' is 32 and the next trial is 32.
											iteration = 0
											sampleN = 64.0
											finalSearch = 0
											direction = 0
											Do
												iteration = iteration + 1
												' points(6) is written before each evaluation, so it
												' holds the sample size behind the latest
												' achievedPower even when sampleN is then doubled
												' past nMax.
												points(6, caseNo) = sampleN
												LoadStageInputs(stageCount, stageIndex, caseNo, variance1, variance2, mean1, mean2, stdDev, deltaValue, alphaValue, ratioValue, sigmaValue, sampleN, groupRatio, points, targetPower, settings)
												ComputeDesignParameters(1, targetPower, finalSearch, caseNo, mean1, mean2, stdDev, deltaValue, alphaValue, ratioValue, sampleN, groupRatio, zValue, tValue, criticalLow, criticalHigh, achievedPower, resultValue, nActual, numRows, effectSize, looks, stageTotal, lookCount, skipCount, finalCount, alphaCount, powerGoal, powerFlag, lookOrder, stageOrder, errMsg, rowCount, rowStart, rowEnd, colStart, colEnd, colCount, panelObjs, rowValues, sectionCount, numCases, sections, multiTest, solveMode, labelA, labelD, labelJ, labelC, labelE, labelH, labelB, labelF, labelI, labelG, lowerBound, upperBound, titles, gsSubjects, gsDesign, gsMean, stageRulers, panelForm, doc)
												If errMsg > "" Then GoTo LMessage
												If achievedPower < targetPower Then
													' Passing nMax ends the doubling after this step;
													' direction 2 skips both refinement loops, so the
													' stored power for this case stays below target.
													If sampleN > nMax Then
														direction = 2
													End If
													sampleN += sampleN
												Else
													'Once we get over the hump; try a smaller N
													If iteration = 1 Then
														stepN = CInt(sampleN / 2.0)
													Else
														stepN = CInt(sampleN / 4.0)
													End If
													sampleN -= stepN
													direction = 1
												End If
											Loop Until direction > 0
											' Refinement halves stepN after each evaluation and
											' moves sampleN down when power exceeds target, up
											' otherwise. Continuing from 96 with stepN 32, the
											' steps are 16, 8, 4, 2 and 1. The pass that starts
											' with stepN 1 sets finalSearch. Because CInt(0.5)
											' rounds to 0, that pass leaves sampleN at the value
											' just evaluated, and the loop ends.
											If direction = 1 Then 'Decrease N
												Do
													iteration = iteration + 1
													If stepN = 1 Then finalSearch = 1
													points(6, caseNo) = sampleN
													LoadStageInputs(stageCount, stageIndex, caseNo, variance1, variance2, mean1, mean2, stdDev, deltaValue, alphaValue, ratioValue, sigmaValue, sampleN, groupRatio, points, targetPower, settings)
													ComputeDesignParameters(1, targetPower, finalSearch, caseNo, mean1, mean2, stdDev, deltaValue, alphaValue, ratioValue, sampleN, groupRatio, zValue, tValue, criticalLow, criticalHigh, achievedPower, resultValue, nActual, numRows, effectSize, looks, stageTotal, lookCount, skipCount, finalCount, alphaCount, powerGoal, powerFlag, lookOrder, stageOrder, errMsg, rowCount, rowStart, rowEnd, colStart, colEnd, colCount, panelObjs, rowValues, sectionCount, numCases, sections, multiTest, solveMode, labelA, labelD, labelJ, labelC, labelE, labelH, labelB, labelF, labelI, labelG, lowerBound, upperBound, titles, gsSubjects, gsDesign, gsMean, stageRulers, panelForm, doc)
													If errMsg > "" Then GoTo LMessage
													stepN = CInt(stepN / 2.0)
													If achievedPower > targetPower Then
														upperN = sampleN
														sampleN -= stepN
													Else
														lowerN = sampleN
														sampleN += stepN
													End If
												Loop Until finalSearch > 0
											End If
											'-----Final loop to get to the smallest N possible in the above range.
											If finalSearch = 1 Then
												If achievedPower < targetPower Then
													Do
														iteration = iteration + 1
														sampleN = sampleN + 1
														points(6, caseNo) = sampleN
														LoadStageInputs(stageCount, stageIndex, caseNo, variance1, variance2, mean1, mean2, stdDev, deltaValue, alphaValue, ratioValue, sigmaValue, sampleN, groupRatio, points, targetPower, settings)
														ComputeDesignParameters(1, targetPower, finalSearch, caseNo, mean1, mean2, stdDev, deltaValue, alphaValue, ratioValue, sampleN, groupRatio, zValue, tValue, criticalLow, criticalHigh, achievedPower, resultValue, nActual, numRows, effectSize, looks, stageTotal, lookCount, skipCount, finalCount, alphaCount, powerGoal, powerFlag, lookOrder, stageOrder, errMsg, rowCount, rowStart, rowEnd, colStart, colEnd, colCount, panelObjs, rowValues, sectionCount, numCases, sections, multiTest, solveMode, labelA, labelD, labelJ, labelC, labelE, labelH, labelB, labelF, labelI, labelG, lowerBound, upperBound, titles, gsSubjects, gsDesign, gsMean, stageRulers, panelForm, doc)
														If errMsg > "" Then GoTo LMessage
													Loop Until achievedPower > targetPower
												End If
											End If
											' Beta comes from the last evaluation, which matches
											' the N left in points(6).
											betaValue = 1 - achievedPower
									End Select
									' sdValue and resultCopy capture this case's row-4 value and
									' computed result before formatting, and row 5 is set to beta
									' here for both design types.
									sdValue = points(4, caseNo)
									resultCopy = resultValue
									points(5, caseNo) = betaValue
									' rowValues is a fresh 0..16 array for each case. Only slots
									' 1, 2, 5-8, 10, 15 and 16 are filled, plus slot 14 for
									' DesignType 6, and all sixteen slots are copied into row
									' caseNo of table.
									rowValues = New Object(16) {}
									' Power is formatted as 1 - beta only when beta is not
									' negative, and the slot is left empty otherwise.
									If points(5, caseNo) >= 0.0 Then
										rowValues(1) = NumberFormatter.FormatValue(1 - points(5, caseNo), settings.YType)
									End If
									If settings.DesignType > 5 Then
										rowValues(14) = NumberFormatter.FormatValue(1 - points(designRow, caseNo), settings.QNpType)
									End If
									rowValues(2) = NumberFormatter.FormatValue(points(6, caseNo), 0)
									rowValues(5) = NumberFormatter.FormatValue(resultCopy, settings.HypoType)
									rowValues(15) = NumberFormatter.FormatValue(sdValue, settings.HypoType)
									rowValues(10) = NumberFormatter.FormatValue(points(5, caseNo), settings.YType)
									rowValues(6) = NumberFormatter.FormatValue(points(1, caseNo), settings.iP)
									rowValues(7) = NumberFormatter.FormatValue(points(2, caseNo), settings.iP)
									rowValues(8) = NumberFormatter.FormatValue(points(3, caseNo), settings.TStatType)
									rowValues(16) = NumberFormatter.FormatValue(points(7, caseNo), settings.iP)
									For col = 1 To 16
										table(caseNo, col) = rowValues(col)
									Next col
									' The first iSim_Max cases also get a readable text row in
									' lookupRows, built by appending labelled values that each end
									' with the same suffix string; WriteRulerSection writes these
									' rows later.
									If caseNo <= settings.iSim_Max Then
										lookupRows(caseNo) = StringTable.GetResourceString(1950926)
										lookupRows(caseNo) = lookupRows(caseNo) & StringTable.GetResourceString(1951182)
										lookupRows(caseNo) = lookupRows(caseNo) & StringTable.GetResourceString(1951400)
										lookupRows(caseNo) = NumberFormatter.AppendText(lookupRows(caseNo), StringTable.GetResourceString(250582), rowValues(2), StringTable.GetResourceString(249219))
										lookupRows(caseNo) = NumberFormatter.AppendText(lookupRows(caseNo), StringTable.GetResourceString(250591), rowValues(3), StringTable.GetResourceString(249219))
										' -1.7E+308 marks a missing value, and such a beta gives a
										' blank power cell; otherwise power is shown times 100
										' with format code YType - 2.
										If points(5, caseNo) <> -1.7E+308 Then
											cellText = NumberFormatter.FormatValue((1 - points(5, caseNo)) * 100, settings.YType - 2)
										Else
											cellText = ""
										End If
										lookupRows(caseNo) = NumberFormatter.AppendText(lookupRows(caseNo), StringTable.GetResourceString(250618), cellText, StringTable.GetResourceString(249219))
										lookupRows(caseNo) = NumberFormatter.AppendText(lookupRows(caseNo), StringTable.GetResourceString(250625), rowValues(15), StringTable.GetResourceString(249219))
										lookupRows(caseNo) = NumberFormatter.AppendText(lookupRows(caseNo), StringTable.GetResourceString(265242), rowValues(6), StringTable.GetResourceString(249219))
										lookupRows(caseNo) = NumberFormatter.AppendText(lookupRows(caseNo), StringTable.GetResourceString(265251), rowValues(7), StringTable.GetResourceString(249219))
										lookupRows(caseNo) = NumberFormatter.AppendText(lookupRows(caseNo), StringTable.GetResourceString(1322131), rowValues(16), StringTable.GetResourceString(249219))
										' The row-1 minus row-2 difference is shown only when
										' neither value is the -1.7E+308 marker.
										If (Not points(1, caseNo) = -1.7E+308) And (Not points(2, caseNo) = -1.7E+308) Then
											cellText = NumberFormatter.FormatValue(points(1, caseNo) - points(2, caseNo), settings.iP)
										Else
											cellText = ""
										End If
										lookupRows(caseNo) = NumberFormatter.AppendText(lookupRows(caseNo), StringTable.GetResourceString(265128), cellText, StringTable.GetResourceString(249219))
										lookupRows(caseNo) = NumberFormatter.BuildIndexedLabel(0, lookupRows(caseNo), StringTable.GetResourceString(1437942), rowValues(8))
										lookupRows(caseNo) = NumberFormatter.BuildIndexedLabel(0, lookupRows(caseNo), StringTable.GetResourceString(1456519), rowValues(9))
										' The hypothesis text, stage count and multiTest choice
										' are read as they stand after this case's
										' ComputeDesignParameters calls.
										If looks(0).AlternativeHypo = 0 Then
											cellText = StringTable.GetResourceString(250650)
										Else
											cellText = StringTable.GetResourceString(250657)
										End If
										lookupRows(caseNo) = NumberFormatter.BuildIndexedLabel(0, lookupRows(caseNo), StringTable.GetResourceString(265336), cellText)
										cellText = looks(0).NumStages.ToString
										lookupRows(caseNo) = NumberFormatter.AppendText(lookupRows(caseNo), StringTable.GetResourceString(260119), cellText, StringTable.GetResourceString(249219))
										If multiTest = 0 Then
											cellText = StringTable.GetResourceString(1935141)
										Else
											cellText = StringTable.GetResourceString(1935210)
										End If
										lookupRows(caseNo) = NumberFormatter.AppendText(lookupRows(caseNo), StringTable.GetResourceString(1935263), cellText, StringTable.GetResourceString(249219))
									End If
								Next
							Next
						Next
					Next
				Next
			Next
		Next
		'----End of loop for creating plot points

		If Globals.Flags.IsEnabled = True Then
			Globals.Flags.ExportPlot(procId, 1 - points(5, 1))
		Else
			' With NumPlots equal to 1 the results are written as a table; headerDone limits the
			' header block to the first row, and each row then appends one line of table values.
			If settings.NumPlots = 1 Then
				headerDone = 0
				For row = 1 To CInt(numCases)
					If headerDone = 0 Then
						doc.PageTitle.Line1a = subTitle
						ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1935272), 0, doc)
						ArgumentBridge.WritePanelValue(panelObjs, doc, True, "")
						' The header reads looks(0) after every case has run, so it describes the
						' design as the last case left it. Each GSDesign value from 1 to 9 adds a
						' line for each of its own boundary sets (BE, BH, BFE, BFH) that has
						' skipped looks, quoting panel entries 1058 to 1061 in that order.
						ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935331), 0, looks(0).NumStages.ToString, 0, doc, 3)
						Select Case looks(0).GSDesign
							Case 1
								If looks(0).BE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, doc, 3)
								End If
							Case 2
								If looks(0).BE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, doc, 3)
								End If
							Case 3
								If looks(0).BE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, panelObjs(1058).Values2(0), 0, doc, 3)
								End If
								If looks(0).BH.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, panelObjs(1059).Values2(0), 0, doc, 3)
								End If
							Case 4
								If looks(0).BE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, doc, 3)
								End If
								If looks(0).BFE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, doc, 3)
								End If
							Case 5
								If looks(0).BE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, doc, 3)
								End If
								If looks(0).BFE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, doc, 3)
								End If
							Case 6
								If looks(0).BE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, panelObjs(1058).Values2(0), 0, doc, 3)
								End If
								If looks(0).BH.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, panelObjs(1059).Values2(0), 0, doc, 3)
								End If
								If looks(0).BFE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, panelObjs(1060).Values2(0), 0, doc, 3)
								End If
								If looks(0).BFH.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, panelObjs(1061).Values2(0), 0, doc, 3)
								End If
							Case 7
								If looks(0).BFE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, doc, 3)
								End If
							Case 8
								If looks(0).BFE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, doc, 3)
								End If
							Case 9
								If looks(0).BFE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, panelObjs(1060).Values2(0), 0, doc, 3)
								End If
								If looks(0).BFH.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, panelObjs(1061).Values2(0), 0, doc, 3)
								End If
						End Select
						ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935702), 0, looks(0).AltHypoStr, 0, doc, 3)
						' With multiTest 0 the boundary names of the same sets are listed per
						' GSDesign; any other multiTest value replaces them with a single fixed
						' line.
						If multiTest = 0 Then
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

						' alphaCount and the formatted power target close the header before the
						' two heading rows.
						ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936241), 0, NumberFormatter.FormatValue(alphaCount, 0), 0, doc, 3)
						ArgumentBridge.AddFirstSubheading(RandomSource.FormatTarget(powerGoal, powerFlag, StringTable.GetResourceString(102516)), 2, doc, 3)
						' DesignType 6 gets nine headings per row to match its extra leading 1 -
						' alpha column (table slot 14), while DesignType 5 gets eight; this column
						' order must stay in step with the AppendNumberedValues calls below.
						If settings.DesignType > 5 Then
							ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, doc)
							ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1140104), 0, StringTable.GetResourceString(1278997), 0, StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(921204), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, doc)
						Else
							ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, doc)
							ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1140104), 0, StringTable.GetResourceString(1278997), 0, StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(921204), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, doc)
						End If

						' HighlightColumn marks a column by its heading text, and that text
						' differs between the two design types.
						Select Case settings.DesignType
							Case 5
								ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), doc)
							Case Else
								ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), doc)
						End Select

						headerDone = 1
					End If
					' Each row prints the table slots in the order 1, 2, 6, 7, 16, 8, 15, 5,
					' preceded by slot 14 for DesignType 6.
					If settings.DesignType > 5 Then
						ArgumentBridge.AppendNumberedValues(table(row, 14), 2, table(row, 1), 2, table(row, 2), 2, table(row, 6), 2, table(row, 7), 2, table(row, 16), 2, table(row, 8), 2, table(row, 15), 2, table(row, 5), 2, doc, "", 0)
					Else
						ArgumentBridge.AppendNumberedValues(table(row, 1), 2, table(row, 2), 2, table(row, 6), 2, table(row, 7), 2, table(row, 16), 2, table(row, 8), 2, table(row, 15), 2, table(row, 5), 2, doc, "", 0)
					End If
				Next
				' notes fills a fixed pool, solveMode picks the wording of entries 1 and 10, and
				' the pool is reordered into lines. DesignType 6 inserts notes(9) as the second
				' line, giving ten lines instead of nine; lineCount is the last index, not the
				' count.
				If settings.NumBasePlots <> 0 Then
					ReDim notes(15)
					notes(0) = StringTable.GetResourceString(154765)
					If solveMode = 0 Then
						notes(1) = StringTable.GetResourceString(1936296)
					ElseIf solveMode = 1 Then
						notes(1) = StringTable.GetResourceString(1936696)
					End If
					notes(2) = StringTable.GetResourceString(1937218)
					notes(3) = StringTable.GetResourceString(1949044)
					notes(4) = StringTable.GetResourceString(1951634)
					notes(5) = StringTable.GetResourceString(1949412)
					notes(6) = StringTable.GetResourceString(1937782)
					notes(7) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value5)
					notes(9) = StringTable.GetResourceString(1938016)
					If solveMode = 0 Then
						notes(10) = StringTable.GetResourceString(1938166)
					ElseIf solveMode = 1 Then
						notes(10) = StringTable.GetResourceString(1938576)
					End If
					notes(15) = StringTable.GetResourceString(1946241)
					If settings.DesignType > 5 Then
						lineCount = 9
						ReDim lines(lineCount)
						lines(0) = notes(0)
						lines(1) = notes(9)
						lines(2) = notes(1)
						lines(3) = notes(2)
						lines(4) = notes(3)
						lines(5) = notes(15)
						lines(6) = notes(4)
						lines(7) = notes(5)
						lines(8) = notes(6)
						lines(9) = notes(10)
					Else
						lineCount = 8
						ReDim lines(lineCount)
						lines(0) = notes(0)
						lines(1) = notes(1)
						lines(2) = notes(2)
						lines(3) = notes(3)
						lines(4) = notes(4)
						lines(5) = notes(15)
						lines(6) = notes(5)
						lines(7) = notes(6)
						lines(8) = notes(10)
					End If
					ArgumentBridge.AddDefinitionLines(lineCount, lines, doc)
				End If
				' These page layout settings are applied only on the tabular report path.
				ArgumentBridge.ApplyReportSettings(doc, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
			End If
			' The per-case text rows are written whether or not the table was, and headerDone is 1
			' here only when the table header was emitted.
			DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, lookupRows, settings.iSim_Max, headerDone, rulers(1), subTitle, doc)
			' A nonzero NSim adds a fixed four-line group header; lineCount 3 is again the last
			' index.
			If settings.NSim <> 0 Then
				lineCount = 3
				ReDim lines(lineCount)
				lines(0) = StringTable.GetResourceString(87650)
				lines(1) = StringTable.GetResourceString(1939108)
				lines(2) = StringTable.GetResourceString(1939378)
				lines(3) = StringTable.GetResourceString(1939618)
				DropoutTables.WriteGroupHeader(lineCount, lines, doc, False)
			End If
			' Up to three charts share one settings.Plot, and SetPlotPoints loads the case data
			' once. The scatter, line and bar passes each overwrite the subtype, axis, legend,
			' interaction and display fields before ApplyPlotOption, so every pass must set all of
			' these itself. The Y axis is the points row equal to DesignType: row 5 (beta) for
			' DesignType 5, row 6 (the N left by the search) for DesignType 6.
			If settings.Plot.ShowPlots = 1 Or settings.Plot.Show3VarPlots = 1 Or settings.Plot.Show4VarPlots = 1 Then
				chartTitles.TestName = parmNames(0)
				settings.Plot.ProcIDNum = procId
				settings.Plot.PowerDisplay = ChartBuilder.PowerDisplayModes.Standard
				settings.Plot.PlotDataInputType = Pass2023.Enums._PlotDataInputType.TwoSample
				settings.Plot.SampleSize1Index = 6
				settings.Plot.iN2_R_Perc = 8
				settings.Plot.SampleSizeType = settings.CovDisplayType
				settings.Plot.DisplayTotalN = Math.Abs(panelObjs(101).Values2(0))
				settings.Plot.TotalNTitle = panelObjs(336).Values2(0)
				settings.Plot.UseR = settings.PowerId
				settings.Plot.SetPlotPoints(numCases, counts, columns, indexes, points, parmNames, chartTitles, alphaValues, True)
				settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
				settings.Plot.iYAxisParm = settings.DesignType
				' Axis and legend choices use the same digit lookup as the earlier axis settings
				' and fall back to 0 when nothing is selected; the scatter pass reads options 23
				' to 25 and 70, and the line and bar passes share options 62 to 64 for axes and
				' legend.
				If panelObjs(23).Values2(0) > 0 Then
					settings.Plot.iXAxisParm = Val(Mid(StringTable.GetResourceString(1950911), panelObjs(23).Values2(0), 1))
				Else
					settings.Plot.iXAxisParm = 0
				End If
				If panelObjs(24).Values2(0) > 0 Then
					settings.Plot.iLegendParm = Val(Mid(StringTable.GetResourceString(1950911), panelObjs(24).Values2(0), 1))
				Else
					settings.Plot.iLegendParm = 0
				End If
				settings.Plot.Interactive = panelObjs(25).Values2(0)
				settings.Plot.ShowWhen = panelObjs(70).Values2(0)
				ChartBuilder.ApplyPlotOption(panelObjs(17).Values2(0), settings.Plot, panelForm)
				settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
				settings.Plot.iYAxisParm = settings.DesignType
				If panelObjs(62).Values2(0) > 0 Then
					settings.Plot.iXAxisParm = Val(Mid(StringTable.GetResourceString(1950911), panelObjs(62).Values2(0), 1))
				Else
					settings.Plot.iXAxisParm = 0
				End If
				If panelObjs(63).Values2(0) > 0 Then
					settings.Plot.iZAxisParm = Val(Mid(StringTable.GetResourceString(1950911), panelObjs(63).Values2(0), 1))
				Else
					settings.Plot.iZAxisParm = 0
				End If
				If panelObjs(64).Values2(0) > 0 Then
					settings.Plot.iLegendParm = Val(Mid(StringTable.GetResourceString(1950911), panelObjs(64).Values2(0), 1))
				Else
					settings.Plot.iLegendParm = 0
				End If
				settings.Plot.Interactive = panelObjs(53).Values2(0)
				settings.Plot.ShowWhen = panelObjs(71).Values2(0)
				ChartBuilder.ApplyPlotOption(panelObjs(52).Values2(0), settings.Plot, panelForm)
				settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
				settings.Plot.iYAxisParm = settings.DesignType
				If panelObjs(62).Values2(0) > 0 Then
					settings.Plot.iXAxisParm = Val(Mid(StringTable.GetResourceString(1950911), panelObjs(62).Values2(0), 1))
				Else
					settings.Plot.iXAxisParm = 0
				End If
				If panelObjs(63).Values2(0) > 0 Then
					settings.Plot.iZAxisParm = Val(Mid(StringTable.GetResourceString(1950911), panelObjs(63).Values2(0), 1))
				Else
					settings.Plot.iZAxisParm = 0
				End If
				If panelObjs(64).Values2(0) > 0 Then
					settings.Plot.iLegendParm = Val(Mid(StringTable.GetResourceString(1950911), panelObjs(64).Values2(0), 1))
				Else
					settings.Plot.iLegendParm = 0
				End If
				settings.Plot.Interactive = panelObjs(55).Values2(0)
				settings.Plot.ShowWhen = panelObjs(72).Values2(0)
				ChartBuilder.ApplyPlotOption(panelObjs(54).Values2(0), settings.Plot, panelForm)
			End If
			' Chart layout runs only when a chart was requested; WriteRulerParagraphs fills
			' sections and sectionTitles, which are read back below.
			If settings.Plot.ShowPlots = 1 Or settings.Plot.Show3VarPlots = 1 Or settings.Plot.Show4VarPlots = 1 Then
				RtfFormatting.AppendText(panelForm.RichTextBox_Notes, titles(6))
				doc.PictureSizeFlag = 1
				doc.FirstSectionTitle = 1
				If settings.NumPlots = 1 Then
					ArgumentBridge.WriteEmptyLine(doc)   'call this to begin next section
				End If
				ArgumentBridge.LayoutRulers(settings.Plot, rulers, doc, StringTable.GetResourceString(87639))
				ArgumentBridge.WriteRulerParagraphs(rulerIndex, titles(4), 4, 4, 1, sectionTitles, sectionCount, titles, rulers, sections, doc)
			End If

			' ReadSectionLists and ShowPanelNotes run on every non-export path, so the notes panel
			' shows doc even when neither the table nor any chart was produced.
			ArgumentBridge.ReadSectionLists(0, sectionCount, sections, titles)

			panelForm.ShowPanelNotes(panelObjs(90).Values2(0), doc)
		End If

' LReturn is reached on success and after Err_; it re-enables editing and restores the cursor.
LReturn:
		ArgumentBridge.EnableEditing(True)
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		Exit Sub
Err_:
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		SeriesSpecParser.ShowLoadError()
		Resume LReturn
' LMessage handles input and calculation messages; it restores the cursor and shows errMsg, then
' the Sub ends without passing through LReturn.
LMessage:
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		MsgBox(errMsg)

	End Sub

End Module
