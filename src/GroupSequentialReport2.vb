' Crosses nine parsed value lists into report rows and, for each row, calls LoadStageValues and
' then BuildSequentialDesign, either once or repeatedly while a search steps Param7 or Param8.
' Per-row values live in LookVarArr (rows 1 to 9 hold the list values, row 10 keeps the entered
' power) and ArrayPosn (the list indices). Formatted cells go to LabelT and, for the first
' MaxNoteRows rows, sentences go to Plnotes. After the loops, the heading, table, definitions,
' notes and charts are written into Doc. The headings read GSLook, Fail, StageCount and BoundMode
' as they stand after the last row's calls.
Partial Module GroupSequentialReport2

	''' <summary>
	''' Builds one report row for every combination of the entered parameter lists, up to 5000 rows.
	''' Each row either evaluates power (SolveFor 6) or searches Param7 or Param8 for the size that
	''' meets TargetPower (SolveFor 7 or 8); rows, notes, definitions and charts are then written.
	''' Input problems arrive as text in ErrorText and end at ShowInputError. Runtime errors go to
	''' errorhandler and resume at BottleNeck, which restores the cursor and editing.
	''' </summary>
	Sub GenerateReport(ByRef iCode As Integer, ByRef pPanel() As PanelObjects.PanelObjType, ByRef PanelDlg As Pass2023.PanelFrm)
		' Holds the solve-mode choice read from one panel field; when SolveFor ends below 7 it is
		' overwritten by the layout choice from another field. Its final value later picks the
		' highlighted columns and the definition list, so both readings must keep the same
		' numbering.
		Dim SelField As Integer
		Dim Theta As Double
		Dim TestAlpha As Double
		Dim TotalN As Double
		Dim mAlpha() As Double
		Dim Delta As Double
		Dim TestBeta As Double
		Dim Power As Double
		Dim mPower() As Double
		Dim StageCounts() As Integer
		Dim Fail As Integer
		Dim PlotTitles As PanelObjects.PassChartTitlesType
		Dim FinalPowerA As Double
		Dim PowerA As Double
		Dim NFormat, ZFormat, MeanFormat, TimeFormat, AlphaFormat, SdFormat, PowerFormat, DfFormat, DeltaFormat, InfoFormat, BetaFormat As String
		Dim finalPowerB As Double
		Dim powerB As Double
		Dim MaxIt As Integer
		Dim TermInd As Integer
		Dim ErrorText As String
		Dim Ind() As Integer
		Dim GSDesign As DesignModel.GroupSequentialType
		Dim MeanType As DesignModel.GSMeanType
		Dim Subjects() As DesignModel.GSSubjectType
		' Step size for the halving search; being an Integer filled by CInt, it rounds half to
		' even, so CInt(1 / 2) is 0 and the halving stops there.
		Dim delaux1 As Integer
		Dim Doc As PanelObjects.HeType
		Dim mean1 As Double
		' Declared As Object, so these For counters are late-bound, yet each is still used
		' directly as an index into ArrayPosn and the parsed value arrays.
		Dim chocnt, nc1cnt, nc2cnt, movcnt, progcnt, etecnt, blacnt, deltacnt As Object
		Dim IterInfo, Ja, PanNoOBF, firstPanel, NSt As Integer
		Dim GSLook() As DesignModel.LookType
		Dim BoundMode As Integer
		Dim eArr() As Double
		Dim vOmega() As Double
		' Param7Value and Param8Value carry the size being searched between calls; each search
		' restarts them at 64 for every row.
		Dim Ea, Zalpha, MinBndZ, Param7Value As Double
		Dim Param7Values() As Double
		Dim Param8Value As Double
		Dim Param8Values() As Double
		Dim mtemp As Double
		Dim vdelta() As Double
		Dim CurrentPage, StageCount As Integer
		Dim ParamArr As Object
		Dim SS2, SampSize1 As Double
		Dim TestDirs As Integer
		Dim TargetPower, Beta As Double
		Dim Rulers() As PanelObjects.RulerType
		Dim ReqSamplePct As Double
		Dim Param3Values() As Double
		Dim SubIndex As Double
		Dim vK() As Double
		Dim NumCritVals As Integer
		Dim IprSignPrint As Boolean
		Dim ExtraDesign, TMode, ShowDenominators, ErParms, TestThreeZn, ExtraBoundaries As Integer
		Dim Plnotes() As String
		Dim Settings As PanelObjects.SettingsSetQ
		Dim print2, print3 As Double
		' Indexed (parameter, row): rows 1 to 9 take the current value from each list, row 10
		' (rowoffset) keeps the entered power, and column 0 stays unused because Count starts at
		' 1.
		Dim LookVarArr(,) As Double
		Dim XParm As Integer
		Dim I As Integer
		Dim actcnt As Integer
		Dim iArray() As Integer
		' Keeps, for each row, the 1-based position taken from each of the nine lists, so the
		' chart code can map a row back to its list entries.
		Dim ArrayPosn(,) As Integer
		Dim rowoffset As Integer
		Dim Allocate As Pass2023.Enums._YesNo
		Dim itercnt, Count As Integer
		Dim tmp4 As Double
		Dim MaxSearch As Integer
		Dim Neg, PercChg, TotN As Double
		Dim ReqHd18 As Integer
		Dim NumValues() As Integer
		Dim SubSampSize As Double
		' Formatted cells per row, copied from ParamArr slots 1 to 16; the table writer later
		' picks slots from it by number, so slot meanings must match the header calls.
		Dim LabelT(,) As Object
		Dim Print1 As Double
		Dim iArray2() As Integer
		Dim ReqCritPRowHd() As String
		Dim HighVals() As Double
		Dim LowVals() As Double
		Dim ReqPtsPerX As Double
		Dim strpower As String
		Dim ReqHdArr() As String
		Dim SecHName() As String
		Dim RHD As String
		Dim Alpha2() As String
		Dim RulerArr() As PanelObjects.RulerType
		Dim SectionList(1) As PanelObjects.SectionListType
		Dim SearchMode, RL As Integer
		Dim tmp3 As Double
		Dim loopcnt1 As Integer
		Dim HypoStr(1) As String
		Dim RtoAlt As Double
		Dim subInitOrig As Integer
		Dim stage As Integer

		' Stays No2 unless a branch below picks a ratio or percent second size; Yes then widens
		' the printed rows by two cells.
		Allocate = Pass2023.Enums._YesNo.No2
		' Nine parameters; the arrays sized from this count run 0 to 9 and are read from index 1.
		Settings.Plot.NumParameters = 9
		ReDim NumValues(Settings.Plot.NumParameters)
		ReDim iArray(Settings.Plot.NumParameters)
		Globals.ProgressCount = 0
		System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
		Globals.ProgressCount = 0
		RtfFormatting.AppendText(PanelDlg.RichTextBox_Notes, Globals.InfoMessages(53))
		' Only failures raised after this point reach errorhandler; the cursor change and the
		' first notes message come before it.
		On Error GoTo errorhandler
		' Only slots 1, 4 and 6 are filled: 1 becomes the page title, 6 is appended to the notes
		' box before charts, and 4 is passed to WriteRulerParagraphs.
		ReDim Alpha2(6)
		Alpha2(1) = StringTable.GetResourceString(1974492)
		Alpha2(4) = StringTable.GetResourceString(87639)
		Alpha2(6) = StringTable.GetResourceString(245105)
		ReDim LowVals(Settings.Plot.NumParameters)
		ReDim HighVals(Settings.Plot.NumParameters)
		ReDim ReqCritPRowHd(Settings.Plot.NumParameters + 1)
		ReDim iArray2(Settings.Plot.NumParameters)

		ReqPtsPerX = MathHelper.ReadDouble(pPanel(40).Values2(0))
		' CheckInput may fill ErrorText and sets IprSignPrint; both it and ReqPtsPerX are later
		' given to DescribeInput for the report heading.
		RandomSource.CheckInput(ReqPtsPerX, IprSignPrint, ErrorText)
		If ErrorText <> "" Then GoTo ShowInputError

		' Math.Ceiling turns any positive fraction into 1, so a flag of 0.2 counts as on, while
		' exactly 0 stays off.
		Settings.ShowNotes = Math.Ceiling(pPanel(196).Values2(0))
		' Texts are trimmed and uppercased before parsing, so the list parsers and the keyword
		' checks see one case only.
		Settings.Param1Text = UCase(Trim(CStr(pPanel(2).Values2(0))))
		Settings.Param2Text = UCase(Trim(CStr(pPanel(3).Values2(0))))
		Settings.Param9Text = UCase(Trim(CStr(pPanel(1328).Values2(0))))
		Settings.Param5Text = UCase(Trim(CStr(pPanel(8).Values2(0))))
		Settings.Param6Text = UCase(Trim(CStr(pPanel(9).Values2(0))))
		Settings.Param3Text = UCase(Trim(CStr(pPanel(10).Values2(0))))
		Settings.Param4Text = UCase(Trim(CStr(pPanel(11).Values2(0))))
		' When the fourth text holds either keyword, that list is not parsed and counts as a
		' single entry (see below).
		If InStr(Settings.Param4Text, StringTable.GetResourceString(323506)) > 0 Or InStr(Settings.Param4Text, StringTable.GetResourceString(1968131)) > 0 Then
			Settings.Param4Fixed = 1
		Else
			Settings.Param4Fixed = 0
		End If
		' The panel value is a 1-based position into a lookup string; the single character there
		' is turned into a number by Val. A value of 0 or less leaves XAxisIndex as it was.
		If pPanel(23).Values2(0) > 0 Then
			Settings.XAxisIndex = CInt(Val(Mid(StringTable.GetResourceString(1970667), CInt(pPanel(23).Values2(0)), 1)))
		End If
		If pPanel(24).Values2(0) > 0 Then
			Settings.LegendIndex = CInt(Val(Mid(StringTable.GetResourceString(1970667), CInt(pPanel(24).Values2(0)), 1)))
		End If
		' Upper limit for the doubling phase of the searches; once a size already exceeds it, that
		' row's search stops.
		MaxSearch = CInt(MathHelper.ReadNumber(pPanel(1045).Values2(0)))
		Settings.ShowNumericReport = Math.Ceiling(pPanel(180).Values2(0))
		Settings.ShowDefinitions = Math.Ceiling(pPanel(20).Values2(0))
		Settings.Plot.ShowPlots = Math.Ceiling(pPanel(12).Values2(0))
		Settings.Plot.Show3VarPlots = Math.Ceiling(pPanel(56).Values2(0))
		Settings.Plot.Show4VarPlots = Math.Ceiling(pPanel(57).Values2(0))
		Settings.ProbDecimals = CInt(pPanel(46).Values2(0))
		Settings.PowerDecimals = CInt(pPanel(46).Values2(0))
		Settings.SampleDecimals = CInt(pPanel(308).Values2(0))
		Settings.MeanDecimals = CInt(pPanel(166).Values2(0))
		Settings.BoundDecimals = CInt(pPanel(309).Values2(0))
		Settings.RatioDecimals = CInt(pPanel(145).Values2(0))
		Settings.PercentDecimals = CInt(pPanel(331).Values2(0))
		Settings.AlphaDecimals = CInt(pPanel(342).Values2(0))
		Settings.PlotDecimals = CInt(pPanel(47).Values2(0))
		Settings.LookDecimals = CInt(pPanel(343).Values2(0))
		Settings.Decimals1 = CInt(pPanel(311).Values2(0))
		Settings.Decimals3 = CInt(pPanel(312).Values2(0))
		Settings.RatioDecimals2 = CInt(pPanel(339).Values2(0))
		Settings.PercentDecimals2 = CInt(pPanel(340).Values2(0))

		' One special text means the full row cap of 5000; any other entry is taken as a number
		' without sign, so -20 and 20 both allow 20 note rows.
		If pPanel(179).Values2(0) = StringTable.GetResourceString(246387) Then
			Settings.MaxNoteRows = 5000
		Else
			Settings.MaxNoteRows = Math.Abs(CInt(pPanel(179).Values2(0)))
		End If
		' A zero in this separate field turns notes off whatever the count above says.
		If Math.Ceiling(pPanel(28).Values2(0)) = 0 Then Settings.MaxNoteRows = 0

		Settings.Plot.DecimalPltProbs = CInt(pPanel(47).Values2(0))

		RHD = Trim(CStr(pPanel(22).Values2(0)))
		' The panel value is shifted by one: 1 means evaluate power (SolveFor 6); anything else
		' solves for a size.
		SearchMode = CInt(pPanel(1).Values2(0) + 1)
		Select Case SearchMode
			Case 1
				Settings.SolveFor = 6
			Case Else
				SelField = CInt(pPanel(323).Values2(0))
				' Choices 0, 2, 3 and 4 solve for Param7 (SolveFor 7), and choice 1 solves for
				' Param8. AllocationMode 0 keeps two separate sizes, 1 makes Param8 a multiplier
				' of Param7, and 2 makes Param8 a percentage, as the row formatting below shows.
				Select Case SelField
					Case 0
						' In this choice Param8Text comes from a fixed resource string rather than
						' from the panel, and SampleSizeMode stays 0 even though AllocationMode is
						' 1.
						Settings.SolveFor = 7
						Settings.AllocationMode = 1
						PlotTitles.ARatio = 8
						Settings.Param7Text = StringTable.GetResourceString(2681)
						Settings.Param8Text = StringTable.GetResourceString(21503)
						Settings.SampleSizeMode = 0
					Case 1
						Settings.SolveFor = 8
						Settings.AllocationMode = 0
						Settings.Param7Text = UCase(Trim(CStr(pPanel(320).Values2(0))))
						Settings.Param8Text = StringTable.GetResourceString(2681)
						Settings.SampleSizeMode = 0
					Case 2
						Settings.SolveFor = 7
						Settings.AllocationMode = 0
						Settings.Param7Text = StringTable.GetResourceString(2681)
						Settings.Param8Text = UCase(Trim(CStr(pPanel(321).Values2(0))))
						Settings.SampleSizeMode = 0
					Case 3
						Settings.SolveFor = 7
						Settings.AllocationMode = 1
						Settings.Param7Text = StringTable.GetResourceString(2681)
						Settings.Param8Text = UCase(Trim(CStr(pPanel(322).Values2(0))))
						' Allocate becomes Yes exactly where SampleSizeMode is set to 1 or 2; the
						' header and row writers depend on these two agreeing.
						Allocate = Pass2023.Enums._YesNo.Yes
						Settings.SampleSizeMode = 1
					Case 4
						Settings.SolveFor = 7
						Settings.AllocationMode = 2
						Settings.Param7Text = StringTable.GetResourceString(2681)
						Settings.Param8Text = UCase(Trim(CStr(pPanel(328).Values2(0))))
						Allocate = Pass2023.Enums._YesNo.Yes
						Settings.SampleSizeMode = 2
				End Select
		End Select
		' Reached for power evaluation; the layout then comes from a different panel field, and
		' any choice of 3 or more falls to the percent layout.
		If Settings.SolveFor < 7 Then
			SelField = CInt(pPanel(313).Values2(0))
			Select Case SelField
				Case 0
					Settings.AllocationMode = 1
					PlotTitles.ARatio = 8
					Settings.Param7Text = UCase(Trim(CStr(pPanel(6).Values2(0))))
					Settings.Param8Text = StringTable.GetResourceString(21503)
					Settings.SampleSizeMode = 0
				Case 1
					Settings.AllocationMode = 0
					Settings.Param7Text = UCase(Trim(CStr(pPanel(317).Values2(0))))
					Settings.Param8Text = UCase(Trim(CStr(pPanel(117).Values2(0))))
					Settings.SampleSizeMode = 0
				Case 2
					Settings.AllocationMode = 1
					Settings.Param7Text = UCase(Trim(CStr(pPanel(317).Values2(0))))
					Settings.Param8Text = UCase(Trim(CStr(pPanel(118).Values2(0))))
					Allocate = Pass2023.Enums._YesNo.Yes
					Settings.SampleSizeMode = 1
				Case Else
					Settings.AllocationMode = 2
					Settings.Param7Text = UCase(Trim(CStr(pPanel(329).Values2(0))))
					Settings.Param8Text = UCase(Trim(CStr(pPanel(330).Values2(0))))
					Allocate = Pass2023.Enums._YesNo.Yes
					Settings.SampleSizeMode = 2
			End Select
		End If

		PlotHelpers.SetChartDisplayFlags(2, Settings.Chart, Settings.Plot, pPanel)
		XParm = 2
		ReDim RulerArr(4)
		' Column titles 0 to 6 come from consecutive panel fields; titles 7 and 8 depend on
		' SampleSizeMode, and 9 and 10 come from two further fields.
		For I = 0 To 6
			ReqCritPRowHd(I) = CStr(pPanel(150 + I).Values2(0))
		Next I

		Select Case Settings.SampleSizeMode
			Case 0
				ReqCritPRowHd(7) = CStr(pPanel(157).Values2(0))
				ReqCritPRowHd(8) = CStr(pPanel(158).Values2(0))
			Case 1
				ReqCritPRowHd(7) = CStr(pPanel(157).Values2(0))
				ReqCritPRowHd(8) = CStr(pPanel(337).Values2(0))
			Case 2
				ReqCritPRowHd(7) = CStr(pPanel(336).Values2(0))
				ReqCritPRowHd(8) = CStr(pPanel(338).Values2(0))
		End Select
		ReqCritPRowHd(9) = CStr(pPanel(1329).Values2(0))
		ReqCritPRowHd(10) = CStr(pPanel(159).Values2(0))

		' Decimal places per parameter for the chart arrays; index 7 is always 0, and index 8
		' follows SampleSizeMode (0, ratio decimals or percent decimals).
		iArray(1) = Settings.Decimals1
		iArray(2) = Settings.Decimals1
		iArray(3) = Settings.Decimals3
		iArray(4) = Settings.Decimals3
		iArray(5) = Settings.LookDecimals
		iArray(6) = Settings.PlotDecimals
		iArray(7) = 0
		Select Case Settings.SampleSizeMode
			Case 0
				iArray(8) = 0
			Case 1
				iArray(8) = Settings.RatioDecimals2
			Case 2
				iArray(8) = Settings.PercentDecimals2
		End Select
		iArray(9) = Settings.Decimals1

		Settings.Plot.PowerId = 6
		' Title slot 6 is overwritten with slot 10 (NumParameters + 1), so the power parameter
		' takes the title read from that last field.
		ReqCritPRowHd(Settings.Plot.PowerId) = ReqCritPRowHd(Settings.Plot.NumParameters + 1)
		' The report document and the shared layout options are reset before any heading is
		' written, so nothing from an earlier run carries over.
		ArgumentBridge.ResetDocument(Doc)
		Globals.Options2.LayoutPrimary = -1
		Globals.Options2.LayoutSecondary = 0
		Globals.Options2.LayoutTertiary = 0
		ArgumentBridge.ResetPageTitle(Doc.PageTitle)
		Doc.PageTitle.Title = Alpha2(1)
		ReDim HypoStr(1)
		' Each parse returns the list length and fills a 1-based array. Any message in ErrorText
		' stops the run before later lists are read.
		NumValues(1) = FormLauncher.ParseSequence(Settings.Param1Text, 1.0E+100, -1.0E+100, eArr, 1, Settings.SolveFor, ErrorText, "", True, 0)
		If ErrorText > "" Then GoTo ShowInputError
		NumValues(2) = FormLauncher.ParseSequence(Settings.Param2Text, 1.0E+100, -1.0E+100, vOmega, 2, Settings.SolveFor, ErrorText, "", True, 0)
		If ErrorText > "" Then GoTo ShowInputError
		' This list and the fourth are bounded below by 0, while the first two and the ninth
		' accept any value between -1E100 and 1E100.
		NumValues(3) = FormLauncher.ParseSequence(Settings.Param3Text, 1.0E+200, 0.0, Param3Values, 3, Settings.SolveFor, ErrorText, "", True, 0)
		If ErrorText > "" Then GoTo ShowInputError

		' In the fixed case vK is only sized, with all elements zero, and its count is set to 1,
		' so every row gets 0 in parameter row 4.
		If Settings.Param4Fixed = 1 Then
			NumValues(4) = 1
			ReDim vK(NumValues(3))
		Else
			NumValues(4) = FormLauncher.ParseSequence(Settings.Param4Text, 1.0E+200, 0.0, vK, 4, Settings.SolveFor, ErrorText, "", True, 0)
			If ErrorText > "" Then GoTo ShowInputError
		End If

		' Both probability lists are limited to 0 to 1; the sixth uses ParseRangeValues, which
		' takes fewer arguments than ParseSequence.
		NumValues(5) = FormLauncher.ParseSequence(Settings.Param5Text, 1.0, 0.0, mAlpha, 5, Settings.SolveFor, ErrorText, "", True, 0)
		If ErrorText > "" Then GoTo ShowInputError
		NumValues(6) = FormLauncher.ParseRangeValues(Settings.Param6Text, 1.0, 0.0, mPower, 6, Settings.SolveFor, ErrorText, "")
		If ErrorText > "" Then GoTo ShowInputError
		' When solving for Param7 with an empty entry, a default text is parsed instead so the
		' list still has one entry to seed each row.
		If Settings.SolveFor = 7 Then
			If Settings.Param7Text = "" Then Settings.Param7Text = StringTable.GetResourceString(2696)
		End If
		NumValues(7) = FormLauncher.ParseSequence(Settings.Param7Text, 1.0E+200, 1.0, Param7Values, 7, Settings.SolveFor, ErrorText, "", True, 0)
		If ErrorText > "" Then GoTo ShowInputError
		' A first entry of exactly 0 is replaced by 50; when SolveFor is 7 the search overwrites
		' parameter row 7 anyway.
		If Param7Values(1) = 0.0 Then Param7Values(1) = 50
		' The limits for Param8 follow the allocation: at least 1 for a separate size, any
		' positive ratio, or a percentage above 0 and just below 100, which keeps the divisor in
		' the percent formulas below nonzero.
		Select Case Settings.AllocationMode
			Case 0
				If Settings.SolveFor = 8 Then
					If Settings.Param8Text = "" Then Settings.Param8Text = StringTable.GetResourceString(2696)
				End If
				NumValues(8) = FormLauncher.ParseSequence(Settings.Param8Text, 1.0E+200, 1.0, Param8Values, 8, Settings.SolveFor, ErrorText, "", True, 0)
				If ErrorText > "" Then GoTo ShowInputError
				If Param8Values(1) = 0.0 Then Param8Values(1) = 50
			Case 1
				NumValues(8) = FormLauncher.ParseSequence(Settings.Param8Text, 1.0E+200, 1.0E-200, Param8Values, 8, Settings.SolveFor, ErrorText, "", True, 0)
				If ErrorText > "" Then GoTo ShowInputError
				If Param8Values(1) = 0.0 Then Param8Values(1) = 1
			Case Else
				NumValues(8) = FormLauncher.ParseSequence(Settings.Param8Text, 99.9999999999999, 1.0E-200, Param8Values, 8, Settings.SolveFor, ErrorText, "", True, 0)
				If ErrorText > "" Then GoTo ShowInputError
				If Param8Values(1) = 0.0 Then Param8Values(1) = 1
		End Select
		NumValues(9) = FormLauncher.ParseSequence(Settings.Param9Text, 1.0E+100, -1.0E+100, vdelta, 9, Settings.SolveFor, ErrorText, "", True, 0)
		If ErrorText > "" Then GoTo ShowInputError
		' The product is formed in Double so a large grid cannot overflow Integer before the
		' check; for example, four lists of 10 values give 10000 rows and are rejected.
		SubSampSize = CDbl(NumValues(1)) * NumValues(2) * NumValues(3) * NumValues(4) * NumValues(5) * NumValues(6) * NumValues(7) * NumValues(8) * NumValues(9)
		If SubSampSize > 5000 Then
			ErrorText = Globals.InfoMessages(600)
			GoTo ShowInputError
		End If

		' All per-row arrays are sized from the row count, so Count can never exceed their bounds.
		ReDim LookVarArr(Settings.Plot.NumParameters + 1, CInt(SubSampSize))
		rowoffset = 10
		ReDim ArrayPosn(Settings.Plot.NumParameters, CInt(SubSampSize))
		ReDim LabelT(CInt(SubSampSize), 16)

		PlotHelpers.AssignTopIndices(Settings.Plot.NumParameters, NumValues, Settings.SolveFor, Settings.XAxisIndex, Settings.LegendIndex, 0)
		' The note count is cut down to the row count, and Plnotes exists only when notes are on;
		' the Count check in the loop keeps it from being touched otherwise.
		If Settings.MaxNoteRows <> 0 Then
			If Settings.MaxNoteRows > SubSampSize Then Settings.MaxNoteRows = CInt(SubSampSize)
			ReDim Plnotes(Settings.MaxNoteRows)
		End If
		' Rows are numbered in loop order with the ninth list varying fastest. With two entries in
		' list 1, three in list 9 and single entries elsewhere, rows 1 to 3 use the first entry of
		' list 1 and rows 4 to 6 the second.
		Count = 0 : RL = 0
		For actcnt = 1 To NumValues(1)
			For chocnt = 1 To NumValues(2)
				For nc1cnt = 1 To NumValues(3)
					For nc2cnt = 1 To NumValues(4)
						For movcnt = 1 To NumValues(5)
							For progcnt = 1 To NumValues(6)
								For etecnt = 1 To NumValues(7)
									For blacnt = 1 To NumValues(8)
										For deltacnt = 1 To NumValues(9)
											Count = Count + 1
											RtfFormatting.AppendText(PanelDlg.RichTextBox_Notes, StringTable.GetResourceString(1881014) & Count)
											ArrayPosn(1, Count) = actcnt : ArrayPosn(2, Count) = chocnt : ArrayPosn(3, Count) = nc1cnt : ArrayPosn(4, Count) = nc2cnt : ArrayPosn(5, Count) = movcnt
											ArrayPosn(6, Count) = progcnt : ArrayPosn(7, Count) = etecnt : ArrayPosn(8, Count) = blacnt : ArrayPosn(9, Count) = deltacnt
											LookVarArr(1, Count) = eArr(actcnt) : LookVarArr(2, Count) = vOmega(chocnt) : LookVarArr(3, Count) = Param3Values(nc1cnt)
											LookVarArr(4, Count) = vK(nc2cnt) : LookVarArr(5, Count) = mAlpha(movcnt) : LookVarArr(6, Count) = mPower(progcnt)
											LookVarArr(7, Count) = Param7Values(etecnt) : LookVarArr(8, Count) = Param8Values(blacnt) : LookVarArr(9, Count) = vdelta(deltacnt)
											' Row 10 saves the entered power because row 6 is
											' overwritten with the computed power after the
											' Select; the solve modes print 1 minus this saved
											' value.
											LookVarArr(rowoffset, Count) = mPower(progcnt)
											Select Case Settings.SolveFor
												Case 6
													' Power evaluation makes one pair of calls with 0 as
													' the first argument. LoadStageValues is given the
													' row number, LookVarArr and Settings along with the
													' scalars it fills, and power is then taken as 1 -
													' Beta.
													LoadStageValues(MaxIt, IterInfo, Count, SS2, SampSize1, Ea, Zalpha, mtemp, ReqSamplePct, SubIndex, Theta, Delta, Param7Value, Param8Value, LookVarArr, TargetPower, Settings)
													BuildSequentialDesign(0, TargetPower, TermInd, Count, Ea, Zalpha, mtemp, ReqSamplePct, SubIndex, Theta, Param7Value, Param8Value, FinalPowerA, finalPowerB, PowerA, powerB, Beta, TotalN, MinBndZ, XParm, mean1, GSLook, NSt, firstPanel, Ja, PanNoOBF, StageCount, ReqPtsPerX, IprSignPrint, Ind, StageCounts, ErrorText, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, TMode, pPanel, ParamArr, NumCritVals, SubSampSize, SectionList, Fail, BoundMode, NFormat, AlphaFormat, BetaFormat, MeanFormat, SdFormat, DeltaFormat, ZFormat, PowerFormat, InfoFormat, TimeFormat, DfFormat, TestAlpha, TestBeta, Alpha2, Subjects, GSDesign, MeanType, Rulers, PanelDlg, Doc)
													If ErrorText > "" Then GoTo ShowInputError
													Power = 1 - Beta
													Print1 = Power
													LookVarArr(6, Count) = Power
												Case 7
													' Search state is reset for every row; Param7Value
													' starts at 64 whatever the previous row found.
													itercnt = 0 : Param7Value = 64 : TermInd = 0 : loopcnt1 = 0
													' Doubling phase: while Beta is below TargetPower
													' the size doubles. When the size already exceeded
													' MaxSearch, loopcnt1 = 2 ends the search after one
													' more doubling and skips the halving phase. Once
													' Beta reaches TargetPower, the size steps back by
													' half on the first pass or by a quarter afterwards.
													Do
														itercnt = itercnt + 1
														LookVarArr(7, Count) = Param7Value
														LoadStageValues(MaxIt, IterInfo, Count, SS2, SampSize1, Ea, Zalpha, mtemp, ReqSamplePct, SubIndex, Theta, Delta, Param7Value, Param8Value, LookVarArr, TargetPower, Settings)
														BuildSequentialDesign(1, TargetPower, TermInd, Count, Ea, Zalpha, mtemp, ReqSamplePct, SubIndex, Theta, Param7Value, Param8Value, FinalPowerA, finalPowerB, PowerA, powerB, Beta, TotalN, MinBndZ, XParm, mean1, GSLook, NSt, firstPanel, Ja, PanNoOBF, StageCount, ReqPtsPerX, IprSignPrint, Ind, StageCounts, ErrorText, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, TMode, pPanel, ParamArr, NumCritVals, SubSampSize, SectionList, Fail, BoundMode, NFormat, AlphaFormat, BetaFormat, MeanFormat, SdFormat, DeltaFormat, ZFormat, PowerFormat, InfoFormat, TimeFormat, DfFormat, TestAlpha, TestBeta, Alpha2, Subjects, GSDesign, MeanType, Rulers, PanelDlg, Doc)
														If ErrorText > "" Then GoTo ShowInputError
														If Beta < TargetPower Then
															' For example, with MaxSearch 1000 the sizes run 64,
															' 128, ... 1024; at 1024 the test fails again,
															' loopcnt1 becomes 2, and the row keeps 2048 with
															' the results of the call at 1024.
															If Param7Value > MaxSearch Then loopcnt1 = 2
															Param7Value = Param7Value + Param7Value
														Else
															If itercnt = 1 Then
																delaux1 = CInt(Param7Value / 2)
															Else
																delaux1 = CInt(Param7Value / 4)
															End If
															Param7Value = Param7Value - delaux1
															loopcnt1 = 1
														End If
													Loop Until loopcnt1 > 0
													' Halving phase. Example: targets first met at 256
													' after 64 and 128 failed, so the step back is 64
													' and the search continues at 192. The step then
													' halves to 32, 16, 8, 4, 2 and 1, moving down when
													' Beta exceeds TargetPower and up otherwise. The
													' pass that starts with step 1 sets TermInd, and
													' after it the step becomes 0 and the size stays
													' put.
													If loopcnt1 = 1 Then
														Do
															itercnt = itercnt + 1
															' TermInd is also passed to BuildSequentialDesign by
															' reference, and the loop ends as soon as it is
															' positive.
															If delaux1 = 1 Then TermInd = 1
															LookVarArr(7, Count) = Param7Value
															LoadStageValues(MaxIt, IterInfo, Count, SS2, SampSize1, Ea, Zalpha, mtemp, ReqSamplePct, SubIndex, Theta, Delta, Param7Value, Param8Value, LookVarArr, TargetPower, Settings)
															BuildSequentialDesign(1, TargetPower, TermInd, Count, Ea, Zalpha, mtemp, ReqSamplePct, SubIndex, Theta, Param7Value, Param8Value, FinalPowerA, finalPowerB, PowerA, powerB, Beta, TotalN, MinBndZ, XParm, mean1, GSLook, NSt, firstPanel, Ja, PanNoOBF, StageCount, ReqPtsPerX, IprSignPrint, Ind, StageCounts, ErrorText, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, TMode, pPanel, ParamArr, NumCritVals, SubSampSize, SectionList, Fail, BoundMode, NFormat, AlphaFormat, BetaFormat, MeanFormat, SdFormat, DeltaFormat, ZFormat, PowerFormat, InfoFormat, TimeFormat, DfFormat, TestAlpha, TestBeta, Alpha2, Subjects, GSDesign, MeanType, Rulers, PanelDlg, Doc)
															If ErrorText > "" Then GoTo ShowInputError
															delaux1 = CInt(delaux1 / 2)
															If Beta > TargetPower Then
																tmp3 = Param7Value
																Param7Value = Param7Value - delaux1
															Else
																tmp4 = Param7Value
																Param7Value = Param7Value + delaux1
															End If
														Loop Until TermInd > 0
													End If
													' Final walk: when the last size evaluated still
													' left Beta below TargetPower, the size is raised by
													' 1 until Beta strictly exceeds TargetPower. A size
													' where Beta equals TargetPower exactly is therefore
													' also passed over here.
													If TermInd = 1 Then
														If Beta < TargetPower Then
															Do
																itercnt = itercnt + 1
																Param7Value = Param7Value + 1
																LookVarArr(7, Count) = Param7Value
																LoadStageValues(MaxIt, IterInfo, Count, SS2, SampSize1, Ea, Zalpha, mtemp, ReqSamplePct, SubIndex, Theta, Delta, Param7Value, Param8Value, LookVarArr, TargetPower, Settings)
																BuildSequentialDesign(1, TargetPower, TermInd, Count, Ea, Zalpha, mtemp, ReqSamplePct, SubIndex, Theta, Param7Value, Param8Value, FinalPowerA, finalPowerB, PowerA, powerB, Beta, TotalN, MinBndZ, XParm, mean1, GSLook, NSt, firstPanel, Ja, PanNoOBF, StageCount, ReqPtsPerX, IprSignPrint, Ind, StageCounts, ErrorText, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, TMode, pPanel, ParamArr, NumCritVals, SubSampSize, SectionList, Fail, BoundMode, NFormat, AlphaFormat, BetaFormat, MeanFormat, SdFormat, DeltaFormat, ZFormat, PowerFormat, InfoFormat, TimeFormat, DfFormat, TestAlpha, TestBeta, Alpha2, Subjects, GSDesign, MeanType, Rulers, PanelDlg, Doc)
																If ErrorText > "" Then GoTo ShowInputError
															Loop Until Beta > TargetPower
														End If
													End If
													Power = 1 - Beta
												' Same three-phase search as for Param7, applied to
												' Param8 and parameter row 8, while Param7Value
												' keeps whatever the loading call set.
												Case 8
													itercnt = 0
													Param8Value = 64
													TermInd = 0
													loopcnt1 = 0
													Do
														itercnt = itercnt + 1
														LookVarArr(8, Count) = Param8Value
														LoadStageValues(MaxIt, IterInfo, Count, SS2, SampSize1, Ea, Zalpha, mtemp, ReqSamplePct, SubIndex, Theta, Delta, Param7Value, Param8Value, LookVarArr, TargetPower, Settings)
														BuildSequentialDesign(1, TargetPower, TermInd, Count, Ea, Zalpha, mtemp, ReqSamplePct, SubIndex, Theta, Param7Value, Param8Value, FinalPowerA, finalPowerB, PowerA, powerB, Beta, TotalN, MinBndZ, XParm, mean1, GSLook, NSt, firstPanel, Ja, PanNoOBF, StageCount, ReqPtsPerX, IprSignPrint, Ind, StageCounts, ErrorText, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, TMode, pPanel, ParamArr, NumCritVals, SubSampSize, SectionList, Fail, BoundMode, NFormat, AlphaFormat, BetaFormat, MeanFormat, SdFormat, DeltaFormat, ZFormat, PowerFormat, InfoFormat, TimeFormat, DfFormat, TestAlpha, TestBeta, Alpha2, Subjects, GSDesign, MeanType, Rulers, PanelDlg, Doc)
														If ErrorText > "" Then GoTo ShowInputError
														If Beta < TargetPower Then
															If Param8Value > MaxSearch Then loopcnt1 = 2
															Param8Value = Param8Value + Param8Value
														Else
															If itercnt = 1 Then
																delaux1 = CInt(Param8Value / 2)
															Else
																delaux1 = CInt(Param8Value / 4)
															End If
															Param8Value = Param8Value - delaux1
															loopcnt1 = 1
														End If
													Loop Until loopcnt1 > 0
													If loopcnt1 = 1 Then
														Do
															itercnt = itercnt + 1
															If delaux1 = 1 Then TermInd = 1
															LookVarArr(8, Count) = Param8Value
															LoadStageValues(MaxIt, IterInfo, Count, SS2, SampSize1, Ea, Zalpha, mtemp, ReqSamplePct, SubIndex, Theta, Delta, Param7Value, Param8Value, LookVarArr, TargetPower, Settings)
															BuildSequentialDesign(1, TargetPower, TermInd, Count, Ea, Zalpha, mtemp, ReqSamplePct, SubIndex, Theta, Param7Value, Param8Value, FinalPowerA, finalPowerB, PowerA, powerB, Beta, TotalN, MinBndZ, XParm, mean1, GSLook, NSt, firstPanel, Ja, PanNoOBF, StageCount, ReqPtsPerX, IprSignPrint, Ind, StageCounts, ErrorText, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, TMode, pPanel, ParamArr, NumCritVals, SubSampSize, SectionList, Fail, BoundMode, NFormat, AlphaFormat, BetaFormat, MeanFormat, SdFormat, DeltaFormat, ZFormat, PowerFormat, InfoFormat, TimeFormat, DfFormat, TestAlpha, TestBeta, Alpha2, Subjects, GSDesign, MeanType, Rulers, PanelDlg, Doc)
															If ErrorText > "" Then GoTo ShowInputError
															delaux1 = CInt(delaux1 / 2)
															If Beta > TargetPower Then
																tmp3 = Param8Value
																Param8Value = Param8Value - delaux1
															Else
																tmp4 = Param8Value
																Param8Value = Param8Value + delaux1
															End If
														Loop Until TermInd > 0
													End If
													If TermInd = 1 Then
														If Beta < TargetPower Then
															Do
																itercnt = itercnt + 1
																Param8Value = Param8Value + 1
																LookVarArr(8, Count) = Param8Value
																LoadStageValues(MaxIt, IterInfo, Count, SS2, SampSize1, Ea, Zalpha, mtemp, ReqSamplePct, SubIndex, Theta, Delta, Param7Value, Param8Value, LookVarArr, TargetPower, Settings)
																BuildSequentialDesign(1, TargetPower, TermInd, Count, Ea, Zalpha, mtemp, ReqSamplePct, SubIndex, Theta, Param7Value, Param8Value, FinalPowerA, finalPowerB, PowerA, powerB, Beta, TotalN, MinBndZ, XParm, mean1, GSLook, NSt, firstPanel, Ja, PanNoOBF, StageCount, ReqPtsPerX, IprSignPrint, Ind, StageCounts, ErrorText, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, TMode, pPanel, ParamArr, NumCritVals, SubSampSize, SectionList, Fail, BoundMode, NFormat, AlphaFormat, BetaFormat, MeanFormat, SdFormat, DeltaFormat, ZFormat, PowerFormat, InfoFormat, TimeFormat, DfFormat, TestAlpha, TestBeta, Alpha2, Subjects, GSDesign, MeanType, Rulers, PanelDlg, Doc)
																If ErrorText > "" Then GoTo ShowInputError
															Loop Until Beta > TargetPower
														End If
													End If
													Power = 1 - Beta
											End Select
											' print3 is the TotalN from the latest
											' BuildSequentialDesign call for this row; print2 is
											' the row's value from the fifth list.
											print2 = LookVarArr(5, Count) : print3 = TotalN
											LookVarArr(6, Count) = Power
											' A fresh 0 to 16 array for every row; slot 0 is never
											' filled, and slots may hold strings or plain numbers.
											ParamArr = New Object(16) {}
											' Slot 1 is 1 minus the computed power, skipped when
											' the stored value is negative.
											If LookVarArr(6, Count) >= 0.0 Then ParamArr(1) = NumberFormatter.FormatValue(1 - LookVarArr(6, Count), (Settings.PowerDecimals))
											If Settings.SolveFor > 6 Then ParamArr(14) = NumberFormatter.FormatValue(1.0 - LookVarArr(rowoffset, Count), (Settings.AlphaDecimals))
											' Example for the separate-size mode: sizes 100 and
											' 150 give RtoAlt 1.5 and an unformatted total of 250
											' in slot 11. If either size is not positive, RtoAlt
											' takes the -1.7E+308 marker instead.
											Select Case Settings.AllocationMode
												Case 0
													ParamArr(2) = NumberFormatter.FormatValue(LookVarArr(7, Count), 0)
													If LookVarArr(7, Count) > 0.0 And LookVarArr(8, Count) > 0 Then
														RtoAlt = LookVarArr(8, Count) / LookVarArr(7, Count)
													Else
														RtoAlt = -1.7E+308
													End If
													ParamArr(3) = NumberFormatter.FormatValue(LookVarArr(8, Count), 0)
													ParamArr(11) = LookVarArr(7, Count) + LookVarArr(8, Count)
												' Ratio mode: the second size is |Param7 × Param8|.
												' For example, 80 and 1.5 give 120, a total of 200
												' and a printed ratio in slot 13 of 120 / 80 = 1.5;
												' the marker value in row 8 skips RtoAlt and slot 3.
												Case 1
													ParamArr(2) = NumberFormatter.FormatValue(LookVarArr(7, Count), 0)
													If LookVarArr(8, Count) <> -1.7E+308 Then
														RtoAlt = LookVarArr(8, Count)
														ParamArr(3) = NumberFormatter.FormatValue(Math.Abs(MathHelper.AbsValue(LookVarArr(7, Count) * LookVarArr(8, Count))), 0)
													End If
													ParamArr(11) = LookVarArr(7, Count) + Math.Abs(MathHelper.AbsValue(LookVarArr(7, Count) * LookVarArr(8, Count)))
													ParamArr(12) = NumberFormatter.FormatValue(LookVarArr(8, Count), (Settings.RatioDecimals))
													ParamArr(13) = NumberFormatter.FormatValue(Math.Abs(MathHelper.AbsValue(LookVarArr(7, Count) * LookVarArr(8, Count))) / LookVarArr(7, Count), (Settings.RatioDecimals))
												Case 2
													' Percent mode when solving for Param7: Param7 is
													' the first size and the second is Param7 × (100 −
													' Param8) / Param8. For example, 30 and 25 give 90
													' and a total of 120, and slot 13 prints 100 × 30 /
													' 120 = 25.
													If Settings.SolveFor = 7 Then
														RtoAlt = LookVarArr(8, Count)
														Neg = LookVarArr(7, Count)
														PercChg = Math.Abs(MathHelper.AbsValue(LookVarArr(7, Count) * (100.0 - LookVarArr(8, Count)) / LookVarArr(8, Count)))
														TotN = Neg + PercChg
														ParamArr(2) = NumberFormatter.FormatValue(Neg, 0)
														ParamArr(3) = NumberFormatter.FormatValue(PercChg, 0)
														ParamArr(11) = NumberFormatter.FormatValue(TotN, 0)
														ParamArr(12) = NumberFormatter.FormatValue(LookVarArr(8, Count), (Settings.PercentDecimals))
														ParamArr(13) = NumberFormatter.FormatValue(100.0 * Neg / TotN, (Settings.PercentDecimals))
													Else
														RtoAlt = LookVarArr(8, Count)
														ParamArr(2) = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(LookVarArr(7, Count)) * LookVarArr(8, Count) / 100.0))
														ParamArr(3) = Math.Ceiling(MathHelper.AbsValue(LookVarArr(7, Count)) - ParamArr(2))
														ParamArr(11) = Math.Abs(MathHelper.AbsValue(LookVarArr(7, Count)))
														ParamArr(12) = NumberFormatter.FormatValue(LookVarArr(8, Count), (Settings.PercentDecimals))
														ParamArr(13) = NumberFormatter.FormatValue(100.0 * Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(LookVarArr(7, Count)) * LookVarArr(8, Count) / 100.0)) / Math.Abs(MathHelper.AbsValue(LookVarArr(7, Count))), (Settings.PercentDecimals))
													End If
											End Select
											' The remaining slots are formatted with their own
											' decimal settings; slot 10 carries the computed power
											' for the chart and table.
											ParamArr(5) = NumberFormatter.FormatValue(print3, (Settings.SampleDecimals))
											ParamArr(15) = NumberFormatter.FormatValue(print2, (Settings.SampleDecimals))
											ParamArr(10) = NumberFormatter.FormatValue(LookVarArr(6, Count), (Settings.PowerDecimals))
											ParamArr(6) = NumberFormatter.FormatValue(LookVarArr(1, Count), (Settings.MeanDecimals))
											ParamArr(7) = NumberFormatter.FormatValue(LookVarArr(2, Count), (Settings.MeanDecimals))
											ParamArr(8) = NumberFormatter.FormatValue(LookVarArr(3, Count), (Settings.BoundDecimals))
											ParamArr(9) = NumberFormatter.FormatValue(LookVarArr(4, Count), (Settings.BoundDecimals))
											ParamArr(16) = NumberFormatter.FormatValue(LookVarArr(9, Count), (Settings.MeanDecimals))
											For subInitOrig = 1 To 16
												LabelT(Count, subInitOrig) = ParamArr(subInitOrig)
											Next subInitOrig
											' Note sentences are kept only for the first
											' MaxNoteRows rows, built by appending labelled values
											' to the growing string.
											If Count <= Settings.MaxNoteRows Then
												Plnotes(Count) = StringTable.GetResourceString(1971498)
												Plnotes(Count) = Plnotes(Count) & StringTable.GetResourceString(1945642)
												Plnotes(Count) = Plnotes(Count) & StringTable.GetResourceString(1968409)
												Plnotes(Count) = Plnotes(Count) & StringTable.GetResourceString(1953179)
												Plnotes(Count) = NumberFormatter.AppendText(Plnotes(Count), StringTable.GetResourceString(250582), ParamArr(2), StringTable.GetResourceString(249219))
												Plnotes(Count) = NumberFormatter.AppendText(Plnotes(Count), StringTable.GetResourceString(250591), ParamArr(3), StringTable.GetResourceString(249219))
												' The -1.7E+308 marker prints as an empty value;
												' otherwise 1 − power is shown as a percentage with
												' two fewer decimals, so 0.8 gives 20.
												If LookVarArr(6, Count) <> -1.7E+308 Then
													strpower = NumberFormatter.FormatValue((1 - LookVarArr(6, Count)) * 100.0, Settings.PowerDecimals - 2)
												Else
													strpower = ""
												End If
												Plnotes(Count) = NumberFormatter.AppendText(Plnotes(Count), StringTable.GetResourceString(250618), strpower, StringTable.GetResourceString(249219))
												Plnotes(Count) = NumberFormatter.AppendText(Plnotes(Count), StringTable.GetResourceString(250625), ParamArr(15), StringTable.GetResourceString(249219))
												Plnotes(Count) = NumberFormatter.AppendText(Plnotes(Count), StringTable.GetResourceString(265242), ParamArr(6), StringTable.GetResourceString(249219))
												Plnotes(Count) = NumberFormatter.AppendText(Plnotes(Count), StringTable.GetResourceString(265251), ParamArr(7), StringTable.GetResourceString(249219))
												Plnotes(Count) = NumberFormatter.AppendText(Plnotes(Count), StringTable.GetResourceString(1322131), ParamArr(16), StringTable.GetResourceString(249219))
												' The difference is printed only when neither value
												' is the marker.
												If Not (LookVarArr(1, Count) = -1.7E+308) And Not (LookVarArr(2, Count) = -1.7E+308) Then
													strpower = NumberFormatter.FormatValue(LookVarArr(1, Count) - LookVarArr(2, Count), (Settings.MeanDecimals))
												Else
													strpower = ""
												End If
												Plnotes(Count) = NumberFormatter.AppendText(Plnotes(Count), StringTable.GetResourceString(265128), strpower, StringTable.GetResourceString(249219))
												Plnotes(Count) = NumberFormatter.BuildIndexedLabel(0, Plnotes(Count), StringTable.GetResourceString(1437942), ParamArr(8))
												Plnotes(Count) = NumberFormatter.BuildIndexedLabel(0, Plnotes(Count), StringTable.GetResourceString(1456519), ParamArr(9))
												' GSLook(0), like Fail below, is read as it stands
												' after this row's calls, so each note reflects its
												' own row's design.
												If GSLook(0).AlternativeHypo = 0 Then
													strpower = StringTable.GetResourceString(250650)
												Else
													strpower = StringTable.GetResourceString(250657)
												End If
												Plnotes(Count) = NumberFormatter.BuildIndexedLabel(0, Plnotes(Count), StringTable.GetResourceString(265336), strpower)
												strpower = GSLook(0).NumStages.ToString
												Plnotes(Count) = NumberFormatter.AppendText(Plnotes(Count), StringTable.GetResourceString(260119), strpower, StringTable.GetResourceString(249219))
												If Fail = 0 Then
													strpower = StringTable.GetResourceString(1935141)
												Else
													strpower = StringTable.GetResourceString(1935210)
												End If
												Plnotes(Count) = NumberFormatter.AppendText(Plnotes(Count), StringTable.GetResourceString(1935263), strpower, StringTable.GetResourceString(249219))
											End If
										Next deltacnt
									Next blacnt
								Next etecnt
							Next progcnt
						Next movcnt
					Next nc2cnt
				Next nc1cnt
			Next chocnt
		Next actcnt
		' With the flag set, only the first row's 1 − power is exported, and no report, notes,
		' charts or panel notes are produced.
		If Globals.Flags.IsEnabled Then
			Globals.Flags.ExportPlot(iCode, 1 - LookVarArr(6, 1))
		Else
			If Settings.ShowNumericReport = 1 Then
				' RL = 0 makes the heading block run once, before the first row; RL is then 1 and
				' is later passed to WriteRulerSection.
				RL = 0
				For stage = 1 To CInt(SubSampSize)
					If RL = 0 Then
						Doc.PageTitle.Line1a = RHD
						ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1935272), 0, Doc)
						ArgumentBridge.WritePanelValue(pPanel, Doc, True, "")
						ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935331), 0, GSLook(0).NumStages.ToString, 0, Doc, 3)
						' Which skipped-look lines appear depends on the design number; values
						' outside 1 to 9 add none. Each line prints only when that boundary
						' reports skipped looks.
						Select Case GSLook(0).GSDesign
							Case 1
								If GSLook(0).BE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, pPanel(1058).Values2(0), 0, Doc, 3)
							Case 2
								If GSLook(0).BE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, pPanel(1058).Values2(0), 0, Doc, 3)
							Case 3
								If GSLook(0).BE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, pPanel(1058).Values2(0), 0, Doc, 3)
								If GSLook(0).BH.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, pPanel(1059).Values2(0), 0, Doc, 3)
							Case 4
								If GSLook(0).BE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, pPanel(1058).Values2(0), 0, Doc, 3)
								If GSLook(0).BFE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, pPanel(1060).Values2(0), 0, Doc, 3)
							Case 5
								If GSLook(0).BE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, pPanel(1058).Values2(0), 0, Doc, 3)
								If GSLook(0).BFE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, pPanel(1060).Values2(0), 0, Doc, 3)
							Case 6
								If GSLook(0).BE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, pPanel(1058).Values2(0), 0, Doc, 3)
								If GSLook(0).BH.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, pPanel(1059).Values2(0), 0, Doc, 3)
								If GSLook(0).BFE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, pPanel(1060).Values2(0), 0, Doc, 3)
								If GSLook(0).BFH.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, pPanel(1061).Values2(0), 0, Doc, 3)
							Case 7
								If GSLook(0).BFE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, pPanel(1060).Values2(0), 0, Doc, 3)
							Case 8
								If GSLook(0).BFE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, pPanel(1060).Values2(0), 0, Doc, 3)
							Case 9
								If GSLook(0).BFE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, pPanel(1060).Values2(0), 0, Doc, 3)
								If GSLook(0).BFH.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, pPanel(1061).Values2(0), 0, Doc, 3)
						End Select
						ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935702), 0, GSLook(0).AltHypoStr, 0, Doc, 3)
						' When Fail is 0, the boundary names for the design are listed; otherwise
						' a single fixed line replaces them.
						If Fail = 0 Then
							Select Case GSLook(0).GSDesign
								Case 1
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, GSLook(0).BE.Name, 0, Doc, 3)
								Case 2
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, GSLook(0).BE.Name, 0, Doc, 3)
								Case 3
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, GSLook(0).BE.Name, 0, Doc, 3)
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, GSLook(0).BH.Name, 0, Doc, 3)
								Case 4
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, GSLook(0).BE.Name, 0, Doc, 3)
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, GSLook(0).BFE.Name, 0, Doc, 3)
								Case 5
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, GSLook(0).BE.Name, 0, Doc, 3)
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, GSLook(0).BFE.Name, 0, Doc, 3)
								Case 6
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, GSLook(0).BE.Name, 0, Doc, 3)
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, GSLook(0).BFE.Name, 0, Doc, 3)
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, GSLook(0).BH.Name, 0, Doc, 3)
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, GSLook(0).BFH.Name, 0, Doc, 3)
								Case 7
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, GSLook(0).BFE.Name, 0, Doc, 3)
								Case 8
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, GSLook(0).BFE.Name, 0, Doc, 3)
								Case 9
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, GSLook(0).BFE.Name, 0, Doc, 3)
									ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, GSLook(0).BFH.Name, 0, Doc, 3)
							End Select
						Else
							ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1953401), 0, Doc, 3)
						End If
						ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936241), 0, NumberFormatter.FormatValue(StageCount, 0), 0, Doc, 3)
						ArgumentBridge.AddFirstSubheading(RandomSource.DescribeInput(ReqPtsPerX, IprSignPrint, StringTable.GetResourceString(102516)), 2, Doc, 3)
						' The header rows must match the row writer below: the solve modes add one
						' leading column (slot 14), and SampleSizeMode 1 or 2 adds two columns
						' (slots 12 and 13). In ratio mode with SolveFor 7, for example, both have
						' 14 columns.
						Select Case Settings.SampleSizeMode
							Case 0
								If Settings.SolveFor > 6 Then
									ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0,
										StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, Doc)
									ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0,
										StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(921232), 0, StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(921681), 0,
										StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, Doc)
								Else
									ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0,
										StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, Doc)
									ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0,
										StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(921232), 0, StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(921681), 0,
										StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, Doc)
								End If
							Case 1
								If Settings.SolveFor > 6 Then
									ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0,
										StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, "", 0, "", 0,
										StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, Doc)
									ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0,
										StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(247314), 0,
										StringTable.GetResourceString(921232), 0, StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(921681), 0,
										StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, Doc)
								Else
									ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0,
										StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, "", 0, "", 0,
										StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, Doc)
									ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0,
										StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(247314), 0,
										StringTable.GetResourceString(921232), 0, StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(921681), 0,
										StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, Doc)
								End If
							Case 2
								If Settings.SolveFor > 6 Then
									ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0,
										StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, "", 0, "", 0,
										StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, Doc)
									ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0,
										StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(247317), 0,
										StringTable.GetResourceString(921232), 0, StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(921681), 0,
										StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, Doc)
								Else
									ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0,
										StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, "", 0, "", 0,
										StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, Doc)
									ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0,
										StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(247317), 0,
										StringTable.GetResourceString(921232), 0, StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(921681), 0,
										StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, Doc)
								End If
						End Select
						' SelField here still holds the solve-mode choice, because the layout
						' block is skipped when SolveFor is 7 or 8: 1 and 2 highlight one size
						' column each, and the other choices highlight both.
						Select Case Settings.SolveFor
							Case 6
								ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), Doc)
							Case Else
								ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), Doc)
								Select Case SelField
									Case 1
										ArgumentBridge.HighlightColumn(StringTable.GetResourceString(247329), Doc)
									Case 2
										ArgumentBridge.HighlightColumn(StringTable.GetResourceString(247324), Doc)
									Case Else
										ArgumentBridge.AddHighlightedColumns(New String() {StringTable.GetResourceString(247324), StringTable.GetResourceString(247329)}, Doc)
								End Select
						End Select
						RL = 1
					End If
					' Here stage is just the row index into LabelT; the cell order must follow the
					' header column order chosen above.
					If Allocate = Pass2023.Enums._YesNo.Yes Then
						If Settings.SolveFor > 6 Then
							ArgumentBridge.InvokeLateBound(LabelT(stage, 14), 2, LabelT(stage, 1), 2, LabelT(stage, 2), 2, LabelT(stage, 3), 2, LabelT(stage, 11), 2, LabelT(stage, 12), 2, LabelT(stage, 13), 2, LabelT(stage, 6), 2, LabelT(stage, 7), 2, LabelT(stage, 16), 2, LabelT(stage, 8), 2, LabelT(stage, 9), 2, LabelT(stage, 15), 2, LabelT(stage, 5), 2, Doc, "", 0)
						Else
							ArgumentBridge.InvokeLateBound(LabelT(stage, 1), 2, LabelT(stage, 2), 2, LabelT(stage, 3), 2, LabelT(stage, 11), 2, LabelT(stage, 12), 2, LabelT(stage, 13), 2, LabelT(stage, 6), 2, LabelT(stage, 7), 2, LabelT(stage, 16), 2, LabelT(stage, 8), 2, LabelT(stage, 9), 2, LabelT(stage, 15), 2, LabelT(stage, 5), 2, Doc, "", 0)
						End If
					ElseIf Settings.SolveFor > 6 Then
						ArgumentBridge.InvokeLateBound(LabelT(stage, 14), 2, LabelT(stage, 1), 2, LabelT(stage, 2), 2, LabelT(stage, 3), 2, LabelT(stage, 11), 2, LabelT(stage, 6), 2, LabelT(stage, 7), 2, LabelT(stage, 16), 2, LabelT(stage, 8), 2, LabelT(stage, 9), 2, LabelT(stage, 15), 2, LabelT(stage, 5), 2, Doc, "", 0)
					Else
						ArgumentBridge.InvokeLateBound(LabelT(stage, 1), 2, LabelT(stage, 2), 2, LabelT(stage, 3), 2, LabelT(stage, 11), 2, LabelT(stage, 6), 2, LabelT(stage, 7), 2, LabelT(stage, 16), 2, LabelT(stage, 8), 2, LabelT(stage, 9), 2, LabelT(stage, 15), 2, LabelT(stage, 5), 2, Doc, "", 0)
					End If
				Next stage
				If Settings.ShowDefinitions <> 0 Then
					' Entries 1 and 10 are set only when BoundMode is 0 or 1; any other BoundMode
					' leaves them Nothing in the definition lists.
					ReDim SecHName(15)
					SecHName(0) = StringTable.GetResourceString(154765)
					If BoundMode = 0 Then
						SecHName(1) = StringTable.GetResourceString(1953470)
					ElseIf BoundMode = 1 Then
						SecHName(1) = StringTable.GetResourceString(1972435)
					End If
					SecHName(2) = StringTable.GetResourceString(1963744)
					SecHName(3) = StringTable.GetResourceString(1969042)
					SecHName(4) = StringTable.GetResourceString(1971766)
					SecHName(5) = StringTable.GetResourceString(1974140)
					SecHName(6) = StringTable.GetResourceString(1937782)
					SecHName(7) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value5)
					SecHName(8) = StringTable.GetResourceString(1964428)
					SecHName(9) = StringTable.GetResourceString(1938016)
					If BoundMode = 0 Then
						SecHName(10) = StringTable.GetResourceString(1954882)
					ElseIf BoundMode = 1 Then
						SecHName(10) = StringTable.GetResourceString(1973293)
					End If
					SecHName(11) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value30)
					SecHName(12) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value31)
					SecHName(13) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value32)
					SecHName(14) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value33)
					SecHName(15) = StringTable.GetResourceString(1947861)
					' ReqHd18 is the last index, not a count. The solve modes add entry 9 after
					' the first; ratio layouts add entries 11 and 12, and percent layouts add 13
					' and 14, both after entry 8.
					Select Case Settings.AllocationMode
						Case 0
							If Settings.SolveFor > 6 Then
								ReqHd18 = 10
								ReDim ReqHdArr(ReqHd18)
								ReqHdArr(0) = SecHName(0)
								ReqHdArr(1) = SecHName(9)
								ReqHdArr(2) = SecHName(1)
								ReqHdArr(3) = SecHName(2)
								ReqHdArr(4) = SecHName(8)
								ReqHdArr(5) = SecHName(3)
								ReqHdArr(6) = SecHName(4)
								ReqHdArr(7) = SecHName(15)
								ReqHdArr(8) = SecHName(5)
								ReqHdArr(9) = SecHName(6)
								ReqHdArr(10) = SecHName(10)
							Else
								ReqHd18 = 9
								ReDim ReqHdArr(ReqHd18)
								ReqHdArr(0) = SecHName(0)
								ReqHdArr(1) = SecHName(1)
								ReqHdArr(2) = SecHName(2)
								ReqHdArr(3) = SecHName(8)
								ReqHdArr(4) = SecHName(3)
								ReqHdArr(5) = SecHName(4)
								ReqHdArr(6) = SecHName(15)
								ReqHdArr(7) = SecHName(5)
								ReqHdArr(8) = SecHName(6)
								ReqHdArr(9) = SecHName(10)
							End If
						Case 1
							' In ratio allocation, choice 0 uses the short list, matching its
							' SampleSizeMode 0 table without ratio columns.
							If SelField = 0 Then
								If Settings.SolveFor > 6 Then
									ReqHd18 = 10
									ReDim ReqHdArr(ReqHd18)
									ReqHdArr(0) = SecHName(0)
									ReqHdArr(1) = SecHName(9)
									ReqHdArr(2) = SecHName(1)
									ReqHdArr(3) = SecHName(2)
									ReqHdArr(4) = SecHName(8)
									ReqHdArr(5) = SecHName(3)
									ReqHdArr(6) = SecHName(4)
									ReqHdArr(7) = SecHName(15)
									ReqHdArr(8) = SecHName(5)
									ReqHdArr(9) = SecHName(6)
									ReqHdArr(10) = SecHName(10)
								Else
									ReqHd18 = 9
									ReDim ReqHdArr(ReqHd18)
									ReqHdArr(0) = SecHName(0)
									ReqHdArr(1) = SecHName(1)
									ReqHdArr(2) = SecHName(2)
									ReqHdArr(3) = SecHName(8)
									ReqHdArr(4) = SecHName(3)
									ReqHdArr(5) = SecHName(4)
									ReqHdArr(6) = SecHName(15)
									ReqHdArr(7) = SecHName(5)
									ReqHdArr(8) = SecHName(6)
									ReqHdArr(9) = SecHName(10)
								End If
							ElseIf Settings.SolveFor > 6 Then
								ReqHd18 = 12
								ReDim ReqHdArr(ReqHd18)
								ReqHdArr(0) = SecHName(0)
								ReqHdArr(1) = SecHName(9)
								ReqHdArr(2) = SecHName(1)
								ReqHdArr(3) = SecHName(2)
								ReqHdArr(4) = SecHName(8)
								ReqHdArr(5) = SecHName(11)
								ReqHdArr(6) = SecHName(12)
								ReqHdArr(7) = SecHName(3)
								ReqHdArr(8) = SecHName(4)
								ReqHdArr(9) = SecHName(15)
								ReqHdArr(10) = SecHName(5)
								ReqHdArr(11) = SecHName(6)
								ReqHdArr(12) = SecHName(10)
							Else
								ReqHd18 = 11
								ReDim ReqHdArr(ReqHd18)
								ReqHdArr(0) = SecHName(0)
								ReqHdArr(1) = SecHName(1)
								ReqHdArr(2) = SecHName(2)
								ReqHdArr(3) = SecHName(8)
								ReqHdArr(4) = SecHName(11)
								ReqHdArr(5) = SecHName(12)
								ReqHdArr(6) = SecHName(3)
								ReqHdArr(7) = SecHName(4)
								ReqHdArr(8) = SecHName(15)
								ReqHdArr(9) = SecHName(5)
								ReqHdArr(10) = SecHName(6)
								ReqHdArr(11) = SecHName(10)
							End If
						Case Else
							If Settings.SolveFor > 6 Then
								ReqHd18 = 12
								ReDim ReqHdArr(ReqHd18)
								ReqHdArr(0) = SecHName(0)
								ReqHdArr(1) = SecHName(9)
								ReqHdArr(2) = SecHName(1)
								ReqHdArr(3) = SecHName(2)
								ReqHdArr(4) = SecHName(8)
								ReqHdArr(5) = SecHName(13)
								ReqHdArr(6) = SecHName(14)
								ReqHdArr(7) = SecHName(3)
								ReqHdArr(8) = SecHName(4)
								ReqHdArr(9) = SecHName(15)
								ReqHdArr(10) = SecHName(5)
								ReqHdArr(11) = SecHName(6)
								ReqHdArr(12) = SecHName(10)
							Else
								ReqHd18 = 11
								ReDim ReqHdArr(ReqHd18)
								ReqHdArr(0) = SecHName(0)
								ReqHdArr(1) = SecHName(1)
								ReqHdArr(2) = SecHName(2)
								ReqHdArr(3) = SecHName(8)
								ReqHdArr(4) = SecHName(13)
								ReqHdArr(5) = SecHName(14)
								ReqHdArr(6) = SecHName(3)
								ReqHdArr(7) = SecHName(4)
								ReqHdArr(8) = SecHName(15)
								ReqHdArr(9) = SecHName(5)
								ReqHdArr(10) = SecHName(6)
								ReqHdArr(11) = SecHName(10)
							End If
					End Select
					ArgumentBridge.AddDefinitionLines(ReqHd18, ReqHdArr, Doc)
				End If
				ArgumentBridge.ApplyReportSettings(Doc, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
			End If
			' The note section is written even when the numeric table is off; RL then stays 0, and
			' MaxNoteRows limits how much of Plnotes is read.
			DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, Plnotes, Settings.MaxNoteRows, RL, RulerArr(1), RHD, Doc)
			If Settings.ShowNotes <> 0 Then
				ReqHd18 = 3
				ReDim ReqHdArr(ReqHd18)
				ReqHdArr(0) = StringTable.GetResourceString(87650)
				ReqHdArr(1) = StringTable.GetResourceString(1939108)
				ReqHdArr(2) = StringTable.GetResourceString(1939378)
				ReqHdArr(3) = StringTable.GetResourceString(1939618)
				DropoutTables.WriteGroupHeader(ReqHd18, ReqHdArr, Doc, False)
			End If
			' ComputeArrays1a fills the chart data once; the same Settings.Plot is then reused for
			' scatter, line and bar charts, and each pass sets its own axes, legend and display
			' options before ApplyPlotOption.
			If Settings.Plot.ShowPlots = 1 Or Settings.Plot.Show3VarPlots = 1 Or Settings.Plot.Show4VarPlots = 1 Then
				PlotTitles.TestName = ReqCritPRowHd(0)
				Settings.Plot.ProcIDNum = CType(iCode, Pass2023.Enums.ProcId)
				Settings.Plot.PowerDisplay = ChartBuilder.PowerDisplayModes.SampleSize
				Settings.Plot.PlotDataInputType = Pass2023.Enums._PlotDataInputType.TwoSample
				' Parameter rows 7 and 8 are named as the two size parameters, and the enum casts
				' rely on SampleSizeMode and AllocationMode keeping the same numeric values.
				Settings.Plot.SampleSize1Index = 7
				Settings.Plot.iN2_R_Perc = 8
				Settings.Plot.SampleSizeType = CType(Settings.SampleSizeMode, Pass2023.Enums._SampleSizeType)
				Settings.Plot.DisplayTotalN = Math.Ceiling(pPanel(101).Values2(0))
				Settings.Plot.TotalNTitle = CStr(pPanel(336).Values2(0))
				Settings.Plot.UseR = CType(Settings.AllocationMode, Pass2023.Enums._UseRType)
				Settings.Plot.ComputeArrays1a(SubSampSize, NumValues, iArray, ArrayPosn, LookVarArr, ReqCritPRowHd, PlotTitles, mPower, True)
				Settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
				Settings.Plot.iYAxisParm = Settings.SolveFor
				' Axis choices go through the same 1-based lookup string as the settings near the
				' top; 0 or less means no parameter for that axis.
				If pPanel(23).Values2(0) > 0 Then
					Settings.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1970667), CInt(pPanel(23).Values2(0)), 1)))
				Else
					Settings.Plot.iXAxisParm = 0
				End If
				If pPanel(24).Values2(0) > 0 Then
					Settings.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1970667), CInt(pPanel(24).Values2(0)), 1)))
				Else
					Settings.Plot.iLegendParm = 0
				End If
				Settings.Plot.Interactive = CInt(pPanel(25).Values2(0))
				Settings.Plot.ShowWhen = CType(CInt(pPanel(70).Values2(0)), ChartBuilder.ShowWhenMode)
				ChartBuilder.ApplyPlotOption(pPanel(17).Values2(0), Settings.Plot, PanelDlg)
				' The line and bar passes share the axis fields but take their interactive,
				' show-when and option values from separate fields.
				Settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
				Settings.Plot.iYAxisParm = Settings.SolveFor
				If pPanel(62).Values2(0) > 0 Then
					Settings.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1970667), CInt(pPanel(62).Values2(0)), 1)))
				Else
					Settings.Plot.iXAxisParm = 0
				End If
				If pPanel(63).Values2(0) > 0 Then
					Settings.Plot.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1970667), CInt(pPanel(63).Values2(0)), 1)))
				Else
					Settings.Plot.iZAxisParm = 0
				End If
				If pPanel(64).Values2(0) > 0 Then
					Settings.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1970667), CInt(pPanel(64).Values2(0)), 1)))
				Else
					Settings.Plot.iLegendParm = 0
				End If
				Settings.Plot.Interactive = CInt(pPanel(53).Values2(0))
				Settings.Plot.ShowWhen = CType(CInt(pPanel(71).Values2(0)), ChartBuilder.ShowWhenMode)
				ChartBuilder.ApplyPlotOption(pPanel(52).Values2(0), Settings.Plot, PanelDlg)
				Settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
				Settings.Plot.iYAxisParm = Settings.SolveFor
				If pPanel(62).Values2(0) > 0 Then
					Settings.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1970667), CInt(pPanel(62).Values2(0)), 1)))
				Else
					Settings.Plot.iXAxisParm = 0
				End If
				If pPanel(63).Values2(0) > 0 Then
					Settings.Plot.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1970667), CInt(pPanel(63).Values2(0)), 1)))
				Else
					Settings.Plot.iZAxisParm = 0
				End If
				If pPanel(64).Values2(0) > 0 Then
					Settings.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1970667), CInt(pPanel(64).Values2(0)), 1)))
				Else
					Settings.Plot.iLegendParm = 0
				End If
				Settings.Plot.Interactive = CInt(pPanel(55).Values2(0))
				Settings.Plot.ShowWhen = CType(CInt(pPanel(72).Values2(0)), ChartBuilder.ShowWhenMode)
				ChartBuilder.ApplyPlotOption(pPanel(54).Values2(0), Settings.Plot, PanelDlg)
			End If
			' When any chart was requested, a blank line separates the charts from a numeric table
			' that was written, and the rulers and their section paragraphs are laid out.
			If Settings.Plot.ShowPlots = 1 Or Settings.Plot.Show3VarPlots = 1 Or Settings.Plot.Show4VarPlots = 1 Then
				RtfFormatting.AppendText(PanelDlg.RichTextBox_Notes, Alpha2(6))
				Doc.PictureSizeFlag = 1
				Doc.FirstSectionTitle = 1
				If Settings.ShowNumericReport = 1 Then ArgumentBridge.WriteEmptyLine(Doc)
				ArgumentBridge.LayoutRulers(Settings.Plot, RulerArr, Doc, StringTable.GetResourceString(87639))
				ArgumentBridge.WriteRulerParagraphs(CurrentPage, Alpha2(4), 4, 4, 1, HypoStr, NumCritVals, Alpha2, RulerArr, SectionList, Doc)
			End If
			' Section lists are read and the panel notes shown on every path that writes the
			' report, whether or not tables or charts were produced.
			ArgumentBridge.ReadSectionLists(0, NumCritVals, SectionList, Alpha2)
			PanelDlg.ShowPanelNotes(CInt(pPanel(90).Values2(0)), Doc)
		End If
' Normal completion and errorhandler both end here, where editing is enabled again and the cursor
' restored.
BottleNeck:
		ArgumentBridge.EnableEditing(True)
		System.Windows.Forms.Cursor.Current = Cursors.Default
		Exit Sub
' Any runtime error after On Error shows the load-error message; Resume clears the error state
' before jumping to BottleNeck.
errorhandler:
		System.Windows.Forms.Cursor.Current = Cursors.Default
		SeriesSpecParser.ShowLoadError()
		Resume BottleNeck
' Reached only by GoTo with ErrorText set; it shows the message and leaves the Sub.
ShowInputError:
		' Every input check above jumps here with its message in ErrorText; no report is written
		' for that run.
		System.Windows.Forms.Cursor.Current = Cursors.Default
		MsgBox(ErrorText)
	End Sub

End Module
