' Computes, for every combination of five value lists read from the panel, either the power of a
' group-sequential design at a given sample size or the smallest sample size that reaches the
' target power, and then writes the results into a report document and charts. Panel inputs come
' from fixed PanelObjs slots and are parsed into the lists and into the Settings structure. Each
' scenario calls InitStageState and then ConfigureDesign with the current sample size;
' ConfigureDesign returns Power, Boundary and the Looks stage data. Results, ValueIndex,
' ReportRows and SummaryLines are keyed by scenario number and feed the report table, the ruler
' summary section and the plots. Any parse or design error jumps to a message box and stops the
' run.
Imports Microsoft.VisualBasic.CompilerServices

Partial Module BoundaryCalculator5

    ''' <summary>
    ''' Runs every combination of the five parameter lists. For each one it either computes
    ''' power for a given sample size or searches for the smallest sample size reaching the
    ''' target power. It then writes the table, summaries, definitions, references and plots
    ''' into Doc and panel. All panel input is read from fixed PanelObjs slots.
    ''' </summary>
    Public Sub GeneratePowerPlotReport(ByRef procId As Int32, ByRef PanelObjs() As PanelObjects.PanelObjType, ByRef panel As Pass2023.PanelFrm)

        ' Boundary is filled by each ConfigureDesign call, and the value left by the last call for
        ' a scenario is the one shown in that scenario's report row.
        Dim StageParm7, DesignParm7, Boundary As Double
        Dim Parm3Values() As Double
        Dim StageParm8, DesignParm8, Beta As Double
        Dim Parm4Values() As Double
        ' The DesignArray, DesignInt, DesignParm and DesignText groups are only passed through to
        ' ConfigureDesign by reference; this routine reads none of them back except DesignCount,
        ' BoundaryKind and DesignVariant.
        Dim DesignArray2() As Int32
        Dim BoundaryKind As Int32
        Dim ChartTitles As PanelObjects.PassChartTitlesType
        Dim DesignParm1, DesignParm3 As Double
        Dim DesignText1, DesignText2, DesignText3, DesignText4, DesignText5 As String
        Dim DesignText6, DesignText7, DesignText8, DesignText9, DesignText10 As String
        Dim DesignParm2, DesignParm4 As Double
        Dim StageInt1, SearchDone As Int32
        Dim ErrorText As String
        Dim DesignArray1() As Int32
        ' GSDesign, GSMean and GSSubjects are only carried between ConfigureDesign calls so that
        ' state can persist across the evaluations of one scenario and across scenarios.
        Dim GSDesign As DesignModel.GroupSequentialType
        Dim GSMean As DesignModel.GSMeanType
        Dim GSSubjects() As DesignModel.GSSubjectType
        Dim StepSize As Int32
        Dim Doc As PanelObjects.HeType
        Dim DesignParm6 As Double
        ' These four loop counters are Object, so every use as an array subscript or ValueIndex
        ' entry goes through CInt; Index1 is Int32 and is used directly.
        Dim Index2, Index3, Index4, Index5 As Object
        Dim StageInt2, DesignInt3, DesignInt4, DesignInt2, DesignInt1 As Int32
        ' Looks(0) is read after the loops for the report header, so the header reflects the stage
        ' layout left by the last ConfigureDesign call of the last scenario.
        Dim Looks() As DesignModel.LookType
        Dim DesignVariant As Int32
        Dim Parm1Values(), Parm2Values() As Double
        Dim StageParm3, StageParm4, DesignParm5, SampleSize As Double
        Dim SampleSizeValues() As Double
        Dim StageParm9 As Double
        Dim RulerStart, DesignCount As Int32
        Dim RowValues As Object
        Dim StageParm1, StageParm2 As Double
        Dim DesignInt5 As Int32
        ' In search mode TargetPower is passed by reference to InitStageState and ConfigureDesign,
        ' and the search loops compare the returned Power against it.
        Dim TargetPower, Power As Double
        Dim DesignRulers() As PanelObjects.RulerType
        Dim StageParm5, StageParm6 As Double
        Dim SectionCount As Int32
        Dim UseSeed As Boolean
        Dim DesignInt9, DesignInt10, DesignInt8, DesignInt7, DesignInt6 As Int32
        Dim SummaryLines() As String
        Dim Settings As PanelObjects.SettingsSetQ
        Dim Parm3Value, BoundaryValue As Double
        ' Rows 1 to 5 hold the scenario's five parameter values, with rows 4 and 5 later
        ' overwritten by the computed beta or the sample size found; row 6 keeps the original
        ' fourth-list value. Columns are scenario numbers starting at 1.
        Dim Results(,) As Double
        Dim DesignCounter, NameIndex, Index1 As Int32
        Dim ParmDecimals() As Int32
        ' Records, per scenario, the position taken in each of the five lists; the plot code uses
        ' it to group results along axes and legends.
        Dim ValueIndex(,) As Int32
        ' Results row that stores the untouched fourth-list value, because row 4 is reused for
        ' beta in both solve modes.
        Dim SavedParmRow As Int32
        Dim YesNo As Pass2023.Enums._YesNo
        Dim Iteration, ScenarioNumber As Int32
        ' Lower and upper bracket values recorded by the bisection step; the search itself steers
        ' only by StepSize and SampleSize.
        Dim LowerSampleSize As Double
        ' Upper limit on the doubling phase of the sample-size search, read from slot 1045.
        Dim MaxSampleSize, NumLines As Int32
        Dim NumValues() As Int32
        ' Held as Double so that the product of five list lengths is compared with the 5000 limit
        ' before any Integer conversion.
        Dim NumScenarios As Double
        ' One row per scenario and columns 1 to 15 of formatted cell text; column 0 and unused
        ' columns stay Nothing.
        Dim ReportRows(,) As Object
        Dim LastBeta As Double
        Dim SpareFlags() As Int32
        Dim ParmNames() As String
        Dim SpareValues1(), SpareValues2() As Double
        Dim RandomSeed As Double
        Dim CellText As String
        Dim Footnotes(), Definitions() As String
        Dim ReportSubtitle As String
        Dim SectionNames() As String
        Dim Rulers() As PanelObjects.RulerType
        ' SectionList and SectionCount are shared between ConfigureDesign, WriteRulerParagraphs
        ' and ReadSectionLists, which build and then read the document's section index.
        Dim SectionList(1) As PanelObjects.SectionListType
        Dim DesignChoice, HeaderWritten As Int32
        Dim UpperSampleSize As Double
        ' 0 while the doubling phase runs, 1 once a sample size reached the target and bisection
        ' should start, 2 once the doubling passed MaxSampleSize without reaching it.
        Dim SearchState As Int32
        Dim PageLabels(1) As String
        Dim ColIndex, RowIndex As Int32

        YesNo = Pass2023.Enums._YesNo.No2
        Settings.Plot.NumParameters = 5
        ' NumValues and ParmDecimals are indexed 1 to 5 by parameter number; element 0 is not
        ' used.
        ReDim NumValues(Settings.Plot.NumParameters)
        ReDim ParmDecimals(Settings.Plot.NumParameters)
        Globals.ProgressCount = 0
        Cursor.Current = Cursors.WaitCursor
        Globals.ProgressCount = 0

        ' This notes message is written before the error trap is set, so a failure in this call is
        ' not caught by ErrorHandler.
        RtfFormatting.AppendText(panel.RichTextBox_Notes, Globals.InfoMessages(53))

        ' From here on, any runtime error goes to ErrorHandler, which shows a load error and
        ' resumes at ExitRoutine so editing is re-enabled and the cursor restored.
        On Error GoTo ErrorHandler

        ' Only elements 1, 4 and 6 get titles; 1 titles the page, 4 the plot section and 6 is
        ' echoed to the notes box before plots are laid out.
        ReDim SectionNames(6)
        SectionNames(1) = StringTable.GetResourceString(1960486)
        SectionNames(4) = StringTable.GetResourceString(87639)
        SectionNames(6) = StringTable.GetResourceString(245105)

        ReDim SpareValues2(Settings.Plot.NumParameters)
        ReDim SpareValues1(Settings.Plot.NumParameters)
        ReDim ParmNames(Settings.Plot.NumParameters + 1)
        ReDim SpareFlags(Settings.Plot.NumParameters)

        ' The seed text from slot 40 is converted to a number and validated; ValidateSeed also
        ' sets UseSeed, and any message it returns aborts the run before anything is computed.
        RandomSeed = MathHelper.GetDouble(PanelObjs(40).Values2(0))
        RandomSource.ValidateSeed(RandomSeed, UseSeed, ErrorText)
        If ErrorText <> "" Then GoTo ShowError

        ' Calls, by late binding, the System.Math member named by resource string 245132 on the
        ' slot 196 value and converts the result to Integer; the same pattern turns each check-box
        ' style slot below into a 0 or 1 style flag.
        Settings.ShowReferences = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {PanelObjs(196).Values2(0)}, Nothing, Nothing, Nothing))
        ' The four list specifications are trimmed and upper-cased before parsing, so parsing
        ' never sees leading or trailing blanks or lower-case letters.
        Settings.Spec1 = UCase(Trim(CStr(PanelObjs(2).Values2(0))))
        Settings.Spec2 = UCase(Trim(CStr(PanelObjs(3).Values2(0))))
        Settings.Spec3 = UCase(Trim(CStr(PanelObjs(8).Values2(0))))
        Settings.Spec4 = UCase(Trim(CStr(PanelObjs(9).Values2(0))))
        If PanelObjs(23).Values2(0) > 0 Then
            ' The slot value is a 1-based position into resource string 1934217; the single
            ' character at that position is converted with Val to the parameter number used for
            ' the X axis. A slot value of 0 or less leaves XAxisIndex unchanged.
            Settings.XAxisIndex = CInt(Val(Mid(StringTable.GetResourceString(1934217), CInt(PanelObjs(23).Values2(0)), 1)))
        End If
        If PanelObjs(24).Values2(0) > 0 Then
            Settings.LegendIndex = CInt(Val(Mid(StringTable.GetResourceString(1934217), CInt(PanelObjs(24).Values2(0)), 1)))
        End If
        MaxSampleSize = CInt(MathHelper.GetNumber(PanelObjs(1045).Values2(0)))

        Settings.ShowReport = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {PanelObjs(180).Values2(0)}, Nothing, Nothing, Nothing))
        Settings.ShowDefinitions = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {PanelObjs(20).Values2(0)}, Nothing, Nothing, Nothing))
        Settings.Plot.ShowPlots = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {PanelObjs(12).Values2(0)}, Nothing, Nothing, Nothing))
        Settings.Plot.Show3VarPlots = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {PanelObjs(56).Values2(0)}, Nothing, Nothing, Nothing))
        Settings.Plot.Show4VarPlots = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {PanelObjs(57).Values2(0)}, Nothing, Nothing, Nothing))

        ' The same slot 46 sets both the table and plot decimals for power.
        Settings.PowerDecimalsPlot = CInt(PanelObjs(46).Values2(0))
        Settings.PowerDecimals = CInt(PanelObjs(46).Values2(0))
        Settings.BoundaryDecimals = CInt(PanelObjs(308).Values2(0))
        Settings.MeanDecimals = CInt(PanelObjs(166).Values2(0))
        Settings.SigmaDecimals = CInt(PanelObjs(145).Values2(0))
        Settings.EffectDecimals = CInt(PanelObjs(331).Values2(0))
        Settings.TargetDecimals = CInt(PanelObjs(342).Values2(0))
        Settings.ProbDecimals = CInt(PanelObjs(47).Values2(0))
        Settings.Parm3Decimals = CInt(PanelObjs(343).Values2(0))
        Settings.PlotMeanDecimals = CInt(PanelObjs(311).Values2(0))
        Settings.RatioDecimals = CInt(PanelObjs(339).Values2(0))
        Settings.TimeDecimals = CInt(PanelObjs(340).Values2(0))

        ' When slot 179 holds the text of resource string 246387, the summary limit is 5000 rows;
        ' otherwise the absolute value of the number entered is used, so a negative entry such as
        ' -20 gives 20.
        If PanelObjs(179).Values2(0) = StringTable.GetResourceString(246387) Then
            Settings.MaxReportRows = 5000
        Else
            Settings.MaxReportRows = Math.Abs(CInt(PanelObjs(179).Values2(0)))
        End If
        ' If the slot 28 flag evaluates to 0, the summary lines are switched off entirely
        ' regardless of slot 179.
        If NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {PanelObjs(28).Values2(0)}, Nothing, Nothing, Nothing) = 0 Then
            Settings.MaxReportRows = 0
        End If

        Settings.Plot.DecimalPltProbs = CInt(PanelObjs(47).Values2(0))
        ReportSubtitle = Trim(CStr(PanelObjs(22).Values2(0)))
        ' The slot holds a zero-based choice, so 0 becomes case 1 and every other value falls into
        ' Case Else.
        DesignChoice = CInt(PanelObjs(1).Values2(0) + 1)

        ' Case 1 solves for power (parameter 4) from the sample sizes typed in slot 317; every
        ' other choice solves for sample size (parameter 5), taking the sample-size list from
        ' resource text instead of the panel.
        Select Case DesignChoice
            Case 1
                Settings.SolveFor = 4
                Settings.UseRValue = 0
                Settings.NSpec = UCase(Trim(CStr(PanelObjs(317).Values2(0))))
                Settings.SampleSizeTypeValue = 0
            Case Else
                Settings.SolveFor = 5
                Settings.UseRValue = 1
                ChartTitles.ARatio = 8
                Settings.NSpec = StringTable.GetResourceString(2681)
                Settings.SampleSizeTypeValue = 0
        End Select

        PlotHelpers.SetChartDisplayFlags(2, Settings.ChartInfo, Settings.Plot, PanelObjs)
        DesignCounter = 2
        ReDim Rulers(4)

        ' Names 0 to 2 come from consecutive slots 150 to 152; names 4 and 6 both come from slot
        ' 159 and name 5 from slot 336.
        For NameIndex = 0 To 2
            ParmNames(NameIndex) = CStr(PanelObjs(150 + NameIndex).Values2(0))
        Next NameIndex
        ParmNames(3) = CStr(PanelObjs(155).Values2(0))
        ParmNames(4) = CStr(PanelObjs(159).Values2(0))
        ParmNames(5) = CStr(PanelObjs(336).Values2(0))
        ParmNames(6) = CStr(PanelObjs(159).Values2(0))

        ' Decimal places per parameter for plot labels; parameter 5 is the sample size and is
        ' shown with no decimals.
        ParmDecimals(1) = Settings.PlotMeanDecimals
        ParmDecimals(2) = Settings.PlotMeanDecimals
        ParmDecimals(3) = Settings.Parm3Decimals
        ParmDecimals(4) = Settings.ProbDecimals
        ParmDecimals(5) = 0

        Settings.Plot.PowerId = 4
        ' Parameter 4 is the plotted power column, so its name is copied from the extra name slot
        ' 6, which here already holds the same slot 159 text.
        ParmNames(Settings.Plot.PowerId) = ParmNames(Settings.Plot.NumParameters + 1)

        ' The document and page title are reset before any section is written, so text from a
        ' previous run cannot carry over.
        ArgumentBridge.ResetDocument(Doc)
        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0
        ArgumentBridge.ResetPageTitle(Doc.PageTitle)
        Doc.PageTitle.Title = SectionNames(1)
        ReDim PageLabels(1)

        ' Each parse returns how many values it found and fills a value array that the scenario
        ' loop reads from index 1; the first failing list stops the run with its message.
        NumValues(1) = FormLauncher.ParseSequence(Settings.Spec1, 1, 0, Parm1Values, 1, Settings.SolveFor, ErrorText, "", True, 0)
        If ErrorText > "" Then GoTo ShowError
        NumValues(2) = FormLauncher.ParseSequence(Settings.Spec2, 1, 0, Parm2Values, 2, Settings.SolveFor, ErrorText, "", True, 0)
        If ErrorText > "" Then GoTo ShowError
        NumValues(3) = FormLauncher.ParseSequence(Settings.Spec3, 1, 0, Parm3Values, 3, Settings.SolveFor, ErrorText, "", True, 0)
        If ErrorText > "" Then GoTo ShowError
        ' The fourth list is parsed as a range of values rather than a plain sequence.
        NumValues(4) = FormLauncher.ParseRangeValues(Settings.Spec4, 1, 0, Parm4Values, 4, Settings.SolveFor, ErrorText, "")
        If ErrorText > "" Then GoTo ShowError

        ' In sample-size mode an empty specification is replaced by a default taken from resource
        ' string 2696 before parsing.
        If Settings.SolveFor = 5 Then
            If Settings.NSpec = "" Then
                Settings.NSpec = StringTable.GetResourceString(2696)
            End If
        End If
        NumValues(5) = FormLauncher.ParseSequence(Settings.NSpec, 1.0E+200, 1, SampleSizeValues, 5, Settings.SolveFor, ErrorText, "", True, 0)
        If ErrorText > "" Then GoTo ShowError
        ' A first sample size of 0 is replaced by 50, so the design is never evaluated with a zero
        ' first entry.
        If SampleSizeValues(1) = 0 Then
            SampleSizeValues(1) = 50
        End If

        ' For example, list lengths 10, 10, 10, 10 and 1 give 10000 scenarios, which exceeds 5000
        ' and ends the run with message 600 before any array is sized.
        NumScenarios = CDbl(NumValues(1)) * CDbl(NumValues(2)) * NumValues(3) * NumValues(4) * NumValues(5)
        If NumScenarios > 5000 Then
            ErrorText = Globals.InfoMessages(600)
            GoTo ShowError
        End If

        ' Results has rows 0 to 6 and columns 0 to NumScenarios, and row 0 and column 0 are never
        ' filled.
        ReDim Results(Settings.Plot.NumParameters + 1, CInt(NumScenarios))
        SavedParmRow = 6
        ReDim ValueIndex(Settings.Plot.NumParameters, CInt(NumScenarios))
        ReDim ReportRows(CInt(NumScenarios), 15)

        PlotHelpers.AssignTopIndices(Settings.Plot.NumParameters, NumValues, Settings.SolveFor, Settings.XAxisIndex, Settings.LegendIndex, 0)

        ' A limit of 0 leaves SummaryLines unallocated; the scenario loop then never writes a
        ' summary because no scenario number is 0 or less.
        If Settings.MaxReportRows <> 0 Then
            ' For example, a limit of 5000 with 12 scenarios becomes 12, so SummaryLines is sized
            ' to the scenarios that exist.
            If Settings.MaxReportRows > NumScenarios Then
                Settings.MaxReportRows = CInt(NumScenarios)
            End If
            ReDim SummaryLines(Settings.MaxReportRows)
        End If

        ScenarioNumber = 0
        HeaderWritten = 0

        ' The fifth list varies fastest: with list lengths 2, 1, 1, 1 and 3, scenarios 1 to 3 use
        ' the first value of list 1 with sample sizes 1 to 3, and scenarios 4 to 6 repeat them
        ' with the second value.
        For Index1 = 1 To NumValues(1)
            For Index2 = 1 To NumValues(2)
                For Index3 = 1 To NumValues(3)
                    For Index4 = 1 To NumValues(4)
                        For Index5 = 1 To NumValues(5)
                            ScenarioNumber = ScenarioNumber + 1
                            ' A progress line with the scenario number is appended to the notes
                            ' box for every scenario.
                            RtfFormatting.AppendText(panel.RichTextBox_Notes, StringTable.GetResourceString(1881014) & CStr(ScenarioNumber))

                            ValueIndex(1, ScenarioNumber) = Index1
                            ValueIndex(2, ScenarioNumber) = CInt(Index2)
                            ValueIndex(3, ScenarioNumber) = CInt(Index3)
                            ValueIndex(4, ScenarioNumber) = CInt(Index4)
                            ValueIndex(5, ScenarioNumber) = CInt(Index5)

                            Results(1, ScenarioNumber) = Parm1Values(Index1)
                            Results(2, ScenarioNumber) = Parm2Values(CInt(Index2))
                            Results(3, ScenarioNumber) = Parm3Values(CInt(Index3))
                            Results(4, ScenarioNumber) = Parm4Values(CInt(Index4))
                            Results(5, ScenarioNumber) = SampleSizeValues(CInt(Index5))
                            ' Keeps the fourth-list value in row 6 because row 4 is overwritten
                            ' with beta further down.
                            Results(SavedParmRow, ScenarioNumber) = Parm4Values(CInt(Index4))

                            Select Case Settings.SolveFor
                                Case 4
                                    ' Power mode: one evaluation at the listed sample size, with 0
                                    ' as ConfigureDesign's first argument; InitStageState must run
                                    ' first because it prepares the stage values that
                                    ' ConfigureDesign takes.
                                    InitStageState(StageInt1, StageInt2, ScenarioNumber, StageParm1, StageParm2, StageParm3, StageParm4, StageParm5, StageParm6, StageParm7, StageParm8, SampleSize, StageParm9, Results, TargetPower, Settings)
                                    ConfigureDesign(0, TargetPower, SearchDone, ScenarioNumber, StageParm3, StageParm4, StageParm5, StageParm6, StageParm7, SampleSize, StageParm9, DesignParm1, DesignParm2, DesignParm3, DesignParm4, Power, Boundary, DesignParm5, DesignCounter, DesignParm6, Looks, DesignInt1, DesignInt2, DesignInt3, DesignInt4, DesignCount, RandomSeed, UseSeed, DesignArray1, DesignArray2, ErrorText, DesignInt5, DesignInt6, DesignInt7, DesignInt8, DesignInt9, DesignInt10, PanelObjs, RowValues, SectionCount, NumScenarios, SectionList, BoundaryKind, DesignVariant, DesignText1, DesignText4, DesignText10, DesignText3, DesignText5, DesignText9, DesignText2, DesignText6, DesignText8, DesignText7, DesignParm7, DesignParm8, SectionNames, GSSubjects, GSDesign, GSMean, DesignRulers, panel, Doc)
                                    If ErrorText > "" Then GoTo ShowError
                                    ' Beta is one minus the returned power, so a power of 0.85
                                    ' stores 0.15 in row 4.
                                    Beta = 1 - Power
                                    LastBeta = Beta
                                    Results(4, ScenarioNumber) = Beta

                                Case 5
                                    ' Sample-size mode: the search starts at 64 and doubles until
                                    ' the power reaches the target, then bisects; all sizes it
                                    ' visits are powers of two until bisection begins.
                                    Iteration = 0
                                    SampleSize = 64
                                    SearchDone = 0
                                    SearchState = 0
                                    Do
                                        Iteration = Iteration + 1
                                        ' The size is written into row 5 before each evaluation,
                                        ' so after the loops row 5 holds the last size actually
                                        ' evaluated rather than the next one planned.
                                        Results(5, ScenarioNumber) = SampleSize
                                        InitStageState(StageInt1, StageInt2, ScenarioNumber, StageParm1, StageParm2, StageParm3, StageParm4, StageParm5, StageParm6, StageParm7, StageParm8, SampleSize, StageParm9, Results, TargetPower, Settings)
                                        ConfigureDesign(1, TargetPower, SearchDone, ScenarioNumber, StageParm3, StageParm4, StageParm5, StageParm6, StageParm7, SampleSize, StageParm9, DesignParm1, DesignParm2, DesignParm3, DesignParm4, Power, Boundary, DesignParm5, DesignCounter, DesignParm6, Looks, DesignInt1, DesignInt2, DesignInt3, DesignInt4, DesignCount, RandomSeed, UseSeed, DesignArray1, DesignArray2, ErrorText, DesignInt5, DesignInt6, DesignInt7, DesignInt8, DesignInt9, DesignInt10, PanelObjs, RowValues, SectionCount, NumScenarios, SectionList, BoundaryKind, DesignVariant, DesignText1, DesignText4, DesignText10, DesignText3, DesignText5, DesignText9, DesignText2, DesignText6, DesignText8, DesignText7, DesignParm7, DesignParm8, SectionNames, GSSubjects, GSDesign, GSMean, DesignRulers, panel, Doc)
                                        If ErrorText > "" Then GoTo ShowError
                                        ' Below target the size doubles, 64, 128, 256 and so on.
                                        ' Once a size already above MaxSampleSize still falls
                                        ' short, SearchState 2 ends the doubling with no
                                        ' bisection, and the scenario reports the power of that
                                        ' last evaluated size.
                                        If Power < TargetPower Then
                                            If SampleSize > MaxSampleSize Then
                                                SearchState = 2
                                            End If
                                            SampleSize += SampleSize
                                        Else
                                            ' On reaching the target at the first try, 64 steps
                                            ' back by 32 to 32; at a later try, such as 256, it
                                            ' steps back by a quarter, 64, to 192, which lies
                                            ' midway between the previous size 128 and 256.
                                            If Iteration = 1 Then
                                                StepSize = CInt(SampleSize / 2)
                                            Else
                                                StepSize = CInt(SampleSize / 4)
                                            End If
                                            SampleSize -= StepSize
                                            SearchState = 1
                                        End If
                                    Loop While SearchState <= 0

                                    If SearchState = 1 Then
                                        ' Bisection: each pass evaluates the current size, halves
                                        ' the step, and moves down if power is strictly above
                                        ' target, otherwise up. Starting from 32 with step 32 it
                                        ' checks 32, then 16 or 48, and so on, until the step
                                        ' reaches 1.
                                        Do
                                            Iteration = Iteration + 1
                                            ' When the step that led here is 1, SearchDone is set
                                            ' before the evaluation, so ConfigureDesign sees the
                                            ' final pass flagged; after it the step halves to
                                            ' CInt(0.5), which is 0, and the loop ends without
                                            ' moving.
                                            If StepSize = 1 Then
                                                SearchDone = 1
                                            End If
                                            Results(5, ScenarioNumber) = SampleSize
                                            InitStageState(StageInt1, StageInt2, ScenarioNumber, StageParm1, StageParm2, StageParm3, StageParm4, StageParm5, StageParm6, StageParm7, StageParm8, SampleSize, StageParm9, Results, TargetPower, Settings)
                                            ConfigureDesign(1, TargetPower, SearchDone, ScenarioNumber, StageParm3, StageParm4, StageParm5, StageParm6, StageParm7, SampleSize, StageParm9, DesignParm1, DesignParm2, DesignParm3, DesignParm4, Power, Boundary, DesignParm5, DesignCounter, DesignParm6, Looks, DesignInt1, DesignInt2, DesignInt3, DesignInt4, DesignCount, RandomSeed, UseSeed, DesignArray1, DesignArray2, ErrorText, DesignInt5, DesignInt6, DesignInt7, DesignInt8, DesignInt9, DesignInt10, PanelObjs, RowValues, SectionCount, NumScenarios, SectionList, BoundaryKind, DesignVariant, DesignText1, DesignText4, DesignText10, DesignText3, DesignText5, DesignText9, DesignText2, DesignText6, DesignText8, DesignText7, DesignParm7, DesignParm8, SectionNames, GSSubjects, GSDesign, GSMean, DesignRulers, panel, Doc)
                                            If ErrorText > "" Then GoTo ShowError
                                            StepSize = CInt(StepSize / 2)
                                            If Power > TargetPower Then
                                                UpperSampleSize = SampleSize
                                                SampleSize -= StepSize
                                            Else
                                                LowerSampleSize = SampleSize
                                                SampleSize += StepSize
                                            End If
                                        Loop While SearchDone <= 0
                                    End If

                                    ' The bisection can end at a size whose power is still below
                                    ' target; in that case the size grows by 1 and is re-evaluated
                                    ' until the power strictly exceeds the target, so the reported
                                    ' size is the first such size reached.
                                    If SearchDone = 1 Then
                                        If Power < TargetPower Then
                                            Do
                                                Iteration = Iteration + 1
                                                SampleSize += 1
                                                Results(5, ScenarioNumber) = SampleSize
                                                InitStageState(StageInt1, StageInt2, ScenarioNumber, StageParm1, StageParm2, StageParm3, StageParm4, StageParm5, StageParm6, StageParm7, StageParm8, SampleSize, StageParm9, Results, TargetPower, Settings)
                                                ConfigureDesign(1, TargetPower, SearchDone, ScenarioNumber, StageParm3, StageParm4, StageParm5, StageParm6, StageParm7, SampleSize, StageParm9, DesignParm1, DesignParm2, DesignParm3, DesignParm4, Power, Boundary, DesignParm5, DesignCounter, DesignParm6, Looks, DesignInt1, DesignInt2, DesignInt3, DesignInt4, DesignCount, RandomSeed, UseSeed, DesignArray1, DesignArray2, ErrorText, DesignInt5, DesignInt6, DesignInt7, DesignInt8, DesignInt9, DesignInt10, PanelObjs, RowValues, SectionCount, NumScenarios, SectionList, BoundaryKind, DesignVariant, DesignText1, DesignText4, DesignText10, DesignText3, DesignText5, DesignText9, DesignText2, DesignText6, DesignText8, DesignText7, DesignParm7, DesignParm8, SectionNames, GSSubjects, GSDesign, GSMean, DesignRulers, panel, Doc)
                                                If ErrorText > "" Then GoTo ShowError
                                            Loop Until Power > TargetPower
                                        End If
                                    End If
                                    ' In sample-size mode row 4 is not set inside the search; it
                                    ' receives this beta through the common assignment below.
                                    Beta = 1 - Power
                            End Select

                            ' Boundary and the third parameter are captured once per scenario,
                            ' after the final evaluation, for the formatted row and summary.
                            Parm3Value = Results(3, ScenarioNumber)
                            BoundaryValue = Boundary
                            Results(4, ScenarioNumber) = Beta

                            RowValues = New Object(15) {}
                            ' The power cell is only filled when the stored beta is 0 or more;
                            ' otherwise column 1 stays empty.
                            If Results(4, ScenarioNumber) >= 0 Then
                                RowValues(1) = NumberFormatter.FormatValue(1 - Results(4, ScenarioNumber), (Settings.PowerDecimals))
                            End If
                            ' Only in sample-size mode, column 14 shows one minus the saved
                            ' fourth-list value from row 6, with target decimals.
                            If Settings.SolveFor > 4 Then
                                RowValues(14) = NumberFormatter.FormatValue(1 - Results(SavedParmRow, ScenarioNumber), (Settings.TargetDecimals))
                            End If
                            RowValues(2) = NumberFormatter.FormatValue(Results(5, ScenarioNumber), 0)
                            RowValues(5) = NumberFormatter.FormatValue(BoundaryValue, (Settings.BoundaryDecimals))
                            ' Column 15 holds the third parameter but uses the boundary decimals,
                            ' not Parm3Decimals.
                            RowValues(15) = NumberFormatter.FormatValue(Parm3Value, (Settings.BoundaryDecimals))
                            RowValues(10) = NumberFormatter.FormatValue(Results(4, ScenarioNumber), (Settings.PowerDecimals))
                            RowValues(6) = NumberFormatter.FormatValue(Results(1, ScenarioNumber), (Settings.MeanDecimals))
                            RowValues(7) = NumberFormatter.FormatValue(Results(2, ScenarioNumber), (Settings.MeanDecimals))

                            ' Copies columns 1 to 15 into this scenario's report row; column 0 is
                            ' never used.
                            For ColIndex = 1 To 15
                                ReportRows(ScenarioNumber, ColIndex) = RowValues(ColIndex)
                            Next ColIndex

                            ' Summary sentences are built only for scenarios up to MaxReportRows;
                            ' later scenarios still get a table row but no summary.
                            If ScenarioNumber <= Settings.MaxReportRows Then
                                SummaryLines(ScenarioNumber) = StringTable.GetResourceString(1960569)
                                SummaryLines(ScenarioNumber) = SummaryLines(ScenarioNumber) & StringTable.GetResourceString(1960825)
                                SummaryLines(ScenarioNumber) = SummaryLines(ScenarioNumber) & StringTable.GetResourceString(1934901)
                                ' Each AppendText call adds a label, a value and a trailing
                                ' resource text to the growing summary sentence, in the order the
                                ' values appear.
                                SummaryLines(ScenarioNumber) = NumberFormatter.AppendText(SummaryLines(ScenarioNumber), StringTable.GetResourceString(250582), RowValues(2), StringTable.GetResourceString(249219))

                                ' The percentage uses two fewer decimals than the power: with
                                ' PowerDecimals 4 and beta 0.2 it formats 80 with 2 decimals. It
                                ' is left blank when row 6 equals -1.7E+308.
                                If Results(6, ScenarioNumber) <> -1.7E+308 Then
                                    CellText = NumberFormatter.FormatValue((1 - Results(4, ScenarioNumber)) * 100, Settings.PowerDecimals - 2)
                                Else
                                    CellText = ""
                                End If
                                SummaryLines(ScenarioNumber) = NumberFormatter.AppendText(SummaryLines(ScenarioNumber), StringTable.GetResourceString(250618), CellText, StringTable.GetResourceString(249219))
                                SummaryLines(ScenarioNumber) = NumberFormatter.AppendText(SummaryLines(ScenarioNumber), StringTable.GetResourceString(250625), RowValues(15), StringTable.GetResourceString(249219))
                                SummaryLines(ScenarioNumber) = NumberFormatter.AppendText(SummaryLines(ScenarioNumber), StringTable.GetResourceString(250600), RowValues(6), StringTable.GetResourceString(249219))
                                SummaryLines(ScenarioNumber) = NumberFormatter.AppendText(SummaryLines(ScenarioNumber), StringTable.GetResourceString(250609), RowValues(7), StringTable.GetResourceString(249219))

                                ' The difference of the first two parameters is shown only when
                                ' neither equals -1.7E+308; for example 10 and 7.5 give 2.5.
                                If Not (Results(1, ScenarioNumber) = -1.7E+308) And Not (Results(2, ScenarioNumber) = -1.7E+308) Then
                                    CellText = NumberFormatter.FormatValue(Results(1, ScenarioNumber) - Results(2, ScenarioNumber), (Settings.MeanDecimals))
                                Else
                                    CellText = ""
                                End If
                                SummaryLines(ScenarioNumber) = NumberFormatter.AppendText(SummaryLines(ScenarioNumber), StringTable.GetResourceString(265128), CellText, StringTable.GetResourceString(249219))

                                ' The hypothesis text and stage count come from Looks(0) as left
                                ' by this scenario's last ConfigureDesign call.
                                If Looks(0).AlternativeHypo = 0 Then
                                    CellText = StringTable.GetResourceString(250650)
                                Else
                                    CellText = StringTable.GetResourceString(250657)
                                End If
                                SummaryLines(ScenarioNumber) = NumberFormatter.BuildIndexedLabel(0, SummaryLines(ScenarioNumber), StringTable.GetResourceString(265336), CellText)

                                CellText = Looks(0).NumStages.ToString()
                                SummaryLines(ScenarioNumber) = NumberFormatter.AppendText(SummaryLines(ScenarioNumber), StringTable.GetResourceString(260119), CellText, StringTable.GetResourceString(249219))

                                ' BoundaryKind is set by ConfigureDesign; 0 selects one boundary
                                ' wording and any other value the alternative wording.
                                If BoundaryKind = 0 Then
                                    CellText = StringTable.GetResourceString(1935141)
                                Else
                                    CellText = StringTable.GetResourceString(1935210)
                                End If
                                SummaryLines(ScenarioNumber) = NumberFormatter.AppendText(SummaryLines(ScenarioNumber), StringTable.GetResourceString(1935263), CellText, StringTable.GetResourceString(249219))
                            End If
                        Next Index5
                    Next Index4
                Next Index3
            Next Index2
        Next Index1

        ' When the global flag is on, only the first scenario's power is exported and no report,
        ' summary, references or plots are written.
        If Globals.Flags.IsEnabled Then
            Globals.Flags.ExportPlot(procId, 1 - Results(4, 1))
        Else
            If Settings.ShowReport = 1 Then
                HeaderWritten = 0
                ' The header block is written once, just before the first table row, and
                ' HeaderWritten records that for WriteRulerSection below.
                For RowIndex = 1 To CInt(NumScenarios)
                    If HeaderWritten = 0 Then
                        Doc.PageTitle.Line1a = ReportSubtitle
                        ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1935272), 0, Doc)
                        ArgumentBridge.WritePanelValue(PanelObjs, Doc, True, "")
                        ' The header uses Looks(0), BoundaryKind and DesignCount left by the last
                        ' scenario computed, not by the first row's scenario.
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935331), 0, Looks(0).NumStages.ToString(), 0, Doc, 3)

                        ' For each design type, a skipped-looks line is added only for boundary
                        ' components whose NumSkipped is above 0; BE reads its value from slot
                        ' 1058, BH from 1059, BFE from 1060 and BFH from 1061.
                        Select Case Looks(0).GSDesign
                            Case 1
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, PanelObjs(1058).Values2(0), 0, Doc, 3)
                                End If
                            Case 2
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, PanelObjs(1058).Values2(0), 0, Doc, 3)
                                End If
                            ' Design types 3 and 6 use a different label for the BE component than
                            ' types 1, 2, 4 and 5; types 6 and 9 likewise relabel BFE.
                            Case 3
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, PanelObjs(1058).Values2(0), 0, Doc, 3)
                                End If
                                If Looks(0).BH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, PanelObjs(1059).Values2(0), 0, Doc, 3)
                                End If
                            Case 4
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, PanelObjs(1058).Values2(0), 0, Doc, 3)
                                End If
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, PanelObjs(1060).Values2(0), 0, Doc, 3)
                                End If
                            Case 5
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, PanelObjs(1058).Values2(0), 0, Doc, 3)
                                End If
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, PanelObjs(1060).Values2(0), 0, Doc, 3)
                                End If
                            Case 6
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, PanelObjs(1058).Values2(0), 0, Doc, 3)
                                End If
                                If Looks(0).BH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, PanelObjs(1059).Values2(0), 0, Doc, 3)
                                End If
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, PanelObjs(1060).Values2(0), 0, Doc, 3)
                                End If
                                If Looks(0).BFH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, PanelObjs(1061).Values2(0), 0, Doc, 3)
                                End If
                            Case 7
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, PanelObjs(1060).Values2(0), 0, Doc, 3)
                                End If
                            Case 8
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, PanelObjs(1060).Values2(0), 0, Doc, 3)
                                End If
                            Case 9
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, PanelObjs(1060).Values2(0), 0, Doc, 3)
                                End If
                                If Looks(0).BFH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, PanelObjs(1061).Values2(0), 0, Doc, 3)
                                End If
                        End Select

                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935702), 0, Looks(0).AltHypoStr, 0, Doc, 3)

                        ' With BoundaryKind 0 each boundary component used by the design type is
                        ' named; any other kind writes one fixed subheading instead of the names.
                        If BoundaryKind = 0 Then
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

                        ' Reports DesignCount from ConfigureDesign, followed by a line describing
                        ' the random seed and whether it was applied.
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936241), 0, NumberFormatter.FormatValue(DesignCount, 0), 0, Doc, 3)
                        ArgumentBridge.AddFirstSubheading(RandomSource.SeedText(RandomSeed, UseSeed, StringTable.GetResourceString(102516)), 2, Doc, 3)

                        ' The two header rows differ by mode: sample-size mode adds a leading
                        ' column for the target value, matching the extra first cell written for
                        ' each row below.
                        If Settings.SolveFor > 4 Then
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, Doc)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(86682), 0, StringTable.GetResourceString(1157486), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, Doc)
                        Else
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, Doc)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(86682), 0, StringTable.GetResourceString(1157486), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, Doc)
                        End If

                        ' Highlights the column of the value being solved for, power in power mode
                        ' and sample size otherwise.
                        Select Case Settings.SolveFor
                            Case 4
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), Doc)
                            Case Else
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), Doc)
                        End Select
                        HeaderWritten = 1
                    End If

                    ' Row cells are written in the order target (sample-size mode only), power,
                    ' sample size, columns 6 and 7, the third parameter, then the boundary.
                    If Settings.SolveFor > 4 Then
                        ArgumentBridge.AppendNumberedValues(ReportRows(RowIndex, 14), 2, ReportRows(RowIndex, 1), 2, ReportRows(RowIndex, 2), 2, ReportRows(RowIndex, 6), 2, ReportRows(RowIndex, 7), 2, ReportRows(RowIndex, 15), 2, ReportRows(RowIndex, 5), 2, Doc, "", 0)
                    Else
                        ArgumentBridge.AppendNumberedValues(ReportRows(RowIndex, 1), 2, ReportRows(RowIndex, 2), 2, ReportRows(RowIndex, 6), 2, ReportRows(RowIndex, 7), 2, ReportRows(RowIndex, 15), 2, ReportRows(RowIndex, 5), 2, Doc, "", 0)
                    End If
                Next RowIndex

                If Settings.ShowDefinitions <> 0 Then
                    ' Elements 5, 8 and 11 to 14 are never filled; elements 1 and 10 depend on
                    ' DesignVariant and stay Nothing if it is neither 0 nor 1.
                    ReDim Definitions(14)
                    Definitions(0) = StringTable.GetResourceString(154765)
                    If DesignVariant = 0 Then
                        Definitions(1) = StringTable.GetResourceString(1936296)
                    ElseIf DesignVariant = 1 Then
                        Definitions(1) = StringTable.GetResourceString(1936696)
                    End If
                    Definitions(2) = StringTable.GetResourceString(1937218)
                    Definitions(3) = StringTable.GetResourceString(1960997)
                    Definitions(4) = StringTable.GetResourceString(1961153)
                    Definitions(6) = StringTable.GetResourceString(1937782)
                    Definitions(7) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value5)
                    Definitions(9) = StringTable.GetResourceString(1938016)
                    If DesignVariant = 0 Then
                        Definitions(10) = StringTable.GetResourceString(1938166)
                    ElseIf DesignVariant = 1 Then
                        Definitions(10) = StringTable.GetResourceString(1938576)
                    End If

                    ' NumLines is the highest index, not a count: sample-size mode writes 8 lines
                    ' with definition 9 inserted second, power mode writes 7.
                    If Settings.SolveFor > 4 Then
                        NumLines = 7
                        ReDim Footnotes(NumLines)
                        Footnotes(0) = Definitions(0)
                        Footnotes(1) = Definitions(9)
                        Footnotes(2) = Definitions(1)
                        Footnotes(3) = Definitions(2)
                        Footnotes(4) = Definitions(3)
                        Footnotes(5) = Definitions(4)
                        Footnotes(6) = Definitions(6)
                        Footnotes(7) = Definitions(10)
                    Else
                        NumLines = 6
                        ReDim Footnotes(NumLines)
                        Footnotes(0) = Definitions(0)
                        Footnotes(1) = Definitions(1)
                        Footnotes(2) = Definitions(2)
                        Footnotes(3) = Definitions(3)
                        Footnotes(4) = Definitions(4)
                        Footnotes(5) = Definitions(6)
                        Footnotes(6) = Definitions(10)
                    End If
                    ArgumentBridge.AddDefinitionLines(NumLines, Footnotes, Doc)
                End If

                ' Applies page layout to the document, including the centred layout and the listed
                ' margin and spacing values.
                ArgumentBridge.ApplyReportSettings(Doc, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
            End If

            ' The ruler summary section runs even when the table is switched off; HeaderWritten
            ' tells it whether the table header was already written.
            DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, SummaryLines, Settings.MaxReportRows, HeaderWritten, Rulers(1), ReportSubtitle, Doc)

            If Settings.ShowReferences <> 0 Then
                ' Four reference lines, indices 0 to 3, are written as one group.
                NumLines = 3
                ReDim Footnotes(NumLines)
                Footnotes(0) = StringTable.GetResourceString(87650)
                Footnotes(1) = StringTable.GetResourceString(1939108)
                Footnotes(2) = StringTable.GetResourceString(1939378)
                Footnotes(3) = StringTable.GetResourceString(1939618)
                DropoutTables.WriteGroupHeader(NumLines, Footnotes, Doc, False)
            End If

            If Settings.Plot.ShowPlots = 1 Or Settings.Plot.Show3VarPlots = 1 Or Settings.Plot.Show4VarPlots = 1 Then
                ' The plot data is loaded once and then three chart passes reuse it, changing only
                ' the subtype, axes, legend and display options.
                ChartTitles.TestName = ParmNames(0)
                Settings.Plot.ProcIDNum = CType(procId, Pass2023.Enums.ProcId)
                Settings.Plot.PowerDisplay = ChartBuilder.PowerDisplayModes.PowerOnly
                Settings.Plot.PlotDataInputType = Pass2023.Enums._PlotDataInputType.TwoSample
                Settings.Plot.SampleSize1Index = 5
                ' Parameter 5 is the sample-size column of the plot data, and index 6 matches the
                ' Results row that holds the saved fourth-list value.
                Settings.Plot.iN2_R_Perc = 6
                Settings.Plot.SampleSizeType = CType(Settings.SampleSizeTypeValue, Pass2023.Enums._SampleSizeType)
                Settings.Plot.DisplayTotalN = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {PanelObjs(101).Values2(0)}, Nothing, Nothing, Nothing))
                Settings.Plot.TotalNTitle = CStr(PanelObjs(336).Values2(0))
                Settings.Plot.UseR = CType(Settings.UseRValue, Pass2023.Enums._UseRType)
                ' SetPlotData receives the whole Results matrix, so the rows overwritten with beta
                ' and sample size are what the charts plot.
                Settings.Plot.SetPlotData(NumScenarios, NumValues, ParmDecimals, ValueIndex, Results, ParmNames, ChartTitles, Parm4Values, True)

                ' First pass: a scatter chart whose Y axis is the solved-for parameter, with X
                ' axis and legend chosen by slots 23 and 24 through the same resource-string
                ' lookup, and options from slots 17, 25 and 70.
                Settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
                Settings.Plot.iYAxisParm = Settings.SolveFor
                If PanelObjs(23).Values2(0) > 0 Then
                    Settings.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1934217), CInt(PanelObjs(23).Values2(0)), 1)))
                Else
                    Settings.Plot.iXAxisParm = 0
                End If
                If PanelObjs(24).Values2(0) > 0 Then
                    ' An empty legend choice, 0 or less, is stored as parameter 0.
                    Settings.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1934217), CInt(PanelObjs(24).Values2(0)), 1)))
                Else
                    Settings.Plot.iLegendParm = 0
                End If
                Settings.Plot.Interactive = CInt(PanelObjs(25).Values2(0))
                Settings.Plot.ShowWhen = CType(CInt(PanelObjs(70).Values2(0)), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(PanelObjs(17).Values2(0), Settings.Plot, panel)

                ' Second pass: a line chart using slots 62, 63 and 64 for the X, Z and legend
                ' parameters, with options from slots 52, 53 and 71.
                Settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
                Settings.Plot.iYAxisParm = Settings.SolveFor
                If PanelObjs(62).Values2(0) > 0 Then
                    Settings.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1934217), CInt(PanelObjs(62).Values2(0)), 1)))
                Else
                    Settings.Plot.iXAxisParm = 0
                End If
                If PanelObjs(63).Values2(0) > 0 Then
                    Settings.Plot.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1934217), CInt(PanelObjs(63).Values2(0)), 1)))
                Else
                    Settings.Plot.iZAxisParm = 0
                End If
                If PanelObjs(64).Values2(0) > 0 Then
                    Settings.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1934217), CInt(PanelObjs(64).Values2(0)), 1)))
                Else
                    Settings.Plot.iLegendParm = 0
                End If
                Settings.Plot.Interactive = CInt(PanelObjs(53).Values2(0))
                Settings.Plot.ShowWhen = CType(CInt(PanelObjs(71).Values2(0)), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(PanelObjs(52).Values2(0), Settings.Plot, panel)

                ' Third pass: a bar chart sharing the line chart's axis slots 62 to 64 but taking
                ' its options from slots 54, 55 and 72.
                Settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
                Settings.Plot.iYAxisParm = Settings.SolveFor
                If PanelObjs(62).Values2(0) > 0 Then
                    Settings.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1934217), CInt(PanelObjs(62).Values2(0)), 1)))
                Else
                    Settings.Plot.iXAxisParm = 0
                End If
                If PanelObjs(63).Values2(0) > 0 Then
                    Settings.Plot.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1934217), CInt(PanelObjs(63).Values2(0)), 1)))
                Else
                    Settings.Plot.iZAxisParm = 0
                End If
                If PanelObjs(64).Values2(0) > 0 Then
                    Settings.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1934217), CInt(PanelObjs(64).Values2(0)), 1)))
                Else
                    Settings.Plot.iLegendParm = 0
                End If
                Settings.Plot.Interactive = CInt(PanelObjs(55).Values2(0))
                Settings.Plot.ShowWhen = CType(CInt(PanelObjs(72).Values2(0)), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(PanelObjs(54).Values2(0), Settings.Plot, panel)
            End If

            ' The plot section layout runs under the same condition as the chart passes, after all
            ' three have been applied.
            If Settings.Plot.ShowPlots = 1 Or Settings.Plot.Show3VarPlots = 1 Or Settings.Plot.Show4VarPlots = 1 Then
                RtfFormatting.AppendText(panel.RichTextBox_Notes, SectionNames(6))
                Doc.PictureSizeFlag = 1
                Doc.FirstSectionTitle = 1
                ' A blank line separates the plots from the table only when the table was written.
                If Settings.ShowReport = 1 Then
                    ArgumentBridge.WriteEmptyLine(Doc)
                End If
                ArgumentBridge.LayoutRulers(Settings.Plot, Rulers, Doc, StringTable.GetResourceString(87639))
                ArgumentBridge.WriteRulerParagraphs(RulerStart, SectionNames(4), 4, 4, 1, PageLabels, SectionCount, SectionNames, Rulers, SectionList, Doc)
            End If

            ' Reads back the section index built during the run so the panel can list the
            ' sections, then shows the document using the slot 90 value.
            ArgumentBridge.ReadSectionLists(0, SectionCount, SectionList, SectionNames)
            panel.ShowPanelNotes(CInt(PanelObjs(90).Values2(0)), Doc)
        End If

' Normal completion and the ErrorHandler path both end here, re-enabling editing and restoring the
' default cursor.
ExitRoutine:
        ArgumentBridge.EnableEditing(True)
        Cursor.Current = Cursors.Default
        Exit Sub

' Any untrapped runtime error after the trap was set shows the generic load error and resumes at
' ExitRoutine.
ErrorHandler:
        Cursor.Current = Cursors.Default
        SeriesSpecParser.ShowLoadError()
        Resume ExitRoutine

' Reached by GoTo from the parse, seed, scenario-limit and ConfigureDesign checks; it restores the
' cursor and shows ErrorText in a message box, after which the sub ends.
ShowError:
        Cursor.Current = Cursors.Default
        MsgBox(ErrorText, MsgBoxStyle.OkOnly)

    End Sub

End Module
