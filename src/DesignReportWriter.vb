' Reads a panel's inputs, computes a group sequential design for every combination of eight
' parameter lists, and writes the results as a report, summary statements, notes and plots. Each
' list is parsed into a value array read from index 1. Eight nested loops then number the points
' and store inputs and results in PlotValues, IndexArray, TableRows and Summaries, which the
' report and plot stages read afterwards. For each point, LoadStageParameters and BuildDesign run
' once in power mode. In the size modes they run repeatedly in a doubling-then-halving search for
' the smallest N1 or N2 whose power exceeds the target.
Imports Microsoft.VisualBasic.CompilerServices
Imports Pass2023.Enums
Partial Module DesignReportWriter

    ''' <summary>
    ''' Every panel input is read from panelObjs at a fixed index through Values2(0), so reordering
    ''' the panel objects changes what each setting means. procedureId is only read, for the export
    ''' call and the plot procedure id. panel supplies the notes box that receives progress text,
    ''' and it receives the ShowPanelNotes call at the end.
    ''' </summary>
    Public Sub GeneratePassReport(ByRef procedureId As Integer, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef panel As Pass2023.PanelFrm) 'Computes the group sequential designs and writes the report.
        Dim DesignOption As Integer
        Dim Alpha, OutDbl1, ActualAlpha As Double
        Dim Vals5() As Double
        Dim BetaValue, OutDbl2, BetaResult As Double
        Dim Vals6() As Double
        Dim IntArray2() As Integer
        Dim BoundaryMode As Integer
        Dim ChartTitles As PanelObjects.PassChartTitlesType
        Dim Res1, Res3 As Double
        Dim DesignStr1, DesignStr2, DesignStr3, DesignStr4, DesignStr5, DesignStr6, DesignStr7, DesignStr8, DesignStr9, DesignStr10, DesignStr11 As String
        Dim Res2, Res4 As Double
        Dim ExtraInt1, SearchDone As Integer
        Dim ErrStr As String
        Dim IntArray1() As Integer
        Dim GroupSeq As DesignModel.GroupSequentialType
        Dim GSMeans As DesignModel.GSMeanType
        Dim Subjects() As DesignModel.GSSubjectType
        Dim Dinc As Integer
        Dim HeInfo As PanelObjects.HeType
        Dim ResDbl2 As Double
        ' The loop counters for parameters 2 to 8 are Object, so those For loops run late-bound
        ' and each use of a counter as an array index goes through CInt.
        Dim A2, A3, A4, A5, A6, A7, A8 As Object
        Dim ExtraInt2, StatInt3, StatInt4, StatInt2, StatInt1 As Integer
        Dim Looks() As DesignModel.LookType
        Dim NoteVariant As Integer
        Dim Vals1(), Vals2() As Double
        Dim Mean1, Mean2, ResDbl1, N1 As Double
        Dim Vals7() As Double
        Dim N2 As Double
        Dim Vals8() As Double
        Dim RulerCount, StatInt5 As Integer
        ' RowValues holds one point's report cells at indices 1 to 15. Most cells are formatted
        ' strings, but some, such as the totals in column 11, hold raw Double values.
        Dim RowValues As Object
        Dim ExtraDbl1, ExtraDbl2 As Double
        Dim Opt1 As Integer
        Dim TargetPower, AchievedPower As Double
        Dim DesignRulers() As PanelObjects.RulerType
        Dim SD1 As Double
        Dim Vals3() As Double
        Dim SD2 As Double
        Dim Vals4() As Double
        Dim NumSections As Integer
        Dim SeedFlag As Boolean
        Dim Opt6, Opt7, Opt5, Opt4, Opt2, Opt3 As Integer
        Dim Summaries() As String
        Dim Settings As PanelObjects.SettingsSetQ
        Dim AlphaCell, ActualAlphaCell As Double
        ' PlotValues is indexed (parameter row, point number). Rows 1 to 8 hold each point's
        ' parameter values, and row 6 is later overwritten by the computed beta. Row 9 keeps the
        ' entered row-6 value. Column 0 is never filled because points are numbered from 1.
        Dim PlotValues(,) As Double
        Dim DesignMode, Idx, A1 As Integer
        Dim Formats() As Integer
        ' IndexArray(parameter, point) keeps the 1-based position of each parameter's value in its
        ' list, so each point can be traced back to the list entries it came from.
        Dim IndexArray(,) As Integer
        Dim BetaRow As Integer
        Dim ShowRatioCols As _YesNo
        Dim Iter, PointNo As Integer
        Dim PrevLow As Double
        Dim MaxN As Integer
        Dim N1Total, N2Total, TotalN As Double
        Dim LineCount As Integer
        Dim NumVals() As Integer
        Dim NumPoints As Double
        ' TableRows(point, column) stores each point's RowValues so the report table can be
        ' written after every design is computed. The report header reads Looks(0), which exists
        ' only once the loops have run.
        Dim TableRows(,) As Object
        Dim PowerBeta As Double
        Dim StatsTitles() As String
        Dim RandomSeed As Double
        Dim TmpStr As String
        Dim DefLines(), Definitions() As String
        Dim TitleLine As String
        Dim TitleStrings() As String
        Dim Rulers() As PanelObjects.RulerType
        Dim SectionTitles(1) As PanelObjects.SectionListType
        Dim SolveChoice, HeaderDone As Integer
        Dim PrevHigh As Double
        Dim SearchState As Integer
        Dim RulerLabels(1) As String
        Dim RatioValue As Double
        Dim Col, Row As Integer

        ' ShowRatioCols switches to Yes in the allocation blocks below exactly when SampleSizeKind
        ' becomes 1 or 2, and it decides which row layout the report writes.
        ShowRatioCols = _YesNo.No2
        ' With eight parameters, NumVals and Formats are sized 0 to 8, and only indices 1 to 8 are
        ' used, one per parameter list.
        Settings.PlotSettings.NumParameters = 8
        ReDim NumVals(Settings.PlotSettings.NumParameters)
        ReDim Formats(Settings.PlotSettings.NumParameters)
        Globals.ProgressCount = 0
        ' The wait cursor set here is put back to the default at ExitPoint, ErrHandler and
        ' ShowErr.
        Cursor.Current = Cursors.WaitCursor
        Globals.ProgressCount = 0
        ' A progress message is appended to the panel notes before any input is read. The point
        ' loops later add one entry per design point.
        RtfFormatting.AppendText(panel.RichTextBox_Notes, Globals.InfoMessages(53))
        ' From here on, a runtime error jumps to ErrHandler. Input and design problems are not
        ' raised as errors: they are returned in ErrStr and routed to ShowErr by explicit GoTo
        ' statements.
        On Error GoTo ErrHandler
        ' Only entries 1, 4 and 6 are filled. Entry 1 becomes the page title, entry 4 is passed to
        ' WriteRulerParagraphs, and entry 6 is appended to the notes before the plots are laid
        ' out.
        ReDim TitleStrings(6)
        TitleStrings(1) = StringTable.GetResourceString(1972154)
        TitleStrings(4) = StringTable.GetResourceString(87639)
        TitleStrings(6) = StringTable.GetResourceString(245105)
        ' StatsTitles runs from 0 to 9. Index 9, one past the parameter count, holds the text that
        ' is copied into the power title further down.
        ReDim StatsTitles(Settings.PlotSettings.NumParameters + 1)
        ' The seed is checked before any other input, and a non-empty ErrStr stops the method at
        ' ShowErr. RandomSeed and SeedFlag are then passed unchanged to every BuildDesign call and
        ' to the seed description in the report header.
        RandomSeed = MathHelper.GetDoubleValue(panelObjs(40).Values2(0))
        RandomSource.CheckSeed(RandomSeed, SeedFlag, ErrStr)
        If ErrStr <> "" Then
            GoTo ShowErr
        End If

        ' Several yes/no panel flags are read by a late-bound call to a Math member whose name
        ' comes from the string table, with the panel value as its only argument. CInt turns the
        ' result into the integer flag that later code tests against 0 or 1.
        Settings.ShowNotes = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {panelObjs(196).Values2(0)}, Nothing, Nothing, Nothing))
        ' Each parameter spec is trimmed and upper-cased before parsing. The panel indices do not
        ' follow parameter order: parameters 3 and 4 come from panelObjs(10) and panelObjs(11),
        ' while parameters 5 and 6 come from panelObjs(8) and panelObjs(9).
        Settings.Param1Spec = UCase(Trim(CStr(panelObjs(2).Values2(0))))
        Settings.Param2Spec = UCase(Trim(CStr(panelObjs(3).Values2(0))))
        Settings.Param5Spec = UCase(Trim(CStr(panelObjs(8).Values2(0))))
        Settings.Param6Spec = UCase(Trim(CStr(panelObjs(9).Values2(0))))
        Settings.Param3Spec = UCase(Trim(CStr(panelObjs(10).Values2(0))))
        Settings.Param4Spec = UCase(Trim(CStr(panelObjs(11).Values2(0))))
        ' When the parameter-4 spec contains either of two string-table tokens, SkipParam4 is set
        ' and the spec is never parsed. Parameter 4 then takes a single value, 0, from a freshly
        ' dimensioned Vals4 array.
        If InStr(Settings.Param4Spec, StringTable.GetResourceString(323506)) > 0 Or InStr(Settings.Param4Spec, StringTable.GetResourceString(1968131)) > 0 Then
            Settings.SkipParam4 = 1
        Else
            Settings.SkipParam4 = 0
        End If
        ' The list position in panelObjs(23) selects one character of a string-table entry, and Val turns
        ' it into a parameter index. A position past the end of that entry gives an empty string
        ' and index 0. A zero panel value leaves the index at its default.
        If panelObjs(23).Values2(0) > 0 Then
            Settings.XAxisIndex = CInt(Val(Mid(StringTable.GetResourceString(1968134), CInt(panelObjs(23).Values2(0)), 1)))
        End If
        ' The legend index is found by the same one-character lookup, using panelObjs(24).
        If panelObjs(24).Values2(0) > 0 Then
            Settings.LegendIndex = CInt(Val(Mid(StringTable.GetResourceString(1968134), CInt(panelObjs(24).Values2(0)), 1)))
        End If
        ' MaxN caps only the doubling phase of the sample-size searches. Once a size above MaxN
        ' still falls short of the target power, the search stops at that point.
        MaxN = CInt(MathHelper.GetNumericValue(panelObjs(1045).Values2(0)))
        Settings.ShowReport = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {panelObjs(180).Values2(0)}, Nothing, Nothing, Nothing))
        Settings.ShowDefinitions = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {panelObjs(20).Values2(0)}, Nothing, Nothing, Nothing))
        Settings.PlotSettings.ShowPlots = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {panelObjs(12).Values2(0)}, Nothing, Nothing, Nothing))
        Settings.PlotSettings.Show3VarPlots = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {panelObjs(56).Values2(0)}, Nothing, Nothing, Nothing))
        Settings.PlotSettings.Show4VarPlots = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {panelObjs(57).Values2(0)}, Nothing, Nothing, Nothing))
        ' Power and probabilities share the decimal count read from panelObjs(46).
        Settings.ProbDecimals = CInt(panelObjs(46).Values2(0))
        Settings.PowerDecimals = CInt(panelObjs(46).Values2(0))
        Settings.AlphaDecimals = CInt(panelObjs(308).Values2(0))
        Settings.MeanDecimals = CInt(panelObjs(166).Values2(0))
        Settings.SigmaDecimals = CInt(panelObjs(309).Values2(0))
        Settings.RatioDecimals = CInt(panelObjs(145).Values2(0))
        Settings.PercentDecimals = CInt(panelObjs(331).Values2(0))
        Settings.BetaDecimals = CInt(panelObjs(342).Values2(0))
        ' These format codes feed the Formats array. Parameters 1 and 2 share Format12, parameters
        ' 3 and 4 share Format34, and parameter 8 takes Format8Ratio or Format8Percent depending
        ' on the allocation type.
        Settings.Format6 = CInt(panelObjs(47).Values2(0))
        Settings.Format5 = CInt(panelObjs(343).Values2(0))
        Settings.Format12 = CInt(panelObjs(311).Values2(0))
        Settings.Format34 = CInt(panelObjs(312).Values2(0))
        Settings.Format8Ratio = CInt(panelObjs(339).Values2(0))
        Settings.Format8Percent = CInt(panelObjs(340).Values2(0))
        ' A panel value equal to the string-table entry means the largest allowed count, 5000,
        ' which matches the point limit checked later. Any other value is made a non-negative
        ' integer, so -3 gives 3.
        If panelObjs(179).Values2(0) = StringTable.GetResourceString(246387) Then
            Settings.MaxSummaries = 5000
        Else
            Settings.MaxSummaries = Math.Abs(CInt(panelObjs(179).Values2(0)))
        End If
        ' A zero flag from panelObjs(28) turns statements off whatever count was entered.
        If NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {panelObjs(28).Values2(0)}, Nothing, Nothing, Nothing) = 0 Then
            Settings.MaxSummaries = 0
        End If
        ' The plot probability decimals come from panelObjs(47), the same field that supplies
        ' Format6.
        Settings.PlotSettings.DecimalPltProbs = CInt(panelObjs(47).Values2(0))
        TitleLine = Trim(CStr(panelObjs(22).Values2(0)))
        ' SolveChoice is the list position plus one. A value of 1 solves for power (SolveFor 6).
        ' Any other choice solves for a sample size, and panelObjs(323) picks which size is solved
        ' and how the second group is given.
        SolveChoice = CInt(panelObjs(1).Values2(0) + 1)

        Select Case SolveChoice
            Case 1
                Settings.SolveFor = 6
            Case Else
                ' In the sample-size modes, DesignOption keeps this value after the branch and is
                ' read again when highlighting columns and choosing definitions.
                DesignOption = CInt(panelObjs(323).Values2(0))
                ' The size being solved for takes its spec from a fixed string-table entry instead
                ' of the panel. Option 1 solves for N2 (SolveFor 8) with N1 from panelObjs(320).
                ' The others solve for N1 (SolveFor 7): option 2 enters N2 directly, 3 as a ratio,
                ' 4 as a percent, and option 0 uses a ratio spec from the string table.
                Select Case DesignOption
                    Case 0
                        Settings.SolveFor = 7
                        Settings.GroupAllocation = 1
                        ChartTitles.ARatio = 8
                        Settings.N1Spec = StringTable.GetResourceString(2681)
                        Settings.N2Spec = StringTable.GetResourceString(21503)
                        Settings.SampleSizeKind = 0
                    Case 1
                        Settings.SolveFor = 8
                        Settings.GroupAllocation = 0
                        Settings.N1Spec = UCase(Trim(CStr(panelObjs(320).Values2(0))))
                        Settings.N2Spec = StringTable.GetResourceString(2681)
                        Settings.SampleSizeKind = 0
                    Case 2
                        Settings.SolveFor = 7
                        Settings.GroupAllocation = 0
                        Settings.N1Spec = StringTable.GetResourceString(2681)
                        Settings.N2Spec = UCase(Trim(CStr(panelObjs(321).Values2(0))))
                        Settings.SampleSizeKind = 0
                    Case 3
                        Settings.SolveFor = 7
                        Settings.GroupAllocation = 1
                        Settings.N1Spec = StringTable.GetResourceString(2681)
                        Settings.N2Spec = UCase(Trim(CStr(panelObjs(322).Values2(0))))
                        ShowRatioCols = _YesNo.Yes
                        Settings.SampleSizeKind = 1
                    Case 4
                        Settings.SolveFor = 7
                        Settings.GroupAllocation = 2
                        Settings.N1Spec = StringTable.GetResourceString(2681)
                        Settings.N2Spec = UCase(Trim(CStr(panelObjs(328).Values2(0))))
                        ShowRatioCols = _YesNo.Yes
                        Settings.SampleSizeKind = 2
                End Select
        End Select

        ' Power mode takes its allocation from a different panel option, panelObjs(313), and reads its
        ' size lists from fields that depend on that option.
        If Settings.SolveFor < 7 Then
            DesignOption = CInt(panelObjs(313).Values2(0))
            ' The power-mode options give equal allocation with a string-table ratio (0), two
            ' entered sizes (1), an entered ratio (2), or, for any other value, a percent. These
            ' map to GroupAllocation codes 1, 0, 1 and 2.
            Select Case DesignOption
                Case 0
                    Settings.GroupAllocation = 1
                    ChartTitles.ARatio = 8
                    Settings.N1Spec = UCase(Trim(CStr(panelObjs(6).Values2(0))))
                    Settings.N2Spec = StringTable.GetResourceString(21503)
                    Settings.SampleSizeKind = 0
                Case 1
                    Settings.GroupAllocation = 0
                    Settings.N1Spec = UCase(Trim(CStr(panelObjs(317).Values2(0))))
                    Settings.N2Spec = UCase(Trim(CStr(panelObjs(117).Values2(0))))
                    Settings.SampleSizeKind = 0
                Case 2
                    Settings.GroupAllocation = 1
                    Settings.N1Spec = UCase(Trim(CStr(panelObjs(317).Values2(0))))
                    Settings.N2Spec = UCase(Trim(CStr(panelObjs(118).Values2(0))))
                    ShowRatioCols = _YesNo.Yes
                    Settings.SampleSizeKind = 1
                Case Else
                    Settings.GroupAllocation = 2
                    Settings.N1Spec = UCase(Trim(CStr(panelObjs(329).Values2(0))))
                    Settings.N2Spec = UCase(Trim(CStr(panelObjs(330).Values2(0))))
                    ShowRatioCols = _YesNo.Yes
                    Settings.SampleSizeKind = 2
            End Select
        End If

        PlotHelpers.SetChartDisplayFlags(2, Settings.ChartSettings, Settings.PlotSettings, panelObjs)
        ' DesignMode is fixed at 2 here and passed by reference to every BuildDesign call.
        DesignMode = 2
        ReDim Rulers(4)
        ' Titles 0 to 6 come from panelObjs(150) to panelObjs(156). Titles 7 and 8 name the two
        ' size columns and change with SampleSizeKind. Percent mode uses panelObjs(336) for
        ' parameter 7, the same text later used as the total-N plot title.
        For Idx = 0 To 6
            StatsTitles(Idx) = CStr(panelObjs(150 + Idx).Values2(0))
        Next
        Select Case Settings.SampleSizeKind
            Case 0
                StatsTitles(7) = CStr(panelObjs(157).Values2(0))
                StatsTitles(8) = CStr(panelObjs(158).Values2(0))
            Case 1
                StatsTitles(7) = CStr(panelObjs(157).Values2(0))
                StatsTitles(8) = CStr(panelObjs(337).Values2(0))
            Case 2
                StatsTitles(7) = CStr(panelObjs(336).Values2(0))
                StatsTitles(8) = CStr(panelObjs(338).Values2(0))
        End Select
        StatsTitles(9) = CStr(panelObjs(159).Values2(0))
        ' Formats(7) is fixed at 0 because N1 is a count. Formats(8) is 0 for a count and takes
        ' the ratio or percent format otherwise.
        Formats(1) = Settings.Format12
        Formats(2) = Settings.Format12
        Formats(3) = Settings.Format34
        Formats(4) = Settings.Format34
        Formats(5) = Settings.Format5
        Formats(6) = Settings.Format6
        Formats(7) = 0
        Select Case Settings.SampleSizeKind
            Case 0
                Formats(8) = 0
            Case 1
                Formats(8) = Settings.Format8Ratio
            Case 2
                Formats(8) = Settings.Format8Percent
        End Select
        ' This must follow the assignment of StatsTitles(9). Parameter 6's title is replaced by
        ' the panelObjs(159) text, since row 6 of PlotValues ends up holding the computed beta
        ' rather than the entered value.
        Settings.PlotSettings.PowerId = 6
        StatsTitles(Settings.PlotSettings.PowerId) = StatsTitles(Settings.PlotSettings.NumParameters + 1)
        ' The HeInfo document and its page title are reset before any report text is added, so
        ' nothing from an earlier run carries into this report.
        ArgumentBridge.ResetDocument(HeInfo)
        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0
        ArgumentBridge.ResetPageTitle(HeInfo.PageTitle)
        HeInfo.PageTitle.Title = TitleStrings(1)
        ReDim RulerLabels(1)

        'Read the lists of values for each parameter.
        NumVals(1) = FormLauncher.ParseSequence(Settings.Param1Spec, 1.0E+100, -1.0E+100, Vals1, 1, Settings.SolveFor, ErrStr, "", True, 0)
        ' ParseSequence returns how many values it read, and the point loops read entries 1 to
        ' that count. ErrStr > "" holds for any non-empty message, so any parse complaint ends the
        ' method at ShowErr.
        If ErrStr > "" Then
            GoTo ShowErr
        End If
        NumVals(2) = FormLauncher.ParseSequence(Settings.Param2Spec, 1.0E+100, -1.0E+100, Vals2, 2, Settings.SolveFor, ErrStr, "", True, 0)
        If ErrStr > "" Then
            GoTo ShowErr
        End If
        ' The two numbers after each spec form that parameter's limit pair: 1E+100 and -1E+100 for
        ' parameters 1 and 2, 1E+200 and 0 for parameters 3 and 4, and 1 and 0 for parameters 5
        ' and 6.
        NumVals(3) = FormLauncher.ParseSequence(Settings.Param3Spec, 1.0E+200, 0.0#, Vals3, 3, Settings.SolveFor, ErrStr, "", True, 0)
        If ErrStr > "" Then
            GoTo ShowErr
        End If
        If Settings.SkipParam4 = 1 Then
            NumVals(4) = 1
            ReDim Vals4(NumVals(3))
        Else
            NumVals(4) = FormLauncher.ParseSequence(Settings.Param4Spec, 1.0E+200, 0.0#, Vals4, 4, Settings.SolveFor, ErrStr, "", True, 0)
            If ErrStr > "" Then
                GoTo ShowErr
            End If
        End If
        ' Parameter 5 is the alpha column. Its value is copied to AlphaCell after each design and
        ' shown as column 15 and in the summary statement.
        NumVals(5) = FormLauncher.ParseSequence(Settings.Param5Spec, 1.0#, 0.0#, Vals5, 5, Settings.SolveFor, ErrStr, "", True, 0)
        If ErrStr > "" Then
            GoTo ShowErr
        End If
        ' Parameter 6 is parsed by ParseRangeValues rather than ParseSequence, without the
        ' trailing flag and 0 arguments. Vals6 is also handed directly to SetPlotArrays later.
        NumVals(6) = FormLauncher.ParseRangeValues(Settings.Param6Spec, 1.0#, 0.0#, Vals6, 6, Settings.SolveFor, ErrStr, "")
        If ErrStr > "" Then
            GoTo ShowErr
        End If
        ' In N1 mode, an empty N1 spec is replaced by a default spec from the string table before
        ' parsing. After parsing, a first N1 value of 0 is replaced by 50.
        If Settings.SolveFor = 7 Then
            If Settings.N1Spec = "" Then
                Settings.N1Spec = StringTable.GetResourceString(2696)
            End If
        End If
        NumVals(7) = FormLauncher.ParseSequence(Settings.N1Spec, 1.0E+200, 1.0#, Vals7, 7, Settings.SolveFor, ErrStr, "", True, 0)
        If ErrStr > "" Then
            GoTo ShowErr
        End If
        If Vals7(1) = 0 Then
            Vals7(1) = 50
        End If
        ' How parameter 8 is read depends on GroupAllocation. Code 0 reads N2 as a count of at
        ' least 1, with a default spec in N2 mode and 50 for a zero first value. Code 1 reads a
        ' ratio above 0 and defaults to 1. Any other code reads a percent kept just below 100,
        ' also defaulting to 1.
        Select Case Settings.GroupAllocation
            Case 0
                If Settings.SolveFor = 8 Then
                    If Settings.N2Spec = "" Then
                        Settings.N2Spec = StringTable.GetResourceString(2696)
                    End If
                End If
                NumVals(8) = FormLauncher.ParseSequence(Settings.N2Spec, 1.0E+200, 1.0#, Vals8, 8, Settings.SolveFor, ErrStr, "", True, 0)
                If ErrStr > "" Then
                    GoTo ShowErr
                End If
                If Vals8(1) = 0 Then
                    Vals8(1) = 50
                End If
            Case 1
                NumVals(8) = FormLauncher.ParseSequence(Settings.N2Spec, 1.0E+200, 1.0E-200, Vals8, 8, Settings.SolveFor, ErrStr, "", True, 0)
                If ErrStr > "" Then
                    GoTo ShowErr
                End If
                If Vals8(1) = 0 Then
                    Vals8(1) = 1
                End If
            Case Else
                NumVals(8) = FormLauncher.ParseSequence(Settings.N2Spec, 99.9999999999999, 1.0E-200, Vals8, 8, Settings.SolveFor, ErrStr, "", True, 0)
                If ErrStr > "" Then
                    GoTo ShowErr
                End If
                If Vals8(1) = 0 Then
                    Vals8(1) = 1
                End If
        End Select

        ' The product starts from a Double, so the eight counts multiply without Integer overflow
        ' before the 5000-point limit is checked. Five lists of 4 values and three single values
        ' give 1024 points. Six lists of 4, one of 2 and one single value give 8192, which fails
        ' with message 600.
        NumPoints = CDbl(NumVals(1)) * NumVals(2) * NumVals(3) * NumVals(4) * NumVals(5) * NumVals(6) * NumVals(7) * NumVals(8)
        If NumPoints > 5000 Then
            ErrStr = Globals.InfoMessages(600)
            GoTo ShowErr
        End If
        ' Arrays are sized from NumPoints, and point numbers start at 1. PlotValues gets one extra
        ' row, BetaRow 9, and TableRows has 15 cells per point.
        ReDim PlotValues(Settings.PlotSettings.NumParameters + 1, CInt(NumPoints))
        BetaRow = 9
        ReDim IndexArray(Settings.PlotSettings.NumParameters, CInt(NumPoints))
        ReDim TableRows(CInt(NumPoints), 15)
        ' AssignTopIndices receives the list counts and the axis and legend choices before any
        ' point is computed.
        PlotHelpers.AssignTopIndices(Settings.PlotSettings.NumParameters, NumVals, Settings.SolveFor, Settings.XAxisIndex, Settings.LegendIndex, 0)
        ' Summaries is allocated only when statements are wanted, and MaxSummaries is lowered to
        ' NumPoints so it never exceeds the number of points. When MaxSummaries is 0, the array
        ' stays unallocated and the PointNo test below is never true, since PointNo starts at 1.
        If Settings.MaxSummaries <> 0 Then
            If Settings.MaxSummaries > NumPoints Then
                Settings.MaxSummaries = CInt(NumPoints)
            End If
            ReDim Summaries(Settings.MaxSummaries)
        End If

        ' The eight loops visit every combination, with parameter 8 changing fastest. With two N1
        ' values, three N2 values and single values elsewhere, points 1 to 3 pair the first N1
        ' with each N2, and points 4 to 6 pair the second.
        PointNo = 0
        HeaderDone = 0
        For A1 = 1 To NumVals(1)
            For A2 = 1 To NumVals(2)
                For A3 = 1 To NumVals(3)
                    For A4 = 1 To NumVals(4)
                        For A5 = 1 To NumVals(5)
                            For A6 = 1 To NumVals(6)
                                For A7 = 1 To NumVals(7)
                                    For A8 = 1 To NumVals(8)
                                        PointNo = PointNo + 1
                                        ' One progress line per point is appended to the notes,
                                        ' ending in the point number.
                                        RtfFormatting.AppendText(panel.RichTextBox_Notes, StringTable.GetResourceString(1881014) & PointNo)
                                        IndexArray(1, PointNo) = A1
                                        IndexArray(2, PointNo) = CInt(A2)
                                        IndexArray(3, PointNo) = CInt(A3)
                                        IndexArray(4, PointNo) = CInt(A4)
                                        IndexArray(5, PointNo) = CInt(A5)
                                        IndexArray(6, PointNo) = CInt(A6)
                                        IndexArray(7, PointNo) = CInt(A7)
                                        IndexArray(8, PointNo) = CInt(A8)
                                        PlotValues(1, PointNo) = Vals1(A1)
                                        PlotValues(2, PointNo) = Vals2(CInt(A2))
                                        PlotValues(3, PointNo) = Vals3(CInt(A3))
                                        PlotValues(4, PointNo) = Vals4(CInt(A4))
                                        PlotValues(5, PointNo) = Vals5(CInt(A5))
                                        PlotValues(6, PointNo) = Vals6(CInt(A6))
                                        PlotValues(7, PointNo) = Vals7(CInt(A7))
                                        PlotValues(8, PointNo) = Vals8(CInt(A8))
                                        ' Row 9 keeps the entered parameter-6 value because row 6
                                        ' is overwritten with the computed beta once the design is
                                        ' built. In the sample-size modes, column 14 of the report
                                        ' shows 1 minus this kept value.
                                        PlotValues(BetaRow, PointNo) = Vals6(CInt(A6))

                                        Select Case Settings.SolveFor
                                            Case 6
                                                ' In power mode each point is built once.
                                                ' LoadStageParameters receives the point's
                                                ' PlotValues column and Settings. The scalar inputs
                                                ' passed on to BuildDesign (means, SDs, alpha, N1,
                                                ' N2, target power) are assigned nowhere else in
                                                ' this method. BuildDesign's first argument is 0
                                                ' here and 1 in the search modes.
                                                LoadStageParameters(ExtraInt1, ExtraInt2, PointNo, ExtraDbl1, ExtraDbl2, Mean1, Mean2, SD1, SD2, Alpha, BetaValue, N1, N2, PlotValues, TargetPower, Settings)
                                                BuildDesign(0, TargetPower, SearchDone, PointNo, Mean1, Mean2, SD1, SD2, Alpha, N1, N2, Res1, Res2, Res3, Res4, AchievedPower, ActualAlpha, ResDbl1, DesignMode, ResDbl2, Looks, StatInt1, StatInt2, StatInt3, StatInt4, StatInt5, RandomSeed, SeedFlag, IntArray1, IntArray2, ErrStr, Opt1, Opt2, Opt3, Opt4, Opt5, Opt6, Opt7, panelObjs, RowValues, NumSections, NumPoints, SectionTitles, BoundaryMode, NoteVariant, DesignStr1, DesignStr5, DesignStr11, DesignStr3, DesignStr6, DesignStr9, DesignStr2, DesignStr7, DesignStr10, DesignStr4, DesignStr8, OutDbl1, OutDbl2, TitleStrings, Subjects, GroupSeq, GSMeans, DesignRulers, panel, HeInfo)
                                                If ErrStr > "" Then
                                                    GoTo ShowErr
                                                End If
                                                ' Beta is 1 minus the achieved power and replaces
                                                ' row 6 for this point, so an achieved power of 0.85
                                                ' stores 0.15.
                                                BetaResult = 1 - AchievedPower
                                                PowerBeta = BetaResult
                                                PlotValues(6, PointNo) = BetaResult

                                            Case 7
                                                ' The N1 search first doubles from 64 until the
                                                ' target is reached or N1 passes MaxN. If power
                                                ' already reaches the target at 64, the step is 32
                                                ' and N1 drops to 32. If it is reached later, say at
                                                ' 256 after 128 fell short, the step is 256 / 4 = 64
                                                ' and N1 moves to 192, midway between the two.
                                                Iter = 0
                                                N1 = 64
                                                SearchDone = 0
                                                SearchState = 0
                                                Do
                                                    Iter = Iter + 1
                                                    PlotValues(7, PointNo) = N1
                                                    LoadStageParameters(ExtraInt1, ExtraInt2, PointNo, ExtraDbl1, ExtraDbl2, Mean1, Mean2, SD1, SD2, Alpha, BetaValue, N1, N2, PlotValues, TargetPower, Settings)
                                                    BuildDesign(1, TargetPower, SearchDone, PointNo, Mean1, Mean2, SD1, SD2, Alpha, N1, N2, Res1, Res2, Res3, Res4, AchievedPower, ActualAlpha, ResDbl1, DesignMode, ResDbl2, Looks, StatInt1, StatInt2, StatInt3, StatInt4, StatInt5, RandomSeed, SeedFlag, IntArray1, IntArray2, ErrStr, Opt1, Opt2, Opt3, Opt4, Opt5, Opt6, Opt7, panelObjs, RowValues, NumSections, NumPoints, SectionTitles, BoundaryMode, NoteVariant, DesignStr1, DesignStr5, DesignStr11, DesignStr3, DesignStr6, DesignStr9, DesignStr2, DesignStr7, DesignStr10, DesignStr4, DesignStr8, OutDbl1, OutDbl2, TitleStrings, Subjects, GroupSeq, GSMeans, DesignRulers, panel, HeInfo)
                                                    If ErrStr > "" Then
                                                        GoTo ShowErr
                                                    End If
                                                    ' A power equal to the target ends the doubling. If
                                                    ' a short N1 is already above MaxN, SearchState 2
                                                    ' stops the search and skips bisection and the final
                                                    ' steps. N1 is still doubled, but PlotValues(7)
                                                    ' keeps the last size actually evaluated, because it
                                                    ' is written before each call.
                                                    If AchievedPower < TargetPower Then
                                                        If N1 > MaxN Then
                                                            SearchState = 2
                                                        End If
                                                        N1 = N1 + N1
                                                    Else
                                                        If Iter = 1 Then
                                                            Dinc = CInt(N1 / 2)
                                                        Else
                                                            Dinc = CInt(N1 / 4)
                                                        End If
                                                        N1 = N1 - Dinc
                                                        SearchState = 1
                                                    End If
                                                Loop Until SearchState > 0
                                                If SearchState = 1 Then
                                                    ' Each bisection pass evaluates N1, halves the step,
                                                    ' then moves down after power above the target and
                                                    ' up otherwise. N1 starts at 64 and is only doubled,
                                                    ' so steps run 32, 16, …, 1 exactly. At step 1,
                                                    ' SearchDone is set before the call, so BuildDesign
                                                    ' sees the last pass. CInt(1 / 2) rounds to 0,
                                                    ' leaving N1 at the evaluated size.
                                                    Do
                                                        Iter = Iter + 1
                                                        If Dinc = 1 Then
                                                            SearchDone = 1
                                                        End If
                                                        PlotValues(7, PointNo) = N1
                                                        LoadStageParameters(ExtraInt1, ExtraInt2, PointNo, ExtraDbl1, ExtraDbl2, Mean1, Mean2, SD1, SD2, Alpha, BetaValue, N1, N2, PlotValues, TargetPower, Settings)
                                                        BuildDesign(1, TargetPower, SearchDone, PointNo, Mean1, Mean2, SD1, SD2, Alpha, N1, N2, Res1, Res2, Res3, Res4, AchievedPower, ActualAlpha, ResDbl1, DesignMode, ResDbl2, Looks, StatInt1, StatInt2, StatInt3, StatInt4, StatInt5, RandomSeed, SeedFlag, IntArray1, IntArray2, ErrStr, Opt1, Opt2, Opt3, Opt4, Opt5, Opt6, Opt7, panelObjs, RowValues, NumSections, NumPoints, SectionTitles, BoundaryMode, NoteVariant, DesignStr1, DesignStr5, DesignStr11, DesignStr3, DesignStr6, DesignStr9, DesignStr2, DesignStr7, DesignStr10, DesignStr4, DesignStr8, OutDbl1, OutDbl2, TitleStrings, Subjects, GroupSeq, GSMeans, DesignRulers, panel, HeInfo)
                                                        If ErrStr > "" Then
                                                            GoTo ShowErr
                                                        End If
                                                        Dinc = CInt(Dinc / 2)
                                                        If AchievedPower > TargetPower Then
                                                            PrevHigh = N1
                                                            N1 = N1 - Dinc
                                                        Else
                                                            PrevLow = N1
                                                            N1 = N1 + Dinc
                                                        End If
                                                    Loop Until SearchDone > 0
                                                End If
                                                If SearchDone = 1 Then
                                                    ' If the last bisection size still fell short, N1
                                                    ' rises by one per call until power is strictly
                                                    ' above the target. A power equal to the target
                                                    ' counts as short here and in the bisection step.
                                                    If AchievedPower < TargetPower Then
                                                        Do
                                                            Iter = Iter + 1
                                                            N1 = N1 + 1
                                                            PlotValues(7, PointNo) = N1
                                                            LoadStageParameters(ExtraInt1, ExtraInt2, PointNo, ExtraDbl1, ExtraDbl2, Mean1, Mean2, SD1, SD2, Alpha, BetaValue, N1, N2, PlotValues, TargetPower, Settings)
                                                            BuildDesign(1, TargetPower, SearchDone, PointNo, Mean1, Mean2, SD1, SD2, Alpha, N1, N2, Res1, Res2, Res3, Res4, AchievedPower, ActualAlpha, ResDbl1, DesignMode, ResDbl2, Looks, StatInt1, StatInt2, StatInt3, StatInt4, StatInt5, RandomSeed, SeedFlag, IntArray1, IntArray2, ErrStr, Opt1, Opt2, Opt3, Opt4, Opt5, Opt6, Opt7, panelObjs, RowValues, NumSections, NumPoints, SectionTitles, BoundaryMode, NoteVariant, DesignStr1, DesignStr5, DesignStr11, DesignStr3, DesignStr6, DesignStr9, DesignStr2, DesignStr7, DesignStr10, DesignStr4, DesignStr8, OutDbl1, OutDbl2, TitleStrings, Subjects, GroupSeq, GSMeans, DesignRulers, panel, HeInfo)
                                                            If ErrStr > "" Then
                                                                GoTo ShowErr
                                                            End If
                                                        Loop Until AchievedPower > TargetPower
                                                    End If
                                                End If
                                                BetaResult = 1 - AchievedPower

                                            Case 8
                                                ' The N2 search repeats the N1 steps on N2 and row
                                                ' 8: start at 64, double up to MaxN, halve the step
                                                ' down to 1, then climb by one until power exceeds
                                                ' the target.
                                                Iter = 0
                                                N2 = 64
                                                SearchDone = 0
                                                SearchState = 0
                                                Do
                                                    Iter = Iter + 1
                                                    PlotValues(8, PointNo) = N2
                                                    LoadStageParameters(ExtraInt1, ExtraInt2, PointNo, ExtraDbl1, ExtraDbl2, Mean1, Mean2, SD1, SD2, Alpha, BetaValue, N1, N2, PlotValues, TargetPower, Settings)
                                                    BuildDesign(1, TargetPower, SearchDone, PointNo, Mean1, Mean2, SD1, SD2, Alpha, N1, N2, Res1, Res2, Res3, Res4, AchievedPower, ActualAlpha, ResDbl1, DesignMode, ResDbl2, Looks, StatInt1, StatInt2, StatInt3, StatInt4, StatInt5, RandomSeed, SeedFlag, IntArray1, IntArray2, ErrStr, Opt1, Opt2, Opt3, Opt4, Opt5, Opt6, Opt7, panelObjs, RowValues, NumSections, NumPoints, SectionTitles, BoundaryMode, NoteVariant, DesignStr1, DesignStr5, DesignStr11, DesignStr3, DesignStr6, DesignStr9, DesignStr2, DesignStr7, DesignStr10, DesignStr4, DesignStr8, OutDbl1, OutDbl2, TitleStrings, Subjects, GroupSeq, GSMeans, DesignRulers, panel, HeInfo)
                                                    If ErrStr > "" Then
                                                        GoTo ShowErr
                                                    End If
                                                    If AchievedPower < TargetPower Then
                                                        If N2 > MaxN Then
                                                            SearchState = 2
                                                        End If
                                                        N2 = N2 + N2
                                                    Else
                                                        If Iter = 1 Then
                                                            Dinc = CInt(N2 / 2)
                                                        Else
                                                            Dinc = CInt(N2 / 4)
                                                        End If
                                                        N2 = N2 - Dinc
                                                        SearchState = 1
                                                    End If
                                                Loop Until SearchState > 0
                                                If SearchState = 1 Then
                                                    Do
                                                        Iter = Iter + 1
                                                        If Dinc = 1 Then
                                                            SearchDone = 1
                                                        End If
                                                        PlotValues(8, PointNo) = N2
                                                        LoadStageParameters(ExtraInt1, ExtraInt2, PointNo, ExtraDbl1, ExtraDbl2, Mean1, Mean2, SD1, SD2, Alpha, BetaValue, N1, N2, PlotValues, TargetPower, Settings)
                                                        BuildDesign(1, TargetPower, SearchDone, PointNo, Mean1, Mean2, SD1, SD2, Alpha, N1, N2, Res1, Res2, Res3, Res4, AchievedPower, ActualAlpha, ResDbl1, DesignMode, ResDbl2, Looks, StatInt1, StatInt2, StatInt3, StatInt4, StatInt5, RandomSeed, SeedFlag, IntArray1, IntArray2, ErrStr, Opt1, Opt2, Opt3, Opt4, Opt5, Opt6, Opt7, panelObjs, RowValues, NumSections, NumPoints, SectionTitles, BoundaryMode, NoteVariant, DesignStr1, DesignStr5, DesignStr11, DesignStr3, DesignStr6, DesignStr9, DesignStr2, DesignStr7, DesignStr10, DesignStr4, DesignStr8, OutDbl1, OutDbl2, TitleStrings, Subjects, GroupSeq, GSMeans, DesignRulers, panel, HeInfo)
                                                        If ErrStr > "" Then
                                                            GoTo ShowErr
                                                        End If
                                                        Dinc = CInt(Dinc / 2)
                                                        If AchievedPower > TargetPower Then
                                                            PrevHigh = N2
                                                            N2 = N2 - Dinc
                                                        Else
                                                            PrevLow = N2
                                                            N2 = N2 + Dinc
                                                        End If
                                                    Loop Until SearchDone > 0
                                                End If
                                                If SearchDone = 1 Then
                                                    If AchievedPower < TargetPower Then
                                                        Do
                                                            Iter = Iter + 1
                                                            N2 = N2 + 1
                                                            PlotValues(8, PointNo) = N2
                                                            LoadStageParameters(ExtraInt1, ExtraInt2, PointNo, ExtraDbl1, ExtraDbl2, Mean1, Mean2, SD1, SD2, Alpha, BetaValue, N1, N2, PlotValues, TargetPower, Settings)
                                                            BuildDesign(1, TargetPower, SearchDone, PointNo, Mean1, Mean2, SD1, SD2, Alpha, N1, N2, Res1, Res2, Res3, Res4, AchievedPower, ActualAlpha, ResDbl1, DesignMode, ResDbl2, Looks, StatInt1, StatInt2, StatInt3, StatInt4, StatInt5, RandomSeed, SeedFlag, IntArray1, IntArray2, ErrStr, Opt1, Opt2, Opt3, Opt4, Opt5, Opt6, Opt7, panelObjs, RowValues, NumSections, NumPoints, SectionTitles, BoundaryMode, NoteVariant, DesignStr1, DesignStr5, DesignStr11, DesignStr3, DesignStr6, DesignStr9, DesignStr2, DesignStr7, DesignStr10, DesignStr4, DesignStr8, OutDbl1, OutDbl2, TitleStrings, Subjects, GroupSeq, GSMeans, DesignRulers, panel, HeInfo)
                                                            If ErrStr > "" Then
                                                                GoTo ShowErr
                                                            End If
                                                        Loop Until AchievedPower > TargetPower
                                                    End If
                                                End If
                                                BetaResult = 1 - AchievedPower
                                        End Select

                                        ' After any mode, AlphaCell is the entered alpha from row
                                        ' 5, and ActualAlphaCell is the ActualAlpha left by the
                                        ' last BuildDesign call. Row 6 is set to beta in every
                                        ' mode. RowValues is rebuilt as a fresh array, so no cell
                                        ' carries over from the previous point.
                                        AlphaCell = PlotValues(5, PointNo)
                                        ActualAlphaCell = ActualAlpha
                                        PlotValues(6, PointNo) = BetaResult
                                        RowValues = New Object(15) {}
                                        ' Column 1 shows power as 1 minus beta only when beta is
                                        ' non-negative. A row-6 value of -1.7E+308 is negative
                                        ' too, so it also leaves the cell empty.
                                        If PlotValues(6, PointNo) >= 0 Then
                                            RowValues(1) = NumberFormatter.FormatValue(1 - PlotValues(6, PointNo), Settings.PowerDecimals)
                                        End If
                                        ' Column 14 is the target power, 1 minus the entered row-9
                                        ' value, and is filled only in the sample-size modes.
                                        If Settings.SolveFor > 6 Then
                                            RowValues(14) = NumberFormatter.FormatValue(1 - PlotValues(BetaRow, PointNo), Settings.BetaDecimals)
                                        End If
                                        Select Case Settings.GroupAllocation
                                            ' With two entered counts, columns 2 and 3 are N1 and
                                            ' N2 at 0 decimals, and column 11 is their raw sum. So
                                            ' N1 = 40 and N2 = 60 give 40, 60 and 100. RatioValue
                                            ' is N2 / N1, 1.5 here, or -1.7E+308 when either size
                                            ' is not positive.
                                            Case 0
                                                RowValues(2) = NumberFormatter.FormatValue(PlotValues(7, PointNo), 0)
                                                If PlotValues(7, PointNo) > 0 And PlotValues(8, PointNo) > 0 Then
                                                    RatioValue = PlotValues(8, PointNo) / PlotValues(7, PointNo)
                                                Else
                                                    RatioValue = -1.7E+308
                                                End If
                                                RowValues(3) = NumberFormatter.FormatValue(PlotValues(8, PointNo), 0)
                                                RowValues(11) = PlotValues(7, PointNo) + PlotValues(8, PointNo)
                                            ' Row 8 holds the ratio R of N2 to N1. N2 is N1 × R
                                            ' passed through MathHelper.AbsValue and Math.Abs,
                                            ' column 11 is N1 plus that, column 12 repeats R, and
                                            ' column 13 is N2 / N1. N1 = 50 and R = 1.5 give 75,
                                            ' 125, 1.5 and 1.5. A row-8 value of -1.7E+308 leaves
                                            ' column 3 empty.
                                            Case 1
                                                RowValues(2) = NumberFormatter.FormatValue(PlotValues(7, PointNo), 0)
                                                If PlotValues(8, PointNo) <> -1.7E+308 Then
                                                    RatioValue = PlotValues(8, PointNo)
                                                    RowValues(3) = NumberFormatter.FormatValue(Math.Abs(MathHelper.AbsValue(PlotValues(7, PointNo) * PlotValues(8, PointNo))), 0)
                                                End If
                                                RowValues(11) = PlotValues(7, PointNo) + Math.Abs(MathHelper.AbsValue(PlotValues(7, PointNo) * PlotValues(8, PointNo)))
                                                RowValues(12) = NumberFormatter.FormatValue(PlotValues(8, PointNo), Settings.RatioDecimals)
                                                RowValues(13) = NumberFormatter.FormatValue(Math.Abs(MathHelper.AbsValue(PlotValues(7, PointNo) * PlotValues(8, PointNo))) / PlotValues(7, PointNo), Settings.RatioDecimals)
                                            Case 2
                                                ' When solving for N1, row 8 is N1's percent of the
                                                ' total, and N2 = N1 × (100 - P) / P. So N1 = 30 and
                                                ' P = 30 give N2 = 70, a total of 100, and 30 in
                                                ' column 13.
                                                If Settings.SolveFor = 7 Then
                                                    RatioValue = PlotValues(8, PointNo)
                                                    N1Total = PlotValues(7, PointNo)
                                                    N2Total = Math.Abs(MathHelper.AbsValue(PlotValues(7, PointNo) * (100 - PlotValues(8, PointNo)) / PlotValues(8, PointNo)))
                                                    TotalN = N1Total + N2Total
                                                    RowValues(2) = NumberFormatter.FormatValue(N1Total, 0)
                                                    RowValues(3) = NumberFormatter.FormatValue(N2Total, 0)
                                                    RowValues(11) = NumberFormatter.FormatValue(TotalN, 0)
                                                    RowValues(12) = NumberFormatter.FormatValue(PlotValues(8, PointNo), Settings.PercentDecimals)
                                                    RowValues(13) = NumberFormatter.FormatValue(100 * N1Total / TotalN, Settings.PercentDecimals)
                                                Else
                                                    ' Otherwise row 7 holds the total. N1 is total × P /
                                                    ' 100, and N2 comes from the late-bound Math call on
                                                    ' total minus N1. A total of 200 with P = 25 gives
                                                    ' N1 = 50, the call applied to 150, column 11 = 200
                                                    ' and column 13 = 25. Columns 2 and 11 stay raw
                                                    ' Doubles here.
                                                    RatioValue = PlotValues(8, PointNo)
                                                    RowValues(2) = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(PlotValues(7, PointNo)) * PlotValues(8, PointNo) / 100))
                                                    RowValues(3) = NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {MathHelper.AbsValue(PlotValues(7, PointNo)) - RowValues(2)}, Nothing, Nothing, Nothing)
                                                    RowValues(11) = Math.Abs(MathHelper.AbsValue(PlotValues(7, PointNo)))
                                                    RowValues(12) = NumberFormatter.FormatValue(PlotValues(8, PointNo), Settings.PercentDecimals)
                                                    RowValues(13) = NumberFormatter.FormatValue(100 * Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(PlotValues(7, PointNo)) * PlotValues(8, PointNo) / 100)) / Math.Abs(MathHelper.AbsValue(PlotValues(7, PointNo))), Settings.PercentDecimals)
                                                End If
                                        End Select
                                        ' The remaining cells are: 5 the actual alpha, 15 the
                                        ' entered alpha, 10 beta, 6 and 7 the two means from rows
                                        ' 1 and 2, and 8 and 9 the two sigmas from rows 3 and 4.
                                        RowValues(5) = NumberFormatter.FormatValue(ActualAlphaCell, Settings.AlphaDecimals)
                                        RowValues(15) = NumberFormatter.FormatValue(AlphaCell, Settings.AlphaDecimals)
                                        RowValues(10) = NumberFormatter.FormatValue(PlotValues(6, PointNo), Settings.PowerDecimals)
                                        RowValues(6) = NumberFormatter.FormatValue(PlotValues(1, PointNo), Settings.MeanDecimals)
                                        RowValues(7) = NumberFormatter.FormatValue(PlotValues(2, PointNo), Settings.MeanDecimals)
                                        RowValues(8) = NumberFormatter.FormatValue(PlotValues(3, PointNo), Settings.SigmaDecimals)
                                        RowValues(9) = NumberFormatter.FormatValue(PlotValues(4, PointNo), Settings.SigmaDecimals)
                                        ' All 15 cells are copied into the point's row of
                                        ' TableRows, and cells never assigned stay Nothing.
                                        For Col = 1 To 15
                                            TableRows(PointNo, Col) = RowValues(Col)
                                        Next

                                        'Summary statement for this design.
                                        If PointNo <= Settings.MaxSummaries Then
                                            ' Only the first MaxSummaries points get a statement.
                                            ' Each statement is built by appending a label, a
                                            ' value and a terminator through
                                            ' NumberFormatter.AppendText. It reuses the formatted
                                            ' RowValues cells, so the statement matches the table.
                                            Summaries(PointNo) = StringTable.GetResourceString(1968151)
                                            Summaries(PointNo) = Summaries(PointNo) & StringTable.GetResourceString(1972251)
                                            Summaries(PointNo) = Summaries(PointNo) & StringTable.GetResourceString(1953179)
                                            Summaries(PointNo) = NumberFormatter.AppendText(Summaries(PointNo), StringTable.GetResourceString(250582), RowValues(2), StringTable.GetResourceString(249219))
                                            Summaries(PointNo) = NumberFormatter.AppendText(Summaries(PointNo), StringTable.GetResourceString(250591), RowValues(3), StringTable.GetResourceString(249219))
                                            ' Power is shown in percent with two fewer decimals
                                            ' than the table, so beta 0.2 with PowerDecimals 4
                                            ' gives 80 shown with 2 decimals.
                                            If PlotValues(6, PointNo) <> -1.7E+308 Then
                                                TmpStr = NumberFormatter.FormatValue((1 - PlotValues(6, PointNo)) * 100, Settings.PowerDecimals - 2)
                                            Else
                                                TmpStr = ""
                                            End If
                                            Summaries(PointNo) = NumberFormatter.AppendText(Summaries(PointNo), StringTable.GetResourceString(250618), TmpStr, StringTable.GetResourceString(249219))
                                            Summaries(PointNo) = NumberFormatter.AppendText(Summaries(PointNo), StringTable.GetResourceString(250625), RowValues(15), StringTable.GetResourceString(249219))
                                            Summaries(PointNo) = NumberFormatter.AppendText(Summaries(PointNo), StringTable.GetResourceString(265242), RowValues(6), StringTable.GetResourceString(249219))
                                            Summaries(PointNo) = NumberFormatter.AppendText(Summaries(PointNo), StringTable.GetResourceString(265251), RowValues(7), StringTable.GetResourceString(249219))
                                            ' The mean difference is appended only when neither
                                            ' mean equals -1.7E+308. Otherwise an empty value is
                                            ' appended in its place.
                                            If Not (PlotValues(1, PointNo) = -1.7E+308) And Not (PlotValues(2, PointNo) = -1.7E+308) Then
                                                TmpStr = NumberFormatter.FormatValue(PlotValues(1, PointNo) - PlotValues(2, PointNo), Settings.MeanDecimals)
                                            Else
                                                TmpStr = ""
                                            End If
                                            Summaries(PointNo) = NumberFormatter.AppendText(Summaries(PointNo), StringTable.GetResourceString(265128), TmpStr, StringTable.GetResourceString(249219))
                                            Summaries(PointNo) = NumberFormatter.BuildIndexedLabel(0, Summaries(PointNo), StringTable.GetResourceString(1437942), RowValues(8))
                                            Summaries(PointNo) = NumberFormatter.BuildIndexedLabel(0, Summaries(PointNo), StringTable.GetResourceString(1456519), RowValues(9))
                                            ' Looks(0), like BoundaryMode, is only ever passed to
                                            ' BuildDesign, so the hypothesis text and stage count
                                            ' reflect the most recent design call for this point.
                                            If Looks(0).AlternativeHypo = 0 Then
                                                TmpStr = StringTable.GetResourceString(250650)
                                            Else
                                                TmpStr = StringTable.GetResourceString(250657)
                                            End If
                                            Summaries(PointNo) = NumberFormatter.BuildIndexedLabel(0, Summaries(PointNo), StringTable.GetResourceString(265336), TmpStr)
                                            TmpStr = Looks(0).NumStages.ToString()
                                            Summaries(PointNo) = NumberFormatter.AppendText(Summaries(PointNo), StringTable.GetResourceString(260119), TmpStr, StringTable.GetResourceString(249219))
                                            If BoundaryMode = 0 Then
                                                TmpStr = StringTable.GetResourceString(1935141)
                                            Else
                                                TmpStr = StringTable.GetResourceString(1935210)
                                            End If
                                            Summaries(PointNo) = NumberFormatter.AppendText(Summaries(PointNo), StringTable.GetResourceString(1935263), TmpStr, StringTable.GetResourceString(249219))
                                        End If
                                    Next
                                Next
                            Next
                        Next
                    Next
                Next
            Next
        Next

        ' When Globals.Flags is enabled, only the first point's power, 1 minus its beta, is
        ' exported under procedureId, and no report, notes or plots are written. A first beta of
        ' 0.1 exports 0.9.
        If Globals.Flags.IsEnabled Then
            Globals.Flags.ExportPlot(procedureId, 1 - PlotValues(6, 1))
        Else
            ' The report is built only when ShowReport is 1. The header is written once, just
            ' before the first row. It uses Looks(0), BoundaryMode, StatInt5 and NoteVariant as
            ' left by the final BuildDesign call of the last point.
            If Settings.ShowReport = 1 Then
                HeaderDone = 0
                For Row = 1 To CInt(NumPoints)
                    If HeaderDone = 0 Then
                        HeInfo.PageTitle.Line1a = TitleLine
                        ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1935272), 0, HeInfo)
                        ArgumentBridge.WritePanelValue(panelObjs, HeInfo, True, "")
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935331), 0, Looks(0).NumStages.ToString(), 0, HeInfo, 3)
                        ' Each boundary family adds a subheading only when it has skipped looks.
                        ' The panel field shown for it is panelObjs(1058) for BE, panelObjs(1059) for BH,
                        ' panelObjs(1060) for BFE and panelObjs(1061) for BFH.
                        Select Case Looks(0).GSDesign
                            Case 1
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, HeInfo, 3)
                                End If
                            Case 2
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, HeInfo, 3)
                                End If
                            ' Design 3 labels the BE line with a different string than designs 1
                            ' and 2 and adds a BH line. Designs 6 and 9 likewise use their own
                            ' labels for the BFE and BFH lines.
                            Case 3
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, panelObjs(1058).Values2(0), 0, HeInfo, 3)
                                End If
                                If Looks(0).BH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, panelObjs(1059).Values2(0), 0, HeInfo, 3)
                                End If
                            Case 4
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, HeInfo, 3)
                                End If
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, HeInfo, 3)
                                End If
                            Case 5
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, HeInfo, 3)
                                End If
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, HeInfo, 3)
                                End If
                            Case 6
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, panelObjs(1058).Values2(0), 0, HeInfo, 3)
                                End If
                                If Looks(0).BH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, panelObjs(1059).Values2(0), 0, HeInfo, 3)
                                End If
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, panelObjs(1060).Values2(0), 0, HeInfo, 3)
                                End If
                                If Looks(0).BFH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, panelObjs(1061).Values2(0), 0, HeInfo, 3)
                                End If
                            Case 7
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, HeInfo, 3)
                                End If
                            Case 8
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, HeInfo, 3)
                                End If
                            Case 9
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, panelObjs(1060).Values2(0), 0, HeInfo, 3)
                                End If
                                If Looks(0).BFH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, panelObjs(1061).Values2(0), 0, HeInfo, 3)
                                End If
                        End Select
                        ' Next come the alternative hypothesis text and, when BoundaryMode is 0,
                        ' one line per boundary of the design family. Any other BoundaryMode
                        ' replaces those lines with one fixed pair of strings.
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935702), 0, Looks(0).AltHypoStr, 0, HeInfo, 3)
                        If BoundaryMode = 0 Then
                            Select Case Looks(0).GSDesign
                                Case 1
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, Looks(0).BE.Name, 0, HeInfo, 3)
                                Case 2
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, Looks(0).BE.Name, 0, HeInfo, 3)
                                Case 3
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, Looks(0).BE.Name, 0, HeInfo, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, Looks(0).BH.Name, 0, HeInfo, 3)
                                Case 4
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, Looks(0).BE.Name, 0, HeInfo, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, Looks(0).BFE.Name, 0, HeInfo, 3)
                                Case 5
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, Looks(0).BE.Name, 0, HeInfo, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, Looks(0).BFE.Name, 0, HeInfo, 3)
                                Case 6
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, Looks(0).BE.Name, 0, HeInfo, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, Looks(0).BFE.Name, 0, HeInfo, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, Looks(0).BH.Name, 0, HeInfo, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, Looks(0).BFH.Name, 0, HeInfo, 3)
                                Case 7
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, Looks(0).BFE.Name, 0, HeInfo, 3)
                                Case 8
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, Looks(0).BFE.Name, 0, HeInfo, 3)
                                Case 9
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, Looks(0).BFE.Name, 0, HeInfo, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, Looks(0).BFH.Name, 0, HeInfo, 3)
                            End Select
                        Else
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1953401), 0, HeInfo, 3)
                        End If
                        ' StatInt5 is shown with 0 decimals, followed by the seed description
                        ' built from RandomSeed and SeedFlag.
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936241), 0, NumberFormatter.FormatValue(StatInt5, 0), 0, HeInfo, 3)
                        ArgumentBridge.AddFirstSubheading(RandomSource.DescribeSeed(RandomSeed, SeedFlag, StringTable.GetResourceString(102516)), 2, HeInfo, 3)

                        'Column headings.
                        Select Case Settings.SampleSizeKind
                            ' The heading rows must match the data calls below cell for cell.
                            ' Plain sizes give 11 headings when solving for a size and 10 in power
                            ' mode. Ratio or percent allocation gives 13 and 12. These are the
                            ' same counts as the cells passed in the matching InvokeLateBound
                            ' call. Each heading is paired with 0.
                            Case 0
                                If Settings.SolveFor > 6 Then
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, HeInfo)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(921232), 0, StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, HeInfo)
                                Else
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, HeInfo)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(921232), 0, StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, HeInfo)
                                End If
                            Case 1
                                If Settings.SolveFor > 6 Then
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, HeInfo)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(921232), 0, StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, HeInfo)
                                Else
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, HeInfo)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(921232), 0, StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, HeInfo)
                                End If
                            Case 2
                                If Settings.SolveFor > 6 Then
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, HeInfo)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(921232), 0, StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, HeInfo)
                                Else
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, HeInfo)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(921232), 0, StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, HeInfo)
                                End If
                        End Select
                        ' Highlights the solved-for column. In power mode this is the power
                        ' heading. Otherwise it is one fixed heading plus the size heading or
                        ' headings chosen by DesignOption, which was read from panelObjs(323) when
                        ' solving.
                        Select Case Settings.SolveFor
                            Case 6
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), HeInfo)
                            Case Else
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), HeInfo)
                                Select Case DesignOption
                                    Case 1
                                        ArgumentBridge.HighlightColumn(StringTable.GetResourceString(247329), HeInfo)
                                    Case 2
                                        ArgumentBridge.HighlightColumn(StringTable.GetResourceString(247324), HeInfo)
                                    Case Else
                                        ArgumentBridge.AddHighlightedColumns(New String() {StringTable.GetResourceString(247324), StringTable.GetResourceString(247329)}, HeInfo)
                                End Select
                        End Select
                        ' HeaderDone stays 1 for the rest of the rows and is later passed to
                        ' WriteRulerSection.
                        HeaderDone = 1
                    End If
                    ' Each row's layout is chosen by ShowRatioCols and SolveFor, matching the
                    ' headings. Column 14 leads only in the sample-size modes, and columns 12 and
                    ' 13 follow the total only for ratio or percent allocation. Every cell is
                    ' paired with 2.
                    If ShowRatioCols = _YesNo.Yes Then
                        If Settings.SolveFor > 6 Then
                            ArgumentBridge.InvokeLateBound(TableRows(Row, 14), 2, TableRows(Row, 1), 2, TableRows(Row, 2), 2, TableRows(Row, 3), 2, TableRows(Row, 11), 2, TableRows(Row, 12), 2, TableRows(Row, 13), 2, TableRows(Row, 6), 2, TableRows(Row, 7), 2, TableRows(Row, 8), 2, TableRows(Row, 9), 2, TableRows(Row, 15), 2, TableRows(Row, 5), 2, HeInfo, "", 0)
                        Else
                            ArgumentBridge.InvokeLateBound(TableRows(Row, 1), 2, TableRows(Row, 2), 2, TableRows(Row, 3), 2, TableRows(Row, 11), 2, TableRows(Row, 12), 2, TableRows(Row, 13), 2, TableRows(Row, 6), 2, TableRows(Row, 7), 2, TableRows(Row, 8), 2, TableRows(Row, 9), 2, TableRows(Row, 15), 2, TableRows(Row, 5), 2, HeInfo, "", 0)
                        End If
                    ElseIf Settings.SolveFor > 6 Then
                        ArgumentBridge.InvokeLateBound(TableRows(Row, 14), 2, TableRows(Row, 1), 2, TableRows(Row, 2), 2, TableRows(Row, 3), 2, TableRows(Row, 11), 2, TableRows(Row, 6), 2, TableRows(Row, 7), 2, TableRows(Row, 8), 2, TableRows(Row, 9), 2, TableRows(Row, 15), 2, TableRows(Row, 5), 2, HeInfo, "", 0)
                    Else
                        ArgumentBridge.InvokeLateBound(TableRows(Row, 1), 2, TableRows(Row, 2), 2, TableRows(Row, 3), 2, TableRows(Row, 11), 2, TableRows(Row, 6), 2, TableRows(Row, 7), 2, TableRows(Row, 8), 2, TableRows(Row, 9), 2, TableRows(Row, 15), 2, TableRows(Row, 5), 2, HeInfo, "", 0)
                    End If
                Next

                'Definitions of the report columns.
                If Settings.ShowDefinitions <> 0 Then
                    ' Definitions is a pool of 15 texts, and the layout below copies the needed
                    ' ones into DefLines in table order. NoteVariant from the last BuildDesign
                    ' call selects entries 1 and 10. A value other than 0 or 1 leaves those
                    ' entries Nothing.
                    ReDim Definitions(14)
                    Definitions(0) = StringTable.GetResourceString(154765)
                    If NoteVariant = 0 Then
                        Definitions(1) = StringTable.GetResourceString(1953470)
                    ElseIf NoteVariant = 1 Then
                        Definitions(1) = StringTable.GetResourceString(1972435)
                    End If
                    Definitions(2) = StringTable.GetResourceString(1963744)
                    Definitions(3) = StringTable.GetResourceString(1969042)
                    Definitions(4) = StringTable.GetResourceString(1969184)
                    Definitions(5) = StringTable.GetResourceString(1972957)
                    Definitions(6) = StringTable.GetResourceString(1937782)
                    Definitions(7) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value5)
                    Definitions(8) = StringTable.GetResourceString(1964428)
                    Definitions(9) = StringTable.GetResourceString(1938016)
                    If NoteVariant = 0 Then
                        Definitions(10) = StringTable.GetResourceString(1954882)
                    ElseIf NoteVariant = 1 Then
                        Definitions(10) = StringTable.GetResourceString(1973293)
                    End If
                    Definitions(11) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value30)
                    Definitions(12) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value31)
                    Definitions(13) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value32)
                    Definitions(14) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value33)
                    ' The target-power definition, entry 9, appears only in the sample-size modes.
                    ' Entries 11 and 12 are added for ratio allocation, and 13 and 14 for percent.
                    ' LineCount is the last index, so LineCount 11 means 12 lines.
                    Select Case Settings.GroupAllocation
                        Case 0
                            If Settings.SolveFor > 6 Then
                                LineCount = 9
                                ReDim DefLines(LineCount)
                                DefLines(0) = Definitions(0)
                                DefLines(1) = Definitions(9)
                                DefLines(2) = Definitions(1)
                                DefLines(3) = Definitions(2)
                                DefLines(4) = Definitions(8)
                                DefLines(5) = Definitions(3)
                                DefLines(6) = Definitions(4)
                                DefLines(7) = Definitions(5)
                                DefLines(8) = Definitions(6)
                                DefLines(9) = Definitions(10)
                            Else
                                LineCount = 8
                                ReDim DefLines(LineCount)
                                DefLines(0) = Definitions(0)
                                DefLines(1) = Definitions(1)
                                DefLines(2) = Definitions(2)
                                DefLines(3) = Definitions(8)
                                DefLines(4) = Definitions(3)
                                DefLines(5) = Definitions(4)
                                DefLines(6) = Definitions(5)
                                DefLines(7) = Definitions(6)
                                DefLines(8) = Definitions(10)
                            End If
                        ' Allocation code 1 with DesignOption 0 is equal allocation from a
                        ' string-table ratio, so it uses the plain definitions without the ratio
                        ' lines.
                        Case 1
                            If DesignOption = 0 Then
                                If Settings.SolveFor > 6 Then
                                    LineCount = 9
                                    ReDim DefLines(LineCount)
                                    DefLines(0) = Definitions(0)
                                    DefLines(1) = Definitions(9)
                                    DefLines(2) = Definitions(1)
                                    DefLines(3) = Definitions(2)
                                    DefLines(4) = Definitions(8)
                                    DefLines(5) = Definitions(3)
                                    DefLines(6) = Definitions(4)
                                    DefLines(7) = Definitions(5)
                                    DefLines(8) = Definitions(6)
                                    DefLines(9) = Definitions(10)
                                Else
                                    LineCount = 8
                                    ReDim DefLines(LineCount)
                                    DefLines(0) = Definitions(0)
                                    DefLines(1) = Definitions(1)
                                    DefLines(2) = Definitions(2)
                                    DefLines(3) = Definitions(8)
                                    DefLines(4) = Definitions(3)
                                    DefLines(5) = Definitions(4)
                                    DefLines(6) = Definitions(5)
                                    DefLines(7) = Definitions(6)
                                    DefLines(8) = Definitions(10)
                                End If
                            ElseIf Settings.SolveFor > 6 Then
                                LineCount = 11
                                ReDim DefLines(LineCount)
                                DefLines(0) = Definitions(0)
                                DefLines(1) = Definitions(9)
                                DefLines(2) = Definitions(1)
                                DefLines(3) = Definitions(2)
                                DefLines(4) = Definitions(8)
                                DefLines(5) = Definitions(11)
                                DefLines(6) = Definitions(12)
                                DefLines(7) = Definitions(3)
                                DefLines(8) = Definitions(4)
                                DefLines(9) = Definitions(5)
                                DefLines(10) = Definitions(6)
                                DefLines(11) = Definitions(10)
                            Else
                                LineCount = 10
                                ReDim DefLines(LineCount)
                                DefLines(0) = Definitions(0)
                                DefLines(1) = Definitions(1)
                                DefLines(2) = Definitions(2)
                                DefLines(3) = Definitions(8)
                                DefLines(4) = Definitions(11)
                                DefLines(5) = Definitions(12)
                                DefLines(6) = Definitions(3)
                                DefLines(7) = Definitions(4)
                                DefLines(8) = Definitions(5)
                                DefLines(9) = Definitions(6)
                                DefLines(10) = Definitions(10)
                            End If
                        Case Else
                            If Settings.SolveFor > 6 Then
                                LineCount = 11
                                ReDim DefLines(LineCount)
                                DefLines(0) = Definitions(0)
                                DefLines(1) = Definitions(9)
                                DefLines(2) = Definitions(1)
                                DefLines(3) = Definitions(2)
                                DefLines(4) = Definitions(8)
                                DefLines(5) = Definitions(13)
                                DefLines(6) = Definitions(14)
                                DefLines(7) = Definitions(3)
                                DefLines(8) = Definitions(4)
                                DefLines(9) = Definitions(5)
                                DefLines(10) = Definitions(6)
                                DefLines(11) = Definitions(10)
                            Else
                                LineCount = 10
                                ReDim DefLines(LineCount)
                                DefLines(0) = Definitions(0)
                                DefLines(1) = Definitions(1)
                                DefLines(2) = Definitions(2)
                                DefLines(3) = Definitions(8)
                                DefLines(4) = Definitions(13)
                                DefLines(5) = Definitions(14)
                                DefLines(6) = Definitions(3)
                                DefLines(7) = Definitions(4)
                                DefLines(8) = Definitions(5)
                                DefLines(9) = Definitions(6)
                                DefLines(10) = Definitions(10)
                            End If
                    End Select
                    ArgumentBridge.AddDefinitionLines(LineCount, DefLines, HeInfo)
                End If
                ' The report's page layout and spacing are fixed values here and are not taken
                ' from the panel.
                ArgumentBridge.ApplyReportSettings(HeInfo, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
            End If

            ' The summary statements are written whether or not the table was. The HeaderDone
            ' passed here is 1 only when the report header above was written, and Summaries is
            ' unallocated when MaxSummaries is 0.
            DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, Summaries, Settings.MaxSummaries, HeaderDone, Rulers(1), TitleLine, HeInfo)
            ' Four fixed note lines are written when ShowNotes is non-zero, and LineCount 3 is
            ' their last index.
            If Settings.ShowNotes <> 0 Then
                LineCount = 3
                ReDim DefLines(LineCount)
                DefLines(0) = StringTable.GetResourceString(87650)
                DefLines(1) = StringTable.GetResourceString(1939108)
                DefLines(2) = StringTable.GetResourceString(1939378)
                DefLines(3) = StringTable.GetResourceString(1939618)
                DropoutTables.WriteGroupHeader(LineCount, DefLines, HeInfo, False)
            End If

            'Plots
            If Settings.PlotSettings.ShowPlots = 1 Or Settings.PlotSettings.Show3VarPlots = 1 Or Settings.PlotSettings.Show4VarPlots = 1 Then
                ' The three plot passes share PlotSettings. Scatter takes its axes from panelObjs(23) and
                ' panelObjs(24); line and bar take theirs from panelObjs(62)–panelObjs(64). Each pass overwrites the
                ' axis, interactive and show-when fields, so every field must be set again before
                ' its ApplyPlotOption call.
                ChartTitles.TestName = StatsTitles(0)
                ' Rows 7 and 8 are given as the two size indices. GroupAllocation and
                ' SampleSizeKind are cast to the plot enumerations for UseR and SampleSizeType.
                Settings.PlotSettings.ProcIDNum = CType(procedureId, ProcId)
                Settings.PlotSettings.PowerDisplay = ChartBuilder.PowerDisplayModes.Power
                Settings.PlotSettings.PlotDataInputType = _PlotDataInputType.TwoSample
                Settings.PlotSettings.SampleSize1Index = 7
                Settings.PlotSettings.iN2_R_Perc = 8
                Settings.PlotSettings.SampleSizeType = CType(Settings.SampleSizeKind, _SampleSizeType)
                ' The total-N display flag uses the same late-bound Math call as the other flags.
                ' Its title is the panelObjs(336) text, which percent mode also uses for parameter
                ' 7.
                Settings.PlotSettings.DisplayTotalN = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {panelObjs(101).Values2(0)}, Nothing, Nothing, Nothing))
                Settings.PlotSettings.TotalNTitle = CStr(panelObjs(336).Values2(0))
                Settings.PlotSettings.UseR = CType(Settings.GroupAllocation, _UseRType)
                ' SetPlotArrays hands over the arrays filled by the point loops, including Vals6.
                ' It must run before the ApplyPlotOption calls below, which are given
                ' PlotSettings.
                Settings.PlotSettings.SetPlotArrays(NumPoints, NumVals, Formats, IndexArray, PlotValues, StatsTitles, ChartTitles, Vals6, True)

                ' In each pass, the Y axis is the row of the solved quantity: row 6, holding beta,
                ' in power mode, or row 7 or 8 in the sample-size modes.
                Settings.PlotSettings.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
                Settings.PlotSettings.iYAxisParm = Settings.SolveFor
                ' The scatter X axis and legend use the same one-character lookup as XAxisIndex
                ' and LegendIndex above. Here, though, a zero panel value sets 0 explicitly
                ' instead of keeping a default.
                If panelObjs(23).Values2(0) > 0 Then
                    Settings.PlotSettings.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1968134), CInt(panelObjs(23).Values2(0)), 1)))
                Else
                    Settings.PlotSettings.iXAxisParm = 0
                End If
                If panelObjs(24).Values2(0) > 0 Then
                    Settings.PlotSettings.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1968134), CInt(panelObjs(24).Values2(0)), 1)))
                Else
                    Settings.PlotSettings.iLegendParm = 0
                End If
                ' Scatter interactivity and show-when come from panelObjs(25) and panelObjs(70),
                ' and panelObjs(17) supplies the option passed to ApplyPlotOption.
                Settings.PlotSettings.Interactive = CInt(panelObjs(25).Values2(0))
                Settings.PlotSettings.ShowWhen = CType(CInt(panelObjs(70).Values2(0)), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(panelObjs(17).Values2(0), Settings.PlotSettings, panel)

                ' The line pass adds a Z axis from panelObjs(63). It takes interactivity,
                ' show-when and the option from panelObjs(53), panelObjs(71) and panelObjs(52).
                Settings.PlotSettings.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
                Settings.PlotSettings.iYAxisParm = Settings.SolveFor
                If panelObjs(62).Values2(0) > 0 Then
                    Settings.PlotSettings.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1968134), CInt(panelObjs(62).Values2(0)), 1)))
                Else
                    Settings.PlotSettings.iXAxisParm = 0
                End If
                If panelObjs(63).Values2(0) > 0 Then
                    Settings.PlotSettings.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1968134), CInt(panelObjs(63).Values2(0)), 1)))
                Else
                    Settings.PlotSettings.iZAxisParm = 0
                End If
                If panelObjs(64).Values2(0) > 0 Then
                    Settings.PlotSettings.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1968134), CInt(panelObjs(64).Values2(0)), 1)))
                Else
                    Settings.PlotSettings.iLegendParm = 0
                End If
                Settings.PlotSettings.Interactive = CInt(panelObjs(53).Values2(0))
                Settings.PlotSettings.ShowWhen = CType(CInt(panelObjs(71).Values2(0)), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(panelObjs(52).Values2(0), Settings.PlotSettings, panel)

                ' The bar pass uses the same axis fields as the line pass but takes interactivity,
                ' show-when and the option from panelObjs(55), panelObjs(72) and panelObjs(54).
                Settings.PlotSettings.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
                Settings.PlotSettings.iYAxisParm = Settings.SolveFor
                If panelObjs(62).Values2(0) > 0 Then
                    Settings.PlotSettings.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1968134), CInt(panelObjs(62).Values2(0)), 1)))
                Else
                    Settings.PlotSettings.iXAxisParm = 0
                End If
                If panelObjs(63).Values2(0) > 0 Then
                    Settings.PlotSettings.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1968134), CInt(panelObjs(63).Values2(0)), 1)))
                Else
                    Settings.PlotSettings.iZAxisParm = 0
                End If
                If panelObjs(64).Values2(0) > 0 Then
                    Settings.PlotSettings.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1968134), CInt(panelObjs(64).Values2(0)), 1)))
                Else
                    Settings.PlotSettings.iLegendParm = 0
                End If
                Settings.PlotSettings.Interactive = CInt(panelObjs(55).Values2(0))
                Settings.PlotSettings.ShowWhen = CType(CInt(panelObjs(72).Values2(0)), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(panelObjs(54).Values2(0), Settings.PlotSettings, panel)
            End If

            ' When any plot is wanted, a note message is appended and the ruler layout is written.
            ' An empty line separates the plots from the report only when the report was written.
            If Settings.PlotSettings.ShowPlots = 1 Or Settings.PlotSettings.Show3VarPlots = 1 Or Settings.PlotSettings.Show4VarPlots = 1 Then
                RtfFormatting.AppendText(panel.RichTextBox_Notes, TitleStrings(6))
                HeInfo.PictureSizeFlag = 1
                HeInfo.FirstSectionTitle = 1
                If Settings.ShowReport = 1 Then
                    ArgumentBridge.WriteEmptyLine(HeInfo)
                End If
                ArgumentBridge.LayoutRulers(Settings.PlotSettings, Rulers, HeInfo, StringTable.GetResourceString(87639))
                ArgumentBridge.WriteRulerParagraphs(RulerCount, TitleStrings(4), 4, 4, 1, RulerLabels, NumSections, TitleStrings, Rulers, SectionTitles, HeInfo)
            End If
            ' ReadSectionLists and ShowPanelNotes run whether or not plots were made, and
            ' panelObjs(90) supplies the integer passed to ShowPanelNotes.
            ArgumentBridge.ReadSectionLists(0, NumSections, SectionTitles, TitleStrings)
            panel.ShowPanelNotes(CInt(panelObjs(90).Values2(0)), HeInfo)
        End If

' Both normal completion and ErrHandler end here, re-enabling editing and restoring the cursor.
ExitPoint:
        ArgumentBridge.EnableEditing(True)
        Cursor.Current = Cursors.Default
        Exit Sub
' Any runtime error raised after On Error lands here. Resume ExitPoint clears the error and
' continues at ExitPoint.
ErrHandler:
        Cursor.Current = Cursors.Default
        SeriesSpecParser.ShowLoadError()
        Resume ExitPoint
' Reached by GoTo with ErrStr set, from the seed check, input parsing, the point limit or a
' BuildDesign call. The message box shows that text, and the method then ends.
ShowErr:
        Cursor.Current = Cursors.Default
        MsgBox(ErrStr)
    End Sub

End Module
