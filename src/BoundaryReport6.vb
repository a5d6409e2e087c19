' Builds a report for a grid of two-sample inputs: one row for every combination of the parsed
' mean, mean, sigma, alpha, beta and N lists, each evaluated through LoadStageRow and SetupDesign.
' Depending on the solve-for option, each row either evaluates the entered N or searches for the
' smallest per-group N whose AchievedPower exceeds TargetPower. Formatted cells go into
' ReportRows, and the first MaxSummaries rows also get a SummaryText line. After the grid is
' filled, one of two outputs is produced. Either the first row's power is exported alone, or a
' numeric table, definitions, ruler summaries, references and up to three plots are written
' through FormParms. Input errors jump to a message box, and runtime errors go to a shared
' load-error handler.
Imports Microsoft.VisualBasic.CompilerServices
Imports Pass2023

Partial Module BoundaryReport6
	''' <summary>
	''' Reads every setting from fixed PanelObj slots, so the slot numbers here must match the panel
	''' layout; PanelForm receives progress notes and the final display.
	''' </summary>
	Public Sub BuildReport(ByRef Proc_Id As Integer, ByRef PanelObj() As PanelObjects.PanelObjType, ByRef PanelForm As PanelFrm)

		Dim Alpha As Double, DesignValue1 As Double, ExpectedN As Double, AlphaVals() As Double
		Dim EnteredBeta As Double, DesignValue2 As Double, Beta As Double, BetaVals() As Double
		Dim SpendIndexes() As Integer, TestType As Integer
		Dim ChartTitles As PanelObjects.PassChartTitlesType
		Dim Bound1 As Double, Bound2 As Double, Bound3 As Double, Bound4 As Double
		Dim DesignText1 As String, DesignText2 As String, DesignText3 As String, DesignText4 As String, DesignText5 As String, DesignText6 As String
		Dim DesignText7 As String, DesignText8 As String, DesignText9 As String, DesignText10 As String, DesignText11 As String
		Dim Counter1 As Integer, SearchDone As Integer, ErrorMessage As String, LookIndexes() As Integer
		Dim GSDesign As DesignModel.GroupSequentialType
		Dim GSMean As DesignModel.GSMeanType
		Dim GSSubjects() As DesignModel.GSSubjectType
		Dim NStep As Integer
		Dim FormParms As PanelObjects.HeType
		Dim SpendParm As Double
		Dim Index2 As Object, Index3 As Object, Index4 As Object, Index5 As Object, Index6 As Object
		Dim Counter2 As Integer, DesignOpt1 As Integer, DesignOpt2 As Integer, DesignOpt3 As Integer, DesignOpt4 As Integer
		Dim GSDesign_Options() As DesignModel.LookType
		Dim NoteType As Integer
		Dim Mean1Vals() As Double, Mean2Vals() As Double
		Dim Mean1 As Double, Mean2 As Double, Info As Double, NPerGroup As Double
		Dim NVals() As Double, N2 As Double
		Dim RulerCount As Integer, DesignCount As Integer
		Dim RowValues As Object
		Dim LowerLimit As Double, UpperLimit As Double, DesignIndex As Integer
		Dim TargetPower As Double, AchievedPower As Double
		Dim Rulers() As PanelObjects.RulerType
		Dim Sigma As Double, SigmaVals() As Double, Sigma2 As Double
		Dim SectionCount As Integer, SeedIsRandom As Boolean
		Dim DisplayOpt1 As Integer, DisplayOpt2 As Integer, DisplayOpt3 As Integer, DisplayOpt4 As Integer, DisplayOpt5 As Integer, DisplayOpt6 As Integer
		Dim SummaryText() As String
		Dim PlotSet As PanelObjects.SettingsSetQ
		Dim AlphaCell As Double, ExpectedCell As Double
		Dim Results(,) As Double
		Dim LineCount As Integer, Index As Integer, Index1 As Integer
		Dim ParmDecimals() As Integer, ParmIndexes(,) As Integer, ExtraCol As Integer
		Dim ShowDetails As Enums._YesNo
		Dim Iteration As Integer, RowNum As Integer
		Dim LowerN As Double
		Dim MaxN As Integer, NumLines As Integer
		Dim NumValues() As Integer
		Dim NumRows As Double
		Dim ReportRows(,) As Object
		Dim LastBeta As Double
		Dim ParmInts() As Integer, ParmNames() As String, ParmLow() As Double, ParmHigh() As Double
		Dim RandomSeed As Double, CellText As String
		Dim TextLines() As String, DefinitionLines() As String
		Dim ReportTitle As String, ProgressText() As String
		Dim PlotRulers() As PanelObjects.RulerType
		Dim SectionList(1) As PanelObjects.SectionListType
		Dim SolveForOption As Integer, HeaderDone As Integer
		Dim UpperN As Double
		Dim SearchState As Integer
		Dim MainTitleArray(1) As String
		Dim Col As Integer, Row As Integer

		' These lines run before On Error is set, so a failure here is not caught by the L2
		' handler below.
		ShowDetails = Enums._YesNo.No2
		PlotSet.Plot.NumParameters = 6
		ReDim NumValues(PlotSet.Plot.NumParameters)
		ReDim ParmDecimals(PlotSet.Plot.NumParameters)
		Globals.ProgressCount = 0
		Cursor.Current = Cursors.WaitCursor
		Globals.ProgressCount = 0
		RtfFormatting.AppendText(PanelForm.RichTextBox_Notes, Globals.InfoMessages(53))

		' From here on, any runtime error goes to L2, which shows the load error and resumes at L1
		' to restore editing and the cursor.
		On Error GoTo L2

		' ProgressText is sized 0 to 6, but only entries 1, 4 and 6 are filled; it is also handed
		' to SetupDesign and the section writers.
		ReDim ProgressText(6)
		ProgressText(1) = StringTable.GetResourceString(1952968)
		ProgressText(4) = StringTable.GetResourceString(87639)
		ProgressText(6) = StringTable.GetResourceString(245105)
		ReDim ParmHigh(PlotSet.Plot.NumParameters)
		ReDim ParmLow(PlotSet.Plot.NumParameters)
		ReDim ParmNames(PlotSet.Plot.NumParameters + 1)
		ReDim ParmInts(PlotSet.Plot.NumParameters)

		' The seed is read first so a bad seed entry stops the run before any parsing or
		' computation; SeedIsRandom is later used by SeedText in the report header.
		RandomSeed = MathHelper.ReadDouble(PanelObj(40).Values2(0))
		RandomSource.InitSeed(RandomSeed, SeedIsRandom, ErrorMessage)
		If ErrorMessage <> "" Then GoTo L3

		' Each of these flags is the Integer result of a late-bound Math member, whose name comes
		' from the string table, applied to the panel value.
		PlotSet.ShowReferences = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {PanelObj(196).Values2(0)}, Nothing, Nothing, Nothing))
		PlotSet.Param1Str = UCase(Trim(CStr(PanelObj(2).Values2(0))))
		PlotSet.Param2Str = UCase(Trim(CStr(PanelObj(3).Values2(0))))
		PlotSet.Param4Str = UCase(Trim(CStr(PanelObj(8).Values2(0))))
		PlotSet.Param5Str = UCase(Trim(CStr(PanelObj(9).Values2(0))))
		PlotSet.Param3Str = UCase(Trim(CStr(PanelObj(10).Values2(0))))
		' A positive selection picks one character, at that position, from a lookup string in the
		' string table, and Val turns it into the parameter number used for the x axis; zero or
		' less leaves XAxisIndex unchanged.
		If PanelObj(23).Values2(0) > 0 Then
			PlotSet.XAxisIndex = CInt(Val(Mid(StringTable.GetResourceString(1948567), CInt(PanelObj(23).Values2(0)), 1)))
		End If
		If PanelObj(24).Values2(0) > 0 Then
			PlotSet.LegendIndex = CInt(Val(Mid(StringTable.GetResourceString(1948567), CInt(PanelObj(24).Values2(0)), 1)))
		End If
		' MaxN is the size limit for the N search: once a trial size above it still falls short of
		' the target, the search is abandoned.
		MaxN = CInt(MathHelper.ReadNumber(PanelObj(1045).Values2(0)))
		PlotSet.ShowNumericResults = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {PanelObj(180).Values2(0)}, Nothing, Nothing, Nothing))
		PlotSet.ShowDefinitions = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {PanelObj(20).Values2(0)}, Nothing, Nothing, Nothing))
		PlotSet.Plot.ShowPlots = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {PanelObj(12).Values2(0)}, Nothing, Nothing, Nothing))
		PlotSet.Plot.Show3VarPlots = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {PanelObj(56).Values2(0)}, Nothing, Nothing, Nothing))
		PlotSet.Plot.Show4VarPlots = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {PanelObj(57).Values2(0)}, Nothing, Nothing, Nothing))
		' Probability and power share the same panel setting, so they always print with the same
		' number of decimals.
		PlotSet.DecimalsProbability = CInt(PanelObj(46).Values2(0))
		PlotSet.DecimalsPower = CInt(PanelObj(46).Values2(0))
		PlotSet.DecimalsN = CInt(PanelObj(308).Values2(0))
		PlotSet.DecimalsMeans = CInt(PanelObj(166).Values2(0))
		PlotSet.DecimalsSD = CInt(PanelObj(309).Values2(0))
		PlotSet.DecimalsTime = CInt(PanelObj(145).Values2(0))
		PlotSet.DecimalsRatio = CInt(PanelObj(331).Values2(0))
		PlotSet.DecimalsBeta = CInt(PanelObj(342).Values2(0))
		PlotSet.DecimalsPlotProbs = CInt(PanelObj(47).Values2(0))
		PlotSet.DecimalsAlpha = CInt(PanelObj(343).Values2(0))
		PlotSet.DecimalsMeanParm = CInt(PanelObj(311).Values2(0))
		PlotSet.DecimalsSigmaParm = CInt(PanelObj(312).Values2(0))
		PlotSet.DecimalsEffect = CInt(PanelObj(339).Values2(0))
		PlotSet.DecimalsOther = CInt(PanelObj(340).Values2(0))
		' One special entry, matched against a string-table value, means the fixed maximum of 5000
		' summaries; any other entry is taken as an absolute count, so a negative value such as
		' -20 gives 20.
		If PanelObj(179).Values2(0) = StringTable.GetResourceString(246387) Then
			PlotSet.MaxSummaries = 5000
		Else
			PlotSet.MaxSummaries = Math.Abs(CInt(PanelObj(179).Values2(0)))
		End If
		' When this flag evaluates to 0, summaries are switched off entirely, and SummaryText is
		' never allocated below.
		If NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {PanelObj(28).Values2(0)}, Nothing, Nothing, Nothing) = 0 Then
			PlotSet.MaxSummaries = 0
		End If
		PlotSet.Plot.DecimalPltProbs = CInt(PanelObj(47).Values2(0))
		ReportTitle = Trim(CStr(PanelObj(22).Values2(0)))
		' The panel stores a zero-based choice, so 0 becomes option 1; every other value falls
		' into the Case Else branch.
		SolveForOption = CInt(PanelObj(1).Values2(0) + 1)

		' SolveFor 5 evaluates the N values typed into slot 317; SolveFor 6 ignores that slot,
		' takes its N list from the string table, and runs the N search for each row.
		Select Case SolveForOption
			Case 1
				PlotSet.SolveFor = 5
				PlotSet.UseR = 0
				PlotSet.Param6Str = UCase(Trim(CStr(PanelObj(317).Values2(0))))
				PlotSet.SampleSizeType = 0
			Case Else
				PlotSet.SolveFor = 6
				PlotSet.UseR = 1
				ChartTitles.ARatio = 8
				PlotSet.Param6Str = StringTable.GetResourceString(2681)
				PlotSet.SampleSizeType = 0
		End Select

		' Chart display flags are set from the panel before any results exist; the plot data
		' itself is supplied later by SetPlotData.
		PlotHelpers.SetChartDisplayFlags(2, PlotSet.Chart, PlotSet.Plot, PanelObj)
		LineCount = 2
		ReDim PlotRulers(4)
		' Slots 150 to 153 give names 0 to 3, and ParmNames(0) later becomes the chart test name;
		' ParmNames has one spare entry above NumParameters for the power label.
		For Index = 0 To 3
			ParmNames(Index) = CStr(PanelObj(150 + Index).Values2(0))
		Next
		ParmNames(4) = CStr(PanelObj(155).Values2(0))
		ParmNames(5) = CStr(PanelObj(159).Values2(0))
		ParmNames(6) = CStr(PanelObj(336).Values2(0))
		ParmNames(7) = CStr(PanelObj(159).Values2(0))
		' Decimal places per plotted parameter: both means share one setting, and N (parameter 6)
		' is always shown as a whole number.
		ParmDecimals(1) = PlotSet.DecimalsMeanParm
		ParmDecimals(2) = PlotSet.DecimalsMeanParm
		ParmDecimals(3) = PlotSet.DecimalsSigmaParm
		ParmDecimals(4) = PlotSet.DecimalsAlpha
		ParmDecimals(5) = PlotSet.DecimalsPlotProbs
		ParmDecimals(6) = 0
		' The name at the power position is replaced by the extra entry at NumParameters + 1
		' (index 7), which is read from the same panel slot as index 5.
		PlotSet.Plot.PowerId = 5
		ParmNames(PlotSet.Plot.PowerId) = ParmNames(PlotSet.Plot.NumParameters + 1)

		' The document and its page title are reset before any section is written, so output from
		' an earlier run does not carry over into FormParms.
		ArgumentBridge.ResetDocument(FormParms)
		Globals.Options2.LayoutPrimary = -1
		Globals.Options2.LayoutSecondary = 0
		Globals.Options2.LayoutTertiary = 0
		ArgumentBridge.ResetPageTitle(FormParms.PageTitle)
		FormParms.PageTitle.Title = ProgressText(1)
		ReDim MainTitleArray(1)

		' Each list is parsed into a 1-based values array, and the count returned goes into
		' NumValues; the two numeric arguments bound what the list may contain. Any parse error
		' stops at the first bad list with its message.
		NumValues(1) = FormLauncher.ParseSequence(PlotSet.Param1Str, 1.0E+100, -1.0E+100, Mean1Vals, 1, PlotSet.SolveFor, ErrorMessage, "", True, 0)
		If ErrorMessage > "" Then GoTo L3
		NumValues(2) = FormLauncher.ParseSequence(PlotSet.Param2Str, 1.0E+100, -1.0E+100, Mean2Vals, 2, PlotSet.SolveFor, ErrorMessage, "", True, 0)
		If ErrorMessage > "" Then GoTo L3
		' Sigma is held to a floor of 0 and alpha to the range 0 to 1, while both means may be
		' negative.
		NumValues(3) = FormLauncher.ParseSequence(PlotSet.Param3Str, 1.0E+200, 0, SigmaVals, 3, PlotSet.SolveFor, ErrorMessage, "", True, 0)
		If ErrorMessage > "" Then GoTo L3
		NumValues(4) = FormLauncher.ParseSequence(PlotSet.Param4Str, 1, 0, AlphaVals, 4, PlotSet.SolveFor, ErrorMessage, "", True, 0)
		If ErrorMessage > "" Then GoTo L3
		' Beta uses a different parser from the other lists; its values are held between 0 and 1.
		NumValues(5) = FormLauncher.ParseRangeValues(PlotSet.Param5Str, 1, 0, BetaVals, 5, PlotSet.SolveFor, ErrorMessage, "")
		If ErrorMessage > "" Then GoTo L3
		' In search mode an empty N text is replaced by a default string-table entry, so the N
		' parse below always has input.
		If PlotSet.SolveFor = 6 Then
			If PlotSet.Param6Str = "" Then
				PlotSet.Param6Str = StringTable.GetResourceString(2696)
			End If
		End If
		NumValues(6) = FormLauncher.ParseSequence(PlotSet.Param6Str, 1.0E+200, 1, NVals, 6, PlotSet.SolveFor, ErrorMessage, "", True, 0)
		If ErrorMessage > "" Then GoTo L3
		' A first N of 0 is replaced by 50, so a row never starts with zero subjects.
		If NVals(1) = 0 Then
			NVals(1) = 50
		End If

		' The product is taken in Double, so six large counts cannot overflow Integer before the
		' 5000-row limit check; for example, 10×10×10×10×10×10 = 1,000,000 rows is rejected with
		' message 600.
		NumRows = CDbl(NumValues(1)) * NumValues(2) * NumValues(3) * NumValues(4) * NumValues(5) * NumValues(6)
		If NumRows > 5000 Then
			ErrorMessage = Globals.InfoMessages(600)
			GoTo L3
		End If
		' Results is indexed (parameter, row) with rows from 1; parameter rows 1 to 6 hold the
		' inputs, and row 7 is the extra column set up next.
		ReDim Results(PlotSet.Plot.NumParameters + 1, CInt(NumRows))
		' Column 7 keeps the beta as entered, because Results(5, row) is overwritten with the
		' computed beta; in search mode it supplies the target shown in column 14.
		ExtraCol = 7
		ReDim ParmIndexes(PlotSet.Plot.NumParameters, CInt(NumRows))
		ReDim ReportRows(CInt(NumRows), 15)
		' Top indices are assigned from the counts before the loop, using the axis and legend
		' choices read earlier.
		PlotHelpers.AssignTopIndices(PlotSet.Plot.NumParameters, NumValues, PlotSet.SolveFor, PlotSet.XAxisIndex, PlotSet.LegendIndex, 0)
		' The summary limit is cut down to the real row count, so SummaryText is never larger than
		' the number of rows. For example, a limit of 5000 with 12 rows gives SummaryText(0 To
		' 12).
		If PlotSet.MaxSummaries <> 0 Then
			If PlotSet.MaxSummaries > NumRows Then
				PlotSet.MaxSummaries = CInt(NumRows)
			End If
			ReDim SummaryText(PlotSet.MaxSummaries)
		End If

		' The six nested loops visit rows in order with the N index changing fastest. For example,
		' with 2 first means, 3 sigmas and single values elsewhere, RowNum runs 1 to 6 and sigma
		' cycles 1, 2, 3 twice.
		RowNum = 0
		HeaderDone = 0
		For Index1 = 1 To NumValues(1)
			For Index2 = 1 To NumValues(2)
				For Index3 = 1 To NumValues(3)
					For Index4 = 1 To NumValues(4)
						For Index5 = 1 To NumValues(5)
							For Index6 = 1 To NumValues(6)
								' RowNum is the sole row key for Results, ParmIndexes, ReportRows
								' and SummaryText; each row also appends a progress note.
								RowNum = RowNum + 1
								RtfFormatting.AppendText(PanelForm.RichTextBox_Notes, StringTable.GetResourceString(1881014) & CStr(RowNum))
								' ParmIndexes records which list entry fed each row, so the plots
								' can group rows by parameter value.
								ParmIndexes(1, RowNum) = Index1
								ParmIndexes(2, RowNum) = CInt(Index2)
								ParmIndexes(3, RowNum) = CInt(Index3)
								ParmIndexes(4, RowNum) = CInt(Index4)
								ParmIndexes(5, RowNum) = CInt(Index5)
								ParmIndexes(6, RowNum) = CInt(Index6)
								' The raw inputs are copied into the row before LoadStageRow reads
								' Results for this row.
								Results(1, RowNum) = Mean1Vals(Index1)
								Results(2, RowNum) = Mean2Vals(CInt(Index2))
								Results(3, RowNum) = SigmaVals(CInt(Index3))
								Results(4, RowNum) = AlphaVals(CInt(Index4))
								Results(5, RowNum) = BetaVals(CInt(Index5))
								Results(6, RowNum) = NVals(CInt(Index6))
								Results(ExtraCol, RowNum) = BetaVals(CInt(Index5))

								Select Case PlotSet.SolveFor
									Case 5
										' Fixed-N mode: one LoadStageRow and SetupDesign pair per
										' row, with leading argument 0, yields AchievedPower
										' directly for the given N.
										LoadStageRow(Counter1, Counter2, RowNum, LowerLimit, UpperLimit, Mean1, Mean2, Sigma, Sigma2, Alpha, EnteredBeta, NPerGroup, N2, Results, TargetPower, PlotSet)
										SetupDesign(0, TargetPower, SearchDone, RowNum, Mean1, Mean2, Sigma, Sigma2, Alpha, NPerGroup, N2, Bound1, Bound3, Bound2, Bound4, AchievedPower, ExpectedN, Info, LineCount, SpendParm, GSDesign_Options, DesignOpt4, DesignOpt3, DesignOpt1, DesignOpt2, DesignCount, RandomSeed, SeedIsRandom, LookIndexes, SpendIndexes, ErrorMessage, DesignIndex, DisplayOpt5, DisplayOpt6, DisplayOpt4, DisplayOpt3, DisplayOpt1, DisplayOpt2, PanelObj, RowValues, SectionCount, NumRows, SectionList, TestType, NoteType, DesignText1, DesignText5, DesignText11, DesignText3, DesignText6, DesignText9, DesignText2, DesignText7, DesignText10, DesignText4, DesignText8, DesignValue1, DesignValue2, ProgressText, GSSubjects, GSDesign, GSMean, Rulers, PanelForm, FormParms)
										If ErrorMessage > "" Then GoTo L3
										' The computed beta replaces the entered one in column 5;
										' the entered value is still held in ExtraCol.
										Beta = 1 - AchievedPower
										LastBeta = Beta
										Results(5, RowNum) = Beta
									Case 6
										' Search mode, first phase: start at 64 per group and
										' double until AchievedPower reaches TargetPower or the
										' size passes MaxN.
										Iteration = 0
										NPerGroup = 64
										SearchDone = 0
										SearchState = 0
										' Each trial writes its N into Results(6, RowNum) first,
										' so LoadStageRow and the final row hold the size that was
										' last evaluated.
										Do
											Iteration = Iteration + 1
											Results(6, RowNum) = NPerGroup
											LoadStageRow(Counter1, Counter2, RowNum, LowerLimit, UpperLimit, Mean1, Mean2, Sigma, Sigma2, Alpha, EnteredBeta, NPerGroup, N2, Results, TargetPower, PlotSet)
											SetupDesign(1, TargetPower, SearchDone, RowNum, Mean1, Mean2, Sigma, Sigma2, Alpha, NPerGroup, N2, Bound1, Bound3, Bound2, Bound4, AchievedPower, ExpectedN, Info, LineCount, SpendParm, GSDesign_Options, DesignOpt4, DesignOpt3, DesignOpt1, DesignOpt2, DesignCount, RandomSeed, SeedIsRandom, LookIndexes, SpendIndexes, ErrorMessage, DesignIndex, DisplayOpt5, DisplayOpt6, DisplayOpt4, DisplayOpt3, DisplayOpt1, DisplayOpt2, PanelObj, RowValues, SectionCount, NumRows, SectionList, TestType, NoteType, DesignText1, DesignText5, DesignText11, DesignText3, DesignText6, DesignText9, DesignText2, DesignText7, DesignText10, DesignText4, DesignText8, DesignValue1, DesignValue2, ProgressText, GSSubjects, GSDesign, GSMean, Rulers, PanelForm, FormParms)
											If ErrorMessage > "" Then GoTo L3
											' Still below the target, so double N. If N has
											' already passed MaxN, SearchState 2 ends the loop
											' with SearchDone still 0, which skips both refining
											' phases; the row keeps the power of the last size
											' tried.
											If AchievedPower < TargetPower Then
												If NPerGroup > MaxN Then
													SearchState = 2
												End If
												NPerGroup += NPerGroup
											Else
												' Once the target is met, the first step is half the
												' current N, because the previous failing size was
												' half. When 64 itself meets the target, no smaller
												' size was tried, so the step is 32 and the next
												' trial is 32. When 256 meets it after 128 failed,
												' the step is 64 and the next trial is 192, midway
												' between 128 and 256.
												If Iteration = 1 Then
													NStep = CInt(NPerGroup / 2)
												Else
													NStep = CInt(NPerGroup / 4)
												End If
												NPerGroup -= NStep
												SearchState = 1
											End If
										Loop While SearchState <= 0
										' Second phase, a bisection: after each trial the step is
										' halved, and N moves down when the target is exceeded and
										' up otherwise. Starting from 192 with step 64, the steps
										' run 32, 16, 8, 4, 2, 1.
										If SearchState = 1 Then
											Do
												Iteration = Iteration + 1
												' A step of 1 marks the last bisection trial; after
												' it, CInt(1 / 2) gives 0, so N stays at the last
												' size evaluated and the loop ends.
												If NStep = 1 Then
													SearchDone = 1
												End If
												Results(6, RowNum) = NPerGroup
												LoadStageRow(Counter1, Counter2, RowNum, LowerLimit, UpperLimit, Mean1, Mean2, Sigma, Sigma2, Alpha, EnteredBeta, NPerGroup, N2, Results, TargetPower, PlotSet)
												SetupDesign(1, TargetPower, SearchDone, RowNum, Mean1, Mean2, Sigma, Sigma2, Alpha, NPerGroup, N2, Bound1, Bound3, Bound2, Bound4, AchievedPower, ExpectedN, Info, LineCount, SpendParm, GSDesign_Options, DesignOpt4, DesignOpt3, DesignOpt1, DesignOpt2, DesignCount, RandomSeed, SeedIsRandom, LookIndexes, SpendIndexes, ErrorMessage, DesignIndex, DisplayOpt5, DisplayOpt6, DisplayOpt4, DisplayOpt3, DisplayOpt1, DisplayOpt2, PanelObj, RowValues, SectionCount, NumRows, SectionList, TestType, NoteType, DesignText1, DesignText5, DesignText11, DesignText3, DesignText6, DesignText9, DesignText2, DesignText7, DesignText10, DesignText4, DesignText8, DesignValue1, DesignValue2, ProgressText, GSSubjects, GSDesign, GSMean, Rulers, PanelForm, FormParms)
												If ErrorMessage > "" Then GoTo L3
												NStep = CInt(NStep / 2)
												' The test is strict, so a size whose power exactly
												' equals the target counts as too small and moves N
												' upward.
												If AchievedPower > TargetPower Then
													UpperN = NPerGroup
													NPerGroup -= NStep
												Else
													LowerN = NPerGroup
													NPerGroup += NStep
												End If
											Loop While SearchDone <= 0
										End If
										' Third phase: if the last bisection trial is still below
										' the target, N is raised one at a time until
										' AchievedPower strictly exceeds TargetPower, which gives
										' the smallest passing N at single-step resolution.
										If SearchDone = 1 Then
											If AchievedPower < TargetPower Then
												Do
													Iteration = Iteration + 1
													NPerGroup += 1
													Results(6, RowNum) = NPerGroup
													LoadStageRow(Counter1, Counter2, RowNum, LowerLimit, UpperLimit, Mean1, Mean2, Sigma, Sigma2, Alpha, EnteredBeta, NPerGroup, N2, Results, TargetPower, PlotSet)
													SetupDesign(1, TargetPower, SearchDone, RowNum, Mean1, Mean2, Sigma, Sigma2, Alpha, NPerGroup, N2, Bound1, Bound3, Bound2, Bound4, AchievedPower, ExpectedN, Info, LineCount, SpendParm, GSDesign_Options, DesignOpt4, DesignOpt3, DesignOpt1, DesignOpt2, DesignCount, RandomSeed, SeedIsRandom, LookIndexes, SpendIndexes, ErrorMessage, DesignIndex, DisplayOpt5, DisplayOpt6, DisplayOpt4, DisplayOpt3, DisplayOpt1, DisplayOpt2, PanelObj, RowValues, SectionCount, NumRows, SectionList, TestType, NoteType, DesignText1, DesignText5, DesignText11, DesignText3, DesignText6, DesignText9, DesignText2, DesignText7, DesignText10, DesignText4, DesignText8, DesignValue1, DesignValue2, ProgressText, GSSubjects, GSDesign, GSMean, Rulers, PanelForm, FormParms)
													If ErrorMessage > "" Then GoTo L3
												Loop Until AchievedPower > TargetPower
											End If
										End If
										' Beta comes from the last evaluated design, which is the
										' accepted N when the search completes or the last
										' oversized trial when it gave up.
										Beta = 1 - AchievedPower
								End Select

								' Alpha and expected N are taken now, because the next row's
								' SetupDesign calls replace ExpectedN.
								AlphaCell = Results(4, RowNum)
								ExpectedCell = ExpectedN
								Results(5, RowNum) = Beta
								' A fresh 16-cell array per row keeps columns that this mode does
								' not fill as Nothing, instead of holding values from the previous
								' row.
								RowValues = New Object(15) {}
								' A negative beta leaves the power cell empty.
								If Results(5, RowNum) >= 0 Then
									RowValues(1) = NumberFormatter.FormatValue(1 - Results(5, RowNum), PlotSet.DecimalsPower)
								End If
								' Only search mode shows the target power, taken as 1 minus the
								' entered beta from ExtraCol.
								If PlotSet.SolveFor > 5 Then
									RowValues(14) = NumberFormatter.FormatValue(1 - Results(ExtraCol, RowNum), PlotSet.DecimalsBeta)
								End If
								RowValues(2) = NumberFormatter.FormatValue(Results(6, RowNum), 0)
								RowValues(5) = NumberFormatter.FormatValue(ExpectedCell, PlotSet.DecimalsN)
								RowValues(15) = NumberFormatter.FormatValue(AlphaCell, PlotSet.DecimalsN)
								RowValues(10) = NumberFormatter.FormatValue(Results(5, RowNum), PlotSet.DecimalsPower)
								RowValues(6) = NumberFormatter.FormatValue(Results(1, RowNum), PlotSet.DecimalsMeans)
								RowValues(7) = NumberFormatter.FormatValue(Results(2, RowNum), PlotSet.DecimalsMeans)
								RowValues(8) = NumberFormatter.FormatValue(Results(3, RowNum), PlotSet.DecimalsSD)
								' Columns 1 to 15 are copied; column 0 of ReportRows and RowValues
								' is never used.
								For Col = 1 To 15
									ReportRows(RowNum, Col) = RowValues(Col)
								Next

								' Only rows up to MaxSummaries get a text summary; with
								' MaxSummaries 0 this is never true, so the unallocated
								' SummaryText is never touched.
								If RowNum <= PlotSet.MaxSummaries Then
									SummaryText(RowNum) = StringTable.GetResourceString(1948580)
									SummaryText(RowNum) = SummaryText(RowNum) & StringTable.GetResourceString(1953043)
									SummaryText(RowNum) = SummaryText(RowNum) & StringTable.GetResourceString(1953179)
									SummaryText(RowNum) = NumberFormatter.AppendText(SummaryText(RowNum), StringTable.GetResourceString(250582), RowValues(2), StringTable.GetResourceString(249219))
									' -1.7E+308 is treated as a missing value and prints as blank;
									' otherwise power is shown as a percentage with two fewer
									' decimals than the power setting.
									If Results(5, RowNum) <> -1.7E+308 Then
										CellText = NumberFormatter.FormatValue((1 - Results(5, RowNum)) * 100, PlotSet.DecimalsPower - 2)
									Else
										CellText = ""
									End If
									SummaryText(RowNum) = NumberFormatter.AppendText(SummaryText(RowNum), StringTable.GetResourceString(250618), CellText, StringTable.GetResourceString(249219))
									SummaryText(RowNum) = NumberFormatter.AppendText(SummaryText(RowNum), StringTable.GetResourceString(250625), RowValues(15), StringTable.GetResourceString(249219))
									SummaryText(RowNum) = NumberFormatter.AppendText(SummaryText(RowNum), StringTable.GetResourceString(265242), RowValues(6), StringTable.GetResourceString(249219))
									SummaryText(RowNum) = NumberFormatter.AppendText(SummaryText(RowNum), StringTable.GetResourceString(265251), RowValues(7), StringTable.GetResourceString(249219))
									' The difference of means is printed only when both means are
									' present, for example 10 and 7 giving 3.
									If Results(1, RowNum) <> -1.7E+308 And Results(2, RowNum) <> -1.7E+308 Then
										CellText = NumberFormatter.FormatValue(Results(1, RowNum) - Results(2, RowNum), PlotSet.DecimalsMeans)
									Else
										CellText = ""
									End If
									SummaryText(RowNum) = NumberFormatter.AppendText(SummaryText(RowNum), StringTable.GetResourceString(265128), CellText, StringTable.GetResourceString(249219))
									SummaryText(RowNum) = NumberFormatter.BuildIndexedLabel(0, SummaryText(RowNum), StringTable.GetResourceString(1437942), RowValues(8))
									' Design details are read from GSDesign_Options(0) and
									' TestType as they were left by this row's SetupDesign calls.
									If GSDesign_Options(0).AlternativeHypo = 0 Then
										CellText = StringTable.GetResourceString(250650)
									Else
										CellText = StringTable.GetResourceString(250657)
									End If
									SummaryText(RowNum) = NumberFormatter.BuildIndexedLabel(0, SummaryText(RowNum), StringTable.GetResourceString(265336), CellText)
									CellText = GSDesign_Options(0).NumStages.ToString()
									SummaryText(RowNum) = NumberFormatter.AppendText(SummaryText(RowNum), StringTable.GetResourceString(260119), CellText, StringTable.GetResourceString(249219))
									If TestType = 0 Then
										CellText = StringTable.GetResourceString(1935141)
									Else
										CellText = StringTable.GetResourceString(1935210)
									End If
									SummaryText(RowNum) = NumberFormatter.AppendText(SummaryText(RowNum), StringTable.GetResourceString(1935263), CellText, StringTable.GetResourceString(249219))
								End If
							Next
						Next
					Next
				Next
			Next
		Next

		' When this global flag is on, only the first row's power is exported, and no report,
		' summaries or plots are written.
		If Globals.Flags.IsEnabled Then
			Globals.Flags.ExportPlot(Proc_Id, 1 - Results(5, 1))
		Else
			' The numeric table is written row by row from ReportRows; the header is built once,
			' on the first row, and HeaderDone records that it exists.
			If PlotSet.ShowNumericResults = 1 Then
				HeaderDone = 0
				For Row = 1 To CInt(NumRows)
					' Header settings come from GSDesign_Options(0) and TestType after the last
					' row, so the header describes the final grid row's design.
					If HeaderDone = 0 Then
						FormParms.PageTitle.Line1a = ReportTitle
						ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1935272), 0, FormParms)
						ArgumentBridge.WritePanelValue(PanelObj, FormParms, True, "")
						ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935331), 0, GSDesign_Options(0).NumStages.ToString(), 0, FormParms, 3)
						' Designs 1 to 9 each add a subheading for every boundary family that has
						' skipped looks (NumSkipped > 0), paired with the panel slot (1058 to
						' 1061) for that family.
						Select Case GSDesign_Options(0).GSDesign
							Case 1
								If GSDesign_Options(0).BE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, PanelObj(1058).Values2(0), 0, FormParms, 3)
								End If
							Case 2
								If GSDesign_Options(0).BE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, PanelObj(1058).Values2(0), 0, FormParms, 3)
								End If
							Case 3
								If GSDesign_Options(0).BE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, PanelObj(1058).Values2(0), 0, FormParms, 3)
								End If
								If GSDesign_Options(0).BH.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, PanelObj(1059).Values2(0), 0, FormParms, 3)
								End If
							Case 4
								If GSDesign_Options(0).BE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, PanelObj(1058).Values2(0), 0, FormParms, 3)
								End If
								If GSDesign_Options(0).BFE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, PanelObj(1060).Values2(0), 0, FormParms, 3)
								End If
							Case 5
								If GSDesign_Options(0).BE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, PanelObj(1058).Values2(0), 0, FormParms, 3)
								End If
								If GSDesign_Options(0).BFE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, PanelObj(1060).Values2(0), 0, FormParms, 3)
								End If
							Case 6
								If GSDesign_Options(0).BE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, PanelObj(1058).Values2(0), 0, FormParms, 3)
								End If
								If GSDesign_Options(0).BH.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, PanelObj(1059).Values2(0), 0, FormParms, 3)
								End If
								If GSDesign_Options(0).BFE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, PanelObj(1060).Values2(0), 0, FormParms, 3)
								End If
								If GSDesign_Options(0).BFH.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, PanelObj(1061).Values2(0), 0, FormParms, 3)
								End If
							Case 7
								If GSDesign_Options(0).BFE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, PanelObj(1060).Values2(0), 0, FormParms, 3)
								End If
							Case 8
								If GSDesign_Options(0).BFE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, PanelObj(1060).Values2(0), 0, FormParms, 3)
								End If
							Case 9
								If GSDesign_Options(0).BFE.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, PanelObj(1060).Values2(0), 0, FormParms, 3)
								End If
								If GSDesign_Options(0).BFH.NumSkipped > 0 Then
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, PanelObj(1061).Values2(0), 0, FormParms, 3)
								End If
						End Select
						ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935702), 0, GSDesign_Options(0).AltHypoStr, 0, FormParms, 3)
						' TestType 0 lists the boundary names used by the chosen design; any other
						' test type shows a single fixed line instead.
						If TestType = 0 Then
							Select Case GSDesign_Options(0).GSDesign
								Case 1
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, GSDesign_Options(0).BE.Name, 0, FormParms, 3)
								Case 2
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, GSDesign_Options(0).BE.Name, 0, FormParms, 3)
								Case 3
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, GSDesign_Options(0).BE.Name, 0, FormParms, 3)
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, GSDesign_Options(0).BH.Name, 0, FormParms, 3)
								Case 4
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, GSDesign_Options(0).BE.Name, 0, FormParms, 3)
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, GSDesign_Options(0).BFE.Name, 0, FormParms, 3)
								Case 5
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, GSDesign_Options(0).BE.Name, 0, FormParms, 3)
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, GSDesign_Options(0).BFE.Name, 0, FormParms, 3)
								Case 6
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, GSDesign_Options(0).BE.Name, 0, FormParms, 3)
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, GSDesign_Options(0).BFE.Name, 0, FormParms, 3)
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, GSDesign_Options(0).BH.Name, 0, FormParms, 3)
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, GSDesign_Options(0).BFH.Name, 0, FormParms, 3)
								Case 7
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, GSDesign_Options(0).BFE.Name, 0, FormParms, 3)
								Case 8
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, GSDesign_Options(0).BFE.Name, 0, FormParms, 3)
								Case 9
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, GSDesign_Options(0).BFE.Name, 0, FormParms, 3)
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, GSDesign_Options(0).BFH.Name, 0, FormParms, 3)
							End Select
						Else
							ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1953401), 0, FormParms, 3)
						End If
						' DesignCount, as left by SetupDesign, is reported along with the seed
						' text, which depends on whether the seed was random.
						ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936241), 0, NumberFormatter.FormatValue(DesignCount, 0), 0, FormParms, 3)
						ArgumentBridge.AddFirstSubheading(RandomSource.SeedText(RandomSeed, SeedIsRandom, StringTable.GetResourceString(102516)), 2, FormParms, 3)
						' Search mode adds a leading target-power column, so these calls have two
						' more header cells than the fixed-N calls.
						If PlotSet.SolveFor > 5 Then
							ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, FormParms)
							ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1140104), 0, StringTable.GetResourceString(1278997), 0, StringTable.GetResourceString(921204), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, FormParms)
						Else
							ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, FormParms)
							ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1140104), 0, StringTable.GetResourceString(1278997), 0, StringTable.GetResourceString(921204), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, FormParms)
						End If
						' The solved-for column is highlighted: the column labelled at the start
						' of the second header call in fixed-N mode, and the N column otherwise.
						Select Case PlotSet.SolveFor
							Case 5
								ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), FormParms)
							Case Else
								ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), FormParms)
						End Select
						HeaderDone = 1
					End If
					' Cell order must match the header calls above: in search mode, column 14
					' (target power) comes first, then power, N, the two means, sigma, alpha and
					' expected N.
					If PlotSet.SolveFor > 5 Then
						ArgumentBridge.AppendNumberedValues(ReportRows(Row, 14), 2, ReportRows(Row, 1), 2, ReportRows(Row, 2), 2, ReportRows(Row, 6), 2, ReportRows(Row, 7), 2, ReportRows(Row, 8), 2, ReportRows(Row, 15), 2, ReportRows(Row, 5), 2, FormParms, "", 0)
					Else
						ArgumentBridge.AppendNumberedValues(ReportRows(Row, 1), 2, ReportRows(Row, 2), 2, ReportRows(Row, 6), 2, ReportRows(Row, 7), 2, ReportRows(Row, 8), 2, ReportRows(Row, 15), 2, ReportRows(Row, 5), 2, FormParms, "", 0)
					End If
				Next

				' DefinitionLines(1) and (10) depend on NoteType; for a NoteType other than 0 or
				' 1, both stay Nothing.
				If PlotSet.ShowDefinitions <> 0 Then
					ReDim DefinitionLines(14)
					DefinitionLines(0) = StringTable.GetResourceString(154765)
					If NoteType = 0 Then
						DefinitionLines(1) = StringTable.GetResourceString(1953470)
					ElseIf NoteType = 1 Then
						DefinitionLines(1) = StringTable.GetResourceString(1953870)
					End If
					DefinitionLines(2) = StringTable.GetResourceString(1937218)
					DefinitionLines(3) = StringTable.GetResourceString(1949044)
					DefinitionLines(4) = StringTable.GetResourceString(1954392)
					DefinitionLines(5) = StringTable.GetResourceString(1954618)
					DefinitionLines(6) = StringTable.GetResourceString(1937782)
					DefinitionLines(7) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value5)
					DefinitionLines(9) = StringTable.GetResourceString(1938016)
					If NoteType = 0 Then
						DefinitionLines(10) = StringTable.GetResourceString(1954882)
					ElseIf NoteType = 1 Then
						DefinitionLines(10) = StringTable.GetResourceString(1955292)
					End If
					' Search mode inserts DefinitionLines(9) as the second line, giving nine lines
					' (upper index 8) against eight in fixed-N mode.
					If PlotSet.SolveFor > 5 Then
						NumLines = 8
						ReDim TextLines(NumLines)
						TextLines(0) = DefinitionLines(0)
						TextLines(1) = DefinitionLines(9)
						TextLines(2) = DefinitionLines(1)
						TextLines(3) = DefinitionLines(2)
						TextLines(4) = DefinitionLines(3)
						TextLines(5) = DefinitionLines(4)
						TextLines(6) = DefinitionLines(5)
						TextLines(7) = DefinitionLines(6)
						TextLines(8) = DefinitionLines(10)
					Else
						NumLines = 7
						ReDim TextLines(NumLines)
						TextLines(0) = DefinitionLines(0)
						TextLines(1) = DefinitionLines(1)
						TextLines(2) = DefinitionLines(2)
						TextLines(3) = DefinitionLines(3)
						TextLines(4) = DefinitionLines(4)
						TextLines(5) = DefinitionLines(5)
						TextLines(6) = DefinitionLines(6)
						TextLines(7) = DefinitionLines(10)
					End If
					' NumLines is an upper index here, so the call writes entries 0 to NumLines of
					' TextLines.
					ArgumentBridge.AddDefinitionLines(NumLines, TextLines, FormParms)
				End If
				' Layout settings for the written table are applied only when numeric results are
				' shown.
				ArgumentBridge.ApplyReportSettings(FormParms, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
			End If

			' The ruler summary section is written whether or not the table was shown; it uses the
			' MaxSummaries entries of SummaryText and the HeaderDone state.
			DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, SummaryText, PlotSet.MaxSummaries, HeaderDone, PlotRulers(1), ReportTitle, FormParms)

			' References are four fixed string-table lines, written as one group header.
			If PlotSet.ShowReferences <> 0 Then
				NumLines = 3
				ReDim TextLines(NumLines)
				TextLines(0) = StringTable.GetResourceString(87650)
				TextLines(1) = StringTable.GetResourceString(1939108)
				TextLines(2) = StringTable.GetResourceString(1939378)
				TextLines(3) = StringTable.GetResourceString(1939618)
				DropoutTables.WriteGroupHeader(NumLines, TextLines, FormParms, False)
			End If

			' Plot data is loaded once. Then three plot kinds (scatter, line and bar) are set up
			' in turn on the same PlotSet.Plot, so each setting below overwrites the previous one
			' before ApplyPlotOption runs.
			If PlotSet.Plot.ShowPlots = 1 Or PlotSet.Plot.Show3VarPlots = 1 Or PlotSet.Plot.Show4VarPlots = 1 Then
				ChartTitles.TestName = ParmNames(0)
				PlotSet.Plot.ProcIDNum = CType(Proc_Id, Enums.ProcId)
				PlotSet.Plot.PowerDisplay = ChartBuilder.PowerDisplayModes.Power
				PlotSet.Plot.PlotDataInputType = Enums._PlotDataInputType.TwoSample
				PlotSet.Plot.SampleSize1Index = 6
				PlotSet.Plot.iN2_R_Perc = 8
				PlotSet.Plot.SampleSizeType = CType(PlotSet.SampleSizeType, Enums._SampleSizeType)
				PlotSet.Plot.DisplayTotalN = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {PanelObj(101).Values2(0)}, Nothing, Nothing, Nothing))
				PlotSet.Plot.TotalNTitle = CStr(PanelObj(336).Values2(0))
				PlotSet.Plot.UseR = CType(PlotSet.UseR, Enums._UseRType)
				' SetPlotData receives the full grid (counts, indexes, results, names and beta
				' values); index 6 as sample size 1 ties N to its column in Results.
				PlotSet.Plot.SetPlotData(NumRows, NumValues, ParmDecimals, ParmIndexes, Results, ParmNames, ChartTitles, BetaVals, True)

				' The scatter plot uses the same axis and legend slots (23 and 24) as the index
				' setup at the top and has no z axis.
				PlotSet.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
				PlotSet.Plot.iYAxisParm = PlotSet.SolveFor
				If PanelObj(23).Values2(0) > 0 Then
					PlotSet.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1948567), CInt(PanelObj(23).Values2(0)), 1)))
				Else
					PlotSet.Plot.iXAxisParm = 0
				End If
				If PanelObj(24).Values2(0) > 0 Then
					PlotSet.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1948567), CInt(PanelObj(24).Values2(0)), 1)))
				Else
					PlotSet.Plot.iLegendParm = 0
				End If
				PlotSet.Plot.Interactive = CInt(PanelObj(25).Values2(0))
				PlotSet.Plot.ShowWhen = CType(CInt(PanelObj(70).Values2(0)), ChartBuilder.ShowWhenMode)
				ChartBuilder.ApplyPlotOption(PanelObj(17).Values2(0), PlotSet.Plot, PanelForm)

				' Line and bar plots share axis slots 62 to 64 but read their own interactive,
				' show-when and option slots.
				PlotSet.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
				PlotSet.Plot.iYAxisParm = PlotSet.SolveFor
				If PanelObj(62).Values2(0) > 0 Then
					PlotSet.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1948567), CInt(PanelObj(62).Values2(0)), 1)))
				Else
					PlotSet.Plot.iXAxisParm = 0
				End If
				If PanelObj(63).Values2(0) > 0 Then
					PlotSet.Plot.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1948567), CInt(PanelObj(63).Values2(0)), 1)))
				Else
					PlotSet.Plot.iZAxisParm = 0
				End If
				If PanelObj(64).Values2(0) > 0 Then
					PlotSet.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1948567), CInt(PanelObj(64).Values2(0)), 1)))
				Else
					PlotSet.Plot.iLegendParm = 0
				End If
				PlotSet.Plot.Interactive = CInt(PanelObj(53).Values2(0))
				PlotSet.Plot.ShowWhen = CType(CInt(PanelObj(71).Values2(0)), ChartBuilder.ShowWhenMode)
				ChartBuilder.ApplyPlotOption(PanelObj(52).Values2(0), PlotSet.Plot, PanelForm)

				PlotSet.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
				PlotSet.Plot.iYAxisParm = PlotSet.SolveFor
				If PanelObj(62).Values2(0) > 0 Then
					PlotSet.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1948567), CInt(PanelObj(62).Values2(0)), 1)))
				Else
					PlotSet.Plot.iXAxisParm = 0
				End If
				If PanelObj(63).Values2(0) > 0 Then
					PlotSet.Plot.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1948567), CInt(PanelObj(63).Values2(0)), 1)))
				Else
					PlotSet.Plot.iZAxisParm = 0
				End If
				If PanelObj(64).Values2(0) > 0 Then
					PlotSet.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1948567), CInt(PanelObj(64).Values2(0)), 1)))
				Else
					PlotSet.Plot.iLegendParm = 0
				End If
				PlotSet.Plot.Interactive = CInt(PanelObj(55).Values2(0))
				PlotSet.Plot.ShowWhen = CType(CInt(PanelObj(72).Values2(0)), ChartBuilder.ShowWhenMode)
				ChartBuilder.ApplyPlotOption(PanelObj(54).Values2(0), PlotSet.Plot, PanelForm)
			End If

			' Rulers are laid out after all three plot options are applied, and a blank line
			' separates them from the numeric table when both appear.
			If PlotSet.Plot.ShowPlots = 1 Or PlotSet.Plot.Show3VarPlots = 1 Or PlotSet.Plot.Show4VarPlots = 1 Then
				RtfFormatting.AppendText(PanelForm.RichTextBox_Notes, ProgressText(6))
				FormParms.PictureSizeFlag = 1
				FormParms.FirstSectionTitle = 1
				If PlotSet.ShowNumericResults = 1 Then
					ArgumentBridge.WriteEmptyLine(FormParms)
				End If
				ArgumentBridge.LayoutRulers(PlotSet.Plot, PlotRulers, FormParms, StringTable.GetResourceString(87639))
				ArgumentBridge.WriteRulerParagraphs(RulerCount, ProgressText(4), 4, 4, 1, MainTitleArray, SectionCount, ProgressText, PlotRulers, SectionList, FormParms)
			End If

			' Section lists are read even when nothing was plotted, and the notes panel is then
			' shown using the mode in slot 90.
			ArgumentBridge.ReadSectionLists(0, SectionCount, SectionList, ProgressText)
			PanelForm.ShowPanelNotes(CInt(PanelObj(90).Values2(0)), FormParms)
		End If

' Normal and runtime-error exits both pass here, so editing is enabled again and the cursor
' restored.
L1:
		ArgumentBridge.EnableEditing(True)
		Cursor.Current = Cursors.Default
		Exit Sub

' The runtime error handler resets the cursor before the error dialog and returns to L1.
L2:
		Cursor.Current = Cursors.Default
		SeriesSpecParser.ShowLoadError()
		Resume L1

' Input errors show ErrorMessage and leave the sub at End Sub without going through L1.
L3:
		Cursor.Current = Cursors.Default
		MsgBox(ErrorMessage, MsgBoxStyle.OkOnly)

	End Sub
End Module
