' Builds the group-sequential report for one run. It reads the panel's settings, parses seven
' parameter lists and evaluates every combination of their values, up to 5000, in nested loops.
' Each case goes to LoadStageState and RunGroupSequentialDesign. With FindParm 5 that happens once
' at the entered inputs. With FindParm 6 it happens repeatedly inside a sample-size search that
' doubles, then bisects, then adds one at a time. Per-case values are kept in ValArr and IndexArr
' for the charts, in Results for the report table and in SummaryLines for the text summary. After
' the loops the routine either exports one value when Globals.Flags.IsEnabled, or writes the
' table, definitions, summary, references and charts into RptDoc and shows them on the panel, with
' CalcError failures ending in a message box.
Partial Module BoundaryCalculator2

    ''' <summary>
    ''' procId is used only for the export call and for the plot settings' ProcIDNum. panelObjs is
    ''' read at fixed positions through Values2(0), and panel receives the progress notes, the
    ''' charts and the finished document. None of the three is reassigned here, although all are
    ''' ByRef.
    ''' </summary>
    Public Sub BuildGroupSequentialReport(ByRef procId As Integer, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef panel As Pass2023.PanelFrm)

        Dim DesignValue8 As Double, OutValue2 As Double, ActualAlpha As Double
        Dim Param4Values() As Double
        Dim DesignValue9 As Double, OutValue1 As Double, Power As Double
        Dim Param5Values() As Double
        Dim StageIndex() As Integer
        Dim ReportKind As Integer
        Dim ChartTitles As PanelObjects.PassChartTitlesType
        Dim Bound1 As Double, Bound3 As Double
        Dim BoundaryText1, BoundaryText2, BoundaryText3, BoundaryText4, BoundaryText5, BoundaryText6, BoundaryText7, BoundaryText8, BoundaryText9, BoundaryText10, BoundaryText11 As String
        Dim Bound2 As Double, Bound4 As Double
        Dim StageCount As Integer, SearchDone As Integer
        Dim CalcError As String
        Dim LookIndex() As Integer
        Dim SequentialDesign As DesignModel.GroupSequentialType
        Dim MeanDesign As DesignModel.GSMeanType
        Dim Subjects() As DesignModel.GSSubjectType
        ' Current adjustment of the sample-size search. It starts as half or a quarter of a size
        ' that has only ever doubled from 64, so it is a power of two and repeated halving lands
        ' exactly on 1.
        Dim StepSize As Integer
        Dim RptDoc As PanelObjects.HeType
        Dim Bound6 As Double
        Dim Index2, Index3, Index4, Index5, Index6, Index7 As Object
        Dim LookCount As Integer, LookSetting3 As Integer, LookSetting4 As Integer, LookSetting2 As Integer, LookSetting1 As Integer
        Dim Looks() As DesignModel.LookType
        Dim SpendingKind As Integer
        Dim Param1Values() As Double, Param2Values() As Double
        Dim DesignValue3 As Double, DesignValue4 As Double, Bound5 As Double, SampleSize As Double
        Dim Param6Values() As Double
        Dim DesignValue10 As Double, DesignValue5 As Double
        Dim Param7Values() As Double
        Dim RulerIndex As Integer, IterationCount As Integer
        Dim ResultRow As Object
        Dim DesignValue1 As Double, DesignValue2 As Double
        Dim Setting1 As Integer
        Dim Target As Double, Achieved As Double
        Dim Rulers() As PanelObjects.RulerType
        Dim DesignValue6 As Double
        Dim Param3Values() As Double
        Dim DesignValue7 As Double
        Dim SectionCount As Integer
        Dim AlphaFlag As Boolean
        Dim Setting6 As Integer, Setting7 As Integer, Setting5 As Integer, Setting4 As Integer, Setting2 As Integer, Setting3 As Integer
        ' Holds one text summary line per case, indexed by NVal from 1. It is allocated only when
        ' MaxSummaryRows is non-zero, so it stays Nothing when the summary is turned off.
        Dim SummaryLines() As String
        Dim Settings As PanelObjects.SettingsSetQ
        Dim AlphaTarget As Double, AlphaActual As Double
        ' Values per case, one column per NVal, with column 0 unused. Rows 1 to 7 hold each
        ' parameter's chosen value. Row 5 is later overwritten with 1 - Achieved, and row 6 with
        ' the size found when searching. Row 8 keeps the entered parameter-5 value.
        Dim ValArr(,) As Double
        Dim NumColumns As Integer, Idx As Integer, Index1 As Integer
        Dim DecPlaces() As Integer
        ' For each case, holds the position each parameter's value had in its parsed list. It is
        ' handed to PlotSettings.LoadData together with ValArr.
        Dim IndexArr(,) As Integer
        ' The ValArr row that preserves the entered parameter-5 value. It is 8, one past the seven
        ' parameter rows.
        Dim PowerRow As Integer
        Dim SearchCount As Integer, NVal As Integer
        Dim MaxSampleSize As Integer, NumLines As Integer
        ' Count of parsed values for each parameter, indexed 1 to 7. The product of these counts
        ' is the number of cases.
        Dim NumValues() As Integer
        Dim NumberVectorCases As Double
        ' Formatted output per case: row NVal, columns 1 to 16, copied from ResultRow. The report
        ' table reads it only after every case has been evaluated.
        Dim Results(,) As Object
        Dim TestName() As String
        Dim AlphaLevel As Double
        Dim CellText As String
        Dim NoteLines() As String, Definitions() As String
        Dim Tails As String
        Dim RptStr() As String
        Dim RulerArr() As PanelObjects.RulerType
        Dim RptListArr(1) As PanelObjects.SectionListType
        Dim NPV As Integer, HeadingWritten As Integer
        ' Outcome of the doubling phase. 0 means keep doubling, 1 means the target was reached and
        ' bisection follows, and 2 means the size exceeded MaxSampleSize while still short of the
        ' target.
        Dim SearchState As Integer
        Dim SubTitles(1) As String
        Dim ColIdx As Integer, RowIdx As Integer

        ' Seven parameters are enumerated. NumValues and DecPlaces are indexed 1 to 7 by parameter
        ' number, leaving element 0 unused.
        Settings.PlotSettings.NumParameters = 7
        ReDim NumValues(Settings.PlotSettings.NumParameters)
        ReDim DecPlaces(Settings.PlotSettings.NumParameters)
        Globals.ProgressCount = 0

        ' The wait cursor is put back on every exit path: ExitProcedure, ErrHandler and
        ' ErrHandler1.
        Cursor.Current = Cursors.WaitCursor

        Globals.ProgressCount = 0
        RtfFormatting.AppendText(panel.RichTextBox_Notes, Globals.InfoMessages(53))

        ' Runtime errors from here on go to ErrHandler. The cursor change and the first note above
        ' lie outside that range.
        On Error GoTo ErrHandler

        ' RptStr is sized 0 to 6, but only entries 1, 4 and 6 are filled here. The whole array is
        ' also passed to RunGroupSequentialDesign and to the section calls at the end.
        ReDim RptStr(6)
        RptStr(1) = StringTable.GetResourceString(1956204)
        RptStr(4) = StringTable.GetResourceString(87639)
        RptStr(6) = StringTable.GetResourceString(245105)

        ' One title per parameter, plus slot 8, which is copied into the PowerId slot further
        ' down.
        ReDim TestName(Settings.PlotSettings.NumParameters + 1)

        ' The level from panelObjs(40) is checked before any list is parsed. ValidateLevel may set
        ' AlphaFlag and CalcError, and a non-empty CalcError aborts with a message box.
        AlphaLevel = MathHelper.ReadDouble(panelObjs(40).Values2(0))
        RandomSource.ValidateLevel(AlphaLevel, AlphaFlag, CalcError)
        If CalcError <> "" Then GoTo ErrHandler1

        ' Math.Abs turns a stored -1 into 1. That lets the later tests against 1, and against
        ' non-zero, both succeed.
        Settings.ShowReferences = Math.Abs(panelObjs(196).Values2(0))
        ' Parameter list texts are trimmed and upper-cased before parsing, so the parser sees a
        ' single letter case.
        Settings.Param1Text = UCase(Trim(CStr(panelObjs(2).Values2(0))))
        Settings.Param2Text = UCase(Trim(CStr(panelObjs(3).Values2(0))))
        Settings.Param7Text = UCase(Trim(CStr(panelObjs(1324).Values2(0))))
        Settings.Param4Text = UCase(Trim(CStr(panelObjs(8).Values2(0))))
        Settings.Param5Text = UCase(Trim(CStr(panelObjs(9).Values2(0))))
        Settings.Param3Text = UCase(Trim(CStr(panelObjs(10).Values2(0))))
        ' The 1-based selection picks one character of a resource string, and Val turns that
        ' character into a parameter number; a non-digit character gives 0. With no selection the
        ' setting keeps its default.
        If panelObjs(23).Values2(0) > 0 Then
            Settings.XAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1950911), CInt(panelObjs(23).Values2(0)), 1)))
        End If
        If panelObjs(24).Values2(0) > 0 Then
            Settings.LegendParm = CInt(Val(Mid(StringTable.GetResourceString(1950911), CInt(panelObjs(24).Values2(0)), 1)))
        End If

        ' Upper limit for the doubling phase of the sample-size search. Once an evaluated size
        ' exceeds it without reaching the target, the search stops growing.
        MaxSampleSize = CInt(MathHelper.ReadNumber(panelObjs(1045).Values2(0)))
        Settings.ShowReport = Math.Abs(panelObjs(180).Values2(0))

        Settings.ShowDefinitions = Math.Abs(panelObjs(20).Values2(0))

        Settings.PlotSettings.ShowPlots = Math.Abs(panelObjs(12).Values2(0))
        Settings.PlotSettings.Show3VarPlots = Math.Abs(panelObjs(56).Values2(0))
        Settings.PlotSettings.Show4VarPlots = Math.Abs(panelObjs(57).Values2(0))

        ' The total-N decimals and the probability decimals are both read from panelObjs(46).
        Settings.DecimalsTotalN = CInt(panelObjs(46).Values2(0))
        Settings.DecimalsProbability = CInt(panelObjs(46).Values2(0))
        Settings.DecimalsAlpha = CInt(panelObjs(308).Values2(0))
        Settings.DecimalsMean = CInt(panelObjs(166).Values2(0))
        Settings.DecimalsStdDev = CInt(panelObjs(309).Values2(0))
        Settings.DecimalsMeanRatio = CInt(panelObjs(145).Values2(0))
        Settings.DecimalsMeanDiff = CInt(panelObjs(331).Values2(0))
        Settings.DecimalsBeta = CInt(panelObjs(342).Values2(0))
        Settings.DecimalsSampleSize = CInt(panelObjs(47).Values2(0))
        Settings.DecimalsAllocation = CInt(panelObjs(343).Values2(0))
        Settings.DecimalsStatistic = CInt(panelObjs(311).Values2(0))
        Settings.DecimalsBoundary = CInt(panelObjs(312).Values2(0))
        Settings.DecimalsWithin = CInt(panelObjs(339).Values2(0))
        Settings.DecimalsBetween = CInt(panelObjs(340).Values2(0))

        ' A match with the resource string sets a summary limit of 5000 rows. Otherwise the entry
        ' is taken as a count with its sign dropped; a non-numeric entry makes CInt throw, which
        ' lands in ErrHandler.
        If panelObjs(179).Values2(0) = StringTable.GetResourceString(246387) Then
            Settings.MaxSummaryRows = 5000
        Else
            Settings.MaxSummaryRows = Math.Abs(CInt(panelObjs(179).Values2(0)))
        End If

        ' A zero at panelObjs(28) turns the summary off. With MaxSummaryRows at 0, SummaryLines is
        ' never allocated, and the test NVal <= MaxSummaryRows fails for every case because NVal
        ' starts at 1.
        If Math.Abs(panelObjs(28).Values2(0)) = 0 Then Settings.MaxSummaryRows = 0

        Settings.PlotSettings.DecimalPltProbs = CInt(panelObjs(47).Values2(0))
        ' Tails becomes a page-title line of the report and is also passed to the summary section.
        Tails = Trim(CStr(panelObjs(22).Values2(0)))

        ' The zero-based choice plus one, so choice 0 selects Case 1.
        NPV = panelObjs(1).Values2(0) + 1

        Select Case NPV
            Case 1
                ' FindParm 5 evaluates each case once, at the sample sizes entered in
                ' panelObjs(317). The result is written to ValArr row 5.
                Settings.FindParm = 5
                Settings.UseRValue = 0
                Settings.Param6Text = UCase(Trim(CStr(panelObjs(317).Values2(0))))
                Settings.SampleSizeTypeValue = 0
            Case Else
                ' FindParm 6 searches for the sample size (parameter 6) in each case. Its list
                ' text comes from a resource string instead of the panel, and UseRValue and ARatio
                ' are set for the charts.
                Settings.FindParm = 6
                Settings.UseRValue = 1
                ChartTitles.ARatio = 8
                Settings.Param6Text = StringTable.GetResourceString(2681)
                Settings.SampleSizeTypeValue = 0
        End Select

        PlotHelpers.SetChartDisplayFlags(2, Settings.ChartSettings, Settings.PlotSettings, panelObjs)

        NumColumns = 2
        ' RulerArr(1) is used by the summary section, and the whole array is used by the chart
        ' rulers.
        ReDim RulerArr(4)

        ' TestName 0 to 3 come from the consecutive panel entries 150 to 153; the remaining titles
        ' come from individual positions.
        For Idx = 0 To 3
            TestName(Idx) = CStr(panelObjs(150 + Idx).Values2(0))
        Next
        TestName(4) = CStr(panelObjs(155).Values2(0))
        TestName(5) = CStr(panelObjs(159).Values2(0))
        TestName(6) = CStr(panelObjs(336).Values2(0))
        TestName(7) = CStr(panelObjs(1325).Values2(0))
        TestName(8) = CStr(panelObjs(159).Values2(0))

        ' Decimals for each ValArr row, passed with ValArr to LoadData for the charts. Row 6, the
        ' sample size, is shown as whole numbers.
        DecPlaces(1) = Settings.DecimalsStatistic
        DecPlaces(2) = Settings.DecimalsStatistic
        DecPlaces(3) = Settings.DecimalsBoundary
        DecPlaces(4) = Settings.DecimalsAllocation
        DecPlaces(5) = Settings.DecimalsSampleSize
        DecPlaces(6) = 0
        DecPlaces(7) = Settings.DecimalsStatistic

        ' PowerId 5 marks ValArr row 5, the computed result row. Its title is taken from slot
        ' NumParameters + 1, which is 8.
        Settings.PlotSettings.PowerId = 5
        TestName(Settings.PlotSettings.PowerId) = TestName(Settings.PlotSettings.NumParameters + 1)

        ' The document, the layout options and the page title are set up before any text is added
        ' to RptDoc.
        ArgumentBridge.ResetDocument(RptDoc)
        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0

        ArgumentBridge.ResetPageTitle(RptDoc.PageTitle)
        RptDoc.PageTitle.Title = RptStr(1)

        ReDim SubTitles(1)

        ' Each parse fills a 1-based value array and returns its count, which the loops below use
        ' as their upper bound. The two numbers after the text are an upper and a lower value:
        ' 1.0E+200 and 0.0 for parameter 3, and 1.0 and 0.0 for parameters 4 and 5. A non-empty
        ' CalcError after any parse stops before any case runs.
        NumValues(1) = FormLauncher.ParseSequence(Settings.Param1Text, 1.0E+100, -1.0E+100, Param1Values, 1, Settings.FindParm, CalcError, "", True, 0)
        If CalcError > "" Then GoTo ErrHandler1
        NumValues(2) = FormLauncher.ParseSequence(Settings.Param2Text, 1.0E+100, -1.0E+100, Param2Values, 2, Settings.FindParm, CalcError, "", True, 0)
        If CalcError > "" Then GoTo ErrHandler1
        NumValues(3) = FormLauncher.ParseSequence(Settings.Param3Text, 1.0E+200, 0.0, Param3Values, 3, Settings.FindParm, CalcError, "", True, 0)
        If CalcError > "" Then GoTo ErrHandler1
        NumValues(4) = FormLauncher.ParseSequence(Settings.Param4Text, 1.0, 0.0, Param4Values, 4, Settings.FindParm, CalcError, "", True, 0)
        If CalcError > "" Then GoTo ErrHandler1
        ' Parameter 5 is read with ParseRangeValues instead of ParseSequence, using the same 1.0
        ' and 0.0 pair as parameter 4.
        NumValues(5) = FormLauncher.ParseRangeValues(Settings.Param5Text, 1.0, 0.0, Param5Values, 5, Settings.FindParm, CalcError, "")
        If CalcError > "" Then GoTo ErrHandler1

        ' The search needs a parameter-6 list, so an empty text falls back to a second resource
        ' string.
        If Settings.FindParm = 6 Then
            If Settings.Param6Text = "" Then
                Settings.Param6Text = StringTable.GetResourceString(2696)
            End If
        End If

        ' Parameter 6 is the sample size. ValArr row 6 is the row the search overwrites and the
        ' report prints with 0 decimals. A first value of 0 is replaced by 50.
        NumValues(6) = FormLauncher.ParseSequence(Settings.Param6Text, 1.0E+200, 1.0, Param6Values, 6, Settings.FindParm, CalcError, "", True, 0)
        If CalcError > "" Then GoTo ErrHandler1
        If Param6Values(1) = 0 Then
            Param6Values(1) = 50
        End If
        ' Parameter 7 uses the same wide bounds as parameters 1 and 2.
        NumValues(7) = FormLauncher.ParseSequence(Settings.Param7Text, 1.0E+100, -1.0E+100, Param7Values, 7, Settings.FindParm, CalcError, "", True, 0)
        If CalcError > "" Then GoTo ErrHandler1

        ' The product is taken in Double, so large lists cannot overflow Integer before the limit
        ' test. For example, 10 values for each of five parameters and one for the other two gives
        ' 100000 cases, which is rejected. An empty list makes the product 0.
        NumberVectorCases = CDbl(NumValues(1)) * NumValues(2) * NumValues(3) * NumValues(4) * NumValues(5) * NumValues(6) * NumValues(7)

        If NumberVectorCases > 5000 Then
            CalcError = Globals.InfoMessages(600)
            GoTo ErrHandler1
        End If

        ' ValArr and IndexArr get one column per case, plus an unused column 0, and Results gets
        ' one row per case. All three are sized from the count that has just been checked.
        ReDim ValArr(Settings.PlotSettings.NumParameters + 1, CInt(NumberVectorCases))
        PowerRow = 8
        ReDim IndexArr(Settings.PlotSettings.NumParameters, CInt(NumberVectorCases))
        ReDim Results(CInt(NumberVectorCases), 16)

        ' AssignTopIndices receives the per-parameter counts together with the solved-for
        ' parameter number, the X-axis parameter number and the legend parameter number.
        PlotHelpers.AssignTopIndices(Settings.PlotSettings.NumParameters, NumValues, Settings.FindParm, Settings.XAxisParm, Settings.LegendParm, 0)

        ' The summary is capped at the number of cases; for example, a limit of 5000 with 12 cases
        ' becomes 12.
        If Settings.MaxSummaryRows <> 0 Then
            If Settings.MaxSummaryRows > NumberVectorCases Then Settings.MaxSummaryRows = CInt(NumberVectorCases)
            ReDim SummaryLines(Settings.MaxSummaryRows)
        End If

        ' NVal numbers the cases from 1 in loop order, with parameter 7 changing fastest. With 2
        ' values for parameter 6 and 3 for parameter 7, cases 1 to 3 share the first parameter-6
        ' value.
        NVal = 0
        HeadingWritten = 0

        For Index1 = 1 To NumValues(1)
            For Index2 = 1 To NumValues(2)
                For Index3 = 1 To NumValues(3)
                    For Index4 = 1 To NumValues(4)
                        For Index5 = 1 To NumValues(5)
                            For Index6 = 1 To NumValues(6)
                                For Index7 = 1 To NumValues(7)

                                    NVal = NVal + 1

                                    ' A note carrying the case number is appended to the panel
                                    ' before each case is evaluated.
                                    RtfFormatting.AppendText(panel.RichTextBox_Notes, StringTable.GetResourceString(1881014) & NVal)

                                    ' Records which list entry each parameter used in this case.
                                    IndexArr(1, NVal) = Index1
                                    IndexArr(2, NVal) = Index2
                                    IndexArr(3, NVal) = Index3
                                    IndexArr(4, NVal) = Index4
                                    IndexArr(5, NVal) = Index5
                                    IndexArr(6, NVal) = Index6
                                    IndexArr(7, NVal) = Index7

                                    ValArr(1, NVal) = Param1Values(Index1)
                                    ValArr(2, NVal) = Param2Values(Index2)
                                    ValArr(3, NVal) = Param3Values(Index3)
                                    ValArr(4, NVal) = Param4Values(Index4)
                                    ValArr(5, NVal) = Param5Values(Index5)
                                    ValArr(6, NVal) = Param6Values(Index6)
                                    ValArr(7, NVal) = Param7Values(Index7)
                                    ' Row 8 keeps the entered parameter-5 value because row 5 is
                                    ' overwritten below with the computed result. ResultRow(14)
                                    ' later reads row 8.
                                    ValArr(PowerRow, NVal) = Param5Values(Index5)

                                    Select Case Settings.FindParm
                                        Case 5
                                            ' Fixed-size case: a single evaluation in mode 0.
                                            ' LoadStageState receives the case number, ValArr and
                                            ' Settings, along with the design variables and Target
                                            ' that RunGroupSequentialDesign then takes. Achieved
                                            ' and ActualAlpha are read back after that call.
                                            LoadStageState(StageCount, LookCount, NVal, DesignValue1, DesignValue2, DesignValue3, DesignValue4, DesignValue5, DesignValue6, DesignValue7, DesignValue8, DesignValue9, SampleSize, DesignValue10, ValArr, Target, Settings)
                                            RunGroupSequentialDesign(0, Target, SearchDone, NVal, DesignValue3, DesignValue4, DesignValue5, DesignValue6, DesignValue7, DesignValue8, SampleSize, DesignValue10, Bound1, Bound2, Bound3, Bound4, Achieved, ActualAlpha, Bound5, NumColumns, Bound6, Looks, LookSetting1, LookSetting2, LookSetting3, LookSetting4, IterationCount, AlphaLevel, AlphaFlag, LookIndex, StageIndex, CalcError, Setting1, Setting2, Setting3, Setting4, Setting5, Setting6, Setting7, panelObjs, ResultRow, SectionCount, NumberVectorCases, RptListArr, ReportKind, SpendingKind, BoundaryText1, BoundaryText2, BoundaryText3, BoundaryText4, BoundaryText5, BoundaryText6, BoundaryText7, BoundaryText8, BoundaryText9, BoundaryText10, BoundaryText11, OutValue1, OutValue2, RptStr, Subjects, SequentialDesign, MeanDesign, Rulers, panel, RptDoc)
                                            If CalcError > "" Then GoTo ErrHandler1

                                            ' The stored result is 1 - Achieved. For Achieved 0.2,
                                            ' row 5 becomes 0.8, and ResultRow(1) later shows 1 -
                                            ' 0.8 = 0.2 again.
                                            Power = 1 - Achieved
                                            ValArr(5, NVal) = Power

                                        Case 6
                                            ' The search starts at 64 with SearchDone and
                                            ' SearchState cleared, so each case begins its search
                                            ' from the same state.
                                            SearchCount = 0
                                            SampleSize = 64
                                            SearchDone = 0
                                            SearchState = 0

                                            ' Doubling phase: while short of the target, the size
                                            ' doubles; once the target is met, a first step is
                                            ' chosen and SearchState becomes 1. With target 0.8,
                                            ' if 64 gives 0.6 then 128 is tried, and if 128 gives
                                            ' 0.85 the bisection starts from there.
                                            Do
                                                SearchCount = SearchCount + 1
                                                ValArr(6, NVal) = SampleSize

                                                LoadStageState(StageCount, LookCount, NVal, DesignValue1, DesignValue2, DesignValue3, DesignValue4, DesignValue5, DesignValue6, DesignValue7, DesignValue8, DesignValue9, SampleSize, DesignValue10, ValArr, Target, Settings)
                                                RunGroupSequentialDesign(1, Target, SearchDone, NVal, DesignValue3, DesignValue4, DesignValue5, DesignValue6, DesignValue7, DesignValue8, SampleSize, DesignValue10, Bound1, Bound2, Bound3, Bound4, Achieved, ActualAlpha, Bound5, NumColumns, Bound6, Looks, LookSetting1, LookSetting2, LookSetting3, LookSetting4, IterationCount, AlphaLevel, AlphaFlag, LookIndex, StageIndex, CalcError, Setting1, Setting2, Setting3, Setting4, Setting5, Setting6, Setting7, panelObjs, ResultRow, SectionCount, NumberVectorCases, RptListArr, ReportKind, SpendingKind, BoundaryText1, BoundaryText2, BoundaryText3, BoundaryText4, BoundaryText5, BoundaryText6, BoundaryText7, BoundaryText8, BoundaryText9, BoundaryText10, BoundaryText11, OutValue1, OutValue2, RptStr, Subjects, SequentialDesign, MeanDesign, Rulers, panel, RptDoc)
                                                If CalcError > "" Then GoTo ErrHandler1

                                                If Achieved < Target Then
                                                    ' The cap is tested before doubling. With
                                                    ' MaxSampleSize 1000 the sizes tried are 64, 128,
                                                    ' 256, 512 and 1024. If 1024 is still short, state 2
                                                    ' ends the loop with ValArr row 6 and Achieved
                                                    ' describing 1024, because the doubled 2048 is never
                                                    ' evaluated.
                                                    If SampleSize > MaxSampleSize Then SearchState = 2
                                                    SampleSize = SampleSize + SampleSize
                                                Else
                                                    ' On the first pass the size is still 64, so the
                                                    ' step is 32 and 32 is tried next. Later passes step
                                                    ' back a quarter of the doubled size, landing
                                                    ' between the last two sizes tried: 128 steps back
                                                    ' 32 to 96.
                                                    If SearchCount = 1 Then
                                                        StepSize = CInt(SampleSize / 2)
                                                    Else
                                                        StepSize = CInt(SampleSize / 4)
                                                    End If
                                                    SampleSize = SampleSize - StepSize
                                                    SearchState = 1
                                                End If
                                            Loop While SearchState <= 0

                                            ' Bisection: each pass evaluates the current size,
                                            ' halves the step and moves from there. Starting from
                                            ' a step of 32, the steps run 16, 8, 4, 2 and 1.
                                            If SearchState = 1 Then
                                                Do
                                                    SearchCount = SearchCount + 1

                                                    ' A step of 1 marks the final pass. SearchDone is
                                                    ' set before this evaluation, so
                                                    ' RunGroupSequentialDesign receives 1 on it.
                                                    ' Afterwards CInt(0.5) rounds to 0 under banker's
                                                    ' rounding, so the size stays at the value just
                                                    ' evaluated.
                                                    If StepSize = 1 Then
                                                        SearchDone = 1
                                                    End If

                                                    ValArr(6, NVal) = SampleSize

                                                    LoadStageState(StageCount, LookCount, NVal, DesignValue1, DesignValue2, DesignValue3, DesignValue4, DesignValue5, DesignValue6, DesignValue7, DesignValue8, DesignValue9, SampleSize, DesignValue10, ValArr, Target, Settings)
                                                    RunGroupSequentialDesign(1, Target, SearchDone, NVal, DesignValue3, DesignValue4, DesignValue5, DesignValue6, DesignValue7, DesignValue8, SampleSize, DesignValue10, Bound1, Bound2, Bound3, Bound4, Achieved, ActualAlpha, Bound5, NumColumns, Bound6, Looks, LookSetting1, LookSetting2, LookSetting3, LookSetting4, IterationCount, AlphaLevel, AlphaFlag, LookIndex, StageIndex, CalcError, Setting1, Setting2, Setting3, Setting4, Setting5, Setting6, Setting7, panelObjs, ResultRow, SectionCount, NumberVectorCases, RptListArr, ReportKind, SpendingKind, BoundaryText1, BoundaryText2, BoundaryText3, BoundaryText4, BoundaryText5, BoundaryText6, BoundaryText7, BoundaryText8, BoundaryText9, BoundaryText10, BoundaryText11, OutValue1, OutValue2, RptStr, Subjects, SequentialDesign, MeanDesign, Rulers, panel, RptDoc)
                                                    If CalcError > "" Then GoTo ErrHandler1

                                                    StepSize = CInt(StepSize / 2)

                                                    ' Only a result strictly above the target moves the
                                                    ' size down; a result exactly equal to the target
                                                    ' moves it up.
                                                    If Achieved > Target Then
                                                        SampleSize = SampleSize - StepSize
                                                    Else
                                                        SampleSize = SampleSize + StepSize
                                                    End If
                                                Loop While SearchDone <= 0
                                            End If

                                            ' If bisection ended short of the target, the size
                                            ' rises by one until Achieved is strictly above it,
                                            ' with no cap in this phase. The phase is skipped when
                                            ' the doubling hit MaxSampleSize, because SearchDone
                                            ' is then still 0.
                                            If SearchDone = 1 Then
                                                If Achieved < Target Then
                                                    Do
                                                        SearchCount = SearchCount + 1
                                                        SampleSize = SampleSize + 1

                                                        ValArr(6, NVal) = SampleSize

                                                        LoadStageState(StageCount, LookCount, NVal, DesignValue1, DesignValue2, DesignValue3, DesignValue4, DesignValue5, DesignValue6, DesignValue7, DesignValue8, DesignValue9, SampleSize, DesignValue10, ValArr, Target, Settings)
                                                        RunGroupSequentialDesign(1, Target, SearchDone, NVal, DesignValue3, DesignValue4, DesignValue5, DesignValue6, DesignValue7, DesignValue8, SampleSize, DesignValue10, Bound1, Bound2, Bound3, Bound4, Achieved, ActualAlpha, Bound5, NumColumns, Bound6, Looks, LookSetting1, LookSetting2, LookSetting3, LookSetting4, IterationCount, AlphaLevel, AlphaFlag, LookIndex, StageIndex, CalcError, Setting1, Setting2, Setting3, Setting4, Setting5, Setting6, Setting7, panelObjs, ResultRow, SectionCount, NumberVectorCases, RptListArr, ReportKind, SpendingKind, BoundaryText1, BoundaryText2, BoundaryText3, BoundaryText4, BoundaryText5, BoundaryText6, BoundaryText7, BoundaryText8, BoundaryText9, BoundaryText10, BoundaryText11, OutValue1, OutValue2, RptStr, Subjects, SequentialDesign, MeanDesign, Rulers, panel, RptDoc)
                                                        If CalcError > "" Then GoTo ErrHandler1
                                                    Loop Until Achieved > Target
                                                End If
                                            End If

                                            ' Uses the same result convention as the fixed-size
                                            ' branch; row 5 is written after the Select.
                                            Power = 1 - Achieved

                                    End Select

                                    ' AlphaTarget is the case's parameter-4 value and AlphaActual
                                    ' is the value from the last design call. They are printed
                                    ' side by side, in columns 15 and 5.
                                    AlphaTarget = ValArr(4, NVal)
                                    AlphaActual = ActualAlpha
                                    ' In the search branch this is the first write of row 5; in
                                    ' the fixed-size branch it repeats the earlier write.
                                    ValArr(5, NVal) = Power

                                    ' A new row is created for each case, so columns not filled
                                    ' below stay Nothing instead of carrying over from the
                                    ' previous case.
                                    ResultRow = New Object(16) {}
                                    ' A negative row-5 value leaves column 1 empty. Otherwise
                                    ' column 1 shows 1 - row 5, which equals Achieved.
                                    If ValArr(5, NVal) >= 0 Then
                                        ResultRow(1) = NumberFormatter.FormatValue(1 - ValArr(5, NVal), Settings.DecimalsProbability)
                                    End If
                                    ' Column 14 exists only in the search branch: 1 minus the
                                    ' entered parameter-5 value kept in row 8. An entered 0.9
                                    ' gives 0.1.
                                    If Settings.FindParm > 5 Then
                                        ResultRow(14) = NumberFormatter.FormatValue(1 - ValArr(PowerRow, NVal), Settings.DecimalsBeta)
                                    End If
                                    ' Column 2 is the sample size from row 6, whether entered or
                                    ' found, printed without decimals.
                                    ResultRow(2) = NumberFormatter.FormatValue(ValArr(6, NVal), 0)
                                    ResultRow(5) = NumberFormatter.FormatValue(AlphaActual, Settings.DecimalsAlpha)
                                    ResultRow(15) = NumberFormatter.FormatValue(AlphaTarget, Settings.DecimalsAlpha)
                                    ResultRow(10) = NumberFormatter.FormatValue(ValArr(5, NVal), Settings.DecimalsProbability)
                                    ResultRow(6) = NumberFormatter.FormatValue(ValArr(1, NVal), Settings.DecimalsMean)
                                    ResultRow(7) = NumberFormatter.FormatValue(ValArr(2, NVal), Settings.DecimalsMean)
                                    ResultRow(8) = NumberFormatter.FormatValue(ValArr(3, NVal), Settings.DecimalsStdDev)
                                    ResultRow(16) = NumberFormatter.FormatValue(ValArr(7, NVal), Settings.DecimalsMean)

                                    ' Columns 1 to 16 are copied into this case's Results row;
                                    ' column 0 is not used.
                                    For ColIdx = 1 To 16
                                        Results(NVal, ColIdx) = ResultRow(ColIdx)
                                    Next

                                    ' Only the first MaxSummaryRows cases get a summary line.
                                    If NVal <= Settings.MaxSummaryRows Then
                                        SummaryLines(NVal) = StringTable.GetResourceString(1956311)
                                        SummaryLines(NVal) = SummaryLines(NVal) & StringTable.GetResourceString(1951182)
                                        SummaryLines(NVal) = SummaryLines(NVal) & StringTable.GetResourceString(1956555)
                                        ' Each AppendText call adds a label, a value and a closing
                                        ' resource string to the line.
                                        SummaryLines(NVal) = NumberFormatter.AppendText(SummaryLines(NVal), StringTable.GetResourceString(250582), ResultRow(2), StringTable.GetResourceString(249219))
                                        SummaryLines(NVal) = NumberFormatter.AppendText(SummaryLines(NVal), StringTable.GetResourceString(250591), ResultRow(3), StringTable.GetResourceString(249219))

                                        If ValArr(6, NVal) <> -1.7E+308 Then
                                            ' The percentage uses two fewer decimals than the
                                            ' probability because it is scaled by 100. Achieved
                                            ' 0.8234 at 4 decimals becomes 82.34.
                                            CellText = NumberFormatter.FormatValue((1 - ValArr(5, NVal)) * 100, Settings.DecimalsProbability - 2)
                                        Else
                                            CellText = ""
                                        End If
                                        SummaryLines(NVal) = NumberFormatter.AppendText(SummaryLines(NVal), StringTable.GetResourceString(250618), CellText, StringTable.GetResourceString(249219))
                                        SummaryLines(NVal) = NumberFormatter.AppendText(SummaryLines(NVal), StringTable.GetResourceString(250625), ResultRow(15), StringTable.GetResourceString(249219))
                                        SummaryLines(NVal) = NumberFormatter.AppendText(SummaryLines(NVal), StringTable.GetResourceString(265242), ResultRow(6), StringTable.GetResourceString(249219))
                                        SummaryLines(NVal) = NumberFormatter.AppendText(SummaryLines(NVal), StringTable.GetResourceString(265251), ResultRow(7), StringTable.GetResourceString(249219))
                                        SummaryLines(NVal) = NumberFormatter.AppendText(SummaryLines(NVal), StringTable.GetResourceString(1322131), ResultRow(16), StringTable.GetResourceString(249219))

                                        If Not (ValArr(1, NVal) = -1.7E+308) And Not (ValArr(2, NVal) = -1.7E+308) Then
                                            ' The difference between rows 1 and 2 is printed only
                                            ' when neither row equals -1.7E+308; for example, 10
                                            ' and 7 give 3.
                                            CellText = NumberFormatter.FormatValue(ValArr(1, NVal) - ValArr(2, NVal), Settings.DecimalsMean)
                                        Else
                                            CellText = ""
                                        End If
                                        SummaryLines(NVal) = NumberFormatter.AppendText(SummaryLines(NVal), StringTable.GetResourceString(265128), CellText, StringTable.GetResourceString(249219))
                                        ' Columns 8 and 9 are added through BuildIndexedLabel
                                        ' instead of AppendText.
                                        SummaryLines(NVal) = NumberFormatter.BuildIndexedLabel(0, SummaryLines(NVal), StringTable.GetResourceString(1437942), ResultRow(8))
                                        SummaryLines(NVal) = NumberFormatter.BuildIndexedLabel(0, SummaryLines(NVal), StringTable.GetResourceString(1456519), ResultRow(9))

                                        ' Looks is only handed to RunGroupSequentialDesign in this
                                        ' routine, so Looks(0) here reflects the most recent
                                        ' design call for this case.
                                        If Looks(0).AlternativeHypo = 0 Then
                                            CellText = StringTable.GetResourceString(250650)
                                        Else
                                            CellText = StringTable.GetResourceString(250657)
                                        End If
                                        SummaryLines(NVal) = NumberFormatter.BuildIndexedLabel(0, SummaryLines(NVal), StringTable.GetResourceString(265336), CellText)

                                        CellText = Looks(0).NumStages.ToString()
                                        SummaryLines(NVal) = NumberFormatter.AppendText(SummaryLines(NVal), StringTable.GetResourceString(260119), CellText, StringTable.GetResourceString(249219))

                                        ' ReportKind is also only passed to the design call. It
                                        ' picks one of two labels here and decides which boundary
                                        ' lines the report heading lists.
                                        If ReportKind = 0 Then
                                            CellText = StringTable.GetResourceString(1935141)
                                        Else
                                            CellText = StringTable.GetResourceString(1935210)
                                        End If
                                        SummaryLines(NVal) = NumberFormatter.AppendText(SummaryLines(NVal), StringTable.GetResourceString(1935263), CellText, StringTable.GetResourceString(249219))
                                    End If

                                Next
                            Next
                        Next
                    Next
                Next
            Next
        Next

        ' With Globals.Flags.IsEnabled, only the first case's 1 - row 5 value is exported. No
        ' report, summary, references, charts or notes are produced.
        If Globals.Flags.IsEnabled Then
            Globals.Flags.ExportPlot(procId, 1 - ValArr(5, 1))
        Else
            ' The table heading is written once, inside the row loop before the first row. It uses
            ' Looks, ReportKind and IterationCount as left by the last case evaluated.
            If Settings.ShowReport = 1 Then
                HeadingWritten = 0
                For RowIdx = 1 To CInt(NumberVectorCases)
                    If HeadingWritten = 0 Then
                        RptDoc.PageTitle.Line1a = Tails
                        ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1935272), 0, RptDoc)

                        ArgumentBridge.WritePanelValue(panelObjs, RptDoc, True, "")

                        ' Heading lines go through AddFirstSubheading with the label first and the
                        ' value third; here the value is the number of stages.
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935331), 0, Looks(0).NumStages.ToString(), 0, RptDoc, 3)
                        ' Each design kind lists its own set of boundaries, and a skipped-looks
                        ' line appears only for boundaries with a positive NumSkipped. panelObjs 1058
                        ' to 1061 pair with BE, BH, BFE and BFH in that order.
                        Select Case Looks(0).GSDesign
                            Case 1
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, RptDoc, 3)
                                End If
                            Case 2
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, RptDoc, 3)
                                End If
                            Case 3
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, panelObjs(1058).Values2(0), 0, RptDoc, 3)
                                End If
                                If Looks(0).BH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, panelObjs(1059).Values2(0), 0, RptDoc, 3)
                                End If
                            Case 4
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, RptDoc, 3)
                                End If
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, RptDoc, 3)
                                End If
                            Case 5
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, RptDoc, 3)
                                End If
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, RptDoc, 3)
                                End If
                            Case 6
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, panelObjs(1058).Values2(0), 0, RptDoc, 3)
                                End If
                                If Looks(0).BH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, panelObjs(1059).Values2(0), 0, RptDoc, 3)
                                End If
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, panelObjs(1060).Values2(0), 0, RptDoc, 3)
                                End If
                                If Looks(0).BFH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, panelObjs(1061).Values2(0), 0, RptDoc, 3)
                                End If
                            Case 7
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, RptDoc, 3)
                                End If
                            Case 8
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, RptDoc, 3)
                                End If
                            Case 9
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, panelObjs(1060).Values2(0), 0, RptDoc, 3)
                                End If
                                If Looks(0).BFH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, panelObjs(1061).Values2(0), 0, RptDoc, 3)
                                End If
                        End Select

                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935702), 0, Looks(0).AltHypoStr, 0, RptDoc, 3)

                        ' With ReportKind 0 the heading names each boundary used by the design
                        ' kind, giving BE, BH, BFE and BFH their own labels. Any other ReportKind
                        ' gives a single line built from two resource strings.
                        If ReportKind = 0 Then
                            Select Case Looks(0).GSDesign
                                Case 1
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, Looks(0).BE.Name, 0, RptDoc, 3)
                                Case 2
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, Looks(0).BE.Name, 0, RptDoc, 3)
                                Case 3
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, Looks(0).BE.Name, 0, RptDoc, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, Looks(0).BH.Name, 0, RptDoc, 3)
                                Case 4
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, Looks(0).BE.Name, 0, RptDoc, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, Looks(0).BFE.Name, 0, RptDoc, 3)
                                Case 5
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, Looks(0).BE.Name, 0, RptDoc, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, Looks(0).BFE.Name, 0, RptDoc, 3)
                                Case 6
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, Looks(0).BE.Name, 0, RptDoc, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, Looks(0).BFE.Name, 0, RptDoc, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, Looks(0).BH.Name, 0, RptDoc, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, Looks(0).BFH.Name, 0, RptDoc, 3)
                                Case 7
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, Looks(0).BFE.Name, 0, RptDoc, 3)
                                Case 8
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, Looks(0).BFE.Name, 0, RptDoc, 3)
                                Case 9
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, Looks(0).BFE.Name, 0, RptDoc, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, Looks(0).BFH.Name, 0, RptDoc, 3)
                            End Select
                        Else
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1953401), 0, RptDoc, 3)
                        End If

                        ' The iteration count comes from the last design call, and the level
                        ' description reuses AlphaLevel and AlphaFlag as checked by ValidateLevel.
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936241), 0, NumberFormatter.FormatValue(IterationCount, 0), 0, RptDoc, 3)
                        ArgumentBridge.AddFirstSubheading(RandomSource.DescribeLevel(AlphaLevel, AlphaFlag, StringTable.GetResourceString(102516)), 2, RptDoc, 3)

                        ' Two heading rows are written. The search branch has nine columns,
                        ' matching the nine values per row appended below, and the fixed-size
                        ' branch has eight. A column added to one call must be added to the
                        ' matching row call.
                        If Settings.FindParm > 5 Then
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, RptDoc)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1140104), 0, StringTable.GetResourceString(1278997), 0, StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(921204), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, RptDoc)
                        Else
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, RptDoc)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1140104), 0, StringTable.GetResourceString(1278997), 0, StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(921204), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, RptDoc)
                        End If

                        ' The highlighted heading is the result column. In the fixed-size branch
                        ' that is the heading over Results column 1; in the search branch it is
                        ' the heading over column 2, the sample size.
                        Select Case Settings.FindParm
                            Case 5
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), RptDoc)
                            Case Else
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), RptDoc)
                        End Select

                        HeadingWritten = 1
                    End If

                    ' Column order is 14 (search only), 1, 2, 6, 7, 16, 8, 15 and 5, each paired
                    ' with a 2.
                    If Settings.FindParm > 5 Then
                        ArgumentBridge.AppendNumberedValues(Results(RowIdx, 14), 2, Results(RowIdx, 1), 2, Results(RowIdx, 2), 2, Results(RowIdx, 6), 2, Results(RowIdx, 7), 2, Results(RowIdx, 16), 2, Results(RowIdx, 8), 2, Results(RowIdx, 15), 2, Results(RowIdx, 5), 2, RptDoc, "", 0)
                    Else
                        ArgumentBridge.AppendNumberedValues(Results(RowIdx, 1), 2, Results(RowIdx, 2), 2, Results(RowIdx, 6), 2, Results(RowIdx, 7), 2, Results(RowIdx, 16), 2, Results(RowIdx, 8), 2, Results(RowIdx, 15), 2, Results(RowIdx, 5), 2, RptDoc, "", 0)
                    End If
                Next

                ' Definitions are gathered by index and then copied out in a branch-specific
                ' order. Entries 8 and 11 to 14 are never set, and entries 1 and 10 stay Nothing
                ' when SpendingKind is neither 0 nor 1.
                If Settings.ShowDefinitions <> 0 Then
                    ReDim Definitions(15)
                    Definitions(0) = StringTable.GetResourceString(154765)
                    ' SpendingKind is only passed to the design call; it selects the wording of
                    ' entries 1 and 10.
                    If SpendingKind = 0 Then
                        Definitions(1) = StringTable.GetResourceString(1936296)
                    ElseIf SpendingKind = 1 Then
                        Definitions(1) = StringTable.GetResourceString(1936696)
                    End If
                    Definitions(2) = StringTable.GetResourceString(1937218)
                    Definitions(3) = StringTable.GetResourceString(1949044)
                    Definitions(4) = StringTable.GetResourceString(1951634)
                    Definitions(5) = StringTable.GetResourceString(1954618)
                    Definitions(6) = StringTable.GetResourceString(1937782)
                    Definitions(7) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value5)
                    Definitions(9) = StringTable.GetResourceString(1938016)
                    If SpendingKind = 0 Then
                        Definitions(10) = StringTable.GetResourceString(1938166)
                    ElseIf SpendingKind = 1 Then
                        Definitions(10) = StringTable.GetResourceString(1938576)
                    End If
                    Definitions(15) = StringTable.GetResourceString(1946241)

                    ' NumLines is the top index, not the count, so 9 means ten lines. The search
                    ' branch adds entry 9 as the second line.
                    If Settings.FindParm > 5 Then
                        NumLines = 9
                        ReDim NoteLines(NumLines)
                        NoteLines(0) = Definitions(0)
                        NoteLines(1) = Definitions(9)
                        NoteLines(2) = Definitions(1)
                        NoteLines(3) = Definitions(2)
                        NoteLines(4) = Definitions(3)
                        NoteLines(5) = Definitions(15)
                        NoteLines(6) = Definitions(4)
                        NoteLines(7) = Definitions(5)
                        NoteLines(8) = Definitions(6)
                        NoteLines(9) = Definitions(10)
                    Else
                        ' A top index of 8 gives nine lines: the same set without entry 9.
                        NumLines = 8
                        ReDim NoteLines(NumLines)
                        NoteLines(0) = Definitions(0)
                        NoteLines(1) = Definitions(1)
                        NoteLines(2) = Definitions(2)
                        NoteLines(3) = Definitions(3)
                        NoteLines(4) = Definitions(4)
                        NoteLines(5) = Definitions(15)
                        NoteLines(6) = Definitions(5)
                        NoteLines(7) = Definitions(6)
                        NoteLines(8) = Definitions(10)
                    End If

                    ArgumentBridge.AddDefinitionLines(NumLines, NoteLines, RptDoc)
                End If

                ' Page layout settings are applied only when the report table was written.
                ArgumentBridge.ApplyReportSettings(RptDoc, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
            End If

            ' The summary section is written whether or not the report is shown. It receives
            ' SummaryLines, the row cap, HeadingWritten and RulerArr(1).
            DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, SummaryLines, Settings.MaxSummaryRows, HeadingWritten, RulerArr(1), Tails, RptDoc)

            If Settings.ShowReferences <> 0 Then
                ' NumLines 3 is again a top index, so four reference lines are written.
                NumLines = 3
                ReDim NoteLines(NumLines)
                NoteLines(0) = StringTable.GetResourceString(87650)
                NoteLines(1) = StringTable.GetResourceString(1939108)
                NoteLines(2) = StringTable.GetResourceString(1939378)
                NoteLines(3) = StringTable.GetResourceString(1939618)
                DropoutTables.WriteGroupHeader(NumLines, NoteLines, RptDoc, False)
            End If

            ' Charts are built when any one of the three plot flags is 1; the same test guards the
            ' chart section further down.
            If Settings.PlotSettings.ShowPlots = 1 Or Settings.PlotSettings.Show3VarPlots = 1 Or Settings.PlotSettings.Show4VarPlots = 1 Then

                ChartTitles.TestName = TestName(0)
                Settings.PlotSettings.ProcIDNum = CType(procId, Pass2023.Enums.ProcId)
                Settings.PlotSettings.PowerDisplay = ChartBuilder.PowerDisplayModes.Rows

                Settings.PlotSettings.PlotDataInputType = Pass2023.Enums._PlotDataInputType.TwoSample
                ' SampleSize1Index 6 names the ValArr row that holds the sample size. iN2_R_Perc
                ' is set to 8, the same number as PowerRow.
                Settings.PlotSettings.SampleSize1Index = 6
                Settings.PlotSettings.iN2_R_Perc = 8
                Settings.PlotSettings.SampleSizeType = CType(Settings.SampleSizeTypeValue, Pass2023.Enums._SampleSizeType)

                Settings.PlotSettings.DisplayTotalN = Math.Abs(panelObjs(101).Values2(0))
                Settings.PlotSettings.TotalNTitle = CStr(panelObjs(336).Values2(0))
                Settings.PlotSettings.UseR = CType(Settings.UseRValue, Pass2023.Enums._UseRType)

                ' LoadData receives the case count, the per-parameter counts and decimals,
                ' IndexArr, ValArr, the titles and the parameter-5 list.
                Settings.PlotSettings.LoadData(NumberVectorCases, NumValues, DecPlaces, IndexArr, ValArr, TestName, ChartTitles, Param5Values, True)

                ' Scatter chart: Y is the solved parameter, 5 or 6. X and legend use the same
                ' character lookup as the settings at the top, with 0 for no selection.
                Settings.PlotSettings.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
                Settings.PlotSettings.iYAxisParm = Settings.FindParm
                If panelObjs(23).Values2(0) > 0 Then
                    Settings.PlotSettings.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1950911), CInt(panelObjs(23).Values2(0)), 1)))
                Else
                    Settings.PlotSettings.iXAxisParm = 0
                End If

                If panelObjs(24).Values2(0) > 0 Then
                    Settings.PlotSettings.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1950911), CInt(panelObjs(24).Values2(0)), 1)))
                Else
                    Settings.PlotSettings.iLegendParm = 0
                End If
                Settings.PlotSettings.Interactive = CInt(panelObjs(25).Values2(0))
                Settings.PlotSettings.ShowWhen = CType(CInt(panelObjs(70).Values2(0)), ChartBuilder.ShowWhenMode)

                ChartBuilder.ApplyPlotOption(panelObjs(17).Values2(0), Settings.PlotSettings, panel)

                ' The line and bar charts share the axis and legend choices from panelObjs 62 to 64.
                ' They differ only in their interactivity, ShowWhen and option entries.
                Settings.PlotSettings.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
                ' Y is FindParm again, so the line chart plots the computed result against the
                ' chosen axis parameters.
                Settings.PlotSettings.iYAxisParm = Settings.FindParm

                If panelObjs(62).Values2(0) > 0 Then
                    Settings.PlotSettings.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1950911), CInt(panelObjs(62).Values2(0)), 1)))
                Else
                    Settings.PlotSettings.iXAxisParm = 0
                End If

                If panelObjs(63).Values2(0) > 0 Then
                    Settings.PlotSettings.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1950911), CInt(panelObjs(63).Values2(0)), 1)))
                Else
                    Settings.PlotSettings.iZAxisParm = 0
                End If

                If panelObjs(64).Values2(0) > 0 Then
                    Settings.PlotSettings.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1950911), CInt(panelObjs(64).Values2(0)), 1)))
                Else
                    Settings.PlotSettings.iLegendParm = 0
                End If

                Settings.PlotSettings.Interactive = CInt(panelObjs(53).Values2(0))
                Settings.PlotSettings.ShowWhen = CType(CInt(panelObjs(71).Values2(0)), ChartBuilder.ShowWhenMode)

                ChartBuilder.ApplyPlotOption(panelObjs(52).Values2(0), Settings.PlotSettings, panel)

                ' The bar chart reassigns every PlotSettings field the line chart set, so each
                ' ApplyPlotOption call sees only its own chart's choices.
                Settings.PlotSettings.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
                Settings.PlotSettings.iYAxisParm = Settings.FindParm

                If panelObjs(62).Values2(0) > 0 Then
                    Settings.PlotSettings.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1950911), CInt(panelObjs(62).Values2(0)), 1)))
                Else
                    Settings.PlotSettings.iXAxisParm = 0
                End If

                If panelObjs(63).Values2(0) > 0 Then
                    Settings.PlotSettings.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1950911), CInt(panelObjs(63).Values2(0)), 1)))
                Else
                    Settings.PlotSettings.iZAxisParm = 0
                End If

                If panelObjs(64).Values2(0) > 0 Then
                    Settings.PlotSettings.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1950911), CInt(panelObjs(64).Values2(0)), 1)))
                Else
                    Settings.PlotSettings.iLegendParm = 0
                End If

                Settings.PlotSettings.Interactive = CInt(panelObjs(55).Values2(0))
                Settings.PlotSettings.ShowWhen = CType(CInt(panelObjs(72).Values2(0)), ChartBuilder.ShowWhenMode)

                ChartBuilder.ApplyPlotOption(panelObjs(54).Values2(0), Settings.PlotSettings, panel)

            End If

            ' Chart rulers and paragraphs are laid out after the summary and references, under the
            ' same three-flag test as the chart building.
            If Settings.PlotSettings.ShowPlots = 1 Or Settings.PlotSettings.Show3VarPlots = 1 Or Settings.PlotSettings.Show4VarPlots = 1 Then
                RtfFormatting.AppendText(panel.RichTextBox_Notes, RptStr(6))

                RptDoc.PictureSizeFlag = 1
                RptDoc.FirstSectionTitle = 1

                ' The blank line separates the charts from the report text, so it is added only
                ' when the report was written.
                If Settings.ShowReport = 1 Then
                    ArgumentBridge.WriteEmptyLine(RptDoc)
                End If

                ArgumentBridge.LayoutRulers(Settings.PlotSettings, RulerArr, RptDoc, StringTable.GetResourceString(87639))
                ' RulerIndex is never assigned in this routine, so it is passed with its default
                ' of 0.
                ArgumentBridge.WriteRulerParagraphs(RulerIndex, RptStr(4), 4, 4, 1, SubTitles, SectionCount, RptStr, RulerArr, RptListArr, RptDoc)
            End If

            ' Runs whenever the export flag is off, after the optional report, summary, references
            ' and charts. panelObjs(90) goes to ShowPanelNotes with the finished document.
            ArgumentBridge.ReadSectionLists(0, SectionCount, RptListArr, RptStr)
            panel.ShowPanelNotes(CInt(panelObjs(90).Values2(0)), RptDoc)
        End If

' This is the normal exit and the target of ErrHandler; editing is re-enabled and the cursor
' restored.
ExitProcedure:
        ArgumentBridge.EnableEditing(True)
        Cursor.Current = Cursors.Default
        Exit Sub

' Any runtime error after On Error lands here. Resume ExitProcedure clears the error state and
' runs the normal cleanup.
ErrHandler:
        Cursor.Current = Cursors.Default
        SeriesSpecParser.ShowLoadError()
        Resume ExitProcedure

' Reached by GoTo when a parse, validation or design call sets CalcError, or when more than 5000
' cases are requested. The cursor is reset and the text is shown.
ErrHandler1:
        Cursor.Current = Cursors.Default
        MsgBox(CalcError)

    End Sub

End Module
