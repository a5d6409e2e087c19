Partial Friend Module ReportWriter
    ''' <summary>
    ''' Runs every combination of the seven entered parameter lists through the group-sequential
    ''' simulation. It either reports achieved power at the entered sample size (FindType 5) or
    ''' searches for the sample size at which the target power is exceeded (FindType 6). It then
    ''' writes the table, detail reports, definitions, references and plots into Doc.
    ''' </summary>
    Public Sub BuildPassReport(ByRef ProcNum As Integer, ByRef ProcDataGrids() As PanelObjects.PanelObjType, ByRef PanelDef2 As Pass2023.PanelFrm)

        ' Most locals from here to the end of the list are only handed on to ReadStageParameters
        ' and BuildGroupSequentialDesign. Of those, this method reads back TargetPower,
        ' AchievedPower, AchievedAlpha, Looks, BoundaryMode, SideMode, Simulations, SectionCount
        ' and SectionList after the calls. Their values therefore always describe the most recent
        ' design run rather than any fixed scenario.
        Dim ParamValue6 As Double
        Dim TestAlpha As Double
        Dim AchievedAlpha As Double
        Dim Param4Values() As Double
        Dim ParamValue7 As Double
        Dim TestBeta As Double
        Dim BetaValue As Double
        Dim Param5Values() As Double
        Dim StageCounts() As Integer
        Dim BoundaryMode As Integer
        Dim ChartTitles As PanelObjects.PassChartTitlesType
        Dim FinalPowerA As Double
        Dim PowerA As Double
        Dim NFormat As String
        Dim ZFormat As String
        Dim MeanFormat As String
        Dim AlphaFormat As String
        Dim SdFormat As String
        Dim PowerFormat As String
        Dim TimeFormat As String
        Dim DeltaFormat As String
        Dim InfoFormat As String
        Dim BetaFormat As String
        Dim FinalPowerB As Double
        Dim PowerB As Double
        Dim StageIndex As Integer
        ' Converged is 0 during the doubling and bisection phases and becomes 1 when the bisection
        ' step reaches 1. It is passed to every solve-for-N design run, so each call receives that
        ' state.
        Dim Converged As Integer
        Dim ErrorText As String
        Dim Ind() As Integer
        Dim GroupSeq As DesignModel.GroupSequentialType
        Dim MeanType As DesignModel.GSMeanType
        Dim Subjects() As DesignModel.GSSubjectType
        ' StepSize is the amount the bisection moves the sample size by. It starts as half or a
        ' quarter of the first passing size and is halved after every bisection run until it
        ' reaches 1.
        Dim StepSize As Integer
        Dim Doc As PanelObjects.HeType
        Dim Mean1 As Double
        ' I2 to I7 are declared Object while I1 is Integer, so those six loop counters are
        ' late-bound. The For loops still give them whole numbers from 1 to each loop limit, and
        ' the list lookups and SampleIndex stores below use those numbers.
        Dim I2 As Object
        Dim I3 As Object
        Dim I4 As Object
        Dim I5 As Object
        Dim I6 As Object
        Dim I7 As Object
        Dim StageCount As Integer
        Dim Ja As Integer
        Dim PanNoOBF As Integer
        Dim FirstPanel As Integer
        Dim NSt As Integer
        Dim Looks() As DesignModel.LookType
        Dim SideMode As Integer
        Dim Param1Values() As Double
        Dim Param2Values() As Double
        Dim ParamValue1 As Double
        Dim ParamValue2 As Double
        Dim MinBndZ As Double
        Dim SampleSize As Double
        Dim Param6Values() As Double
        Dim ParamValue8 As Double
        Dim ParamValue3 As Double
        Dim Param7Values() As Double
        Dim PlotIndex As Integer
        Dim Simulations As Integer
        Dim RowValues As Object
        Dim StageValueA As Double
        Dim StageValueB As Double
        Dim TestDirs As Integer
        Dim TargetPower As Double
        Dim AchievedPower As Double
        Dim Rulers() As PanelObjects.RulerType
        Dim ParamValue4 As Double
        Dim Param3Values() As Double
        Dim ParamValue5 As Double
        Dim SectionCount As Integer
        Dim UseClockSeed As Boolean
        Dim ShowDenominators As Integer
        Dim ExtraDesign As Integer
        Dim ErParms As Integer
        Dim ExtraBoundaries As Integer
        Dim TestThreeZn As Integer
        Dim DetailReports() As String
        Dim Settings As PanelObjects.SettingsSetQ
        Dim Param4Value As Double
        Dim ResultValue As Double
        ' SampleArray has one row per parameter (1 to 7) plus row 8, and one column per scenario
        ' numbered by Count. Rows 5 and 6 change meaning during the run: row 5 ends as beta, and
        ' row 6 ends as the sample size actually evaluated.
        Dim SampleArray(,) As Double
        Dim ReportCount As Integer
        Dim K As Integer
        Dim I1 As Integer
        Dim DecimalList() As Integer
        ' SampleIndex has the same column layout as SampleArray. For each parameter it holds the
        ' 1-based position of the value in its entered list, not the value itself.
        Dim SampleIndex(,) As Integer
        Dim SampleDesc As Integer
        Dim OutputCode As Pass2023.Enums._YesNo
        Dim Iteration As Integer
        Dim Count As Integer
        Dim LowerN As Double
        Dim MaxN As Integer
        Dim NumDefinitions As Integer
        ' LoopLimits(P) is the number of values parsed for parameter P and is the upper bound of
        ' that parameter's nested loop. Index 0 is never set here.
        Dim LoopLimits() As Integer
        Dim TotalCombinations As Double
        ' OutputArray holds the formatted table cells, one row per scenario, with columns 1 to 16
        ' copied from RowValues. The table writer reads only some of those columns, and which ones
        ' depends on FindType.
        Dim OutputArray(,) As Object
        Dim Beta As Double
        Dim ItemWhich() As Integer
        Dim CellDesc() As String
        Dim Vals() As Double
        Dim ItemVals() As Double
        Dim RandomSeed As Double
        Dim CellText As String
        Dim Definitions() As String
        Dim DefinitionItems() As String
        Dim TitleLine As String
        Dim SectionTitles() As String
        Dim PlotRulers() As PanelObjects.RulerType
        ' SectionList and SectionCount are passed to every design run and to WriteRulerParagraphs,
        ' and are then read by ReadSectionLists at the end.
        Dim SectionList(1) As PanelObjects.SectionListType
        Dim ColID As Integer
        Dim HeaderDone As Integer
        Dim UpperN As Double
        ' SearchState drives the solve-for-N search. It is 0 while doubling, 1 once a size reaches
        ' the target and bisection should follow, and 2 once the size passed MaxN and the search
        ' stops without bisecting.
        Dim SearchState As Integer
        Dim SubTitle(1) As String
        Dim Col As Integer
        Dim Row As Integer

        OutputCode = Pass2023.Enums._YesNo.No2
        ' NumParameters must be set before the ReDims below, which size the 1-based
        ' per-parameter arrays from it.
        Settings.Plot.NumParameters = 7
        ReDim LoopLimits(Settings.Plot.NumParameters)
        ReDim DecimalList(Settings.Plot.NumParameters)
        Globals.ProgressCount = 0

        ' The wait cursor stays until one of the three exits, L1, L2 or NoErrors, sets it back to
        ' the default.
        Cursor.Current = Cursors.WaitCursor
        Globals.ProgressCount = 0
        With PanelDef2
            ' Progress text goes to the panel's notes box before any input is read. One more line
            ' is appended for each scenario inside the loops.
            RtfFormatting.AppendText(.RichTextBox_Notes, Globals.InfoMessages(53))
        End With

        ' Runtime errors from here on go to L2, which resets the cursor, shows a load error
        ' and resumes at L1 to re-enable editing. Validation failures instead jump to NoErrors
        ' and show ErrorText.
        On Error GoTo L2
        ' Only slots 1, 4 and 6 are filled. Slot 1 becomes the page title, slot 4 heads the plot
        ' section written by WriteRulerParagraphs, and slot 6 is the notes message shown before
        ' plots are laid out.
        ReDim SectionTitles(6)
        SectionTitles(1) = StringTable.GetResourceString(1952064)
        SectionTitles(4) = StringTable.GetResourceString(87639)
        SectionTitles(6) = StringTable.GetResourceString(245105)

        ReDim ItemVals(Settings.Plot.NumParameters)
        ReDim Vals(Settings.Plot.NumParameters)
        ' CellDesc runs from 0 to NumParameters + 1. Slot 0 becomes the chart test name, slots 1
        ' to 7 label the parameters and slot 8 is the extra label. The whole array goes to
        ' PlotBuild.
        ReDim CellDesc(Settings.Plot.NumParameters + 1)
        ReDim ItemWhich(Settings.Plot.NumParameters)

        ' CheckSeed receives the seed, the UseClockSeed flag and ErrorText. This method does not
        ' change the seed or flag afterwards. Both are passed to every design run and to the seed
        ' line of the report header.
        RandomSeed = MathHelper.ReadDouble(ProcDataGrids(40).Values2(0))
        RandomSource.CheckSeed(RandomSeed, UseClockSeed, ErrorText)
        ' ErrorText starts as Nothing, and VB compares Nothing equal to "". These tests
        ' therefore fire only when a callee has put text into it.
        If ErrorText <> "" Then GoTo NoErrors

        ' Math.Abs turns a checked value stored as -1 (VB True) into 1, which the later "= 1"
        ' tests expect.
        Settings.ShowReferences = Math.Abs(ProcDataGrids(196).Values2(0))

        ' The grid numbers do not follow parameter order: parameter 3 comes from grid 10 and
        ' parameter 7 from grid 1324. Parameter 6 text is read further down, because its source
        ' depends on FindType.
        Settings.Param1Text = UCase(Trim(ProcDataGrids(2).Values2(0)))
        Settings.Param2Text = UCase(Trim(ProcDataGrids(3).Values2(0)))
        Settings.Param7Text = UCase(Trim(ProcDataGrids(1324).Values2(0)))
        Settings.Param4Text = UCase(Trim(ProcDataGrids(8).Values2(0)))
        Settings.Param5Text = UCase(Trim(ProcDataGrids(9).Values2(0)))
        Settings.Param3Text = UCase(Trim(ProcDataGrids(10).Values2(0)))

        ' The dropdown position picks one character of the resource string, and Val reads it
        ' as a parameter number. A position of 0 leaves the setting as it was.
        If ProcDataGrids(23).Values2(0) > 0 Then Settings.XAxisIndex = CInt(Val(Mid(StringTable.GetResourceString(1950911), ProcDataGrids(23).Values2(0), 1)))
        If ProcDataGrids(24).Values2(0) > 0 Then Settings.LegendIndex = CInt(Val(Mid(StringTable.GetResourceString(1950911), ProcDataGrids(24).Values2(0), 1)))
        ' MaxN is used only in solve-for-N mode, as the size beyond which the doubling search
        ' gives up.
        MaxN = CInt(MathHelper.ReadNumber(ProcDataGrids(1045).Values2(0)))

        Settings.ShowNumericReport = Math.Abs(ProcDataGrids(180).Values2(0))
        Settings.ShowDefinitions = Math.Abs(ProcDataGrids(20).Values2(0))

        Settings.Plot.ShowPlots = Math.Abs(ProcDataGrids(12).Values2(0))
        Settings.Plot.Show3VarPlots = Math.Abs(ProcDataGrids(56).Values2(0))
        Settings.Plot.Show4VarPlots = Math.Abs(ProcDataGrids(57).Values2(0))

        ' Power and beta both take their decimals from grid 46. A power of 0.8 and its beta of 0.2
        ' therefore always print with the same number of places.
        Settings.DecimalsPower = ProcDataGrids(46).Values2(0)
        Settings.DecimalsBeta = ProcDataGrids(46).Values2(0)
        Settings.DecimalsEffect = ProcDataGrids(308).Values2(0)
        Settings.DecimalsMean = ProcDataGrids(166).Values2(0)
        Settings.DecimalsSD = ProcDataGrids(309).Values2(0)
        Settings.DecimalsOther = ProcDataGrids(145).Values2(0)
        Settings.DecimalsRatio = ProcDataGrids(331).Values2(0)
        Settings.DecimalsAlpha = ProcDataGrids(342).Values2(0)
        Settings.DecimalsProbs = ProcDataGrids(47).Values2(0)
        Settings.DecimalsCorr = ProcDataGrids(343).Values2(0)
        Settings.DecimalsN = ProcDataGrids(311).Values2(0)
        Settings.DecimalsN2 = ProcDataGrids(312).Values2(0)
        Settings.DecimalsMin = ProcDataGrids(339).Values2(0)
        Settings.DecimalsMax = ProcDataGrids(340).Values2(0)

        ' The limit is 5000 when the entry matches this resource string, the same value as the
        ' scenario cap enforced further down. Any other entry is converted with CInt and its sign
        ' dropped, so an entry of -20 allows 20 reports.
        If ProcDataGrids(179).Values2(0) = StringTable.GetResourceString(246387) Then
            Settings.MaxReports = 5000
        Else
            Settings.MaxReports = Math.Abs(CInt(ProcDataGrids(179).Values2(0)))
        End If

        ' A zero in this grid turns detail reports off whatever limit was entered above.
        If Math.Abs(ProcDataGrids(28).Values2(0)) = 0 Then Settings.MaxReports = 0

        ' The plot probability decimals come from grid 47, the same grid as DecimalsProbs.
        Settings.Plot.DecimalPltProbs = ProcDataGrids(47).Values2(0)

        ' TitleLine goes into the page title line above the table and is also passed to the
        ' detail-report writer.
        TitleLine = Trim(ProcDataGrids(22).Values2(0))

        ' Dropdown index 0 means solve for power (FindType 5). Any other index solves for
        ' sample size (FindType 6), which also sets UseR and a fixed parameter 6 text.
        ColID = CInt(ProcDataGrids(1).Values2(0) + 1)
        Select Case ColID
            Case 1
                Settings.FindType = 5
                Settings.UseR = 0
                Settings.Param6Text = UCase(Trim(ProcDataGrids(317).Values2(0)))
                Settings.SampleSizeType = 0
            Case Else
                Settings.FindType = 6
                Settings.UseR = 1
                ' ARatio is set only in this branch. In solve-for-power mode ChartTitles keeps its
                ' default value.
                ChartTitles.ARatio = 8
                Settings.Param6Text = StringTable.GetResourceString(2681)
                Settings.SampleSizeType = 0
        End Select

        ' SetChartDisplayFlags receives Settings.Chart, Settings.Plot and the grids. The call
        ' comes after the plot show flags are read and before PlotBuild uses Settings.Plot.
        PlotHelpers.SetChartDisplayFlags(2, Settings.Chart, Settings.Plot, ProcDataGrids)

        ' ReportCount starts at 2 and is handed to every design run.
        ReportCount = 2
        ' PlotRulers has slots 0 to 4. Slot 1 is passed to the detail-report writer, and the whole
        ' array goes to LayoutRulers and WriteRulerParagraphs.
        ReDim PlotRulers(4)

        ' Labels 0 to 3 come from four consecutive grids starting at 150. Slots 5 and 8 both read
        ' grid 159. Slot 6 reads grid 336, the same grid used later for the total-N plot title.
        For K = 0 To 3
            CellDesc(K) = ProcDataGrids(150 + K).Values2(0)
        Next
        CellDesc(4) = ProcDataGrids(155).Values2(0)
        CellDesc(5) = ProcDataGrids(159).Values2(0)
        CellDesc(6) = ProcDataGrids(336).Values2(0)
        CellDesc(7) = ProcDataGrids(1325).Values2(0)
        CellDesc(8) = ProcDataGrids(159).Values2(0)

        ' Each entry gives PlotBuild the decimals for one parameter. Parameters 1, 2 and 7 use
        ' DecimalsN, and parameter 5 uses the probability decimals. Parameter 6 uses 0 because row
        ' 6 holds whole sample sizes.
        DecimalList(1) = Settings.DecimalsN
        DecimalList(2) = Settings.DecimalsN
        DecimalList(3) = Settings.DecimalsN2
        DecimalList(4) = Settings.DecimalsCorr
        DecimalList(5) = Settings.DecimalsProbs
        DecimalList(6) = 0
        DecimalList(7) = Settings.DecimalsN

        ' PowerId marks row 5 as the power row for the plot builder. By the time plots are built,
        ' that row holds beta.
        Settings.Plot.PowerId = 5
        ' The power slot's label is taken from slot NumParameters + 1 (slot 8).
        CellDesc(Settings.Plot.PowerId) = CellDesc(Settings.Plot.NumParameters + 1)

        ' Doc is cleared before any output. The three layout values live in Globals.Options2 and
        ' so are shared program state. They are set before the page title is reset and given
        ' SectionTitles(1).
        ArgumentBridge.ResetDocument(Doc)
        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0
        ArgumentBridge.ResetPageTitle(Doc.PageTitle)
        Doc.PageTitle.Title = SectionTitles(1)

        ' ReDim leaves both SubTitle entries as Nothing. The array is only passed to
        ' WriteRulerParagraphs.
        ReDim SubTitle(1)

        ' Each parse returns the number of values found, which becomes that loop's bound, and
        ' fills its list from index 1. The limits passed are 0 to 1 for parameters 4 and 5, at
        ' least 0 for parameter 3 and at least 1 for parameter 6.
        LoopLimits(1) = FormLauncher.ParseSequence(Settings.Param1Text, 1.0E+100, -1.0E+100, Param1Values, 1, Settings.FindType, ErrorText, "", True, 0)
        ' Each list is checked straight after its parse. The message shown is therefore the one
        ' from the first list that failed, and later lists are never parsed.
        If ErrorText > "" Then GoTo NoErrors

        LoopLimits(2) = FormLauncher.ParseSequence(Settings.Param2Text, 1.0E+100, -1.0E+100, Param2Values, 2, Settings.FindType, ErrorText, "", True, 0)
        If ErrorText > "" Then GoTo NoErrors

        LoopLimits(3) = FormLauncher.ParseSequence(Settings.Param3Text, 1.0E+200, 0, Param3Values, 3, Settings.FindType, ErrorText, "", True, 0)
        If ErrorText > "" Then GoTo NoErrors

        LoopLimits(4) = FormLauncher.ParseSequence(Settings.Param4Text, 1, 0, Param4Values, 4, Settings.FindType, ErrorText, "", True, 0)
        If ErrorText > "" Then GoTo NoErrors

        ' Parameter 5 is the only list read with ParseRangeValues, which takes fewer arguments
        ' than ParseSequence. Its count still sets the fifth loop bound.
        LoopLimits(5) = FormLauncher.ParseRangeValues(Settings.Param5Text, 1, 0, Param5Values, 5, Settings.FindType, ErrorText, "")
        If ErrorText > "" Then GoTo NoErrors

        If Settings.FindType = 6 Then
            ' This is the fallback list when parameter 6 text is empty in solve-for-N mode.
            If Settings.Param6Text = "" Then
                Settings.Param6Text = StringTable.GetResourceString(2696)
            End If
        End If

        ' In solve-for-N mode this list is either the resource text set above or the fallback, not
        ' anything entered. Each scenario's row 6 is later overwritten by the search.
        LoopLimits(6) = FormLauncher.ParseSequence(Settings.Param6Text, 1.0E+200, 1, Param6Values, 6, Settings.FindType, ErrorText, "", True, 0)
        If ErrorText > "" Then GoTo NoErrors

        ' A first parameter 6 value of 0 is replaced by 50.
        If Param6Values(1) = 0 Then
            ' Only the first entry is checked for zero; later zeros in the list are kept.
            Param6Values(1) = 50
        End If

        ' Parameter 7 is parsed last, and its count bounds the innermost loop, so it varies
        ' fastest.
        LoopLimits(7) = FormLauncher.ParseSequence(Settings.Param7Text, 1.0E+100, -1.0E+100, Param7Values, 7, Settings.FindType, ErrorText, "", True, 0)
        If ErrorText > "" Then GoTo NoErrors

        ' CDbl on the first factor makes the whole product Double, so long lists cannot
        ' overflow Integer before the 5000 cap is checked. Seven lists of four values give
        ' 16384 and are rejected.
        TotalCombinations = CDbl(LoopLimits(1)) * LoopLimits(2) * LoopLimits(3) * LoopLimits(4) * LoopLimits(5) * LoopLimits(6) * LoopLimits(7)
        ' If any parse returned 0, the product is 0 and the nested loops below run no times. With
        ' two values for every parameter the product is 128, and the run proceeds.
        If TotalCombinations > 5000 Then
            ErrorText = Globals.InfoMessages(600)
            GoTo NoErrors
        End If

        ' Columns are indexed by Count from 1, so column 0 is unused. Rows 1 to 7 hold the
        ' parameter values and row 8 (SampleDesc) holds the extra copy, hence NumParameters +
        ' 1.
        ReDim SampleArray(Settings.Plot.NumParameters + 1, CInt(TotalCombinations))
        ' SampleDesc names row 8, so the loop and the table code reach the copy of parameter 5 by
        ' name.
        SampleDesc = 8
        ReDim SampleIndex(Settings.Plot.NumParameters, CInt(TotalCombinations))
        ' OutputArray rows are scenarios numbered from 1, and columns 1 to 16 mirror RowValues, so
        ' row 0 and column 0 stay empty.
        ReDim OutputArray(CInt(TotalCombinations), 16)

        ' AssignTopIndices gets the loop limits, FindType and the chosen X axis and legend
        ' parameters before any scenario is run.
        PlotHelpers.AssignTopIndices(Settings.Plot.NumParameters, LoopLimits, Settings.FindType, Settings.XAxisIndex, Settings.LegendIndex, 0)

        ' MaxReports is clamped to the number of scenarios and sizes DetailReports. When it is
        ' 0 the array is never allocated, and the Count <= MaxReports test below keeps it from
        ' being touched.
        If Settings.MaxReports <> 0 Then
            If Settings.MaxReports > TotalCombinations Then
                Settings.MaxReports = CInt(TotalCombinations)
            End If
            ' DetailReports indices 1 to MaxReports line up with Count; entry 0 is never filled.
            ReDim DetailReports(Settings.MaxReports)
        End If

        ' Count is the running scenario number. HeaderDone stays 0 until the table header is
        ' written.
        Count = 0
        HeaderDone = 0

        ' Parameter 7 varies fastest, so Count numbers the scenarios in this nesting order.
        ' SampleIndex records each scenario's position in every list for the plot builder.
        ' SampleArray, OutputArray and DetailReports all share the same Count.
        For I1 = 1 To LoopLimits(1)
            For I2 = 1 To LoopLimits(2)
                For I3 = 1 To LoopLimits(3)
                    For I4 = 1 To LoopLimits(4)
                        For I5 = 1 To LoopLimits(5)
                            For I6 = 1 To LoopLimits(6)
                                For I7 = 1 To LoopLimits(7)
                                    Count += 1

                                    With PanelDef2
                                        ' One progress line is written per scenario, built from
                                        ' the resource text and the scenario number.
                                        RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(1881014) & CStr(Count))
                                    End With

                                    SampleIndex(1, Count) = I1
                                    SampleIndex(2, Count) = I2
                                    SampleIndex(3, Count) = I3
                                    SampleIndex(4, Count) = I4
                                    SampleIndex(5, Count) = I5
                                    SampleIndex(6, Count) = I6
                                    SampleIndex(7, Count) = I7

                                    ' The value lists are 1-based, so the loop counters index them
                                    ' directly. Row 5 gets the entered value here, and later steps
                                    ' replace it.
                                    SampleArray(1, Count) = Param1Values(I1)
                                    SampleArray(2, Count) = Param2Values(I2)
                                    SampleArray(3, Count) = Param3Values(I3)
                                    SampleArray(4, Count) = Param4Values(I4)
                                    SampleArray(5, Count) = Param5Values(I5)
                                    SampleArray(6, Count) = Param6Values(I6)
                                    SampleArray(7, Count) = Param7Values(I7)
                                    ' Row 8 keeps a copy of the entered parameter 5 because
                                    ' row 5 is overwritten with 1 minus achieved power once
                                    ' the design has run. The solve-for-N table prints 1 minus
                                    ' this copy in column 14, beside the achieved power.
                                    SampleArray(SampleDesc, Count) = Param5Values(I5)

                                    Select Case Settings.FindType
                                        Case 5
                                            ' ReadStageParameters receives Count together with
                                            ' SampleArray, so it can read this scenario's column.
                                            ' The locals it is passed, including TargetPower and
                                            ' SampleSize, then go straight into
                                            ' BuildGroupSequentialDesign.
                                            ReadStageParameters(StageIndex, StageCount, Count, StageValueA, StageValueB, ParamValue1, ParamValue2, ParamValue3, ParamValue4, ParamValue5, ParamValue6, ParamValue7, SampleSize, ParamValue8, SampleArray, TargetPower, Settings)
                                            ' The first argument is 0 for the single
                                            ' solve-for-power run and 1 for every run made by the
                                            ' sample-size search.
                                            BuildGroupSequentialDesign(0, TargetPower, Converged, Count, ParamValue1, ParamValue2, ParamValue3, ParamValue4, ParamValue5, ParamValue6, SampleSize, ParamValue8, FinalPowerA, FinalPowerB, PowerA, PowerB, AchievedPower, AchievedAlpha, MinBndZ, ReportCount, Mean1, Looks, NSt, FirstPanel, Ja, PanNoOBF, Simulations, RandomSeed, UseClockSeed, Ind, StageCounts, ErrorText, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, ProcDataGrids, RowValues, SectionCount, TotalCombinations, SectionList, BoundaryMode, SideMode, NFormat, AlphaFormat, BetaFormat, MeanFormat, SdFormat, DeltaFormat, ZFormat, PowerFormat, InfoFormat, TimeFormat, TestAlpha, TestBeta, SectionTitles, Subjects, GroupSeq, MeanType, Rulers, PanelDef2, Doc)
                                            ' A design error ends the whole run at NoErrors, so no
                                            ' table or plots are written even for the scenarios
                                            ' already done.
                                            If ErrorText > "" Then GoTo NoErrors
                                            ' In solve-for-power mode, row 5 holds beta (1 minus
                                            ' achieved power) from here on, not the entered
                                            ' value.
                                            BetaValue = 1 - AchievedPower
                                            Beta = BetaValue
                                            SampleArray(5, Count) = BetaValue

                                        Case 6
                                            ' Iteration counts the design runs made for this
                                            ' scenario and starts again at 0 for each one.
                                            Iteration = 0
                                            ' In solve-for-N mode the search starts at 64 and
                                            ' doubles until achieved power reaches the target.
                                            ' For example, if 64 and 128 fall short and 256
                                            ' reaches it, the answer lies between 128 and 256.
                                            SampleSize = 64
                                            ' Both search flags are reset for each scenario.
                                            ' Without this, a Converged of 1 left by the previous
                                            ' scenario would end the bisection after one run, and
                                            ' a SearchState of 1 would end the doubling after its
                                            ' first run.
                                            Converged = 0
                                            SearchState = 0
                                            ' Each pass runs the design once at SampleSize and
                                            ' then either doubles it or steps back into bisection.
                                            Do
                                                Iteration += 1
                                                ' The candidate is written into row 6 before
                                                ' ReadStageParameters, which receives SampleArray
                                                ' and Count, so the call sees the size being tried.
                                                ' The row is left holding the last size evaluated,
                                                ' which is what the table prints.
                                                SampleArray(6, Count) = SampleSize
                                                ReadStageParameters(StageIndex, StageCount, Count, StageValueA, StageValueB, ParamValue1, ParamValue2, ParamValue3, ParamValue4, ParamValue5, ParamValue6, ParamValue7, SampleSize, ParamValue8, SampleArray, TargetPower, Settings)
                                                BuildGroupSequentialDesign(1, TargetPower, Converged, Count, ParamValue1, ParamValue2, ParamValue3, ParamValue4, ParamValue5, ParamValue6, SampleSize, ParamValue8, FinalPowerA, FinalPowerB, PowerA, PowerB, AchievedPower, AchievedAlpha, MinBndZ, ReportCount, Mean1, Looks, NSt, FirstPanel, Ja, PanNoOBF, Simulations, RandomSeed, UseClockSeed, Ind, StageCounts, ErrorText, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, ProcDataGrids, RowValues, SectionCount, TotalCombinations, SectionList, BoundaryMode, SideMode, NFormat, AlphaFormat, BetaFormat, MeanFormat, SdFormat, DeltaFormat, ZFormat, PowerFormat, InfoFormat, TimeFormat, TestAlpha, TestBeta, SectionTitles, Subjects, GroupSeq, MeanType, Rulers, PanelDef2, Doc)
                                                If ErrorText > "" Then GoTo NoErrors
                                                ' The doubling phase counts power equal to the
                                                ' target as reached. Bisection and the unit-step
                                                ' loop below need it to strictly exceed the target.
                                                If AchievedPower < TargetPower Then
                                                    ' MaxN is tested only after a shortfall and before
                                                    ' doubling, so the last size tried can be up to
                                                    ' twice MaxN. With MaxN 100, 64 fails, 128 is tried,
                                                    ' fails and ends the search. SearchState 2 skips
                                                    ' bisection and the unit-step loop, so the row keeps
                                                    ' the last size tried and its below-target power.
                                                    If SampleSize > MaxN Then
                                                        SearchState = 2
                                                    End If
                                                    ' The doubling also happens when SearchState has
                                                    ' just become 2, so SampleSize then holds twice the
                                                    ' last size tried. Row 6 keeps the size actually
                                                    ' run.
                                                    SampleSize += SampleSize
                                                Else
                                                    ' The first step back is half the passing size when
                                                    ' 64 already meets the target (next try 32, midway
                                                    ' to 0). Otherwise it is a quarter: a hit at 256
                                                    ' gives 192, midway between the failing 128 and 256.
                                                    If Iteration = 1 Then
                                                        StepSize = CInt(SampleSize / 2)
                                                    Else
                                                        StepSize = CInt(SampleSize / 4)
                                                    End If
                                                    SampleSize -= StepSize
                                                    ' SearchState 1 ends the doubling loop and sends
                                                    ' control into the bisection.
                                                    SearchState = 1
                                                End If
                                            Loop While SearchState <= 0

                                            If SearchState = 1 Then
                                                ' This bisects between the last failing and last
                                                ' passing sizes, halving the step each pass (64, 32,
                                                ' ..., 1). Size moves down when power exceeds the
                                                ' target and up otherwise.
                                                Do
                                                    Iteration += 1
                                                    ' Converged is raised before the run made at step 1,
                                                    ' so that run is the last. CInt rounds half to even,
                                                    ' so CInt(1 / 2) is 0 and the adjustment after that
                                                    ' run leaves the size unchanged.
                                                    If StepSize = 1 Then
                                                        Converged = 1
                                                    End If
                                                    SampleArray(6, Count) = SampleSize
                                                    ReadStageParameters(StageIndex, StageCount, Count, StageValueA, StageValueB, ParamValue1, ParamValue2, ParamValue3, ParamValue4, ParamValue5, ParamValue6, ParamValue7, SampleSize, ParamValue8, SampleArray, TargetPower, Settings)
                                                    BuildGroupSequentialDesign(1, TargetPower, Converged, Count, ParamValue1, ParamValue2, ParamValue3, ParamValue4, ParamValue5, ParamValue6, SampleSize, ParamValue8, FinalPowerA, FinalPowerB, PowerA, PowerB, AchievedPower, AchievedAlpha, MinBndZ, ReportCount, Mean1, Looks, NSt, FirstPanel, Ja, PanNoOBF, Simulations, RandomSeed, UseClockSeed, Ind, StageCounts, ErrorText, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, ProcDataGrids, RowValues, SectionCount, TotalCombinations, SectionList, BoundaryMode, SideMode, NFormat, AlphaFormat, BetaFormat, MeanFormat, SdFormat, DeltaFormat, ZFormat, PowerFormat, InfoFormat, TimeFormat, TestAlpha, TestBeta, SectionTitles, Subjects, GroupSeq, MeanType, Rulers, PanelDef2, Doc)
                                                    If ErrorText > "" Then GoTo NoErrors
                                                    ' Halving happens after the run, so a size reached
                                                    ' by step S moves next by S/2. For example, 192
                                                    ' reached by a step of 64 is followed by 160 or 224.
                                                    StepSize = CInt(StepSize / 2)
                                                    If AchievedPower > TargetPower Then
                                                        ' UpperN and LowerN keep the last passing and last
                                                        ' failing sizes of the bisection.
                                                        UpperN = SampleSize
                                                        SampleSize -= StepSize
                                                    Else
                                                        LowerN = SampleSize
                                                        SampleSize += StepSize
                                                    End If
                                                Loop While Converged <= 0
                                            End If

                                            ' When SearchState is 2 the bisection never ran, so
                                            ' Converged is still 0 and this block is skipped.
                                            If Converged = 1 Then
                                                ' If the last bisection run fell short, the size
                                                ' rises by one until power strictly exceeds the
                                                ' target. The reported N is then the first such size
                                                ' above the last failing one.
                                                If AchievedPower < TargetPower Then
                                                    Do
                                                        Iteration += 1
                                                        ' Each unit step writes the new size into row 6
                                                        ' before the run, as the other loops do, so the row
                                                        ' always matches the last power computed.
                                                        SampleSize += 1
                                                        SampleArray(6, Count) = SampleSize
                                                        ReadStageParameters(StageIndex, StageCount, Count, StageValueA, StageValueB, ParamValue1, ParamValue2, ParamValue3, ParamValue4, ParamValue5, ParamValue6, ParamValue7, SampleSize, ParamValue8, SampleArray, TargetPower, Settings)
                                                        BuildGroupSequentialDesign(1, TargetPower, Converged, Count, ParamValue1, ParamValue2, ParamValue3, ParamValue4, ParamValue5, ParamValue6, SampleSize, ParamValue8, FinalPowerA, FinalPowerB, PowerA, PowerB, AchievedPower, AchievedAlpha, MinBndZ, ReportCount, Mean1, Looks, NSt, FirstPanel, Ja, PanNoOBF, Simulations, RandomSeed, UseClockSeed, Ind, StageCounts, ErrorText, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, ProcDataGrids, RowValues, SectionCount, TotalCombinations, SectionList, BoundaryMode, SideMode, NFormat, AlphaFormat, BetaFormat, MeanFormat, SdFormat, DeltaFormat, ZFormat, PowerFormat, InfoFormat, TimeFormat, TestAlpha, TestBeta, SectionTitles, Subjects, GroupSeq, MeanType, Rulers, PanelDef2, Doc)
                                                        If ErrorText > "" Then GoTo NoErrors
                                                    Loop Until AchievedPower > TargetPower
                                                End If
                                            End If
                                            ' BetaValue comes from the last run made, which is the
                                            ' run whose size sits in row 6.
                                            BetaValue = 1 - AchievedPower
                                    End Select

                                    ' ResultValue takes the achieved alpha from the last design
                                    ' run for this scenario, and Param4Value takes the scenario's
                                    ' parameter 4. Both print with DecimalsEffect.
                                    Param4Value = SampleArray(4, Count)
                                    ResultValue = AchievedAlpha
                                    ' In solve-for-power mode this repeats the store already made.
                                    ' In solve-for-N mode, this is where row 5 first becomes beta.
                                    SampleArray(5, Count) = BetaValue

                                    ' New Object(16) gives slots 0 to 16, all Nothing. Any slot
                                    ' not set below stays Nothing in OutputArray.
                                    RowValues = New Object(16) {}
                                    ' Power is printed only when row 5 is non-negative;
                                    ' otherwise column 1 stays empty.
                                    If SampleArray(5, Count) >= 0 Then
                                        RowValues(1) = NumberFormatter.FormatValue(1 - SampleArray(5, Count), (Settings.DecimalsBeta))
                                    End If
                                    If Settings.FindType > 5 Then
                                        ' Column 14 uses DecimalsAlpha rather than DecimalsBeta,
                                        ' so an entered 0.2 with two decimals shows as 0.80.
                                        RowValues(14) = NumberFormatter.FormatValue(1 - SampleArray(SampleDesc, Count), (Settings.DecimalsAlpha))
                                    End If
                                    ' Column 2 is the sample size from row 6, printed with no
                                    ' decimals. In solve-for-N mode it is the size the search
                                    ' ended on.
                                    RowValues(2) = NumberFormatter.FormatValue(SampleArray(6, Count), 0)
                                    RowValues(5) = NumberFormatter.FormatValue(ResultValue, (Settings.DecimalsEffect))
                                    RowValues(15) = NumberFormatter.FormatValue(Param4Value, (Settings.DecimalsEffect))
                                    ' Column 10 is beta itself, beside column 1, which is 1 minus
                                    ' it. For a beta of 0.15 with DecimalsBeta 2, column 1 shows
                                    ' 0.85 and column 10 shows 0.15.
                                    RowValues(10) = NumberFormatter.FormatValue(SampleArray(5, Count), (Settings.DecimalsBeta))
                                    ' Parameters 1, 2 and 7 print with the mean decimals, and
                                    ' parameter 3 with the SD decimals.
                                    RowValues(6) = NumberFormatter.FormatValue(SampleArray(1, Count), (Settings.DecimalsMean))
                                    RowValues(7) = NumberFormatter.FormatValue(SampleArray(2, Count), (Settings.DecimalsMean))
                                    RowValues(8) = NumberFormatter.FormatValue(SampleArray(3, Count), (Settings.DecimalsSD))
                                    RowValues(16) = NumberFormatter.FormatValue(SampleArray(7, Count), (Settings.DecimalsMean))

                                    ' Column 0 is skipped, matching the 1-based columns of
                                    ' OutputArray.
                                    For Col = 1 To 16
                                        OutputArray(Count, Col) = RowValues(Col)
                                    Next

                                    ' Only the first MaxReports scenarios in loop order get detail
                                    ' text; the others appear only in the table.
                                    If Count <= Settings.MaxReports Then
                                        ' The detail text is built by appending to the same
                                        ' string. Each labelled value is followed by the same
                                        ' resource suffix.
                                        DetailReports(Count) = StringTable.GetResourceString(1950926)
                                        DetailReports(Count) = DetailReports(Count) & StringTable.GetResourceString(1952224)
                                        DetailReports(Count) = DetailReports(Count) & StringTable.GetResourceString(1952434)
                                        DetailReports(Count) = NumberFormatter.AppendText(DetailReports(Count), StringTable.GetResourceString(250582), RowValues(2), StringTable.GetResourceString(249219))
                                        DetailReports(Count) = NumberFormatter.AppendText(DetailReports(Count), StringTable.GetResourceString(250591), RowValues(3), StringTable.GetResourceString(249219))
                                        ' A row value equal to -1.7E+308 is written as blank
                                        ' text in the detail report.
                                        If SampleArray(5, Count) <> -1.7E+308 Then
                                            ' Power is shown as a percentage here, so two fewer
                                            ' decimals keep the same precision. With
                                            ' DecimalsBeta 4, 0.8123 prints as 81.23.
                                            CellText = NumberFormatter.FormatValue((1 - SampleArray(5, Count)) * 100, Settings.DecimalsBeta - 2)
                                        Else
                                            CellText = ""
                                        End If
                                        DetailReports(Count) = NumberFormatter.AppendText(DetailReports(Count), StringTable.GetResourceString(250618), CellText, StringTable.GetResourceString(249219))
                                        DetailReports(Count) = NumberFormatter.AppendText(DetailReports(Count), StringTable.GetResourceString(250625), RowValues(15), StringTable.GetResourceString(249219))
                                        DetailReports(Count) = NumberFormatter.AppendText(DetailReports(Count), StringTable.GetResourceString(265242), RowValues(6), StringTable.GetResourceString(249219))
                                        DetailReports(Count) = NumberFormatter.AppendText(DetailReports(Count), StringTable.GetResourceString(265251), RowValues(7), StringTable.GetResourceString(249219))
                                        DetailReports(Count) = NumberFormatter.AppendText(DetailReports(Count), StringTable.GetResourceString(1322131), RowValues(16), StringTable.GetResourceString(249219))
                                        ' The difference uses the raw parameter 1 and 2 values,
                                        ' not their formatted cells. Values of 10 and 7.5 give
                                        ' 2.5, printed with DecimalsMean.
                                        If Not (SampleArray(1, Count) = -1.7E+308) And Not (SampleArray(2, Count) = -1.7E+308) Then
                                            CellText = NumberFormatter.FormatValue(SampleArray(1, Count) - SampleArray(2, Count), (Settings.DecimalsMean))
                                        Else
                                            CellText = ""
                                        End If
                                        DetailReports(Count) = NumberFormatter.AppendText(DetailReports(Count), StringTable.GetResourceString(265128), CellText, StringTable.GetResourceString(249219))
                                        ' The parameter 3 cell goes in through BuildIndexedLabel
                                        ' rather than AppendText.
                                        DetailReports(Count) = NumberFormatter.BuildIndexedLabel(0, DetailReports(Count), StringTable.GetResourceString(1437942), RowValues(8))
                                        DetailReports(Count) = NumberFormatter.BuildIndexedLabel(0, DetailReports(Count), StringTable.GetResourceString(1456519), RowValues(9))
                                        ' Looks(0) is read as left by
                                        ' BuildGroupSequentialDesign for this scenario.
                                        If Looks(0).AlternativeHypo = 0 Then
                                            CellText = StringTable.GetResourceString(250650)
                                        Else
                                            CellText = StringTable.GetResourceString(250657)
                                        End If
                                        DetailReports(Count) = NumberFormatter.BuildIndexedLabel(0, DetailReports(Count), StringTable.GetResourceString(265336), CellText)
                                        ' NumStages, and BoundaryMode below, also reflect the
                                        ' design run just finished for this scenario.
                                        CellText = Looks(0).NumStages.ToString()
                                        DetailReports(Count) = NumberFormatter.AppendText(DetailReports(Count), StringTable.GetResourceString(260119), CellText, StringTable.GetResourceString(249219))
                                        If BoundaryMode = 0 Then
                                            CellText = StringTable.GetResourceString(1935141)
                                        Else
                                            CellText = StringTable.GetResourceString(1935210)
                                        End If
                                        DetailReports(Count) = NumberFormatter.AppendText(DetailReports(Count), StringTable.GetResourceString(1935263), CellText, StringTable.GetResourceString(249219))
                                    End If
                                Next
                            Next
                        Next
                    Next
                Next
            Next
        Next

        ' With export enabled, only the first scenario's power is passed on. No table,
        ' definitions, references or plots are written.
        If Globals.Flags.IsEnabled Then
            ' Taking 1 minus row 5 turns scenario 1's stored beta back into power.
            Globals.Flags.ExportPlot(ProcNum, 1 - SampleArray(5, 1))
        Else
            If Settings.ShowNumericReport = 1 Then
                HeaderDone = 0
                ' Rows are written in Count order, which is the nesting order of the scenario
                ' loops.
                For Row = 1 To CInt(TotalCombinations)
                    ' The header is written once, before the first row. It uses Looks(0) as
                    ' it stands after all scenarios have run, so stage count, design and
                    ' boundary names come from the last scenario.
                    If HeaderDone = 0 Then
                        Doc.PageTitle.Line1a = TitleLine
                        ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1935272), 0, Doc)
                        ArgumentBridge.WritePanelValue(ProcDataGrids, Doc, True, "")
                        ' Each subheading call adds a labelled line under the report title,
                        ' starting with the number of stages.
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935331), 0, Looks(0).NumStages.ToString(), 0, Doc, 3)

                        ' A boundary line is added only when that boundary's NumSkipped is above
                        ' 0. Its text comes from grid 1058 for BE, 1059 for BH, 1060 for BFE and
                        ' 1061 for BFH. Designs 3 and 6 use their own BE label, designs 6 and 9
                        ' their own BFE label, and a GSDesign outside 1 to 9 adds nothing.
                        Select Case Looks(0).GSDesign
                            Case 1
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, ProcDataGrids(1058).Values2(0), 0, Doc, 3)
                                End If
                            Case 2
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, ProcDataGrids(1058).Values2(0), 0, Doc, 3)
                                End If
                            Case 3
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, ProcDataGrids(1058).Values2(0), 0, Doc, 3)
                                End If
                                If Looks(0).BH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, ProcDataGrids(1059).Values2(0), 0, Doc, 3)
                                End If
                            Case 4
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, ProcDataGrids(1058).Values2(0), 0, Doc, 3)
                                End If
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, ProcDataGrids(1060).Values2(0), 0, Doc, 3)
                                End If
                            Case 5
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, ProcDataGrids(1058).Values2(0), 0, Doc, 3)
                                End If
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, ProcDataGrids(1060).Values2(0), 0, Doc, 3)
                                End If
                            Case 6
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, ProcDataGrids(1058).Values2(0), 0, Doc, 3)
                                End If
                                If Looks(0).BH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, ProcDataGrids(1059).Values2(0), 0, Doc, 3)
                                End If
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, ProcDataGrids(1060).Values2(0), 0, Doc, 3)
                                End If
                                If Looks(0).BFH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, ProcDataGrids(1061).Values2(0), 0, Doc, 3)
                                End If
                            Case 7
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, ProcDataGrids(1060).Values2(0), 0, Doc, 3)
                                End If
                            Case 8
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, ProcDataGrids(1060).Values2(0), 0, Doc, 3)
                                End If
                            Case 9
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, ProcDataGrids(1060).Values2(0), 0, Doc, 3)
                                End If
                                If Looks(0).BFH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, ProcDataGrids(1061).Values2(0), 0, Doc, 3)
                                End If
                        End Select

                        ' The alternative hypothesis text comes from Looks(0), like the rest of
                        ' the header.
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935702), 0, Looks(0).AltHypoStr, 0, Doc, 3)

                        ' With BoundaryMode 0, each boundary the design uses is named, with the
                        ' same per-design label split as the skipped-look lines above. Any other
                        ' mode writes one fixed line instead.
                        If BoundaryMode = 0 Then
                            Select Case Looks(0).GSDesign
                                Case 1
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, Looks(0).BE.Name, 0, Doc, 3)
                                Case 2
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, Looks(0).BE.Name, 0, Doc, 3)
                                Case 3
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, Looks(0).BE.Name, 0, Doc, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, Looks(0).BH.Name, 0, Doc, 3)
                                Case 4
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, Looks(0).BE.Name, 0, Doc, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, Looks(0).BFE.Name, 0, Doc, 3)
                                Case 5
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, Looks(0).BE.Name, 0, Doc, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, Looks(0).BFE.Name, 0, Doc, 3)
                                Case 6
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, Looks(0).BE.Name, 0, Doc, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, Looks(0).BFE.Name, 0, Doc, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, Looks(0).BH.Name, 0, Doc, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, Looks(0).BFH.Name, 0, Doc, 3)
                                Case 7
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, Looks(0).BFE.Name, 0, Doc, 3)
                                Case 8
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, Looks(0).BFE.Name, 0, Doc, 3)
                                Case 9
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, Looks(0).BFE.Name, 0, Doc, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, Looks(0).BFH.Name, 0, Doc, 3)
                            End Select
                        Else
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, Doc, 3)
                        End If

                        ' Simulations is the count left by the last design run, shown with no
                        ' decimals.
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936241), 0, NumberFormatter.FormatValue(Simulations, 0), 0, Doc, 3)
                        ArgumentBridge.AddFirstSubheading(RandomSource.DescribeSeed(RandomSeed, UseClockSeed, StringTable.GetResourceString(102516)), 2, Doc, 3)

                        ' Solve-for-N tables carry an extra leading column (the entered value
                        ' shown as power, column 14). Both header calls here therefore list
                        ' one more label than the else branch. Keep the labels matched with
                        ' the AppendNumberedValues calls below, which pass nine values against
                        ' eight.
                        If Settings.FindType > 5 Then
                            ' In both branches the first call's labels are mostly empty, and the
                            ' second call gives one label per printed column.
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, Doc)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1140104), 0, StringTable.GetResourceString(1278997), 0, StringTable.GetResourceString(921681), 0, StringTable.GetResourceString(921204), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, Doc)
                        Else
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, Doc)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1140104), 0, StringTable.GetResourceString(1278997), 0, StringTable.GetResourceString(921681), 0, StringTable.GetResourceString(921204), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, Doc)
                        End If

                        ' The highlighted label is the column being solved for: power in
                        ' FindType 5, sample size otherwise.
                        Select Case Settings.FindType
                            Case 5
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), Doc)
                            Case Else
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), Doc)
                        End Select
                        ' HeaderDone 1 stops the header from repeating and is later passed to the
                        ' detail-report writer.
                        HeaderDone = 1
                    End If

                    ' Value order here must follow the header labels written above, column for
                    ' column.
                    If Settings.FindType > 5 Then
                        ' In solve-for-N mode the columns run: column 14, power, sample size,
                        ' parameters 1, 2, 7 and 3, parameter 4, then achieved alpha. The else
                        ' branch is the same without column 14.
                        ArgumentBridge.AppendNumberedValues(OutputArray(Row, 14), 2, OutputArray(Row, 1), 2, OutputArray(Row, 2), 2, OutputArray(Row, 6), 2, OutputArray(Row, 7), 2, OutputArray(Row, 16), 2, OutputArray(Row, 8), 2, OutputArray(Row, 15), 2, OutputArray(Row, 5), 2, Doc, "", 0)
                    Else
                        ArgumentBridge.AppendNumberedValues(OutputArray(Row, 1), 2, OutputArray(Row, 2), 2, OutputArray(Row, 6), 2, OutputArray(Row, 7), 2, OutputArray(Row, 16), 2, OutputArray(Row, 8), 2, OutputArray(Row, 15), 2, OutputArray(Row, 5), 2, Doc, "", 0)
                    End If
                Next

                If Settings.ShowDefinitions <> 0 Then
                    ' Only slots 0 to 7, 9, 10 and 15 are assigned, and the two orderings below
                    ' pick from those.
                    ReDim DefinitionItems(15)
                    DefinitionItems(0) = StringTable.GetResourceString(154765)
                    ' Only SideMode 0 and 1 fill items 1 and 10. Any other value leaves them
                    ' Nothing.
                    If SideMode = 0 Then
                        DefinitionItems(1) = StringTable.GetResourceString(1936296)
                    ElseIf SideMode = 1 Then
                        DefinitionItems(1) = StringTable.GetResourceString(1936696)
                    End If
                    DefinitionItems(2) = StringTable.GetResourceString(1937218)
                    DefinitionItems(3) = StringTable.GetResourceString(1949044)
                    DefinitionItems(4) = StringTable.GetResourceString(1952684)
                    DefinitionItems(5) = StringTable.GetResourceString(1949412)
                    DefinitionItems(6) = StringTable.GetResourceString(1937782)
                    DefinitionItems(7) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value5)
                    DefinitionItems(9) = StringTable.GetResourceString(1938016)
                    If SideMode = 0 Then
                        DefinitionItems(10) = StringTable.GetResourceString(1938166)
                    ElseIf SideMode = 1 Then
                        DefinitionItems(10) = StringTable.GetResourceString(1938576)
                    End If
                    DefinitionItems(15) = StringTable.GetResourceString(1947861)

                    ' Definitions follow the table's column order, so solve-for-N puts item 9
                    ' second to match its extra leading column.
                    If Settings.FindType > 5 Then
                        NumDefinitions = 9
                        ReDim Definitions(NumDefinitions)
                        Definitions(0) = DefinitionItems(0)
                        Definitions(1) = DefinitionItems(9)
                        Definitions(2) = DefinitionItems(1)
                        Definitions(3) = DefinitionItems(2)
                        Definitions(4) = DefinitionItems(3)
                        Definitions(5) = DefinitionItems(4)
                        Definitions(6) = DefinitionItems(15)
                        Definitions(7) = DefinitionItems(5)
                        Definitions(8) = DefinitionItems(6)
                        Definitions(9) = DefinitionItems(10)
                    Else
                        NumDefinitions = 8
                        ReDim Definitions(NumDefinitions)
                        Definitions(0) = DefinitionItems(0)
                        Definitions(1) = DefinitionItems(1)
                        Definitions(2) = DefinitionItems(2)
                        Definitions(3) = DefinitionItems(3)
                        Definitions(4) = DefinitionItems(4)
                        Definitions(5) = DefinitionItems(15)
                        Definitions(6) = DefinitionItems(5)
                        Definitions(7) = DefinitionItems(6)
                        Definitions(8) = DefinitionItems(10)
                    End If
                    ' Definitions holds NumDefinitions + 1 entries, indexed 0 to NumDefinitions,
                    ' and AddDefinitionLines receives both.
                    ArgumentBridge.AddDefinitionLines(NumDefinitions, Definitions, Doc)
                End If

                ' Report layout settings are applied only when the numeric table was written,
                ' after the table and the definitions.
                ArgumentBridge.ApplyReportSettings(Doc, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
            End If

            ' Detail reports are written whether or not the numeric table was. HeaderDone
            ' tells the callee whether a table header preceded them.
            DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, DetailReports, Settings.MaxReports, HeaderDone, PlotRulers(1), TitleLine, Doc)

            ' References are four fixed resource strings, indexed 0 to 3, handed to
            ' WriteGroupHeader.
            If Settings.ShowReferences <> 0 Then
                NumDefinitions = 3
                ReDim Definitions(NumDefinitions)
                Definitions(0) = StringTable.GetResourceString(87650)
                Definitions(1) = StringTable.GetResourceString(1939108)
                Definitions(2) = StringTable.GetResourceString(1939378)
                Definitions(3) = StringTable.GetResourceString(1939618)
                DropoutTables.WriteGroupHeader(NumDefinitions, Definitions, Doc, False)
            End If

            If Settings.Plot.ShowPlots = 1 Or Settings.Plot.Show3VarPlots = 1 Or Settings.Plot.Show4VarPlots = 1 Then
                ' The chart test name is label 0, and ProcNum is passed on as the procedure id.
                ChartTitles.TestName = CellDesc(0)
                Settings.Plot.ProcIDNum = CType(ProcNum, Pass2023.Enums.ProcId)
                Settings.Plot.PowerDisplay = ChartBuilder.PowerDisplayModes.AsDecimal
                Settings.Plot.PlotDataInputType = Pass2023.Enums._PlotDataInputType.TwoSample
                ' Sample size index 6 points the plot builder at row 6, which holds the sample
                ' sizes written by the loops.
                Settings.Plot.SampleSize1Index = 6
                Settings.Plot.iN2_R_Perc = 8
                Settings.Plot.SampleSizeType = CType(Settings.SampleSizeType, Pass2023.Enums._SampleSizeType)
                ' Total-N display is a checkbox value made positive with Math.Abs. Its title is
                ' the same grid 336 text used for label 6.
                Settings.Plot.DisplayTotalN = Math.Abs(ProcDataGrids(101).Values2(0))
                Settings.Plot.TotalNTitle = ProcDataGrids(336).Values2(0)
                Settings.Plot.UseR = CType(Settings.UseR, Pass2023.Enums._UseRType)

                ' PlotBuild receives the same Count-indexed arrays. By now row 5 holds beta
                ' and row 6 holds the final sample sizes.
                Settings.Plot.PlotBuild(TotalCombinations, LoopLimits, DecimalList, SampleIndex, SampleArray, CellDesc, ChartTitles, Param5Values, True)

                Settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
                ' The Y axis is the solved-for parameter number (5 or 6). The plot blocks
                ' share Settings.Plot, so each one sets the axis fields it uses before
                ' ApplyPlotOption.
                Settings.Plot.iYAxisParm = Settings.FindType
                ' Unlike the XAxisIndex and LegendIndex reads near the start, a dropdown position
                ' of 0 here sets the axis to 0 instead of leaving it unchanged.
                If ProcDataGrids(23).Values2(0) > 0 Then
                    Settings.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1950911), ProcDataGrids(23).Values2(0), 1)))
                Else
                    Settings.Plot.iXAxisParm = 0
                End If
                If ProcDataGrids(24).Values2(0) > 0 Then
                    Settings.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1950911), ProcDataGrids(24).Values2(0), 1)))
                Else
                    Settings.Plot.iLegendParm = 0
                End If
                Settings.Plot.Interactive = ProcDataGrids(25).Values2(0)
                Settings.Plot.ShowWhen = CType(ProcDataGrids(70).Values2(0), ChartBuilder.ShowWhenMode)
                ' Each ApplyPlotOption call receives its own option grid (17 for scatter, 52 for
                ' line, 54 for bar), with Settings.Plot as set just before it.
                ChartBuilder.ApplyPlotOption(ProcDataGrids(17).Values2(0), Settings.Plot, PanelDef2)

                ' Line and bar plots read their axes from the same grids (62 to 64) but have
                ' their own interactive, show-when and option grids.
                Settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
                Settings.Plot.iYAxisParm = Settings.FindType
                If ProcDataGrids(62).Values2(0) > 0 Then
                    Settings.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1950911), ProcDataGrids(62).Values2(0), 1)))
                Else
                    Settings.Plot.iXAxisParm = 0
                End If
                If ProcDataGrids(63).Values2(0) > 0 Then
                    Settings.Plot.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1950911), ProcDataGrids(63).Values2(0), 1)))
                Else
                    Settings.Plot.iZAxisParm = 0
                End If
                If ProcDataGrids(64).Values2(0) > 0 Then
                    Settings.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1950911), ProcDataGrids(64).Values2(0), 1)))
                Else
                    Settings.Plot.iLegendParm = 0
                End If
                Settings.Plot.Interactive = ProcDataGrids(53).Values2(0)
                Settings.Plot.ShowWhen = CType(ProcDataGrids(71).Values2(0), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(ProcDataGrids(52).Values2(0), Settings.Plot, PanelDef2)

                Settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
                Settings.Plot.iYAxisParm = Settings.FindType
                If ProcDataGrids(62).Values2(0) > 0 Then
                    Settings.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1950911), ProcDataGrids(62).Values2(0), 1)))
                Else
                    Settings.Plot.iXAxisParm = 0
                End If
                If ProcDataGrids(63).Values2(0) > 0 Then
                    Settings.Plot.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1950911), ProcDataGrids(63).Values2(0), 1)))
                Else
                    Settings.Plot.iZAxisParm = 0
                End If
                If ProcDataGrids(64).Values2(0) > 0 Then
                    Settings.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1950911), ProcDataGrids(64).Values2(0), 1)))
                Else
                    Settings.Plot.iLegendParm = 0
                End If
                Settings.Plot.Interactive = ProcDataGrids(55).Values2(0)
                Settings.Plot.ShowWhen = CType(ProcDataGrids(72).Values2(0), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(ProcDataGrids(54).Values2(0), Settings.Plot, PanelDef2)
            End If

            ' This second block repeats the same condition and lays out the plot section only
            ' after all three plot types have been applied.
            If Settings.Plot.ShowPlots = 1 Or Settings.Plot.Show3VarPlots = 1 Or Settings.Plot.Show4VarPlots = 1 Then
                With PanelDef2
                    RtfFormatting.AppendText(.RichTextBox_Notes, SectionTitles(6))
                End With
                ' Both Doc flags are set to 1 before the plot rulers are laid out.
                Doc.PictureSizeFlag = 1
                Doc.FirstSectionTitle = 1
                ' A blank line separates the plots from the numeric report only when that
                ' report was written.
                If Settings.ShowNumericReport = 1 Then
                    ArgumentBridge.WriteEmptyLine(Doc)
                End If
                ' LayoutRulers and WriteRulerParagraphs receive the same PlotRulers array, in that
                ' order. SectionCount and SectionList then go on to ReadSectionLists.
                ArgumentBridge.LayoutRulers(Settings.Plot, PlotRulers, Doc, StringTable.GetResourceString(87639))
                ArgumentBridge.WriteRulerParagraphs(PlotIndex, SectionTitles(4), 4, 4, 1, SubTitle, SectionCount, SectionTitles, PlotRulers, SectionList, Doc)
            End If

            ' ReadSectionLists and ShowPanelNotes run whenever export is off, even when no table
            ' or plots were written. ShowPanelNotes gets Doc and the value from grid 90.
            ArgumentBridge.ReadSectionLists(0, SectionCount, SectionList, SectionTitles)
            PanelDef2.ShowPanelNotes(ProcDataGrids(90).Values2(0), Doc)
        End If

' L1 is reached by falling through after a normal run and by Resume from L2. Both paths re-enable
' editing and restore the cursor.
L1:
        ArgumentBridge.EnableEditing(True)
        Cursor.Current = Cursors.Default
        Exit Sub

' L2 handles any runtime error raised after On Error GoTo L2. Resume L1 clears the error state
' before jumping.
L2:
        Cursor.Current = Cursors.Default
        SeriesSpecParser.ShowLoadError()
        Resume L1

' NoErrors is reached only by GoTo, after a seed, parse, count or design check put text into
' ErrorText. It restores the cursor, shows that text and ends the Sub.
NoErrors:
        Cursor.Current = Cursors.Default
        MsgBox(ErrorText)

    End Sub

End Module
