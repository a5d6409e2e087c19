' Builds the output of one panel run. BuildReport parses up to seven value lists from panel
' entries and treats every combination of them as a row. For each row, InitializeStageState and
' RunDesign either give the power directly, or a doubling-then-halving search calls them
' repeatedly to find the column-5 or column-6 value that reaches the target power. Numbers go to
' PlotSFR, formatted cells to PlotSI and texts for the leading rows to DetailRows. Unless the
' Flags export is on, these feed the report table, definitions, detail section and chart passes,
' all written into the shared AAHd header. Bad input leaves through NumbersNoGood and runtime
' errors through FileErr.
Imports Microsoft.VisualBasic.CompilerServices

Partial Module BoundaryCalculator3
    ''' <summary>
    ''' procId is used in two places: the Flags export and the plot's ProcIDNum. panel supplies the
    ''' notes box that progress text is appended to, and it receives the final ShowPanelNotes call.
    ''' panelObjs is always read through Values2(0) at a fixed index, so each index below is tied to
    ''' one panel control. Renumbering the panel means updating every index, including those read a
    ''' second time in the chart passes.
    ''' </summary>
    Public Sub BuildReport(ByRef procId As Integer, ByRef panelObjs() As PanelObjects.PanelObjType, _
                           ByRef panel As Pass2023.PanelFrm)
        Dim TargetCase As Integer
        Dim designA, designB, designC, designD, designE, designF, designG As Double
        Dim initA, initB As Integer
        Dim initC, initD As Double
        ' Vals1 to Vals7 hold the parsed lists for parameters 1 to 7, each filled by its parser
        ' call. The row loops read each one from index 1 up to the count stored in the matching
        ' LookInt1 entry.
        Dim Vals1(), Vals2(), Vals3(), Vals4(), Vals5(), Vals6(), Vals7() As Double
        Dim lookIndex1(), lookIndex2() As Integer
        Dim powerMethod, boundaryType As Integer
        Dim PPtPt As PanelObjects.PassChartTitlesType
        ' These results, labels and option variables are handed to every RunDesign call. Of them,
        ' this method reads back powerValue, alphaValue, countValue, powerMethod, boundaryType and
        ' looks, always as the most recent call left them.
        Dim result1, result2, result3, result4, result5, result6, result7, result8 As Double
        Dim label1, label2, label3, label4, label5, label6, label7, label8, label9, label10 As String
        Dim VIL, VIU, rdn, iA As Integer
        Dim TempErrMsg As String
        Dim gsDesign As DesignModel.GroupSequentialType
        Dim gsMean As DesignModel.GSMeanType
        Dim subjects() As DesignModel.GSSubjectType
        Dim looks() As DesignModel.LookType
        Dim AAHd As PanelObjects.HeType
        ' Declared As Object, these are the row-loop counters for parameters 2 to 7. They also
        ' serve as indices into TempInts and the Vals arrays, so the loops and the indexing
        ' convert them at run time.
        Dim IVal, IRes, CutLimit, RatioInts, PDecs, SpCutPt1A As Object
        Dim runOptA, runOptB, runOptC, runOptD, countValue As Integer
        ' ABpt and BValR are the trial values of the column-5 and column-6 searches. targetPower
        ' is the goal those searches compare powerValue against. BetaVal carries 1 minus the final
        ' power into column 4.
        Dim ABpt, BValR, targetPower, powerValue, alphaValue, BetaVal, Dsfrc, Xp, Xm As Double
        Dim rowValues As Object
        Dim opt1, opt2, opt3, opt4, opt5, opt6 As Integer
        Dim rulers() As PanelObjects.RulerType
        Dim sectionCount, paraIndex As Integer
        Dim RandomSeed As Double
        Dim seedOk As Boolean
        Dim DetailRows() As String
        Dim PlotData As PanelObjects.SettingsSetQ
        Dim Value3, AlphaVal As Double
        ' PlotSFR(column, row) is the numeric result table. Columns 1 to 7 first take the row's
        ' parameter values. Column 4 is then overwritten with 1 minus power, a search overwrites
        ' column 5 or 6, and column 8 keeps the original column-4 input.
        Dim PlotSFR(,) As Double
        Dim callMode, TitleCntr, Cntr As Integer
        Dim N3ArrFixed() As Integer
        ' TempInts(parameter, row) records which list position of each parameter produced the row.
        ' It is handed to LoadPlotArrays together with PlotSFR.
        Dim TempInts(,) As Integer
        Dim FixedCol As Integer
        ' The target selection below sets this to Yes in exactly the branches that set
        ' TargetToVary to 1 or 2. Yes adds cells 12 and 13 to every report row and to the header
        ' rows.
        Dim SPPtPt As Pass2023.Enums._YesNo
        Dim NumPlots As Integer
        Dim TempCol As Integer
        Dim nA, nB, nTotal As Double
        Dim NumLines As Integer
        Dim LookInt1() As Integer
        ' TPD4 is the number of rows: the product of the seven list counts, which also sizes every
        ' per-row array.
        Dim TPD4 As Double
        ' PlotSI(row, cell) keeps formatted cells 1 to 16 of each row. The report table reads them
        ' back in one of four fixed orders.
        Dim PlotSI(,) As Object
        Dim SelIdx() As Integer
        Dim TestNames() As String
        Dim PltDevArray(), PltRSq1Array() As Double
        Dim cellText As String
        Dim Lines(), DefLines() As String
        Dim PlotTitle As String
        Dim SectionTitles() As String
        Dim RTArray() As PanelObjects.RulerType
        Dim SectList(1) As PanelObjects.SectionListType
        Dim InstructionCase, SG As Integer
        Dim ratioValue As Double
        Dim SubTitles(1) As String
        Dim ColCntr, corvar As Integer

        ' No2 is the starting value; only the ratio and percent branches of the selection change
        ' it.
        SPPtPt = Pass2023.Enums._YesNo.No2
        ' Arrays sized from this value use indices 1 to 7 for the parameters and leave index 0
        ' unused. Index 8 is added where a copy column or an extra title is needed.
        PlotData.Plot.NumParameters = 7
        ReDim LookInt1(PlotData.Plot.NumParameters), N3ArrFixed(PlotData.Plot.NumParameters)
        Globals.ProgressCount = 0
        ' The wait cursor is reset to the default on all three ways out: FIN1, FileErr and
        ' NumbersNoGood.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Globals.ProgressCount = 0
        ' This notice is written before the error handler is installed, so a failure here is not
        ' routed to FileErr.
        RtfFormatting.AppendText(panel.RichTextBox_Notes, Globals.InfoMessages(53))

        ' From here on, any runtime error jumps to FileErr. FileErr restores the cursor, shows the
        ' load error and resumes at FIN1.
        On Error GoTo FileErr

        ' Only entries 1, 4 and 6 are filled. Entry 1 becomes the page title, entry 4 heads the
        ' ruler paragraphs, and entry 6 is echoed to the notes box before the plot section.
        ReDim SectionTitles(6)
        SectionTitles(1) = StringTable.GetResourceString(1975872)
        SectionTitles(4) = StringTable.GetResourceString(87639)
        SectionTitles(6) = StringTable.GetResourceString(245105)
        ReDim PltRSq1Array(PlotData.Plot.NumParameters), PltDevArray(PlotData.Plot.NumParameters), TestNames(PlotData.Plot.NumParameters + 1), SelIdx(PlotData.Plot.NumParameters)

        ' The seed is checked before anything is parsed. Any message from CheckSeed aborts the
        ' run. RandomSeed and seedOk then go unchanged to every RunDesign call and to the seed
        ' line of the report heading.
        RandomSeed = MathHelper.ToNumber(panelObjs(40).Values2(0))
        RandomSource.CheckSeed(RandomSeed, seedOk, TempErrMsg)
        If TempErrMsg <> "" Then
            GoTo NumbersNoGood
        End If

        ' Each switch is produced by a late-bound call to a System.Math member whose name comes
        ' from the string table, applied to the panel value and converted by CInt. The same
        ' pattern sets ShowReport, ShowDefinitions, the three plot switches, DisplayTotalN and the
        ' panelObjs(28) test.
        PlotData.ShowReferences = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {panelObjs(196).Values2(0)}, Nothing, Nothing, Nothing))
        ' The list texts are upper-cased and trimmed before parsing. Parameters 5 and 6 do not
        ' come from here: they are parsed from Xaxis and YAxis, which the target selection fills.
        PlotData.ParamText1 = UCase(Trim(CStr(panelObjs(2).Values2(0))))
        PlotData.ParamText2 = UCase(Trim(CStr(panelObjs(3).Values2(0))))
        PlotData.ParamText7 = UCase(Trim(CStr(panelObjs(1329).Values2(0))))
        PlotData.ParamText3 = UCase(Trim(CStr(panelObjs(8).Values2(0))))
        PlotData.ParamText4 = UCase(Trim(CStr(panelObjs(9).Values2(0))))
        ' A dropdown position is mapped to a parameter number. The code takes the single character
        ' at that position of a string-table entry and converts it with Val. Mid raises an error
        ' for a start below 1, so a zero entry skips the lookup and leaves the index unchanged.
        If panelObjs(23).Values2(0) > 0 Then
            PlotData.XAxisIndex = CInt(Val(Mid(StringTable.GetResourceString(1966475), CInt(panelObjs(23).Values2(0)), 1)))
        End If
        If panelObjs(24).Values2(0) > 0 Then
            PlotData.LegendIndex = CInt(Val(Mid(StringTable.GetResourceString(1966475), CInt(panelObjs(24).Values2(0)), 1)))
        End If

        ' TempCol is the ceiling of the doubling phase in both searches. Once a trial value above
        ' it still falls short of the target power, doubling stops.
        TempCol = CInt(MathHelper.ToDoubleValue(panelObjs(1045).Values2(0)))
        PlotData.ShowReport = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {panelObjs(180).Values2(0)}, Nothing, Nothing, Nothing))
        PlotData.ShowDefinitions = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {panelObjs(20).Values2(0)}, Nothing, Nothing, Nothing))
        PlotData.Plot.ShowPlots = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {panelObjs(12).Values2(0)}, Nothing, Nothing, Nothing))
        PlotData.Plot.Show3VarPlots = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {panelObjs(56).Values2(0)}, Nothing, Nothing, Nothing))
        PlotData.Plot.Show4VarPlots = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {panelObjs(57).Values2(0)}, Nothing, Nothing, Nothing))
        ' NumOfVarPlots and iVarPlots read the same entry. iVarPlots is the FormatValue setting
        ' later used for the power and beta cells.
        PlotData.NumOfVarPlots = CInt(panelObjs(46).Values2(0))
        PlotData.iVarPlots = CInt(panelObjs(46).Values2(0))
        ' These integers serve below as the second FormatValue argument for different cells.
        ' ControlClick is used for alpha and parameter 3, TextFontSize for parameters 1, 2 and 7,
        ' PlotHeightEnterPos for ratio cells, PlotBoldLineWidth for percent cells and
        ' LegendFontSize for the target cell.
        PlotData.ControlClick = CInt(panelObjs(308).Values2(0))
        PlotData.TextFontSize = CInt(panelObjs(166).Values2(0))
        PlotData.PlotHeightEnterPos = CInt(panelObjs(145).Values2(0))
        PlotData.PlotBoldLineWidth = CInt(panelObjs(331).Values2(0))
        PlotData.LegendFontSize = CInt(panelObjs(342).Values2(0))
        ' Within this method, LFEOffSetOverride, LegendEndOffset, ShowZFrom, XAxisMin and XAxisMax
        ' are read only to fill N3ArrFixed. Entry 47 is read again for DecimalPltProbs.
        PlotData.LFEOffSetOverride = CInt(panelObjs(47).Values2(0))
        PlotData.LegendEndOffset = CInt(panelObjs(343).Values2(0))
        PlotData.ShowZFrom = CInt(panelObjs(311).Values2(0))
        PlotData.XAxisMin = CInt(panelObjs(339).Values2(0))
        PlotData.XAxisMax = CInt(panelObjs(340).Values2(0))
        ' PlotSaveIndex is the number of leading rows that get a detail text. A value equal to the
        ' string-table entry asks for 5000, the largest row count the limit allows. Any other
        ' value has its sign dropped. A zero result from the panelObjs(28) switch then forces 0,
        ' which turns detail rows off.
        If panelObjs(179).Values2(0) = StringTable.GetResourceString(246387) Then
            PlotData.PlotSaveIndex = 5000
        Else
            PlotData.PlotSaveIndex = Math.Abs(CInt(panelObjs(179).Values2(0)))
        End If
        If NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {panelObjs(28).Values2(0)}, Nothing, Nothing, Nothing) = 0 Then PlotData.PlotSaveIndex = 0
        PlotData.Plot.DecimalPltProbs = CInt(panelObjs(47).Values2(0))

        ' PlotTitle is used twice later: as the report heading's page line and as the title of the
        ' detail section.
        PlotTitle = Trim(CStr(panelObjs(22).Values2(0)))
        ' The entry is zero-based, so adding 1 gives the case number. Case 1 computes power,
        ' and any other case lets panelObjs(323) choose what is solved. NumOfGroups is later
        ' used as the PlotSFR column being solved and as the plot's y-axis parameter: 4 for
        ' power, 5 for the column-5 size and 6 for the column-6 value.
        InstructionCase = CInt(panelObjs(1).Values2(0) + 1)
        Select Case InstructionCase
            Case 1 : PlotData.NumOfGroups = 4
            Case Else
                ' In this selector, NumTTests decides how the column-6 list is read in the row
                ' arithmetic: 0 adds it to column 5, 1 multiplies, and 2 splits by percentage.
                ' TargetToVary picks titles 5 and 6, N3ArrFixed(6) and the plot's SampleSizeType.
                ' Case 0 gives column 6 a fixed string-table text instead of a panel entry.
                TargetCase = CInt(panelObjs(323).Values2(0))
                Select Case TargetCase
                    Case 0
                        PlotData.NumOfGroups = 5
                        PlotData.NumTTests = 1
                        PPtPt.ARatio = 6
                        PlotData.Xaxis = StringTable.GetResourceString(2681)
                        PlotData.YAxis = StringTable.GetResourceString(21503)
                        PlotData.TargetToVary = 0
                    Case 1
                        PlotData.NumOfGroups = 6
                        PlotData.NumTTests = 0
                        PlotData.Xaxis = UCase(Trim(CStr(panelObjs(320).Values2(0))))
                        PlotData.YAxis = StringTable.GetResourceString(2681)
                        PlotData.TargetToVary = 0
                    Case 2
                        PlotData.NumOfGroups = 5
                        PlotData.NumTTests = 0
                        PlotData.Xaxis = StringTable.GetResourceString(2681)
                        PlotData.YAxis = UCase(Trim(CStr(panelObjs(321).Values2(0))))
                        PlotData.TargetToVary = 0
                    Case 3
                        PlotData.NumOfGroups = 5
                        PlotData.NumTTests = 1
                        PlotData.Xaxis = StringTable.GetResourceString(2681)
                        PlotData.YAxis = UCase(Trim(CStr(panelObjs(322).Values2(0))))
                        SPPtPt = Pass2023.Enums._YesNo.Yes
                        PlotData.TargetToVary = 1
                    Case 4
                        PlotData.NumOfGroups = 5
                        PlotData.NumTTests = 2
                        PlotData.Xaxis = StringTable.GetResourceString(2681)
                        PlotData.YAxis = UCase(Trim(CStr(panelObjs(328).Values2(0))))
                        SPPtPt = Pass2023.Enums._YesNo.Yes
                        PlotData.TargetToVary = 2
                End Select
        End Select

        ' Only power runs reach this block. They read their own selector, panelObjs(313), into
        ' TargetCase. As a result, TargetCase below holds panelObjs(313) for power runs and
        ' panelObjs(323) for the others.
        If PlotData.NumOfGroups < 5 Then
            ' Power runs map this selector as follows. Case 0 uses a fixed column-6 text in ratio
            ' mode. Case 1 uses a second size list. Case 2 uses a ratio list. Every other value,
            ' negative ones included, falls to the percent layout.
            TargetCase = CInt(panelObjs(313).Values2(0))
            Select Case TargetCase
                Case 0
                    PlotData.NumTTests = 1
                    PPtPt.ARatio = 6
                    PlotData.Xaxis = UCase(Trim(CStr(panelObjs(6).Values2(0))))
                    PlotData.YAxis = StringTable.GetResourceString(21503)
                    PlotData.TargetToVary = 0
                Case 1
                    PlotData.NumTTests = 0
                    PlotData.Xaxis = UCase(Trim(CStr(panelObjs(317).Values2(0))))
                    PlotData.YAxis = UCase(Trim(CStr(panelObjs(117).Values2(0))))
                    PlotData.TargetToVary = 0
                Case 2
                    PlotData.NumTTests = 1
                    PlotData.Xaxis = UCase(Trim(CStr(panelObjs(317).Values2(0))))
                    PlotData.YAxis = UCase(Trim(CStr(panelObjs(118).Values2(0))))
                    SPPtPt = Pass2023.Enums._YesNo.Yes
                    PlotData.TargetToVary = 1
                Case Else
                    PlotData.NumTTests = 2
                    PlotData.Xaxis = UCase(Trim(CStr(panelObjs(329).Values2(0))))
                    PlotData.YAxis = UCase(Trim(CStr(panelObjs(330).Values2(0))))
                    SPPtPt = Pass2023.Enums._YesNo.Yes
                    PlotData.TargetToVary = 2
            End Select
        End If

        PlotHelpers.SetChartDisplayFlags(2, PlotData.Chart, PlotData.Plot, panelObjs)
        ' callMode stays 2 for every RunDesign call in this method.
        callMode = 2
        ReDim RTArray(4)

        ' Titles 0 to 4 come from the consecutive entries 150 to 154. Titles 5 and 6 depend on
        ' TargetToVary, so ratio and percent runs take their column-5 and column-6 titles from
        ' entries 336 to 338. Titles 7 and 8 follow.
        For TitleCntr = 0 To 4
            TestNames(TitleCntr) = CStr(panelObjs(150 + TitleCntr).Values2(0))
        Next
        Select Case PlotData.TargetToVary
            Case 0
                TestNames(5) = CStr(panelObjs(157).Values2(0))
                TestNames(6) = CStr(panelObjs(158).Values2(0))
            Case 1
                TestNames(5) = CStr(panelObjs(157).Values2(0))
                TestNames(6) = CStr(panelObjs(337).Values2(0))
            Case 2
                TestNames(5) = CStr(panelObjs(336).Values2(0))
                TestNames(6) = CStr(panelObjs(338).Values2(0))
        End Select
        TestNames(7) = CStr(panelObjs(1330).Values2(0))
        TestNames(8) = CStr(panelObjs(159).Values2(0))

        ' N3ArrFixed holds one setting per parameter, copied from the panel values read earlier,
        ' and is handed only to LoadPlotArrays. Entry 5 is always 0, and entry 6 depends on
        ' TargetToVary.
        N3ArrFixed(1) = PlotData.ShowZFrom
        N3ArrFixed(2) = PlotData.ShowZFrom
        N3ArrFixed(3) = PlotData.LegendEndOffset
        N3ArrFixed(4) = PlotData.LFEOffSetOverride
        N3ArrFixed(5) = 0
        Select Case PlotData.TargetToVary
            Case 0
                N3ArrFixed(6) = 0
            Case 1
                N3ArrFixed(6) = PlotData.XAxisMin
            Case 2
                N3ArrFixed(6) = PlotData.XAxisMax
        End Select
        N3ArrFixed(7) = PlotData.ShowZFrom
        PlotData.Plot.PowerId = 4
        ' PowerId 4 marks the power column, and its title becomes TestNames(8). The
        ' parameter-4 title read from panelObjs(154) is therefore replaced on plots.
        TestNames(PlotData.Plot.PowerId) = TestNames(PlotData.Plot.NumParameters + 1)

        ' AAHd is the document header that the report, detail, reference and plot writers all add
        ' to. RunDesign also receives it, so it is reset and given its page title before the first
        ' row is computed.
        ArgumentBridge.ResetDocument(AAHd)
        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0
        ArgumentBridge.ResetPageTitle(AAHd.PageTitle)
        AAHd.PageTitle.Title = SectionTitles(1)
        ReDim SubTitles(1)

        ' Each parser call returns the count of values it placed in its Vals array, from index 1,
        ' and that count goes into LookInt1. A non-empty TempErrMsg aborts. VB treats an unset
        ' message as empty, so the > "" test passes until a parser fills it.
        LookInt1(1) = FormLauncher.ParseSequence(PlotData.ParamText1, 1.0E+200, 0, Vals1, 1, PlotData.NumOfGroups, TempErrMsg, "", True, 0)
        If TempErrMsg > "" Then GoTo NumbersNoGood

        LookInt1(2) = FormLauncher.ParseSequence(PlotData.ParamText2, 1.0E+200, 0, Vals2, 2, PlotData.NumOfGroups, TempErrMsg, "", True, 0)
        If TempErrMsg > "" Then GoTo NumbersNoGood

        ' Parameter 3 is parsed with 1 and 0 as its two numeric arguments, where parameters 1 and
        ' 2 use 1.0E+200 and 0.
        LookInt1(3) = FormLauncher.ParseSequence(PlotData.ParamText3, 1, 0, Vals3, 3, PlotData.NumOfGroups, TempErrMsg, "", True, 0)
        If TempErrMsg > "" Then GoTo NumbersNoGood

        ' Parameter 4 goes through ParseRangeValues instead. Its values are copied into column 8
        ' of PlotSFR for every row and handed once more, as Vals4, to LoadPlotArrays.
        LookInt1(4) = FormLauncher.ParseRangeValues(PlotData.ParamText4, 1, 0, Vals4, 4, PlotData.NumOfGroups, TempErrMsg, "")
        If TempErrMsg > "" Then GoTo NumbersNoGood

        ' When column 5 is the one being solved, a blank text is replaced by a string-table text
        ' before parsing. The search overwrites column 5 for each row anyway.
        If PlotData.NumOfGroups = 5 Then
            If PlotData.Xaxis = "" Then PlotData.Xaxis = StringTable.GetResourceString(2696)
        End If
        LookInt1(5) = FormLauncher.ParseSequence(PlotData.Xaxis, 1.0E+200, 1, Vals5, 5, PlotData.NumOfGroups, TempErrMsg, "", True, 0)
        If TempErrMsg > "" Then GoTo NumbersNoGood
        ' A zero first entry is replaced. It becomes 50 for the column-5 list and for a column-6
        ' size list, and 1 for ratio and percent lists.
        If Vals5(1) = 0 Then Vals5(1) = 50

        ' Column 6 is parsed according to NumTTests. Size lists use 1.0E+200 and 1. Ratio lists
        ' use 1.0E+200 and 1.0E-200. Percent lists use 99.9999999999999 and 1.0E-200.
        Select Case PlotData.NumTTests
            Case 0
                ' Only TargetCase 1 of the non-power selector solves column 6, and it always has
                ' NumTTests 0, so this blank-text default applies to that case alone.
                If PlotData.NumOfGroups = 6 Then
                    If PlotData.YAxis = "" Then PlotData.YAxis = StringTable.GetResourceString(2696)
                End If
                LookInt1(6) = FormLauncher.ParseSequence(PlotData.YAxis, 1.0E+200, 1, Vals6, 6, PlotData.NumOfGroups, TempErrMsg, "", True, 0)
                If TempErrMsg > "" Then GoTo NumbersNoGood
                If Vals6(1) = 0 Then Vals6(1) = 50
            Case 1
                LookInt1(6) = FormLauncher.ParseSequence(PlotData.YAxis, 1.0E+200, 1.0E-200, Vals6, 6, PlotData.NumOfGroups, TempErrMsg, "", True, 0)
                If TempErrMsg > "" Then GoTo NumbersNoGood
                If Vals6(1) = 0 Then Vals6(1) = 1
            Case Else
                LookInt1(6) = FormLauncher.ParseSequence(PlotData.YAxis, 99.9999999999999, 1.0E-200, Vals6, 6, PlotData.NumOfGroups, TempErrMsg, "", True, 0)
                If TempErrMsg > "" Then GoTo NumbersNoGood
                If Vals6(1) = 0 Then Vals6(1) = 1
        End Select

        ' Parameter 7 is the only list parsed with a negative numeric argument, -1.0E+100 against
        ' 1.0E+100.
        LookInt1(7) = FormLauncher.ParseSequence(PlotData.ParamText7, 1.0E+100, -1.0E+100, Vals7, 7, PlotData.NumOfGroups, TempErrMsg, "", True, 0)
        If TempErrMsg > "" Then GoTo NumbersNoGood

        'Stop if too many cases
        TPD4 = CDbl(LookInt1(1)) * LookInt1(2) * LookInt1(3) * LookInt1(4) * LookInt1(5) * LookInt1(6) * LookInt1(7)
        ' The first factor is converted with CDbl, so the whole product is computed in Double and
        ' large counts cannot overflow Integer before this test. Example: lists of 3, 2, 1, 1, 4,
        ' 5 and 1 values give 120 rows.
        If TPD4 > 5000 Then
            TempErrMsg = Globals.InfoMessages(600)
            GoTo NumbersNoGood
        End If

        'Set up array structures for plots
        ReDim PlotSFR(PlotData.Plot.NumParameters + 1, TPD4)
        ' Column 8 is the extra column that the ReDim above allowed for. It keeps the input
        ' parameter-4 value, because column 4 is later overwritten with 1 minus the computed
        ' power.
        FixedCol = 8
        ReDim TempInts(PlotData.Plot.NumParameters, TPD4)
        ' PlotSI rows run from 1 to TPD4 and its cells from 1 to 16, matching the indices of
        ' rowValues.
        ReDim PlotSI(TPD4, 16)
        PlotHelpers.AssignTopIndices(PlotData.Plot.NumParameters, LookInt1, PlotData.NumOfGroups, PlotData.XAxisIndex, PlotData.LegendIndex, 0)

        ' Capping at TPD4 keeps DetailRows no larger than the number of rows built. When
        ' PlotSaveIndex is 0, DetailRows is never allocated. The NumPlots <= PlotSaveIndex test in
        ' the loop then never passes, because NumPlots starts at 1.
        If PlotData.PlotSaveIndex <> 0 Then
            If PlotData.PlotSaveIndex > TPD4 Then PlotData.PlotSaveIndex = CInt(TPD4)
            ReDim DetailRows(PlotData.PlotSaveIndex)
        End If

        NumPlots = 0
        SG = 0

        ' Parameter 7 varies fastest and parameter 1 slowest. Example: with 2 values of parameter
        ' 1, 3 of parameter 7 and one of the rest, rows 1 to 3 use the first parameter-1 value
        ' with each parameter-7 value, and rows 4 to 6 use the second.
        For Cntr = 1 To LookInt1(1)
            For IVal = 1 To LookInt1(2)
                For IRes = 1 To LookInt1(3)
                    For CutLimit = 1 To LookInt1(4)
                        For RatioInts = 1 To LookInt1(5)
                            For PDecs = 1 To LookInt1(6)
                                For SpCutPt1A = 1 To LookInt1(7)
                                    ' NumPlots counts from 1 to TPD4 in loop order and is the row
                                    ' index shared by PlotSFR, TempInts, PlotSI and DetailRows.
                                    NumPlots = NumPlots + 1
                                    ' One progress line per row is appended to the notes box.
                                    RtfFormatting.AppendText(panel.RichTextBox_Notes, StringTable.GetResourceString(1881014) & CStr(NumPlots))

                                    TempInts(1, NumPlots) = Cntr
                                    TempInts(2, NumPlots) = IVal
                                    TempInts(3, NumPlots) = IRes
                                    TempInts(4, NumPlots) = CutLimit
                                    TempInts(5, NumPlots) = RatioInts
                                    TempInts(6, NumPlots) = PDecs
                                    TempInts(7, NumPlots) = SpCutPt1A
                                    PlotSFR(1, NumPlots) = Vals1(Cntr)
                                    PlotSFR(2, NumPlots) = Vals2(IVal)
                                    PlotSFR(3, NumPlots) = Vals3(IRes)
                                    PlotSFR(4, NumPlots) = Vals4(CutLimit)
                                    PlotSFR(5, NumPlots) = Vals5(RatioInts)
                                    PlotSFR(6, NumPlots) = Vals6(PDecs)
                                    PlotSFR(7, NumPlots) = Vals7(SpCutPt1A)
                                    ' The copy in column 8 is what survives once column 4 is
                                    ' overwritten with 1 minus power.
                                    PlotSFR(FixedCol, NumPlots) = Vals4(CutLimit)

                                    ' The case is the column being solved: 4 computes power for
                                    ' the row's values, while 5 and 6 search for the column value
                                    ' whose power reaches the target.
                                    Select Case PlotData.NumOfGroups
                                        Case 4
                                            ' Every branch calls InitializeStageState before each
                                            ' RunDesign, passing the current PlotSFR row together
                                            ' with ABpt and BValR, and targetPower comes back from
                                            ' that call. RunDesign gets 0 as its first argument
                                            ' here and 1 inside the searches.
                                            InitializeStageState(initA, initB, NumPlots, initC, initD, designA, designB, designC, designD, designE, designF, designG, ABpt, BValR, PlotSFR, targetPower, PlotData)
                                            RunDesign(0, targetPower, VIL, NumPlots, designA, designB, designC, designD, designE, designF, ABpt, BValR, result1, result2, result3, result4, powerValue, alphaValue, result5, callMode, result6, looks, runOptA, runOptB, runOptC, runOptD, countValue, RandomSeed, seedOk, lookIndex1, lookIndex2, TempErrMsg, opt1, opt2, opt3, opt4, opt5, opt6, panelObjs, rowValues, sectionCount, TPD4, SectList, powerMethod, boundaryType, label1, label2, label3, label4, label5, label6, label7, label8, label9, label10, result7, result8, SectionTitles, subjects, gsDesign, gsMean, rulers, panel, AAHd)
                                            If TempErrMsg > "" Then GoTo NumbersNoGood
                                            BetaVal = 1 - powerValue
                                            Dsfrc = BetaVal
                                            ' Column 4 changes meaning here, from the input value
                                            ' to 1 minus the computed power.
                                            PlotSFR(4, NumPlots) = BetaVal
                                        Case 5
                                            iA = 0
                                            ' The search starts at 64 and doubles while powerValue
                                            ' is below targetPower: 64, 128, 256. At the first
                                            ' trial that reaches the target, it steps back by half
                                            ' on the very first trial, or by a quarter after a
                                            ' doubling, landing mid-bracket. Example: if 128 fell
                                            ' short and 256 reached, rdn = 64 and ABpt = 192. If
                                            ' 64 reached at once, rdn = 32 and ABpt = 32.
                                            ABpt = 64
                                            VIL = 0
                                            VIU = 0
                                            Do
                                                iA = iA + 1
                                                PlotSFR(5, NumPlots) = ABpt
                                                InitializeStageState(initA, initB, NumPlots, initC, initD, designA, designB, designC, designD, designE, designF, designG, ABpt, BValR, PlotSFR, targetPower, PlotData)
                                                RunDesign(1, targetPower, VIL, NumPlots, designA, designB, designC, designD, designE, designF, ABpt, BValR, result1, result2, result3, result4, powerValue, alphaValue, result5, callMode, result6, looks, runOptA, runOptB, runOptC, runOptD, countValue, RandomSeed, seedOk, lookIndex1, lookIndex2, TempErrMsg, opt1, opt2, opt3, opt4, opt5, opt6, panelObjs, rowValues, sectionCount, TPD4, SectList, powerMethod, boundaryType, label1, label2, label3, label4, label5, label6, label7, label8, label9, label10, result7, result8, SectionTitles, subjects, gsDesign, gsMean, rulers, panel, AAHd)
                                                If TempErrMsg > "" Then GoTo NumbersNoGood

                                                If powerValue < targetPower Then
                                                    ' With TempCol 1000, a trial at 1024 that still
                                                    ' falls short sets VIU = 2 and ends the loop. ABpt
                                                    ' is doubled once more, but PlotSFR(5) and
                                                    ' powerValue keep the 1024 trial, and the bisection
                                                    ' and stepping phases are skipped.
                                                    If ABpt > TempCol Then VIU = 2
                                                    ABpt = ABpt + ABpt
                                                Else
                                                    If iA = 1 Then
                                                        rdn = CInt(ABpt / 2)
                                                    Else
                                                        rdn = CInt(ABpt / 4)
                                                    End If
                                                    ABpt = ABpt - rdn
                                                    VIU = 1
                                                End If
                                            Loop While VIU <= 0
                                            ' Bisection phase: rdn halves on each pass, and ABpt
                                            ' moves down after a trial above the target and up
                                            ' otherwise, so a tie counts as short. rdn starts as a
                                            ' power of two of at least 32, so halving reaches
                                            ' exactly 1. The pass that begins with rdn = 1 sets
                                            ' VIL = 1, runs its trial, and CInt(0.5) rounds to 0,
                                            ' leaving ABpt on that trial.
                                            If VIU = 1 Then
                                                Do
                                                    iA = iA + 1
                                                    If rdn = 1 Then VIL = 1
                                                    PlotSFR(5, NumPlots) = ABpt
                                                    InitializeStageState(initA, initB, NumPlots, initC, initD, designA, designB, designC, designD, designE, designF, designG, ABpt, BValR, PlotSFR, targetPower, PlotData)
                                                    RunDesign(1, targetPower, VIL, NumPlots, designA, designB, designC, designD, designE, designF, ABpt, BValR, result1, result2, result3, result4, powerValue, alphaValue, result5, callMode, result6, looks, runOptA, runOptB, runOptC, runOptD, countValue, RandomSeed, seedOk, lookIndex1, lookIndex2, TempErrMsg, opt1, opt2, opt3, opt4, opt5, opt6, panelObjs, rowValues, sectionCount, TPD4, SectList, powerMethod, boundaryType, label1, label2, label3, label4, label5, label6, label7, label8, label9, label10, result7, result8, SectionTitles, subjects, gsDesign, gsMean, rulers, panel, AAHd)
                                                    If TempErrMsg > "" Then GoTo NumbersNoGood
                                                    ' CInt uses banker's rounding. For the powers of two
                                                    ' here this is exact halving until the final 1
                                                    ' becomes 0.
                                                    rdn = CInt(rdn / 2)
                                                    If powerValue > targetPower Then
                                                        Xp = ABpt
                                                        ABpt = ABpt - rdn
                                                    Else
                                                        Xm = ABpt
                                                        ABpt = ABpt + rdn
                                                    End If
                                                Loop While VIL <= 0
                                            End If
                                            ' If the last bisection trial is still short, ABpt
                                            ' climbs by 1 per trial until powerValue strictly
                                            ' exceeds targetPower. The row then reports the first
                                            ' whole step above the bisection result that clears
                                            ' the target. If the last trial already cleared it,
                                            ' that value stands.
                                            If VIL = 1 Then
                                                If powerValue < targetPower Then
                                                    Do
                                                        iA = iA + 1
                                                        ABpt = ABpt + 1
                                                        PlotSFR(5, NumPlots) = ABpt
                                                        InitializeStageState(initA, initB, NumPlots, initC, initD, designA, designB, designC, designD, designE, designF, designG, ABpt, BValR, PlotSFR, targetPower, PlotData)
                                                        RunDesign(1, targetPower, VIL, NumPlots, designA, designB, designC, designD, designE, designF, ABpt, BValR, result1, result2, result3, result4, powerValue, alphaValue, result5, callMode, result6, looks, runOptA, runOptB, runOptC, runOptD, countValue, RandomSeed, seedOk, lookIndex1, lookIndex2, TempErrMsg, opt1, opt2, opt3, opt4, opt5, opt6, panelObjs, rowValues, sectionCount, TPD4, SectList, powerMethod, boundaryType, label1, label2, label3, label4, label5, label6, label7, label8, label9, label10, result7, result8, SectionTitles, subjects, gsDesign, gsMean, rulers, panel, AAHd)
                                                        If TempErrMsg > "" Then GoTo NumbersNoGood
                                                    Loop Until powerValue > targetPower
                                                End If
                                            End If
                                            ' Whichever phase ran last, BetaVal comes from the
                                            ' final trial, the one whose value is in column 5.
                                            BetaVal = 1 - powerValue
                                        ' The same three-phase search as case 5, applied to BValR
                                        ' and column 6: start at 64, the same TempCol ceiling,
                                        ' then bisection and then unit steps.
                                        Case 6
                                            iA = 0
                                            BValR = 64
                                            VIL = 0
                                            VIU = 0
                                            Do
                                                iA = iA + 1
                                                PlotSFR(6, NumPlots) = BValR
                                                InitializeStageState(initA, initB, NumPlots, initC, initD, designA, designB, designC, designD, designE, designF, designG, ABpt, BValR, PlotSFR, targetPower, PlotData)
                                                RunDesign(1, targetPower, VIL, NumPlots, designA, designB, designC, designD, designE, designF, ABpt, BValR, result1, result2, result3, result4, powerValue, alphaValue, result5, callMode, result6, looks, runOptA, runOptB, runOptC, runOptD, countValue, RandomSeed, seedOk, lookIndex1, lookIndex2, TempErrMsg, opt1, opt2, opt3, opt4, opt5, opt6, panelObjs, rowValues, sectionCount, TPD4, SectList, powerMethod, boundaryType, label1, label2, label3, label4, label5, label6, label7, label8, label9, label10, result7, result8, SectionTitles, subjects, gsDesign, gsMean, rulers, panel, AAHd)
                                                If TempErrMsg > "" Then GoTo NumbersNoGood

                                                If powerValue < targetPower Then
                                                    If BValR > TempCol Then VIU = 2
                                                    BValR = BValR + BValR
                                                Else
                                                    If iA = 1 Then
                                                        rdn = CInt(BValR / 2)
                                                    Else
                                                        rdn = CInt(BValR / 4)
                                                    End If
                                                    BValR = BValR - rdn
                                                    VIU = 1
                                                End If
                                            Loop While VIU <= 0
                                            If VIU = 1 Then
                                                Do
                                                    iA = iA + 1
                                                    If rdn = 1 Then VIL = 1
                                                    PlotSFR(6, NumPlots) = BValR
                                                    InitializeStageState(initA, initB, NumPlots, initC, initD, designA, designB, designC, designD, designE, designF, designG, ABpt, BValR, PlotSFR, targetPower, PlotData)
                                                    RunDesign(1, targetPower, VIL, NumPlots, designA, designB, designC, designD, designE, designF, ABpt, BValR, result1, result2, result3, result4, powerValue, alphaValue, result5, callMode, result6, looks, runOptA, runOptB, runOptC, runOptD, countValue, RandomSeed, seedOk, lookIndex1, lookIndex2, TempErrMsg, opt1, opt2, opt3, opt4, opt5, opt6, panelObjs, rowValues, sectionCount, TPD4, SectList, powerMethod, boundaryType, label1, label2, label3, label4, label5, label6, label7, label8, label9, label10, result7, result8, SectionTitles, subjects, gsDesign, gsMean, rulers, panel, AAHd)
                                                    If TempErrMsg > "" Then GoTo NumbersNoGood
                                                    rdn = CInt(rdn / 2)
                                                    If powerValue > targetPower Then
                                                        Xp = BValR
                                                        BValR = BValR - rdn
                                                    Else
                                                        Xm = BValR
                                                        BValR = BValR + rdn
                                                    End If
                                                Loop While VIL <= 0
                                            End If
                                            If VIL = 1 Then
                                                If powerValue < targetPower Then
                                                    Do
                                                        iA = iA + 1
                                                        BValR = BValR + 1
                                                        PlotSFR(6, NumPlots) = BValR
                                                        InitializeStageState(initA, initB, NumPlots, initC, initD, designA, designB, designC, designD, designE, designF, designG, ABpt, BValR, PlotSFR, targetPower, PlotData)
                                                        RunDesign(1, targetPower, VIL, NumPlots, designA, designB, designC, designD, designE, designF, ABpt, BValR, result1, result2, result3, result4, powerValue, alphaValue, result5, callMode, result6, looks, runOptA, runOptB, runOptC, runOptD, countValue, RandomSeed, seedOk, lookIndex1, lookIndex2, TempErrMsg, opt1, opt2, opt3, opt4, opt5, opt6, panelObjs, rowValues, sectionCount, TPD4, SectList, powerMethod, boundaryType, label1, label2, label3, label4, label5, label6, label7, label8, label9, label10, result7, result8, SectionTitles, subjects, gsDesign, gsMean, rulers, panel, AAHd)
                                                        If TempErrMsg > "" Then GoTo NumbersNoGood
                                                    Loop Until powerValue > targetPower
                                                End If
                                            End If
                                            BetaVal = 1 - powerValue
                                    End Select

                                    ' Parameter 3 and the alpha from the last RunDesign call are
                                    ' kept for cells 15 and 5.
                                    Value3 = PlotSFR(3, NumPlots)
                                    AlphaVal = alphaValue
                                    ' Every branch ends with 1 minus power in column 4. Example:
                                    ' powerValue 0.83 stores 0.17; cell 1 then shows 0.83 and cell
                                    ' 10 shows 0.17.
                                    PlotSFR(4, NumPlots) = BetaVal
                                    ' A fresh array per row, so any cell a branch does not fill is
                                    ' Nothing in PlotSI.
                                    rowValues = New Object(16) {}
                                    ' A negative column-4 value leaves the power cell empty.
                                    If PlotSFR(4, NumPlots) >= 0 Then
                                        rowValues(1) = NumberFormatter.FormatValue(1 - PlotSFR(4, NumPlots), PlotData.iVarPlots)
                                    End If
                                    ' Cell 14 shows 1 minus the column-4 input saved in column 8,
                                    ' and it is filled only when a column is being solved.
                                    If PlotData.NumOfGroups > 4 Then
                                        rowValues(14) = NumberFormatter.FormatValue(1 - PlotSFR(FixedCol, NumPlots), PlotData.LegendFontSize)
                                    End If

                                    Select Case PlotData.NumTTests
                                        ' Column 6 is a second size. Cells 2 and 3 show the two
                                        ' sizes, and cell 11 holds their unformatted sum: 40 and
                                        ' 60 give 100.
                                        Case 0
                                            rowValues(2) = NumberFormatter.FormatValue(PlotSFR(5, NumPlots), 0)
                                            If PlotSFR(5, NumPlots) > 0 And PlotSFR(6, NumPlots) > 0 Then
                                                ratioValue = PlotSFR(6, NumPlots) / PlotSFR(5, NumPlots)
                                            Else
                                                ratioValue = -1.7E+308
                                            End If
                                            rowValues(3) = NumberFormatter.FormatValue(PlotSFR(6, NumPlots), 0)
                                            rowValues(11) = PlotSFR(5, NumPlots) + PlotSFR(6, NumPlots)
                                        ' Column 6 is a ratio. The second size is the absolute
                                        ' value of column 5 times the ratio, and the total is
                                        ' column 5 plus that. Cell 12 shows the ratio, and cell 13
                                        ' shows the second size over column 5. Example: 40 and 1.5
                                        ' give 60, total 100, cell 13 1.5. Cell 3 is filled only
                                        ' when column 6 does not hold -1.7E+308.
                                        Case 1
                                            rowValues(2) = NumberFormatter.FormatValue(PlotSFR(5, NumPlots), 0)
                                            If PlotSFR(6, NumPlots) <> -1.7E+308 Then
                                                ratioValue = PlotSFR(6, NumPlots)
                                                rowValues(3) = NumberFormatter.FormatValue(Math.Abs(MathHelper.AbsValue(PlotSFR(5, NumPlots) * PlotSFR(6, NumPlots))), 0)
                                            End If
                                            rowValues(11) = PlotSFR(5, NumPlots) + Math.Abs(MathHelper.AbsValue(PlotSFR(5, NumPlots) * PlotSFR(6, NumPlots)))
                                            rowValues(12) = NumberFormatter.FormatValue(PlotSFR(6, NumPlots), PlotData.PlotHeightEnterPos)
                                            rowValues(13) = NumberFormatter.FormatValue(Math.Abs(MathHelper.AbsValue(PlotSFR(5, NumPlots) * PlotSFR(6, NumPlots))) / PlotSFR(5, NumPlots), PlotData.PlotHeightEnterPos)
                                        Case 2
                                            ' Column 5 is the first size and column 6 its
                                            ' percentage of the total. Example: 30 and 60 give nB
                                            ' = 30 × 40 / 60 = 20, total 50, and cell 13 = 100 ×
                                            ' 30 / 50 = 60, which recovers the entered percentage.
                                            If PlotData.NumOfGroups = 5 Then
                                                ratioValue = PlotSFR(6, NumPlots)
                                                nA = PlotSFR(5, NumPlots)
                                                nB = Math.Abs(MathHelper.AbsValue(PlotSFR(5, NumPlots) * (100 - PlotSFR(6, NumPlots)) / PlotSFR(6, NumPlots)))
                                                nTotal = nA + nB
                                                rowValues(2) = NumberFormatter.FormatValue(nA, 0)
                                                rowValues(3) = NumberFormatter.FormatValue(nB, 0)
                                                rowValues(11) = NumberFormatter.FormatValue(nTotal, 0)
                                                rowValues(12) = NumberFormatter.FormatValue(PlotSFR(6, NumPlots), PlotData.PlotBoldLineWidth)
                                                rowValues(13) = NumberFormatter.FormatValue(100 * nA / nTotal, PlotData.PlotBoldLineWidth)
                                            Else
                                                ' Power runs read column 5 as the total. Example: 80
                                                ' and 25 give cell 2 = 20; the remainder 60 passes
                                                ' through the late-bound Math member for cell 3, and
                                                ' cell 11 is 80. Cells 2 and 11 stay numbers, not
                                                ' formatted text.
                                                ratioValue = PlotSFR(6, NumPlots)
                                                rowValues(2) = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(PlotSFR(5, NumPlots)) * PlotSFR(6, NumPlots) / 100))
                                                rowValues(3) = NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {MathHelper.AbsValue(PlotSFR(5, NumPlots)) - rowValues(2)}, Nothing, Nothing, Nothing)
                                                rowValues(11) = Math.Abs(MathHelper.AbsValue(PlotSFR(5, NumPlots)))
                                                rowValues(12) = NumberFormatter.FormatValue(PlotSFR(6, NumPlots), PlotData.PlotBoldLineWidth)
                                                rowValues(13) = NumberFormatter.FormatValue(100 * Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(PlotSFR(5, NumPlots)) * PlotSFR(6, NumPlots) / 100)) / Math.Abs(MathHelper.AbsValue(PlotSFR(5, NumPlots))), PlotData.PlotBoldLineWidth)
                                            End If
                                    End Select

                                    ' The remaining cells are alpha (5), parameter 3 (15), beta
                                    ' (10) and parameters 1, 2 and 7 (6, 7, 16). Cells 4, 8 and 9
                                    ' are never filled.
                                    rowValues(5) = NumberFormatter.FormatValue(AlphaVal, PlotData.ControlClick)
                                    rowValues(15) = NumberFormatter.FormatValue(Value3, PlotData.ControlClick)
                                    rowValues(10) = NumberFormatter.FormatValue(PlotSFR(4, NumPlots), PlotData.iVarPlots)
                                    rowValues(6) = NumberFormatter.FormatValue(PlotSFR(1, NumPlots), PlotData.TextFontSize)
                                    rowValues(7) = NumberFormatter.FormatValue(PlotSFR(2, NumPlots), PlotData.TextFontSize)
                                    rowValues(16) = NumberFormatter.FormatValue(PlotSFR(7, NumPlots), PlotData.TextFontSize)
                                    For ColCntr = 1 To 16
                                        PlotSI(NumPlots, ColCntr) = rowValues(ColCntr)
                                    Next

                                    ' Only the leading PlotSaveIndex rows get a detail text. It is
                                    ' built by appending labelled values in this order: the two
                                    ' size cells, power times 100, parameter 3, parameters 1, 2
                                    ' and 7, the difference of parameters 1 and 2, a text chosen
                                    ' by AlternativeHypo, the stage count and the power method.
                                    If NumPlots <= PlotData.PlotSaveIndex Then
                                        DetailRows(NumPlots) = StringTable.GetResourceString(1976014)
                                        DetailRows(NumPlots) = DetailRows(NumPlots) & StringTable.GetResourceString(1945642)
                                        DetailRows(NumPlots) = DetailRows(NumPlots) & StringTable.GetResourceString(1975021)
                                        DetailRows(NumPlots) = DetailRows(NumPlots) & StringTable.GetResourceString(1934901)
                                        DetailRows(NumPlots) = NumberFormatter.AppendText(DetailRows(NumPlots), StringTable.GetResourceString(250582), rowValues(2), StringTable.GetResourceString(249219))
                                        DetailRows(NumPlots) = NumberFormatter.AppendText(DetailRows(NumPlots), StringTable.GetResourceString(250591), rowValues(3), StringTable.GetResourceString(249219))
                                        ' This cell is blanked when column 6 holds -1.7E+308.
                                        ' Otherwise power 0.8312 is formatted as 83.12, with the
                                        ' iVarPlots setting lowered by 2.
                                        If PlotSFR(6, NumPlots) <> -1.7E+308 Then
                                            cellText = NumberFormatter.FormatValue((1 - PlotSFR(4, NumPlots)) * 100, PlotData.iVarPlots - 2)
                                        Else
                                            cellText = ""
                                        End If
                                        DetailRows(NumPlots) = NumberFormatter.AppendText(DetailRows(NumPlots), StringTable.GetResourceString(250618), cellText, StringTable.GetResourceString(249219))
                                        DetailRows(NumPlots) = NumberFormatter.AppendText(DetailRows(NumPlots), StringTable.GetResourceString(250625), rowValues(15), StringTable.GetResourceString(249219))
                                        DetailRows(NumPlots) = NumberFormatter.AppendText(DetailRows(NumPlots), StringTable.GetResourceString(250600), rowValues(6), StringTable.GetResourceString(249219))
                                        DetailRows(NumPlots) = NumberFormatter.AppendText(DetailRows(NumPlots), StringTable.GetResourceString(250609), rowValues(7), StringTable.GetResourceString(249219))
                                        DetailRows(NumPlots) = NumberFormatter.AppendText(DetailRows(NumPlots), StringTable.GetResourceString(1322131), rowValues(16), StringTable.GetResourceString(249219))
                                        ' The difference is left blank when either parameter holds
                                        ' -1.7E+308.
                                        If Not PlotSFR(1, NumPlots) = -1.7E+308 And Not PlotSFR(2, NumPlots) = -1.7E+308 Then
                                            cellText = NumberFormatter.FormatValue(PlotSFR(1, NumPlots) - PlotSFR(2, NumPlots), PlotData.TextFontSize)
                                        Else
                                            cellText = ""
                                        End If
                                        DetailRows(NumPlots) = NumberFormatter.AppendText(DetailRows(NumPlots), StringTable.GetResourceString(265128), cellText, StringTable.GetResourceString(249219))
                                        ' looks is left by the latest RunDesign call, so for a
                                        ' search row it describes the final trial.
                                        If looks(0).AlternativeHypo = 0 Then
                                            cellText = StringTable.GetResourceString(250650)
                                        Else
                                            cellText = StringTable.GetResourceString(250657)
                                        End If
                                        DetailRows(NumPlots) = NumberFormatter.BuildIndexedLabel(0, DetailRows(NumPlots), StringTable.GetResourceString(265336), cellText)
                                        cellText = looks(0).NumStages.ToString()
                                        DetailRows(NumPlots) = NumberFormatter.AppendText(DetailRows(NumPlots), StringTable.GetResourceString(260119), cellText, StringTable.GetResourceString(249219))
                                        If powerMethod = 0 Then
                                            cellText = StringTable.GetResourceString(1935141)
                                        Else
                                            cellText = StringTable.GetResourceString(1935210)
                                        End If
                                        DetailRows(NumPlots) = NumberFormatter.AppendText(DetailRows(NumPlots), StringTable.GetResourceString(1935263), cellText, StringTable.GetResourceString(249219))
                                    End If
                                Next
                            Next
                        Next
                    Next
                Next
            Next
        Next

        ' With the export flag on, only the first row's power goes out, and no report, detail
        ' section or plot is written.
        If Globals.Flags.IsEnabled Then
            Globals.Flags.ExportPlot(procId, 1 - PlotSFR(4, 1))
        Else
            If PlotData.ShowReport = 1 Then
                SG = 0
                ' SG is 0 until the heading block has been written. Title, panel values, design
                ' subheadings and both header rows therefore come once, just before the first row.
                For corvar = 1 To TPD4
                    If SG = 0 Then
                        AAHd.PageTitle.Line1a = PlotTitle
                        ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1935272), 0, AAHd)
                        ArgumentBridge.WritePanelValue(panelObjs, AAHd, True, "")
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935331), 0, looks(0).NumStages.ToString(), 0, AAHd, 3)
                        ' Design types 1 to 9 pick which skipped-look counts are listed, each
                        ' beside its panel entry from 1058 to 1061. A count of zero adds no line,
                        ' and a type outside 1 to 9 adds none.
                        Select Case looks(0).GSDesign
                            Case 1
                                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, AAHd, 3)
                            Case 2
                                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, AAHd, 3)
                            Case 3
                                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, panelObjs(1058).Values2(0), 0, AAHd, 3)
                                If looks(0).BH.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, panelObjs(1059).Values2(0), 0, AAHd, 3)
                            Case 4
                                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, AAHd, 3)
                                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, AAHd, 3)
                            Case 5
                                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, AAHd, 3)
                                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, AAHd, 3)
                            Case 6
                                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, panelObjs(1058).Values2(0), 0, AAHd, 3)
                                If looks(0).BH.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, panelObjs(1059).Values2(0), 0, AAHd, 3)
                                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, panelObjs(1060).Values2(0), 0, AAHd, 3)
                                If looks(0).BFH.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, panelObjs(1061).Values2(0), 0, AAHd, 3)
                            Case 7
                                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, AAHd, 3)
                            Case 8
                                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, AAHd, 3)
                            Case 9
                                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, panelObjs(1060).Values2(0), 0, AAHd, 3)
                                If looks(0).BFH.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, panelObjs(1061).Values2(0), 0, AAHd, 3)
                        End Select
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935702), 0, looks(0).AltHypoStr, 0, AAHd, 3)
                        ' With powerMethod 0 the boundary names are listed per design type. Any
                        ' other method prints one fixed pair of texts instead.
                        If powerMethod = 0 Then
                            Select Case looks(0).GSDesign
                                Case 1
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, AAHd, 3)
                                Case 2
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, AAHd, 3)
                                Case 3
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, AAHd, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, AAHd, 3)
                                Case 4
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, AAHd, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, AAHd, 3)
                                Case 5
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, AAHd, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, AAHd, 3)
                                Case 6
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, AAHd, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, looks(0).BFE.Name, 0, AAHd, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, AAHd, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, looks(0).BFH.Name, 0, AAHd, 3)
                                Case 7
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, AAHd, 3)
                                Case 8
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, AAHd, 3)
                                Case 9
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, looks(0).BFE.Name, 0, AAHd, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, looks(0).BFH.Name, 0, AAHd, 3)
                            End Select
                        Else
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, AAHd, 3)
                        End If
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936241), 0, NumberFormatter.FormatValue(countValue, 0), 0, AAHd, 3)
                        ArgumentBridge.AddFirstSubheading(RandomSource.SeedText(RandomSeed, seedOk, StringTable.GetResourceString(102516)), 2, AAHd, 3)

                        ' Each branch writes two header rows, and their cell counts must match the
                        ' row layouts below. TargetToVary 0 gives 10 or 9 cells, and 1 or 2 give
                        ' 12 or 11, the extra leading cell appearing when NumOfGroups is above 4.
                        ' Types 1 and 2 differ only in the label over cells 12 and 13.
                        Select Case PlotData.TargetToVary
                            Case 0
                                If PlotData.NumOfGroups > 4 Then
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, AAHd)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(941651), 0, StringTable.GetResourceString(942570), 0, StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, AAHd)
                                Else
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, AAHd)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(941651), 0, StringTable.GetResourceString(942570), 0, StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, AAHd)
                                End If
                            Case 1
                                If PlotData.NumOfGroups > 4 Then
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, AAHd)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(941651), 0, StringTable.GetResourceString(942570), 0, StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, AAHd)
                                Else
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, AAHd)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(941651), 0, StringTable.GetResourceString(942570), 0, StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, AAHd)
                                End If
                            Case 2
                                If PlotData.NumOfGroups > 4 Then
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, AAHd)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(941651), 0, StringTable.GetResourceString(942570), 0, StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, AAHd)
                                Else
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, AAHd)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(941651), 0, StringTable.GetResourceString(942570), 0, StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, AAHd)
                                End If
                        End Select

                        ' In the second header row, the first label heads the power cell. Size
                        ' runs highlight the total label plus the solved size: the second size for
                        ' TargetCase 1, the first for 2, and both for any other value.
                        Select Case PlotData.NumOfGroups
                            Case 4
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), AAHd)
                            Case Else
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), AAHd)
                                ' Only runs that are not power runs get here, so TargetCase
                                ' holds the panelObjs(323) selector.
                                Select Case TargetCase
                                    Case 1
                                        ArgumentBridge.HighlightColumn(StringTable.GetResourceString(247329), AAHd)
                                    Case 2
                                        ArgumentBridge.HighlightColumn(StringTable.GetResourceString(247324), AAHd)
                                    Case Else
                                        ArgumentBridge.AddHighlightedColumns(New String() {StringTable.GetResourceString(247324), StringTable.GetResourceString(247329)}, AAHd)
                                End Select
                        End Select
                        ' Setting SG to 1 here stops the heading from being repeated and is also
                        ' passed on to the detail section.
                        SG = 1
                    End If

                    ' Rows follow the header layouts. The target cell 14 leads when NumOfGroups is
                    ' above 4, and cells 12 and 13 follow the total in ratio and percent runs.
                    ' Cells 6, 7, 16, 15 and 5 close every row.
                    If SPPtPt = Pass2023.Enums._YesNo.Yes Then
                        If PlotData.NumOfGroups > 4 Then
                            ArgumentBridge.InvokeLateBound(PlotSI(corvar, 14), 2, PlotSI(corvar, 1), 2, PlotSI(corvar, 2), 2, PlotSI(corvar, 3), 2, PlotSI(corvar, 11), 2, PlotSI(corvar, 12), 2, PlotSI(corvar, 13), 2, PlotSI(corvar, 6), 2, PlotSI(corvar, 7), 2, PlotSI(corvar, 16), 2, PlotSI(corvar, 15), 2, PlotSI(corvar, 5), 2, AAHd, "", 0)
                        Else
                            ArgumentBridge.InvokeLateBound(PlotSI(corvar, 1), 2, PlotSI(corvar, 2), 2, PlotSI(corvar, 3), 2, PlotSI(corvar, 11), 2, PlotSI(corvar, 12), 2, PlotSI(corvar, 13), 2, PlotSI(corvar, 6), 2, PlotSI(corvar, 7), 2, PlotSI(corvar, 16), 2, PlotSI(corvar, 15), 2, PlotSI(corvar, 5), 2, AAHd, "", 0)
                        End If
                    ElseIf PlotData.NumOfGroups > 4 Then
                        ArgumentBridge.InvokeLateBound(PlotSI(corvar, 14), 2, PlotSI(corvar, 1), 2, PlotSI(corvar, 2), 2, PlotSI(corvar, 3), 2, PlotSI(corvar, 11), 2, PlotSI(corvar, 6), 2, PlotSI(corvar, 7), 2, PlotSI(corvar, 16), 2, PlotSI(corvar, 15), 2, PlotSI(corvar, 5), 2, AAHd, "", 0)
                    Else
                        ArgumentBridge.AppendNumberedValues(PlotSI(corvar, 1), 2, PlotSI(corvar, 2), 2, PlotSI(corvar, 3), 2, PlotSI(corvar, 11), 2, PlotSI(corvar, 6), 2, PlotSI(corvar, 7), 2, PlotSI(corvar, 16), 2, PlotSI(corvar, 15), 2, PlotSI(corvar, 5), 2, AAHd, "", 0)
                    End If
                Next

                ' DefLines holds every possible definition, and Lines picks an ordered subset of
                ' it. Entry 9 comes second when NumOfGroups is above 4. Entries 1 and 10 depend on
                ' boundaryType, and any value other than 0 or 1 leaves them Nothing. Entry 5 is
                ' never set or used.
                If PlotData.ShowDefinitions <> 0 Then
                    ReDim DefLines(15)
                    DefLines(0) = StringTable.GetResourceString(154765)
                    If boundaryType = 0 Then
                        DefLines(1) = StringTable.GetResourceString(1936296)
                    ElseIf boundaryType = 1 Then
                        DefLines(1) = StringTable.GetResourceString(1936696)
                    End If
                    DefLines(2) = StringTable.GetResourceString(1963744)
                    DefLines(3) = StringTable.GetResourceString(1975134)
                    DefLines(4) = StringTable.GetResourceString(1976306)
                    DefLines(6) = StringTable.GetResourceString(1937782)
                    DefLines(7) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value5)
                    DefLines(8) = StringTable.GetResourceString(1964428)
                    DefLines(9) = StringTable.GetResourceString(1938016)
                    If boundaryType = 0 Then
                        DefLines(10) = StringTable.GetResourceString(1938166)
                    ElseIf boundaryType = 1 Then
                        DefLines(10) = StringTable.GetResourceString(1938576)
                    End If
                    DefLines(11) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value30)
                    DefLines(12) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value31)
                    DefLines(13) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value32)
                    DefLines(14) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value33)
                    DefLines(15) = StringTable.GetResourceString(1946241)
                    ' NumLines is the upper index of Lines, so 9 means ten lines. Ratio
                    ' definitions 11 and 12 are added for NumTTests 1 unless TargetCase is 0.
                    ' TargetCase 0 with NumTTests 1 is always a TargetToVary 0 run, with no ratio
                    ' cells. NumTTests 2 adds percent definitions 13 and 14.
                    Select Case PlotData.NumTTests
                        Case 0
                            If PlotData.NumOfGroups > 4 Then
                                NumLines = 9
                                ReDim Lines(NumLines)
                                Lines(0) = DefLines(0)
                                Lines(1) = DefLines(9)
                                Lines(2) = DefLines(1)
                                Lines(3) = DefLines(2)
                                Lines(4) = DefLines(8)
                                Lines(5) = DefLines(3)
                                Lines(6) = DefLines(4)
                                Lines(7) = DefLines(15)
                                Lines(8) = DefLines(6)
                                Lines(9) = DefLines(10)
                            Else
                                NumLines = 8
                                ReDim Lines(NumLines)
                                Lines(0) = DefLines(0)
                                Lines(1) = DefLines(1)
                                Lines(2) = DefLines(2)
                                Lines(3) = DefLines(8)
                                Lines(4) = DefLines(3)
                                Lines(5) = DefLines(4)
                                Lines(6) = DefLines(15)
                                Lines(7) = DefLines(6)
                                Lines(8) = DefLines(10)
                            End If
                        Case 1
                            If TargetCase = 0 Then
                                If PlotData.NumOfGroups > 4 Then
                                    NumLines = 9
                                    ReDim Lines(NumLines)
                                    Lines(0) = DefLines(0)
                                    Lines(1) = DefLines(9)
                                    Lines(2) = DefLines(1)
                                    Lines(3) = DefLines(2)
                                    Lines(4) = DefLines(8)
                                    Lines(5) = DefLines(3)
                                    Lines(6) = DefLines(4)
                                    Lines(7) = DefLines(15)
                                    Lines(8) = DefLines(6)
                                    Lines(9) = DefLines(10)
                                Else
                                    NumLines = 8
                                    ReDim Lines(NumLines)
                                    Lines(0) = DefLines(0)
                                    Lines(1) = DefLines(1)
                                    Lines(2) = DefLines(2)
                                    Lines(3) = DefLines(8)
                                    Lines(4) = DefLines(3)
                                    Lines(5) = DefLines(4)
                                    Lines(6) = DefLines(15)
                                    Lines(7) = DefLines(6)
                                    Lines(8) = DefLines(10)
                                End If
                            ElseIf PlotData.NumOfGroups > 4 Then
                                NumLines = 11
                                ReDim Lines(NumLines)
                                Lines(0) = DefLines(0)
                                Lines(1) = DefLines(9)
                                Lines(2) = DefLines(1)
                                Lines(3) = DefLines(2)
                                Lines(4) = DefLines(8)
                                Lines(5) = DefLines(11)
                                Lines(6) = DefLines(12)
                                Lines(7) = DefLines(3)
                                Lines(8) = DefLines(4)
                                Lines(9) = DefLines(15)
                                Lines(10) = DefLines(6)
                                Lines(11) = DefLines(10)
                            Else
                                NumLines = 10
                                ReDim Lines(NumLines)
                                Lines(0) = DefLines(0)
                                Lines(1) = DefLines(1)
                                Lines(2) = DefLines(2)
                                Lines(3) = DefLines(8)
                                Lines(4) = DefLines(11)
                                Lines(5) = DefLines(12)
                                Lines(6) = DefLines(3)
                                Lines(7) = DefLines(4)
                                Lines(8) = DefLines(15)
                                Lines(9) = DefLines(6)
                                Lines(10) = DefLines(10)
                            End If
                        Case Else
                            If PlotData.NumOfGroups > 4 Then
                                NumLines = 11
                                ReDim Lines(NumLines)
                                Lines(0) = DefLines(0)
                                Lines(1) = DefLines(9)
                                Lines(2) = DefLines(1)
                                Lines(3) = DefLines(2)
                                Lines(4) = DefLines(8)
                                Lines(5) = DefLines(13)
                                Lines(6) = DefLines(14)
                                Lines(7) = DefLines(3)
                                Lines(8) = DefLines(4)
                                Lines(9) = DefLines(15)
                                Lines(10) = DefLines(6)
                                Lines(11) = DefLines(10)
                            Else
                                NumLines = 10
                                ReDim Lines(NumLines)
                                Lines(0) = DefLines(0)
                                Lines(1) = DefLines(1)
                                Lines(2) = DefLines(2)
                                Lines(3) = DefLines(8)
                                Lines(4) = DefLines(13)
                                Lines(5) = DefLines(14)
                                Lines(6) = DefLines(3)
                                Lines(7) = DefLines(4)
                                Lines(8) = DefLines(15)
                                Lines(9) = DefLines(6)
                                Lines(10) = DefLines(10)
                            End If
                    End Select
                    ArgumentBridge.AddDefinitionLines(NumLines, Lines, AAHd)
                End If
                ArgumentBridge.ApplyReportSettings(AAHd, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
            End If

            ' Detail texts are written whether or not the report table was shown. PlotSaveIndex
            ' gives the number of filled DetailRows entries, and SG is 1 only when the table was
            ' written.
            DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, DetailRows, PlotData.PlotSaveIndex, SG, RTArray(1), PlotTitle, AAHd)
            If PlotData.ShowReferences <> 0 Then
                ' NumLines is again the upper index, so four reference lines are written.
                NumLines = 3
                ReDim Lines(NumLines)
                Lines(0) = StringTable.GetResourceString(87650)
                Lines(1) = StringTable.GetResourceString(1939108)
                Lines(2) = StringTable.GetResourceString(1939378)
                Lines(3) = StringTable.GetResourceString(1939618)
                DropoutTables.WriteGroupHeader(NumLines, Lines, AAHd, False)
            End If

            ' LoadPlotArrays receives the whole row set once. The three passes that follow reuse
            ' PlotData.Plot and change only the subtype, axes, Interactive and ShowWhen before
            ' each ApplyPlotOption. A field a pass does not set keeps its earlier value, and the
            ' scatter pass sets no z axis.
            If PlotData.Plot.ShowPlots = 1 Or PlotData.Plot.Show3VarPlots = 1 Or PlotData.Plot.Show4VarPlots = 1 Then
                PPtPt.TestName = TestNames(0)
                PlotData.Plot.ProcIDNum = CType(procId, Pass2023.Enums.ProcId)
                PlotData.Plot.PowerDisplay = ChartBuilder.PowerDisplayModes.Standard
                PlotData.Plot.PlotDataInputType = Pass2023.Enums._PlotDataInputType.TwoSample
                PlotData.Plot.SampleSize1Index = 5
                PlotData.Plot.iN2_R_Perc = 6
                ' The integers TargetToVary and NumTTests are cast straight to enum values, so
                ' their numbers must stay in step with those enum members.
                PlotData.Plot.SampleSizeType = CType(PlotData.TargetToVary, Pass2023.Enums._SampleSizeType)
                PlotData.Plot.DisplayTotalN = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {panelObjs(101).Values2(0)}, Nothing, Nothing, Nothing))
                ' Entry 336 also supplies title 5 in percent runs.
                PlotData.Plot.TotalNTitle = CStr(panelObjs(336).Values2(0))
                PlotData.Plot.UseR = CType(PlotData.NumTTests, Pass2023.Enums._UseRType)
                PlotData.Plot.LoadPlotArrays(TPD4, LookInt1, N3ArrFixed, TempInts, PlotSFR, TestNames, PPtPt, Vals4, True)

                PlotData.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
                PlotData.Plot.iYAxisParm = PlotData.NumOfGroups
                ' The scatter pass reads its axes, legend, interactivity, timing and option from
                ' entries 23, 24, 25, 70 and 17. The line and bar passes share axis entries 62 to
                ' 64 but use their own entries for the rest.
                If panelObjs(23).Values2(0) > 0 Then
                    PlotData.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1966475), CInt(panelObjs(23).Values2(0)), 1)))
                Else
                    PlotData.Plot.iXAxisParm = 0
                End If
                If panelObjs(24).Values2(0) > 0 Then
                    PlotData.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1966475), CInt(panelObjs(24).Values2(0)), 1)))
                Else
                    PlotData.Plot.iLegendParm = 0
                End If
                PlotData.Plot.Interactive = CInt(panelObjs(25).Values2(0))
                PlotData.Plot.ShowWhen = CType(CInt(panelObjs(70).Values2(0)), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(panelObjs(17).Values2(0), PlotData.Plot, panel)

                PlotData.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
                PlotData.Plot.iYAxisParm = PlotData.NumOfGroups
                If panelObjs(62).Values2(0) > 0 Then
                    PlotData.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1966475), CInt(panelObjs(62).Values2(0)), 1)))
                Else
                    PlotData.Plot.iXAxisParm = 0
                End If
                If panelObjs(63).Values2(0) > 0 Then
                    PlotData.Plot.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1966475), CInt(panelObjs(63).Values2(0)), 1)))
                Else
                    PlotData.Plot.iZAxisParm = 0
                End If
                If panelObjs(64).Values2(0) > 0 Then
                    PlotData.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1966475), CInt(panelObjs(64).Values2(0)), 1)))
                Else
                    PlotData.Plot.iLegendParm = 0
                End If
                PlotData.Plot.Interactive = CInt(panelObjs(53).Values2(0))
                PlotData.Plot.ShowWhen = CType(CInt(panelObjs(71).Values2(0)), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(panelObjs(52).Values2(0), PlotData.Plot, panel)

                PlotData.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
                PlotData.Plot.iYAxisParm = PlotData.NumOfGroups
                If panelObjs(62).Values2(0) > 0 Then
                    PlotData.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1966475), CInt(panelObjs(62).Values2(0)), 1)))
                Else
                    PlotData.Plot.iXAxisParm = 0
                End If
                If panelObjs(63).Values2(0) > 0 Then
                    PlotData.Plot.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1966475), CInt(panelObjs(63).Values2(0)), 1)))
                Else
                    PlotData.Plot.iZAxisParm = 0
                End If
                If panelObjs(64).Values2(0) > 0 Then
                    PlotData.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1966475), CInt(panelObjs(64).Values2(0)), 1)))
                Else
                    PlotData.Plot.iLegendParm = 0
                End If
                PlotData.Plot.Interactive = CInt(panelObjs(55).Values2(0))
                PlotData.Plot.ShowWhen = CType(CInt(panelObjs(72).Values2(0)), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(panelObjs(54).Values2(0), PlotData.Plot, panel)
            End If

            ' Plot output is written only when one of the three plot switches is on. An empty line
            ' separates it from the report when the report was written.
            If PlotData.Plot.ShowPlots = 1 Or PlotData.Plot.Show3VarPlots = 1 Or PlotData.Plot.Show4VarPlots = 1 Then
                RtfFormatting.AppendText(panel.RichTextBox_Notes, SectionTitles(6))
                AAHd.PictureSizeFlag = 1
                AAHd.FirstSectionTitle = 1
                If PlotData.ShowReport = 1 Then
                    ArgumentBridge.WriteEmptyLine(AAHd)
                End If
                ArgumentBridge.LayoutRulers(PlotData.Plot, RTArray, AAHd, StringTable.GetResourceString(87639))
                ArgumentBridge.WriteRulerParagraphs(paraIndex, SectionTitles(4), 4, 4, 1, SubTitles, sectionCount, SectionTitles, RTArray, SectList, AAHd)
            End If
            ' Both of these run whenever the export flag is off, even when no plot was made.
            ArgumentBridge.ReadSectionLists(0, sectionCount, SectList, SectionTitles)
            panel.ShowPanelNotes(CInt(panelObjs(90).Values2(0)), AAHd)
        End If

' Normal end of the method; FileErr also resumes here. Editing is re-enabled and the cursor
' restored.
FIN1:
        ArgumentBridge.EnableEditing(True)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub

' Resume FIN1 clears the error state and continues at the shared exit.
FileErr:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        SeriesSpecParser.ShowLoadError()
        Resume FIN1

' Reached by GoTo from the seed check, the parsers, the 5000-row limit and any RunDesign message.
' It restores the cursor, shows TempErrMsg in a message box and then reaches the end of the
' method.
NumbersNoGood:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        MsgBox(TempErrMsg)
    End Sub
End Module
