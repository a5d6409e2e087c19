' Builds a report for every combination of nine parameter lists. Settings and the lists come from
' fixed slots of the Obj panel array, and each list is parsed into a 1-based value array. Nested
' loops walk every combination. Each row either computes power directly (SolveFor 6) or searches
' for a sample size (N1 for SolveFor 7, N2 for SolveFor 8). The search calls LoadStageValues and
' then ComputeGroupSequentialDesign repeatedly until Power reaches TargetPower. Formatted rows
' collect in ResultTable and summary sentences in DesignStr, which are then written to Doc as a
' table, definitions, references and plots; when Globals.Flags is enabled, only the first row's
' power is exported instead.
Imports Pass2023

Partial Module BoundaryReport8
    ''' <summary>
    ''' ProcNum tags the export call and the plot's ProcIDNum. Obj is read only by fixed index,
    ''' always through element 0 of Values2. Frm supplies the notes box used for progress messages
    ''' and hosts the plots and the finished document. Any parse or computation message jumps to
    ''' ErrorPoint. Runtime errors raised after the On Error line go to ErrorHandler.
    ''' </summary>
    Public Sub BuildReport(ByRef ProcNum As Integer, ByRef Obj As PanelObjects.PanelObjType(), ByRef Frm As PanelFrm)
        Dim SolveOption As Integer
        Dim M6, Res8, Res5 As Double
        Dim Vals5() As Double
        Dim SigmaA, Res9, BetaValue As Double
        Dim Vals6() As Double
        Dim IntList2() As Integer
        Dim BoundSource As Integer
        Dim PassTitle As PanelObjects.PassChartTitlesType
        Dim Res1, Res3 As Double
        Dim nFormat, zFormat, meanFormat, timeFormat, alphaFormat, sdFormat, powerFormat, dfFormat, deltaFormat, infoFormat, betaFormat As String
        Dim Res2, Res4 As Double
        Dim LookCount, SearchDone As Integer
        Dim ErrorMsg As String
        Dim IntList1() As Integer
        Dim DesignRow As DesignModel.GroupSequentialType
        Dim MeanInfo As DesignModel.GSMeanType
        Dim SubjectList() As DesignModel.GSSubjectType
        Dim StepSize As Integer
        Dim Doc As PanelObjects.HeType
        Dim Res7 As Double
        Dim I2, I3, I4, I5, I6, I7, I8, I9 As Object
        Dim LookIndex, LookInt3, LookInt4, LookInt2, LookInt1 As Integer
        Dim Looks() As DesignModel.LookType
        Dim RatioTitleId As Integer
        Dim Vals1(), Vals2() As Double
        Dim M1, M2, Res6, N1 As Double
        Dim Vals7() As Double
        Dim N2 As Double
        Dim Vals8() As Double
        Dim M3 As Double
        Dim Vals9() As Double
        Dim RulerIndex, CountA As Integer
        Dim RowValues As Object
        Dim TimeA, TimeB As Double
        Dim Opt1 As Integer
        Dim TargetPower, Power As Double
        Dim RulerList() As PanelObjects.RulerType
        Dim M4 As Double
        Dim Vals3() As Double
        Dim M5 As Double
        Dim Vals4() As Double
        Dim SectionCount As Integer
        Dim UseSeed As Boolean
        Dim Opt6, Opt7, Opt5, Opt4, Opt2, Opt3 As Integer
        Dim DesignStr() As String
        Dim Setup As PanelObjects.SettingsSetQ
        Dim ValueA, ValueB As Double
        Dim VariableArray(,) As Double
        Dim CellOut, intCol, I1 As Integer
        Dim DesignComp() As Integer
        Dim IndexArray(,) As Integer
        Dim ExtraCol As Integer
        Dim PowerSpecification As Enums._YesNo
        Dim Iteration, Row As Integer
        Dim LastLow As Double
        Dim MaxN As Integer
        Dim T2, T2Gain, TotalN As Double
        Dim CL As Integer
        Dim ExpN() As Integer
        Dim NumRows As Double
        Dim ResultTable(,) As Object
        Dim LastBeta As Double
        Dim IntParams() As Integer
        Dim HeaderInfo() As String
        Dim ParamMin(), ParamMax() As Double
        Dim Seed As Double
        Dim Powstring As String
        Dim T1ULabel(), T1UG() As String
        Dim SampleSizeStr As String
        Dim JTitle() As String
        Dim ColList() As PanelObjects.RulerType
        Dim SectionList As PanelObjects.SectionListType() = New PanelObjects.SectionListType(1) {}
        Dim ShowDec, intMsg1 As Integer
        Dim LastHigh As Double
        Dim FirstDBig As Integer
        Dim TempText As String() = New String(1) {}
        Dim RPReal2 As Double
        Dim Index, comp As Integer

        ' PowerSpecification turns to Yes only in the four option branches that set SampleSizeType
        ' to 1 or 2. Later it decides whether table rows carry the two extra ratio/percent columns
        ' (12 and 13).
        PowerSpecification = Enums._YesNo.No2
        ' There are nine parameters. Arrays sized with NumParameters run from 0 to 9, and only
        ' indices 1..9 are used for parameters. ExpN(k) will hold how many values parameter k has,
        ' and DesignComp(k) holds the decimals used when plotting parameter k.
        Setup.Plot.NumParameters = 9
        ReDim ExpN(Setup.Plot.NumParameters)
        ReDim DesignComp(Setup.Plot.NumParameters)
        Globals.ProgressCount = 0
        ' A wait cursor is shown for the whole run. The ExitPoint, ErrorHandler and ErrorPoint
        ' paths each set it back to the default cursor.
        Cursor.Current = Cursors.WaitCursor
        Globals.ProgressCount = 0
        With Frm
            RtfFormatting.AppendText(.RichTextBox_Notes, Globals.InfoMessages(53))
        End With
        ' Only errors raised from here on are routed to ErrorHandler. An error in the lines above
        ' would not be caught by this routine.
        On Error GoTo ErrorHandler
        ' Only slots 1, 4 and 6 are filled. Slot 1 becomes the page title, slot 4 heads the ruler
        ' paragraphs, and slot 6 is the notes message shown when plots are produced. The whole
        ' array is also handed to the compute routine and the section-list writers.
        ReDim JTitle(6)
        JTitle(1) = StringTable.GetResourceString(1974010)
        JTitle(4) = StringTable.GetResourceString(87639)
        JTitle(6) = StringTable.GetResourceString(245105)
        ReDim ParamMax(Setup.Plot.NumParameters)
        ReDim ParamMin(Setup.Plot.NumParameters)
        ' HeaderInfo has NumParameters + 2 slots (0..10). Slots 0..9 are column headers for the
        ' plot data, and slot 10 holds an extra header that is copied into the power slot further
        ' down.
        ReDim HeaderInfo(Setup.Plot.NumParameters + 1)
        ReDim IntParams(Setup.Plot.NumParameters)
        ' The seed is validated before anything else is parsed. ValidateSeed sets UseSeed and
        ' reports a bad seed through ErrorMsg, which stops the run at ErrorPoint. An ErrorMsg that
        ' was never assigned compares equal to "" in VB, so it counts as no error.
        Seed = MathHelper.GetDouble(Obj(40).Values2(0))
        RandomSource.ValidateSeed(Seed, UseSeed, ErrorMsg)
        If ErrorMsg <> "" Then GoTo ErrorPoint
        ' Math.Abs is applied to on/off flags like this one, so a stored -1 is treated the same as
        ' 1.
        Setup.ShowReferences = CInt(Math.Abs(Obj(196).Values2(0)))
        ' Each parameter string is trimmed and upper-cased before ParseSequence sees it. Parameter
        ' numbers do not follow slot numbers; for example, parameter 9 is read from slot 1328.
        Setup.Param1Str = UCase(Trim(Obj(2).Values2(0)))
        Setup.Param2Str = UCase(Trim(Obj(3).Values2(0)))
        Setup.Param9Str = UCase(Trim(Obj(1328).Values2(0)))
        Setup.Param5Str = UCase(Trim(Obj(8).Values2(0)))
        Setup.Param6Str = UCase(Trim(Obj(9).Values2(0)))
        Setup.Param3Str = UCase(Trim(Obj(10).Values2(0)))
        Setup.Param4Str = UCase(Trim(Obj(11).Values2(0)))
        ' Parameter 4 counts as fixed when its text contains either of two resource substrings. In
        ' that case it is not parsed at all and gets exactly one value slot (see the Param4Fixed
        ' branch below).
        If InStr(Setup.Param4Str, StringTable.GetResourceString(323506)) > 0 Or InStr(Setup.Param4Str, StringTable.GetResourceString(1968131)) > 0 Then
            Setup.Param4Fixed = 1
        Else
            Setup.Param4Fixed = 0
        End If
        ' The stored choice is a 1-based position into a resource string of digits. Mid takes the
        ' one character at that position and Val turns it into a parameter index; for a choice of
        ' 3, the third character is used. A choice of 0 or below leaves XAxisIndex untouched.
        ' LegendIndex and the plot axes below use the same mapping.
        If Obj(23).Values2(0) > 0 Then
            Setup.XAxisIndex = CInt(Val(Mid(StringTable.GetResourceString(1970667), Obj(23).Values2(0), 1)))
        End If
        If Obj(24).Values2(0) > 0 Then
            Setup.LegendIndex = CInt(Val(Mid(StringTable.GetResourceString(1970667), Obj(24).Values2(0), 1)))
        End If
        ' MaxN bounds the doubling phase of the sample-size search. Once a trial size already
        ' above MaxN still falls short of the target power, doubling stops.
        MaxN = CInt(MathHelper.GetAbsDouble(Obj(1045).Values2(0)))
        Setup.ShowNumericResults = CInt(Math.Abs(Obj(180).Values2(0)))
        Setup.ShowDefinitions = CInt(Math.Abs(Obj(20).Values2(0)))
        Setup.Plot.ShowPlots = CInt(Math.Abs(Obj(12).Values2(0)))
        Setup.Plot.Show3VarPlots = CInt(Math.Abs(Obj(56).Values2(0)))
        Setup.Plot.Show4VarPlots = CInt(Math.Abs(Obj(57).Values2(0)))
        ' Probability and power decimals both come from slot 46. That one panel setting governs
        ' both.
        Setup.ProbDecimals = CInt(Obj(46).Values2(0))
        Setup.PowerDecimals = CInt(Obj(46).Values2(0))
        Setup.SecondaryDecimals = CInt(Obj(308).Values2(0))
        Setup.MeanDecimals = CInt(Obj(166).Values2(0))
        Setup.SdDecimals = CInt(Obj(309).Values2(0))
        Setup.RatioDecimals = CInt(Obj(145).Values2(0))
        Setup.PercentDecimals = CInt(Obj(331).Values2(0))
        Setup.BetaDecimals = CInt(Obj(342).Values2(0))
        Setup.PlotProbDecimals = CInt(Obj(47).Values2(0))
        Setup.AlphaDecimals = CInt(Obj(343).Values2(0))
        Setup.NDecimals = CInt(Obj(311).Values2(0))
        Setup.N2Decimals = CInt(Obj(312).Values2(0))
        Setup.NMultDecimals = CInt(Obj(339).Values2(0))
        Setup.NTotalDecimals = CInt(Obj(340).Values2(0))
        ' MaxSummary is how many rows get a summary sentence. A special resource value selects
        ' 5000, which matches the NumRows ceiling; any other value is taken as an absolute
        ' integer. A zero in slot 28 turns summaries off regardless of slot 179.
        If Obj(179).Values2(0) = StringTable.GetResourceString(246387) Then
            Setup.MaxSummary = 5000
        Else
            Setup.MaxSummary = Math.Abs(CInt(Obj(179).Values2(0)))
        End If
        If Math.Abs(Obj(28).Values2(0)) = 0 Then
            Setup.MaxSummary = 0
        End If
        Setup.Plot.DecimalPltProbs = CInt(Obj(47).Values2(0))
        SampleSizeStr = Trim(Obj(22).Values2(0))

        ' Slot 1 holds a 0-based choice, so ShowDec 1 means the first choice, which computes power
        ' (SolveFor 6). Any other choice solves for a sample size, and slot 323 then picks which
        ' one and how the second group is expressed.
        ShowDec = CInt(Obj(1).Values2(0) + 1)
        Select Case ShowDec
            Case 1
                Setup.SolveFor = 6
            Case Else
                SolveOption = CInt(Obj(323).Values2(0))
                ' For the sample-size modes, SolveFor 7 searches N1 (column 7) and SolveFor 8
                ' searches N2 (column 8). UseR 0 keeps column 8 as a size, UseR 1 as a ratio, and
                ' UseR 2 as a percentage. SampleSizeType mirrors the UseR choice except in option
                ' 0, where the ratio comes from a resource string rather than the panel, so
                ' SampleSizeType stays 0. Any value outside 0..4 leaves SolveFor unset.
                Select Case SolveOption
                    Case 0
                        Setup.SolveFor = 7
                        Setup.UseR = 1
                        PassTitle.ARatio = 8
                        Setup.Param7Str = StringTable.GetResourceString(2681)
                        Setup.Param8Str = StringTable.GetResourceString(21503)
                        Setup.SampleSizeType = 0
                    Case 1
                        Setup.SolveFor = 8
                        Setup.UseR = 0
                        Setup.Param7Str = UCase(Trim(Obj(320).Values2(0)))
                        Setup.Param8Str = StringTable.GetResourceString(2681)
                        Setup.SampleSizeType = 0
                    Case 2
                        Setup.SolveFor = 7
                        Setup.UseR = 0
                        Setup.Param7Str = StringTable.GetResourceString(2681)
                        Setup.Param8Str = UCase(Trim(Obj(321).Values2(0)))
                        Setup.SampleSizeType = 0
                    Case 3
                        Setup.SolveFor = 7
                        Setup.UseR = 1
                        Setup.Param7Str = StringTable.GetResourceString(2681)
                        Setup.Param8Str = UCase(Trim(Obj(322).Values2(0)))
                        PowerSpecification = Enums._YesNo.Yes
                        Setup.SampleSizeType = 1
                    Case 4
                        Setup.SolveFor = 7
                        Setup.UseR = 2
                        Setup.Param7Str = StringTable.GetResourceString(2681)
                        Setup.Param8Str = UCase(Trim(Obj(328).Values2(0)))
                        PowerSpecification = Enums._YesNo.Yes
                        Setup.SampleSizeType = 2
                End Select
        End Select
        ' In power mode, slot 313 replaces slot 323 as the option source. This reuses SolveOption,
        ' so afterwards SolveOption holds the slot-313 value; the highlight and definition code
        ' further down reads it. Here Param7 is a given list of sizes rather than a search start.
        If Setup.SolveFor < 7 Then
            SolveOption = CInt(Obj(313).Values2(0))
            Select Case SolveOption
                Case 0
                    Setup.UseR = 1
                    PassTitle.ARatio = 8
                    Setup.Param7Str = UCase(Trim(Obj(6).Values2(0)))
                    Setup.Param8Str = StringTable.GetResourceString(21503)
                    Setup.SampleSizeType = 0
                Case 1
                    Setup.UseR = 0
                    Setup.Param7Str = UCase(Trim(Obj(317).Values2(0)))
                    Setup.Param8Str = UCase(Trim(Obj(117).Values2(0)))
                    Setup.SampleSizeType = 0
                Case 2
                    Setup.UseR = 1
                    Setup.Param7Str = UCase(Trim(Obj(317).Values2(0)))
                    Setup.Param8Str = UCase(Trim(Obj(118).Values2(0)))
                    PowerSpecification = Enums._YesNo.Yes
                    Setup.SampleSizeType = 1
                Case Else
                    Setup.UseR = 2
                    Setup.Param7Str = UCase(Trim(Obj(329).Values2(0)))
                    Setup.Param8Str = UCase(Trim(Obj(330).Values2(0)))
                    PowerSpecification = Enums._YesNo.Yes
                    Setup.SampleSizeType = 2
            End Select
        End If
        ' The 2 selects a chart-flag layout inside SetChartDisplayFlags. It reads the same Obj
        ' array and stores the result in Setup.Chart and Setup.Plot.
        PlotHelpers.SetChartDisplayFlags(2, Setup.Chart, Setup.Plot, Obj)
        ' CellOut is fixed at 2 and handed unchanged to every ComputeGroupSequentialDesign call.
        CellOut = 2

        ReDim ColList(4)
        ' Header slots 0..6 come from the consecutive panel slots 150..156.
        For intCol = 0 To 6
            HeaderInfo(intCol) = Obj(150 + intCol).Values2(0)
        Next intCol
        ' The headers for parameters 7 and 8 depend on how the second group is given. Type 0 uses
        ' two size headers, type 1 swaps the second for slot 337, and type 2 uses slots 336 and
        ' 338, where slot 336 is also used later as the plot's total-N title.
        Select Case Setup.SampleSizeType
            Case 0
                HeaderInfo(7) = Obj(157).Values2(0)
                HeaderInfo(8) = Obj(158).Values2(0)
            Case 1
                HeaderInfo(7) = Obj(157).Values2(0)
                HeaderInfo(8) = Obj(337).Values2(0)
            Case 2
                HeaderInfo(7) = Obj(336).Values2(0)
                HeaderInfo(8) = Obj(338).Values2(0)
        End Select
        HeaderInfo(9) = Obj(1329).Values2(0)
        HeaderInfo(10) = Obj(159).Values2(0)

        ' These are the plot decimals per parameter. Column 7 always gets 0 decimals. Column 8
        ' gets 0 for plain sizes, NMultDecimals for a ratio, and NTotalDecimals for a percentage.
        DesignComp(1) = Setup.NDecimals
        DesignComp(2) = Setup.NDecimals
        DesignComp(3) = Setup.N2Decimals
        DesignComp(4) = Setup.N2Decimals
        DesignComp(5) = Setup.AlphaDecimals
        DesignComp(6) = Setup.PlotProbDecimals
        DesignComp(7) = 0
        Select Case Setup.SampleSizeType
            Case 0
                DesignComp(8) = 0
            Case 1
                DesignComp(8) = Setup.NMultDecimals
            Case 2
                DesignComp(8) = Setup.NTotalDecimals
        End Select
        DesignComp(9) = Setup.NDecimals

        Setup.Plot.PowerId = 6
        ' Since NumParameters + 1 is 10, this copies slot 10 (panel slot 159) over slot 6. The
        ' power column of the plot is therefore labelled with the slot-159 text, not the
        ' parameter-6 header from slot 156.
        HeaderInfo(Setup.Plot.PowerId) = HeaderInfo(Setup.Plot.NumParameters + 1)
        ' The document is reset before any layout option or title is written, so output from a
        ' previous run does not carry over.
        ArgumentBridge.ResetDocument(Doc)

        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0
        ArgumentBridge.ResetPageTitle(Doc.PageTitle)
        Doc.PageTitle.Title = JTitle(1)
        ReDim TempText(1)
        ' ParseSequence returns the number of values and fills the array from index 1, which is
        ' why the loops below run 1..ExpN(k). The bounds are: parameters 1, 2 and 9 between -1E100
        ' and 1E100; parameters 3 and 4 from 0 up to 1E200; parameter 5 in 0..1. Parameter 6 in
        ' 0..1 goes through ParseRangeValues instead. Each parse is followed by a test for a
        ' non-empty ErrorMsg.
        ExpN(1) = FormLauncher.ParseSequence(Setup.Param1Str, 1.0E+100, -1.0E+100, Vals1, 1, Setup.SolveFor, ErrorMsg, "", True, 0)
        If ErrorMsg > "" Then GoTo ErrorPoint
        ExpN(2) = FormLauncher.ParseSequence(Setup.Param2Str, 1.0E+100, -1.0E+100, Vals2, 2, Setup.SolveFor, ErrorMsg, "", True, 0)
        If ErrorMsg > "" Then GoTo ErrorPoint
        ExpN(3) = FormLauncher.ParseSequence(Setup.Param3Str, 1.0E+200, 0, Vals3, 3, Setup.SolveFor, ErrorMsg, "", True, 0)
        If ErrorMsg > "" Then GoTo ErrorPoint
        If Setup.Param4Fixed = 1 Then
            ExpN(4) = 1
            ' For a fixed parameter 4, the array is only allocated. Its elements default to 0, and
            ' with ExpN(4) = 1 only Vals4(1) is read, so column 4 is 0 in every row.
            ReDim Vals4(ExpN(3))
        Else
            ExpN(4) = FormLauncher.ParseSequence(Setup.Param4Str, 1.0E+200, 0, Vals4, 4, Setup.SolveFor, ErrorMsg, "", True, 0)
            If ErrorMsg > "" Then GoTo ErrorPoint
        End If
        ExpN(5) = FormLauncher.ParseSequence(Setup.Param5Str, 1, 0, Vals5, 5, Setup.SolveFor, ErrorMsg, "", True, 0)
        If ErrorMsg > "" Then GoTo ErrorPoint
        ExpN(6) = FormLauncher.ParseRangeValues(Setup.Param6Str, 1, 0, Vals6, 6, Setup.SolveFor, ErrorMsg, "")
        If ErrorMsg > "" Then GoTo ErrorPoint

        ' When searching for N1, an empty Param7 is replaced by a resource default before parsing.
        ' The lower bound of 1 keeps sizes positive.
        If Setup.SolveFor = 7 Then
            If Setup.Param7Str = "" Then Setup.Param7Str = StringTable.GetResourceString(2696)
        End If
        ExpN(7) = FormLauncher.ParseSequence(Setup.Param7Str, 1.0E+200, 1, Vals7, 7, Setup.SolveFor, ErrorMsg, "", True, 0)
        If ErrorMsg > "" Then GoTo ErrorPoint
        ' A zero first value is turned into 50. This check runs whatever the mode and touches only
        ' the first entry.
        If Vals7(1) = 0 Then Vals7(1) = 50

        ' The bounds for parameter 8 follow its meaning. Sizes must be at least 1, ratios just
        ' above 0, and percentages just above 0 and below 100. A zero first entry becomes 50 for
        ' sizes and 1 for ratios or percentages.
        Select Case Setup.UseR
            Case 0
                If Setup.SolveFor = 8 Then
                    If Setup.Param8Str = "" Then Setup.Param8Str = StringTable.GetResourceString(2696)
                End If
                ExpN(8) = FormLauncher.ParseSequence(Setup.Param8Str, 1.0E+200, 1, Vals8, 8, Setup.SolveFor, ErrorMsg, "", True, 0)
                If ErrorMsg > "" Then GoTo ErrorPoint
                If Vals8(1) = 0 Then Vals8(1) = 50
            Case 1
                ExpN(8) = FormLauncher.ParseSequence(Setup.Param8Str, 1.0E+200, 1.0E-200, Vals8, 8, Setup.SolveFor, ErrorMsg, "", True, 0)
                If ErrorMsg > "" Then GoTo ErrorPoint
                If Vals8(1) = 0 Then Vals8(1) = 1
            Case Else
                ExpN(8) = FormLauncher.ParseSequence(Setup.Param8Str, 99.9999999999999, 1.0E-200, Vals8, 8, Setup.SolveFor, ErrorMsg, "", True, 0)
                If ErrorMsg > "" Then GoTo ErrorPoint
                If Vals8(1) = 0 Then Vals8(1) = 1
        End Select

        ExpN(9) = FormLauncher.ParseSequence(Setup.Param9Str, 1.0E+100, -1.0E+100, Vals9, 9, Setup.SolveFor, ErrorMsg, "", True, 0)
        If ErrorMsg > "" Then GoTo ErrorPoint
        ' The product is formed in Double so that large counts cannot overflow Integer before the
        ' ceiling check. For example, four lists of 10 values with the rest single gives 10,000
        ' rows, which exceeds 5000 and ends the run with message 600.
        NumRows = CDbl(ExpN(1)) * ExpN(2) * ExpN(3) * ExpN(4) * ExpN(5) * ExpN(6) * ExpN(7) * ExpN(8) * ExpN(9)
        If NumRows > 5000 Then
            ErrorMsg = Globals.InfoMessages(600)
            GoTo ErrorPoint
        End If
        ' VariableArray holds numeric values with rows 1..NumRows, where columns 1..9 are the
        ' parameters and column 10 (ExtraCol) is extra. Column 6 is overwritten with the computed
        ' beta, so ExtraCol keeps the originally entered parameter-6 value for the table.
        ' IndexArray records which list entry each row used, for the plots.
        ReDim VariableArray(Setup.Plot.NumParameters + 1, CInt(NumRows))
        ExtraCol = 10
        ReDim IndexArray(Setup.Plot.NumParameters, CInt(NumRows))
        ' ResultTable holds the display cells of each row in columns 1..16. Some cells are
        ' formatted strings and some are raw numbers, and unset cells stay Nothing.
        ReDim ResultTable(CInt(NumRows), 16)
        PlotHelpers.AssignTopIndices(Setup.Plot.NumParameters, ExpN, Setup.SolveFor, Setup.XAxisIndex, Setup.LegendIndex, 0)
        ' The summary count is clipped to the row count before DesignStr is sized. When MaxSummary
        ' is 0, DesignStr is never allocated, and the Row <= MaxSummary test below is never true
        ' for a positive Row.
        If Setup.MaxSummary <> 0 Then
            If Setup.MaxSummary > NumRows Then Setup.MaxSummary = CInt(NumRows)
            ReDim DesignStr(Setup.MaxSummary)
        End If
        Row = 0
        intMsg1 = 0
        ' Parameter 9 varies fastest. With ExpN(1) = 2, ExpN(9) = 3 and all others 1, rows 1..3
        ' are I1 = 1 with I9 = 1..3, and row 4 starts I1 = 2 with I9 = 1. Row is a running counter
        ' and ends equal to NumRows.
        For I1 = 1 To ExpN(1)
            For I2 = 1 To ExpN(2)
                For I3 = 1 To ExpN(3)
                    For I4 = 1 To ExpN(4)
                        For I5 = 1 To ExpN(5)
                            For I6 = 1 To ExpN(6)
                                For I7 = 1 To ExpN(7)
                                    For I8 = 1 To ExpN(8)
                                        For I9 = 1 To ExpN(9)
                                            Row = Row + 1
                                            With Frm
                                                ' A progress line with the row number goes to the
                                                ' notes box before the row is computed.
                                                RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(1881014) & CStr(Row))
                                            End With
                                            IndexArray(1, Row) = I1
                                            IndexArray(2, Row) = I2
                                            IndexArray(3, Row) = I3
                                            IndexArray(4, Row) = I4
                                            IndexArray(5, Row) = I5
                                            IndexArray(6, Row) = I6
                                            IndexArray(7, Row) = I7
                                            IndexArray(8, Row) = I8
                                            IndexArray(9, Row) = I9
                                            VariableArray(1, Row) = Vals1(I1)
                                            VariableArray(2, Row) = Vals2(I2)
                                            VariableArray(3, Row) = Vals3(I3)
                                            VariableArray(4, Row) = Vals4(I4)
                                            VariableArray(5, Row) = Vals5(I5)
                                            VariableArray(6, Row) = Vals6(I6)
                                            VariableArray(7, Row) = Vals7(I7)
                                            VariableArray(8, Row) = Vals8(I8)
                                            VariableArray(9, Row) = Vals9(I9)
                                            ' The entered parameter-6 value is copied aside here,
                                            ' before the solve branches overwrite column 6 with
                                            ' beta.
                                            VariableArray(ExtraCol, Row) = Vals6(I6)
                                            Select Case Setup.SolveFor
                                                Case 6
                                                    ' LoadStageValues is always called immediately
                                                    ' before ComputeGroupSequentialDesign, with the
                                                    ' current Row and VariableArray. The scalars it
                                                    ' returns ByRef, including TargetPower, feed the
                                                    ' compute call. In power mode the first argument is
                                                    ' 0, so the call is made once per row.
                                                    LoadStageValues(LookCount, LookIndex, Row, TimeA, TimeB, M1, M2, M3, M4, M5, M6, SigmaA, N1, N2, VariableArray, TargetPower, Setup)
                                                    ComputeGroupSequentialDesign(0, TargetPower, SearchDone, Row, M1, M2, M3, M4, M5, M6, N1, N2, Res1, Res2, Res3, Res4, Power, Res5, Res6, CellOut, Res7, Looks, LookInt1, LookInt2, LookInt3, LookInt4, CountA, Seed, UseSeed, IntList1, IntList2, ErrorMsg, Opt1, Opt2, Opt3, Opt4, Opt5, Opt6, Opt7, Obj, RowValues, SectionCount, NumRows, SectionList, BoundSource, RatioTitleId, nFormat, alphaFormat, betaFormat, meanFormat, sdFormat, deltaFormat, zFormat, powerFormat, infoFormat, timeFormat, dfFormat, Res8, Res9, JTitle, SubjectList, DesignRow, MeanInfo, RulerList, Frm, Doc)
                                                    If ErrorMsg > "" Then GoTo ErrorPoint
                                                    ' Beta is one minus the returned power. Writing it
                                                    ' into column 6 makes the plot's power column
                                                    ' (PowerId 6) carry the computed result instead of
                                                    ' the input.
                                                    BetaValue = 1 - Power
                                                    LastBeta = BetaValue
                                                    VariableArray(6, Row) = BetaValue
                                                Case 7
                                                    ' The N1 search starts at 64. While Power <
                                                    ' TargetPower the size doubles. Once the target is
                                                    ' met, the size steps back: half of N1 on the first
                                                    ' try, otherwise a quarter. For example, 128 short
                                                    ' and 256 met gives step 64 and a new N1 of 192,
                                                    ' midway between the two. If a size above MaxN is
                                                    ' still short, FirstDBig becomes 2 and the search
                                                    ' ends with that size's power.
                                                    Iteration = 0
                                                    N1 = 64
                                                    SearchDone = 0
                                                    FirstDBig = 0
                                                    Do
                                                        Iteration = Iteration + 1
                                                        ' The trial size is written into column 7 before
                                                        ' reloading, keeping the row in step with N1 for
                                                        ' LoadStageValues.
                                                        VariableArray(7, Row) = N1
                                                        LoadStageValues(LookCount, LookIndex, Row, TimeA, TimeB, M1, M2, M3, M4, M5, M6, SigmaA, N1, N2, VariableArray, TargetPower, Setup)
                                                        ComputeGroupSequentialDesign(1, TargetPower, SearchDone, Row, M1, M2, M3, M4, M5, M6, N1, N2, Res1, Res2, Res3, Res4, Power, Res5, Res6, CellOut, Res7, Looks, LookInt1, LookInt2, LookInt3, LookInt4, CountA, Seed, UseSeed, IntList1, IntList2, ErrorMsg, Opt1, Opt2, Opt3, Opt4, Opt5, Opt6, Opt7, Obj, RowValues, SectionCount, NumRows, SectionList, BoundSource, RatioTitleId, nFormat, alphaFormat, betaFormat, meanFormat, sdFormat, deltaFormat, zFormat, powerFormat, infoFormat, timeFormat, dfFormat, Res8, Res9, JTitle, SubjectList, DesignRow, MeanInfo, RulerList, Frm, Doc)
                                                        If ErrorMsg > "" Then GoTo ErrorPoint
                                                        If Power < TargetPower Then
                                                            If N1 > MaxN Then FirstDBig = 2
                                                            N1 = N1 + N1
                                                        Else
                                                            If Iteration = 1 Then
                                                                StepSize = CInt(N1 / 2)
                                                            Else
                                                                StepSize = CInt(N1 / 4)
                                                            End If
                                                            N1 = N1 - StepSize
                                                            FirstDBig = 1
                                                        End If
                                                    Loop Until FirstDBig > 0
                                                    ' Bisection from the bracketing step. Each pass
                                                    ' evaluates N1, halves StepSize and moves down when
                                                    ' power exceeds the target, otherwise up. The pass
                                                    ' that begins with StepSize 1 sets SearchDone, so
                                                    ' that evaluation is the last. After it, CInt(0.5)
                                                    ' rounds half-to-even to 0, so N1 stays at the size
                                                    ' just evaluated.
                                                    If FirstDBig = 1 Then
                                                        Do
                                                            Iteration = Iteration + 1
                                                            If StepSize = 1 Then
                                                                SearchDone = 1
                                                            End If
                                                            VariableArray(7, Row) = N1
                                                            LoadStageValues(LookCount, LookIndex, Row, TimeA, TimeB, M1, M2, M3, M4, M5, M6, SigmaA, N1, N2, VariableArray, TargetPower, Setup)
                                                            ComputeGroupSequentialDesign(1, TargetPower, SearchDone, Row, M1, M2, M3, M4, M5, M6, N1, N2, Res1, Res2, Res3, Res4, Power, Res5, Res6, CellOut, Res7, Looks, LookInt1, LookInt2, LookInt3, LookInt4, CountA, Seed, UseSeed, IntList1, IntList2, ErrorMsg, Opt1, Opt2, Opt3, Opt4, Opt5, Opt6, Opt7, Obj, RowValues, SectionCount, NumRows, SectionList, BoundSource, RatioTitleId, nFormat, alphaFormat, betaFormat, meanFormat, sdFormat, deltaFormat, zFormat, powerFormat, infoFormat, timeFormat, dfFormat, Res8, Res9, JTitle, SubjectList, DesignRow, MeanInfo, RulerList, Frm, Doc)
                                                            If ErrorMsg > "" Then GoTo ErrorPoint
                                                            StepSize = CInt(StepSize / 2)
                                                            If Power > TargetPower Then
                                                                LastHigh = N1
                                                                N1 = N1 - StepSize
                                                            Else
                                                                LastLow = N1
                                                                N1 = N1 + StepSize
                                                            End If
                                                        Loop Until SearchDone > 0
                                                    End If
                                                    ' Bisection can stop on a size just short of the
                                                    ' target. This loop then walks N1 up by 1,
                                                    ' re-evaluating each time, until power strictly
                                                    ' exceeds TargetPower. It is skipped when doubling
                                                    ' stopped at MaxN, because SearchDone is still 0
                                                    ' then.
                                                    If SearchDone = 1 Then
                                                        If Power < TargetPower Then
                                                            Do
                                                                Iteration = Iteration + 1
                                                                N1 = N1 + 1
                                                                VariableArray(7, Row) = N1
                                                                LoadStageValues(LookCount, LookIndex, Row, TimeA, TimeB, M1, M2, M3, M4, M5, M6, SigmaA, N1, N2, VariableArray, TargetPower, Setup)
                                                                ComputeGroupSequentialDesign(1, TargetPower, SearchDone, Row, M1, M2, M3, M4, M5, M6, N1, N2, Res1, Res2, Res3, Res4, Power, Res5, Res6, CellOut, Res7, Looks, LookInt1, LookInt2, LookInt3, LookInt4, CountA, Seed, UseSeed, IntList1, IntList2, ErrorMsg, Opt1, Opt2, Opt3, Opt4, Opt5, Opt6, Opt7, Obj, RowValues, SectionCount, NumRows, SectionList, BoundSource, RatioTitleId, nFormat, alphaFormat, betaFormat, meanFormat, sdFormat, deltaFormat, zFormat, powerFormat, infoFormat, timeFormat, dfFormat, Res8, Res9, JTitle, SubjectList, DesignRow, MeanInfo, RulerList, Frm, Doc)
                                                                If ErrorMsg > "" Then GoTo ErrorPoint
                                                            Loop Until Power > TargetPower
                                                        End If
                                                    End If
                                                    ' Beta comes from the last size evaluated, whichever
                                                    ' exit the search took.
                                                    BetaValue = 1 - Power
                                                Case 8
                                                    ' The same doubling, bisection and step-up search as
                                                    ' the N1 branch, applied to N2 and column 8. Only
                                                    ' the first option of slot 323 reaches here, and it
                                                    ' uses UseR 0, so column 8 is a plain size.
                                                    Iteration = 0
                                                    N2 = 64
                                                    SearchDone = 0
                                                    FirstDBig = 0
                                                    Do
                                                        Iteration = Iteration + 1
                                                        VariableArray(8, Row) = N2
                                                        LoadStageValues(LookCount, LookIndex, Row, TimeA, TimeB, M1, M2, M3, M4, M5, M6, SigmaA, N1, N2, VariableArray, TargetPower, Setup)
                                                        ComputeGroupSequentialDesign(1, TargetPower, SearchDone, Row, M1, M2, M3, M4, M5, M6, N1, N2, Res1, Res2, Res3, Res4, Power, Res5, Res6, CellOut, Res7, Looks, LookInt1, LookInt2, LookInt3, LookInt4, CountA, Seed, UseSeed, IntList1, IntList2, ErrorMsg, Opt1, Opt2, Opt3, Opt4, Opt5, Opt6, Opt7, Obj, RowValues, SectionCount, NumRows, SectionList, BoundSource, RatioTitleId, nFormat, alphaFormat, betaFormat, meanFormat, sdFormat, deltaFormat, zFormat, powerFormat, infoFormat, timeFormat, dfFormat, Res8, Res9, JTitle, SubjectList, DesignRow, MeanInfo, RulerList, Frm, Doc)
                                                        If ErrorMsg > "" Then GoTo ErrorPoint
                                                        If Power < TargetPower Then
                                                            If N2 > MaxN Then FirstDBig = 2
                                                            N2 = N2 + N2
                                                        Else
                                                            If Iteration = 1 Then
                                                                StepSize = CInt(N2 / 2)
                                                            Else
                                                                StepSize = CInt(N2 / 4)
                                                            End If
                                                            N2 = N2 - StepSize
                                                            FirstDBig = 1
                                                        End If
                                                    Loop Until FirstDBig > 0
                                                    If FirstDBig = 1 Then
                                                        Do
                                                            Iteration = Iteration + 1
                                                            If StepSize = 1 Then
                                                                SearchDone = 1
                                                            End If
                                                            VariableArray(8, Row) = N2
                                                            LoadStageValues(LookCount, LookIndex, Row, TimeA, TimeB, M1, M2, M3, M4, M5, M6, SigmaA, N1, N2, VariableArray, TargetPower, Setup)
                                                            ComputeGroupSequentialDesign(1, TargetPower, SearchDone, Row, M1, M2, M3, M4, M5, M6, N1, N2, Res1, Res2, Res3, Res4, Power, Res5, Res6, CellOut, Res7, Looks, LookInt1, LookInt2, LookInt3, LookInt4, CountA, Seed, UseSeed, IntList1, IntList2, ErrorMsg, Opt1, Opt2, Opt3, Opt4, Opt5, Opt6, Opt7, Obj, RowValues, SectionCount, NumRows, SectionList, BoundSource, RatioTitleId, nFormat, alphaFormat, betaFormat, meanFormat, sdFormat, deltaFormat, zFormat, powerFormat, infoFormat, timeFormat, dfFormat, Res8, Res9, JTitle, SubjectList, DesignRow, MeanInfo, RulerList, Frm, Doc)
                                                            If ErrorMsg > "" Then GoTo ErrorPoint
                                                            StepSize = CInt(StepSize / 2)
                                                            If Power > TargetPower Then
                                                                LastHigh = N2
                                                                N2 = N2 - StepSize
                                                            Else
                                                                LastLow = N2
                                                                N2 = N2 + StepSize
                                                            End If
                                                        Loop Until SearchDone > 0
                                                    End If
                                                    If SearchDone = 1 Then
                                                        If Power < TargetPower Then
                                                            Do
                                                                Iteration = Iteration + 1
                                                                N2 = N2 + 1
                                                                VariableArray(8, Row) = N2
                                                                LoadStageValues(LookCount, LookIndex, Row, TimeA, TimeB, M1, M2, M3, M4, M5, M6, SigmaA, N1, N2, VariableArray, TargetPower, Setup)
                                                                ComputeGroupSequentialDesign(1, TargetPower, SearchDone, Row, M1, M2, M3, M4, M5, M6, N1, N2, Res1, Res2, Res3, Res4, Power, Res5, Res6, CellOut, Res7, Looks, LookInt1, LookInt2, LookInt3, LookInt4, CountA, Seed, UseSeed, IntList1, IntList2, ErrorMsg, Opt1, Opt2, Opt3, Opt4, Opt5, Opt6, Opt7, Obj, RowValues, SectionCount, NumRows, SectionList, BoundSource, RatioTitleId, nFormat, alphaFormat, betaFormat, meanFormat, sdFormat, deltaFormat, zFormat, powerFormat, infoFormat, timeFormat, dfFormat, Res8, Res9, JTitle, SubjectList, DesignRow, MeanInfo, RulerList, Frm, Doc)
                                                                If ErrorMsg > "" Then GoTo ErrorPoint
                                                            Loop Until Power > TargetPower
                                                        End If
                                                    End If
                                                    BetaValue = 1 - Power
                                            End Select
                                            ' ValueA is the entered parameter 5. ValueB is Res5
                                            ' from the last compute call for this row, so in
                                            ' search modes it belongs to the final trial size.
                                            ValueA = VariableArray(5, Row)
                                            ValueB = Res5
                                            VariableArray(6, Row) = BetaValue
                                            ' A fresh 0..16 array is created per row, so cells a
                                            ' mode does not fill stay Nothing instead of holding
                                            ' values from the previous row. Index 0 is unused.
                                            RowValues = New Object(16) {}
                                            ' Power is shown only when beta is non-negative.
                                            If VariableArray(6, Row) >= 0 Then
                                                RowValues(1) = NumberFormatter.FormatValue(1 - VariableArray(6, Row), Setup.PowerDecimals)
                                            End If
                                            If Setup.SolveFor > 6 Then
                                                ' Only the sample-size modes show this leading
                                                ' column. It holds one minus the entered parameter-6
                                                ' value, taken from ExtraCol because column 6 now
                                                ' holds the computed beta.
                                                RowValues(14) = NumberFormatter.FormatValue(1 - VariableArray(ExtraCol, Row), Setup.BetaDecimals)
                                            End If

                                            ' For UseR 0, columns 7 and 8 are both sizes. The
                                            ' total in cell 11 is kept as an unformatted number.
                                            ' RPReal2 becomes N2/N1 (150/100 gives 1.5), or the
                                            ' -1.7E+308 marker when either size is not positive.
                                            Select Case Setup.UseR
                                                Case 0
                                                    RowValues(2) = NumberFormatter.FormatValue(VariableArray(7, Row), 0)
                                                    If VariableArray(7, Row) > 0 And VariableArray(8, Row) > 0 Then
                                                        RPReal2 = VariableArray(8, Row) / VariableArray(7, Row)
                                                    Else
                                                        RPReal2 = -1.7E+308
                                                    End If
                                                    RowValues(3) = NumberFormatter.FormatValue(VariableArray(8, Row), 0)
                                                    RowValues(11) = VariableArray(7, Row) + VariableArray(8, Row)
                                                ' For UseR 1, column 8 is a ratio and N2 = |N1 ×
                                                ' ratio|. For example, N1 40 and ratio 1.5 give N2
                                                ' 60 and total 100. Cell 13 recomputes the ratio
                                                ' from these, 60/40 = 1.5, beside the entered ratio
                                                ' in cell 12. N2 is shown only when the ratio is not
                                                ' the marker value.
                                                Case 1
                                                    RowValues(2) = NumberFormatter.FormatValue(VariableArray(7, Row), 0)
                                                    If VariableArray(8, Row) <> -1.7E+308 Then
                                                        RPReal2 = VariableArray(8, Row)
                                                        RowValues(3) = NumberFormatter.FormatValue(Math.Abs(MathHelper.AbsValue(VariableArray(7, Row) * VariableArray(8, Row))), 0)
                                                    End If
                                                    RowValues(11) = VariableArray(7, Row) + Math.Abs(MathHelper.AbsValue(VariableArray(7, Row) * VariableArray(8, Row)))
                                                    RowValues(12) = NumberFormatter.FormatValue(VariableArray(8, Row), Setup.RatioDecimals)
                                                    RowValues(13) = NumberFormatter.FormatValue(Math.Abs(MathHelper.AbsValue(VariableArray(7, Row) * VariableArray(8, Row))) / VariableArray(7, Row), Setup.RatioDecimals)
                                                Case 2
                                                    ' When N1 is solved, column 8 is the percentage that
                                                    ' N1 makes of the total. With N1 30 and 60%, the
                                                    ' second group is 30 × 40 / 60 = 20 and the total is
                                                    ' 50. Cell 13 gives back 100 × 30 / 50 = 60.
                                                    ' Otherwise, which here means power mode, column 7
                                                    ' is the total: 200 at 25% splits into 50 and 150,
                                                    ' and these cells stay unformatted numbers.
                                                    If Setup.SolveFor = 7 Then
                                                        RPReal2 = VariableArray(8, Row)
                                                        T2 = VariableArray(7, Row)
                                                        T2Gain = Math.Abs(MathHelper.AbsValue(VariableArray(7, Row) * (100 - VariableArray(8, Row)) / VariableArray(8, Row)))
                                                        TotalN = T2 + T2Gain
                                                        RowValues(2) = NumberFormatter.FormatValue(T2, 0)
                                                        RowValues(3) = NumberFormatter.FormatValue(T2Gain, 0)
                                                        RowValues(11) = NumberFormatter.FormatValue(TotalN, 0)
                                                        RowValues(12) = NumberFormatter.FormatValue(VariableArray(8, Row), Setup.PercentDecimals)
                                                        RowValues(13) = NumberFormatter.FormatValue(100 * T2 / TotalN, Setup.PercentDecimals)
                                                    Else
                                                        RPReal2 = VariableArray(8, Row)
                                                        RowValues(2) = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(VariableArray(7, Row)) * VariableArray(8, Row) / 100))
                                                        RowValues(3) = Math.Abs(MathHelper.AbsValue(VariableArray(7, Row)) - RowValues(2))
                                                        RowValues(11) = Math.Abs(MathHelper.AbsValue(VariableArray(7, Row)))
                                                        RowValues(12) = NumberFormatter.FormatValue(VariableArray(8, Row), Setup.PercentDecimals)
                                                        RowValues(13) = NumberFormatter.FormatValue(100 * Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(VariableArray(7, Row)) * VariableArray(8, Row) / 100)) / Math.Abs(MathHelper.AbsValue(VariableArray(7, Row))), Setup.PercentDecimals)
                                                    End If
                                            End Select
                                            ' Inputs are formatted with the decimals set for their
                                            ' kind. Parameters 1, 2 and 9 use mean decimals,
                                            ' parameters 3 and 4 use SD decimals, and beta uses
                                            ' power decimals. The cell numbers here are what the
                                            ' row-writing calls below pick from.
                                            RowValues(5) = NumberFormatter.FormatValue(ValueB, Setup.SecondaryDecimals)
                                            RowValues(15) = NumberFormatter.FormatValue(ValueA, Setup.SecondaryDecimals)
                                            RowValues(10) = NumberFormatter.FormatValue(VariableArray(6, Row), Setup.PowerDecimals)
                                            RowValues(6) = NumberFormatter.FormatValue(VariableArray(1, Row), Setup.MeanDecimals)
                                            RowValues(7) = NumberFormatter.FormatValue(VariableArray(2, Row), Setup.MeanDecimals)
                                            RowValues(8) = NumberFormatter.FormatValue(VariableArray(3, Row), Setup.SdDecimals)
                                            RowValues(9) = NumberFormatter.FormatValue(VariableArray(4, Row), Setup.SdDecimals)
                                            RowValues(16) = NumberFormatter.FormatValue(VariableArray(9, Row), Setup.MeanDecimals)
                                            ' The row is copied into cells 1..16, skipping index
                                            ' 0, so the table keeps every row until output.
                                            For Index = 1 To 16
                                                ResultTable(Row, Index) = RowValues(Index)
                                            Next Index
                                            ' A summary sentence is built only for the first
                                            ' MaxSummary rows. It starts from fixed resource text,
                                            ' and each AppendText adds a label, the row's cell and
                                            ' a trailing separator.
                                            If Row <= Setup.MaxSummary Then
                                                DesignStr(Row) = StringTable.GetResourceString(1970686)
                                                DesignStr(Row) = DesignStr(Row) & StringTable.GetResourceString(1945642)
                                                DesignStr(Row) = DesignStr(Row) & StringTable.GetResourceString(1968409)
                                                DesignStr(Row) = DesignStr(Row) & StringTable.GetResourceString(1953179)
                                                DesignStr(Row) = NumberFormatter.AppendText(DesignStr(Row), StringTable.GetResourceString(250582), RowValues(2), StringTable.GetResourceString(249219))
                                                DesignStr(Row) = NumberFormatter.AppendText(DesignStr(Row), StringTable.GetResourceString(250591), RowValues(3), StringTable.GetResourceString(249219))
                                                If VariableArray(6, Row) <> -1.7E+308 Then
                                                    ' Power is shown as a percentage with two fewer
                                                    ' decimals than the table. Beta 0.2 with
                                                    ' PowerDecimals 4 gives 80 with 2 decimals. The
                                                    ' marker value leaves the entry blank.
                                                    Powstring = NumberFormatter.FormatValue((1 - VariableArray(6, Row)) * 100, Setup.PowerDecimals - 2)
                                                Else
                                                    Powstring = ""
                                                End If
                                                DesignStr(Row) = NumberFormatter.AppendText(DesignStr(Row), StringTable.GetResourceString(250618), Powstring, StringTable.GetResourceString(249219))
                                                DesignStr(Row) = NumberFormatter.AppendText(DesignStr(Row), StringTable.GetResourceString(250625), RowValues(15), StringTable.GetResourceString(249219))
                                                DesignStr(Row) = NumberFormatter.AppendText(DesignStr(Row), StringTable.GetResourceString(265242), RowValues(6), StringTable.GetResourceString(249219))
                                                DesignStr(Row) = NumberFormatter.AppendText(DesignStr(Row), StringTable.GetResourceString(265251), RowValues(7), StringTable.GetResourceString(249219))
                                                DesignStr(Row) = NumberFormatter.AppendText(DesignStr(Row), StringTable.GetResourceString(1322131), RowValues(16), StringTable.GetResourceString(249219))
                                                ' The difference of parameters 1 and 2 is printed
                                                ' only when neither holds the -1.7E+308 marker.
                                                If Not (VariableArray(1, Row) = -1.7E+308) And Not (VariableArray(2, Row) = -1.7E+308) Then
                                                    Powstring = NumberFormatter.FormatValue(VariableArray(1, Row) - VariableArray(2, Row), Setup.MeanDecimals)
                                                Else
                                                    Powstring = ""
                                                End If
                                                DesignStr(Row) = NumberFormatter.AppendText(DesignStr(Row), StringTable.GetResourceString(265128), Powstring, StringTable.GetResourceString(249219))
                                                DesignStr(Row) = NumberFormatter.BuildIndexedLabel(0, DesignStr(Row), StringTable.GetResourceString(1437942), RowValues(8))
                                                DesignStr(Row) = NumberFormatter.BuildIndexedLabel(0, DesignStr(Row), StringTable.GetResourceString(1456519), RowValues(9))
                                                ' Looks, BoundSource and the other design outputs
                                                ' come from the most recent compute call. Their
                                                ' values therefore reflect this row's final
                                                ' evaluation.
                                                If Looks(0).AlternativeHypo = 0 Then
                                                    Powstring = StringTable.GetResourceString(250650)
                                                Else
                                                    Powstring = StringTable.GetResourceString(250657)
                                                End If
                                                DesignStr(Row) = NumberFormatter.BuildIndexedLabel(0, DesignStr(Row), StringTable.GetResourceString(265336), Powstring)
                                                Powstring = Looks(0).NumStages.ToString()
                                                DesignStr(Row) = NumberFormatter.AppendText(DesignStr(Row), StringTable.GetResourceString(260119), Powstring, StringTable.GetResourceString(249219))
                                                If BoundSource = 0 Then
                                                    Powstring = StringTable.GetResourceString(1935141)
                                                Else
                                                    Powstring = StringTable.GetResourceString(1935210)
                                                End If
                                                DesignStr(Row) = NumberFormatter.AppendText(DesignStr(Row), StringTable.GetResourceString(1935263), Powstring, StringTable.GetResourceString(249219))
                                            End If
                                        Next I9
                                    Next I8
                                Next I7
                            Next I6
                        Next I5
                    Next I4
                Next I3
            Next I2
        Next I1
        ' In flagged mode no document is built. Only the power of row 1 (one minus its column 6)
        ' is exported under ProcNum.
        If Globals.Flags.IsEnabled Then
            Globals.Flags.ExportPlot(ProcNum, 1 - VariableArray(6, 1))
        Else
            If Setup.ShowNumericResults = 1 Then
                intMsg1 = 0
                ' The table header block is written once, guarded by intMsg1 on the first row.
                ' After that, every row from 1 to NumRows is written in order.
                For comp = 1 To CInt(NumRows)
                    If intMsg1 = 0 Then
                        Doc.PageTitle.Line1a = SampleSizeStr
                        ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1935272), 0, Doc)
                        ArgumentBridge.WritePanelValue(Obj, Doc, True, "")
                        ' This adds the title, the panel values and the stage count, all taken
                        ' from Looks(0) of the last computed row.
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935331), 0, Looks(0).NumStages.ToString(), 0, Doc, 3)

                        ' The design type decides which boundary sets can report skipped looks.
                        ' Types 1 and 2 check BE. Type 3 checks BE and BH, types 4 and 5 check BE
                        ' and BFE, and type 6 checks all four. Types 7 and 8 check BFE, and type 9
                        ' checks BFE and BFH. Each line appears only when that set skipped at
                        ' least one look, with its text from panel slots 1058..1061.
                        Select Case Looks(0).GSDesign
                            Case 1
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, Obj(1058).Values2(0), 0, Doc, 3)
                                End If
                            Case 2
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, Obj(1058).Values2(0), 0, Doc, 3)
                                End If
                            Case 3
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, Obj(1058).Values2(0), 0, Doc, 3)
                                End If
                                If Looks(0).BH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, Obj(1059).Values2(0), 0, Doc, 3)
                                End If
                            Case 4
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, Obj(1058).Values2(0), 0, Doc, 3)
                                End If
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, Obj(1060).Values2(0), 0, Doc, 3)
                                End If
                            Case 5
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, Obj(1058).Values2(0), 0, Doc, 3)
                                End If
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, Obj(1060).Values2(0), 0, Doc, 3)
                                End If
                            Case 6
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, Obj(1058).Values2(0), 0, Doc, 3)
                                End If
                                If Looks(0).BH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, Obj(1059).Values2(0), 0, Doc, 3)
                                End If
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, Obj(1060).Values2(0), 0, Doc, 3)
                                End If
                                If Looks(0).BFH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, Obj(1061).Values2(0), 0, Doc, 3)
                                End If
                            Case 7
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, Obj(1060).Values2(0), 0, Doc, 3)
                                End If
                            Case 8
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, Obj(1060).Values2(0), 0, Doc, 3)
                                End If
                            Case 9
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, Obj(1060).Values2(0), 0, Doc, 3)
                                End If
                                If Looks(0).BFH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, Obj(1061).Values2(0), 0, Doc, 3)
                                End If
                        End Select

                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935702), 0, Looks(0).AltHypoStr, 0, Doc, 3)
                        ' BoundSource 0 lists the boundary names by design type, in the same
                        ' grouping as the skipped-look lines. Any other BoundSource writes one
                        ' fixed line instead.
                        If BoundSource = 0 Then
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
                                Case Else
                            End Select
                        Else
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1953401), 0, Doc, 3)
                        End If
                        ' CountA is printed as an integer, followed by the seed line built from
                        ' Seed and UseSeed.
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936241), 0, NumberFormatter.FormatValue(CountA, 0), 0, Doc, 3)
                        ArgumentBridge.AddFirstSubheading(RandomSource.SeedText(Seed, UseSeed, StringTable.GetResourceString(102516)), 2, Doc, 3)
                        ' Two header rows are written through InvokeLateCall. Solving for a size
                        ' adds a leading column, and SampleSizeType 1 or 2 adds two more. Their
                        ' column counts must match the row calls below: 12 headers against 12
                        ' cells for type 0 in a solve mode, and 14 against 14 for types 1 and 2.
                        ' Changing one side without the other misaligns the table.
                        Select Case Setup.SampleSizeType
                            Case 0
                                If Setup.SolveFor > 6 Then
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0,
                                        "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0,
                                        StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, Doc)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0,
                                        StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(921232), 0, StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(922808), 0,
                                        StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, Doc)
                                Else
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0,
                                        "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0,
                                        StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, Doc)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0,
                                        StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(921232), 0, StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(922808), 0,
                                        StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, Doc)
                                End If
                            Case 1
                                If Setup.SolveFor > 6 Then
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0,
                                        "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0,
                                        "", 0, "", 0, "", 0, "", 0, "", 0,
                                        StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, Doc)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0,
                                        StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(921232), 0,
                                        StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(317409), 0,
                                        StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, Doc)
                                Else
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0,
                                        "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0,
                                        "", 0, "", 0, "", 0, "", 0, "", 0,
                                        StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, Doc)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0,
                                        StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(921232), 0,
                                        StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(317409), 0,
                                        StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, Doc)
                                End If
                            Case 2
                                If Setup.SolveFor > 6 Then
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0,
                                        "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0,
                                        "", 0, "", 0, "", 0, "", 0, "", 0,
                                        StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, Doc)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0,
                                        StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(921232), 0,
                                        StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(317409), 0,
                                        StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, Doc)
                                Else
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0,
                                        "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0,
                                        "", 0, "", 0, "", 0, "", 0, "", 0,
                                        StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, Doc)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0,
                                        StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(921232), 0,
                                        StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(317409), 0,
                                        StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, Doc)
                                End If
                        End Select
                        ' The solved quantity's columns are highlighted. Power mode marks one
                        ' column. Sample-size modes mark a fixed column, then one size column for
                        ' SolveOption 1 or 2, or both otherwise; SolveOption here still holds the
                        ' slot-323 choice.
                        Select Case Setup.SolveFor
                            Case 6
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), Doc)
                            Case Else
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), Doc)
                                Select Case SolveOption
                                    Case 1
                                        ArgumentBridge.HighlightColumn(StringTable.GetResourceString(247329), Doc)
                                    Case 2
                                        ArgumentBridge.HighlightColumn(StringTable.GetResourceString(247324), Doc)
                                    Case Else
                                        ArgumentBridge.AddHighlightedColumns(New String() {StringTable.GetResourceString(247324), StringTable.GetResourceString(247329)}, Doc)
                                End Select
                        End Select
                        ' Setting intMsg1 keeps the header block to one pass. It is also handed to
                        ' WriteRulerSection, so the summary knows whether a table came before it.
                        intMsg1 = 1
                    End If
                    ' Cells 12 and 13 (ratio or percentage) are included only when
                    ' PowerSpecification is Yes. Cell 14 leads only in solve modes. The four
                    ' branches give 14, 13, 12 and 11 cells, matching the header rows above.
                    If PowerSpecification = Enums._YesNo.Yes Then
                        If Setup.SolveFor > 6 Then
                            ArgumentBridge.InvokeLateBound(ResultTable(comp, 14), 2, ResultTable(comp, 1), 2, ResultTable(comp, 2), 2, ResultTable(comp, 3), 2,
                                ResultTable(comp, 11), 2, ResultTable(comp, 12), 2, ResultTable(comp, 13), 2, ResultTable(comp, 6), 2,
                                ResultTable(comp, 7), 2, ResultTable(comp, 16), 2, ResultTable(comp, 8), 2, ResultTable(comp, 9), 2,
                                ResultTable(comp, 15), 2, ResultTable(comp, 5), 2, Doc, "", 0)
                        Else
                            ArgumentBridge.InvokeLateBound(ResultTable(comp, 1), 2, ResultTable(comp, 2), 2, ResultTable(comp, 3), 2,
                                ResultTable(comp, 11), 2, ResultTable(comp, 12), 2, ResultTable(comp, 13), 2, ResultTable(comp, 6), 2,
                                ResultTable(comp, 7), 2, ResultTable(comp, 16), 2, ResultTable(comp, 8), 2, ResultTable(comp, 9), 2,
                                ResultTable(comp, 15), 2, ResultTable(comp, 5), 2, Doc, "", 0)
                        End If
                    ElseIf Setup.SolveFor > 6 Then
                        ArgumentBridge.InvokeLateBound(ResultTable(comp, 14), 2, ResultTable(comp, 1), 2, ResultTable(comp, 2), 2, ResultTable(comp, 3), 2,
                            ResultTable(comp, 11), 2, ResultTable(comp, 6), 2, ResultTable(comp, 7), 2, ResultTable(comp, 16), 2,
                            ResultTable(comp, 8), 2, ResultTable(comp, 9), 2, ResultTable(comp, 15), 2, ResultTable(comp, 5), 2, Doc, "", 0)
                    Else
                        ArgumentBridge.InvokeLateBound(ResultTable(comp, 1), 2, ResultTable(comp, 2), 2, ResultTable(comp, 3), 2,
                            ResultTable(comp, 11), 2, ResultTable(comp, 6), 2, ResultTable(comp, 7), 2, ResultTable(comp, 16), 2,
                            ResultTable(comp, 8), 2, ResultTable(comp, 9), 2, ResultTable(comp, 15), 2, ResultTable(comp, 5), 2, Doc, "", 0)
                    End If
                Next comp
                ' T1UG is a pool of 16 definition lines. Entries 1 and 10 depend on RatioTitleId
                ' from the compute call; for any value other than 0 or 1 they stay Nothing. A
                ' subset is then copied into T1ULabel, in the same order as the table columns.
                If Setup.ShowDefinitions <> 0 Then
                    ReDim T1UG(15)
                    T1UG(0) = StringTable.GetResourceString(154765)
                    If RatioTitleId = 0 Then
                        T1UG(1) = StringTable.GetResourceString(1953470)
                    ElseIf RatioTitleId = 1 Then
                        T1UG(1) = StringTable.GetResourceString(1972435)
                    End If
                    T1UG(2) = StringTable.GetResourceString(1963744)
                    T1UG(3) = StringTable.GetResourceString(1969042)
                    T1UG(4) = StringTable.GetResourceString(1970962)
                    T1UG(5) = StringTable.GetResourceString(1974140)
                    T1UG(6) = StringTable.GetResourceString(1937782)
                    T1UG(7) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value5)
                    T1UG(8) = StringTable.GetResourceString(1964428)
                    T1UG(9) = StringTable.GetResourceString(1938016)
                    If RatioTitleId = 0 Then
                        T1UG(10) = StringTable.GetResourceString(1954882)
                    ElseIf RatioTitleId = 1 Then
                        T1UG(10) = StringTable.GetResourceString(1973293)
                    End If
                    T1UG(11) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value30)
                    T1UG(12) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value31)
                    T1UG(13) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value32)
                    T1UG(14) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value33)
                    T1UG(15) = StringTable.GetResourceString(1946241)
                    ' Entry 9 is added only in solve modes, for the leading column. Entries 11 and
                    ' 12 appear only with ratio columns, and entries 13 and 14 only with
                    ' percentage columns. CL is the last filled index, for example 10 for UseR 0
                    ' in a solve mode.
                    Select Case Setup.UseR
                        Case 0
                            If Setup.SolveFor > 6 Then
                                CL = 10
                                ReDim T1ULabel(CL)
                                T1ULabel(0) = T1UG(0)
                                T1ULabel(1) = T1UG(9)
                                T1ULabel(2) = T1UG(1)
                                T1ULabel(3) = T1UG(2)
                                T1ULabel(4) = T1UG(8)
                                T1ULabel(5) = T1UG(3)
                                T1ULabel(6) = T1UG(4)
                                T1ULabel(7) = T1UG(15)
                                T1ULabel(8) = T1UG(5)
                                T1ULabel(9) = T1UG(6)
                                T1ULabel(10) = T1UG(10)
                            Else
                                CL = 9
                                ReDim T1ULabel(CL)
                                T1ULabel(0) = T1UG(0)
                                T1ULabel(1) = T1UG(1)
                                T1ULabel(2) = T1UG(2)
                                T1ULabel(3) = T1UG(8)
                                T1ULabel(4) = T1UG(3)
                                T1ULabel(5) = T1UG(4)
                                T1ULabel(6) = T1UG(15)
                                T1ULabel(7) = T1UG(5)
                                T1ULabel(8) = T1UG(6)
                                T1ULabel(9) = T1UG(10)
                            End If
                        Case 1
                            ' UseR 1 with SolveOption 0 has its ratio from a resource string and
                            ' SampleSizeType 0. No ratio columns are printed then, so it uses the
                            ' UseR 0 label layout.
                            If SolveOption = 0 Then
                                If Setup.SolveFor > 6 Then
                                    CL = 10
                                    ReDim T1ULabel(CL)
                                    T1ULabel(0) = T1UG(0)
                                    T1ULabel(1) = T1UG(9)
                                    T1ULabel(2) = T1UG(1)
                                    T1ULabel(3) = T1UG(2)
                                    T1ULabel(4) = T1UG(8)
                                    T1ULabel(5) = T1UG(3)
                                    T1ULabel(6) = T1UG(4)
                                    T1ULabel(7) = T1UG(15)
                                    T1ULabel(8) = T1UG(5)
                                    T1ULabel(9) = T1UG(6)
                                    T1ULabel(10) = T1UG(10)
                                Else
                                    CL = 9
                                    ReDim T1ULabel(CL)
                                    T1ULabel(0) = T1UG(0)
                                    T1ULabel(1) = T1UG(1)
                                    T1ULabel(2) = T1UG(2)
                                    T1ULabel(3) = T1UG(8)
                                    T1ULabel(4) = T1UG(3)
                                    T1ULabel(5) = T1UG(4)
                                    T1ULabel(6) = T1UG(15)
                                    T1ULabel(7) = T1UG(5)
                                    T1ULabel(8) = T1UG(6)
                                    T1ULabel(9) = T1UG(10)
                                End If
                            ElseIf Setup.SolveFor > 6 Then
                                CL = 12
                                ReDim T1ULabel(CL)
                                T1ULabel(0) = T1UG(0)
                                T1ULabel(1) = T1UG(9)
                                T1ULabel(2) = T1UG(1)
                                T1ULabel(3) = T1UG(2)
                                T1ULabel(4) = T1UG(8)
                                T1ULabel(5) = T1UG(11)
                                T1ULabel(6) = T1UG(12)
                                T1ULabel(7) = T1UG(3)
                                T1ULabel(8) = T1UG(4)
                                T1ULabel(9) = T1UG(15)
                                T1ULabel(10) = T1UG(5)
                                T1ULabel(11) = T1UG(6)
                                T1ULabel(12) = T1UG(10)
                            Else
                                CL = 11
                                ReDim T1ULabel(CL)
                                T1ULabel(0) = T1UG(0)
                                T1ULabel(1) = T1UG(1)
                                T1ULabel(2) = T1UG(2)
                                T1ULabel(3) = T1UG(8)
                                T1ULabel(4) = T1UG(11)
                                T1ULabel(5) = T1UG(12)
                                T1ULabel(6) = T1UG(3)
                                T1ULabel(7) = T1UG(4)
                                T1ULabel(8) = T1UG(15)
                                T1ULabel(9) = T1UG(5)
                                T1ULabel(10) = T1UG(6)
                                T1ULabel(11) = T1UG(10)
                            End If
                        Case Else
                            If Setup.SolveFor > 6 Then
                                CL = 12
                                ReDim T1ULabel(CL)
                                T1ULabel(0) = T1UG(0)
                                T1ULabel(1) = T1UG(9)
                                T1ULabel(2) = T1UG(1)
                                T1ULabel(3) = T1UG(2)
                                T1ULabel(4) = T1UG(8)
                                T1ULabel(5) = T1UG(13)
                                T1ULabel(6) = T1UG(14)
                                T1ULabel(7) = T1UG(3)
                                T1ULabel(8) = T1UG(4)
                                T1ULabel(9) = T1UG(15)
                                T1ULabel(10) = T1UG(5)
                                T1ULabel(11) = T1UG(6)
                                T1ULabel(12) = T1UG(10)
                            Else
                                CL = 11
                                ReDim T1ULabel(CL)
                                T1ULabel(0) = T1UG(0)
                                T1ULabel(1) = T1UG(1)
                                T1ULabel(2) = T1UG(2)
                                T1ULabel(3) = T1UG(8)
                                T1ULabel(4) = T1UG(13)
                                T1ULabel(5) = T1UG(14)
                                T1ULabel(6) = T1UG(3)
                                T1ULabel(7) = T1UG(4)
                                T1ULabel(8) = T1UG(15)
                                T1ULabel(9) = T1UG(5)
                                T1ULabel(10) = T1UG(6)
                                T1ULabel(11) = T1UG(10)
                            End If
                    End Select
                    ' CL is passed as the last index of T1ULabel, not as a count of lines.
                    ArgumentBridge.AddDefinitionLines(CL, T1ULabel, Doc)
                End If
                ' The table layout is fixed here with centred layout and constant sizing
                ' arguments. It runs only when the numeric table was written.
                ArgumentBridge.ApplyReportSettings(Doc, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Enums._Precision.Double,
                    1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
            End If
            ' The summary sentences are written even when the numeric table is off. Only the first
            ' MaxSummary entries of DesignStr exist.
            DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, DesignStr, Setup.MaxSummary, intMsg1, ColList(1), SampleSizeStr, Doc)
            ' Four fixed reference lines are written when references are on. CL 3 is their last
            ' index.
            If Setup.ShowReferences <> 0 Then
                CL = 3
                ReDim T1ULabel(CL)
                T1ULabel(0) = StringTable.GetResourceString(87650)
                T1ULabel(1) = StringTable.GetResourceString(1939108)
                T1ULabel(2) = StringTable.GetResourceString(1939378)
                T1ULabel(3) = StringTable.GetResourceString(1939618)
                DropoutTables.WriteGroupHeader(CL, T1ULabel, Doc, False)
            End If
            ' Plot data is set once for all three plot kinds. Columns 7 and 8 are named as the two
            ' sample-size parameters, and the full VariableArray, IndexArray and headers are
            ' handed over. Column 6 already holds beta at this point.
            If Setup.Plot.ShowPlots = 1 Or Setup.Plot.Show3VarPlots = 1 Or Setup.Plot.Show4VarPlots = 1 Then
                PassTitle.TestName = HeaderInfo(0)
                Setup.Plot.ProcIDNum = CType(ProcNum, Enums.ProcId)
                Setup.Plot.PowerDisplay = ChartBuilder.PowerDisplayModes.Power
                Setup.Plot.PlotDataInputType = Enums._PlotDataInputType.TwoSample
                Setup.Plot.SampleSize1Index = 7
                Setup.Plot.iN2_R_Perc = 8
                Setup.Plot.SampleSizeType = CType(Setup.SampleSizeType, Enums._SampleSizeType)
                Setup.Plot.DisplayTotalN = CInt(Math.Abs(Obj(101).Values2(0)))
                Setup.Plot.TotalNTitle = CStr(Obj(336).Values2(0))
                Setup.Plot.UseR = CType(Setup.UseR, Enums._UseRType)
                Setup.Plot.SetPlotData(NumRows, ExpN, DesignComp, IndexArray, VariableArray, HeaderInfo, PassTitle, Vals6, True)

                ' Three plots are configured in turn on the same Setup.Plot. The scatter uses
                ' slots 23, 24, 25, 70 and 17, and the line and bar plots share axis slots 62..64.
                ' Every plot puts the solved parameter on the Y axis. Axis choices use the same
                ' digit-string mapping as above, with 0 meaning none.
                Setup.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
                Setup.Plot.iYAxisParm = Setup.SolveFor
                If Obj(23).Values2(0) > 0 Then
                    Setup.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1970667), Obj(23).Values2(0), 1)))
                Else
                    Setup.Plot.iXAxisParm = 0
                End If
                If Obj(24).Values2(0) > 0 Then
                    Setup.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1970667), Obj(24).Values2(0), 1)))
                Else
                    Setup.Plot.iLegendParm = 0
                End If
                Setup.Plot.Interactive = CInt(Obj(25).Values2(0))
                Setup.Plot.ShowWhen = CType(Obj(70).Values2(0), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(Obj(17).Values2(0), Setup.Plot, Frm)

                Setup.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
                Setup.Plot.iYAxisParm = Setup.SolveFor
                If Obj(62).Values2(0) > 0 Then
                    Setup.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1970667), Obj(62).Values2(0), 1)))
                Else
                    Setup.Plot.iXAxisParm = 0
                End If
                If Obj(63).Values2(0) > 0 Then
                    Setup.Plot.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1970667), Obj(63).Values2(0), 1)))
                Else
                    Setup.Plot.iZAxisParm = 0
                End If
                If Obj(64).Values2(0) > 0 Then
                    Setup.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1970667), Obj(64).Values2(0), 1)))
                Else
                    Setup.Plot.iLegendParm = 0
                End If
                Setup.Plot.Interactive = CInt(Obj(53).Values2(0))
                Setup.Plot.ShowWhen = CType(Obj(71).Values2(0), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(Obj(52).Values2(0), Setup.Plot, Frm)

                Setup.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
                Setup.Plot.iYAxisParm = Setup.SolveFor
                If Obj(62).Values2(0) > 0 Then
                    Setup.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1970667), Obj(62).Values2(0), 1)))
                Else
                    Setup.Plot.iXAxisParm = 0
                End If
                If Obj(63).Values2(0) > 0 Then
                    Setup.Plot.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1970667), Obj(63).Values2(0), 1)))
                Else
                    Setup.Plot.iZAxisParm = 0
                End If
                If Obj(64).Values2(0) > 0 Then
                    Setup.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1970667), Obj(64).Values2(0), 1)))
                Else
                    Setup.Plot.iLegendParm = 0
                End If
                Setup.Plot.Interactive = CInt(Obj(55).Values2(0))
                Setup.Plot.ShowWhen = CType(Obj(72).Values2(0), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(Obj(54).Values2(0), Setup.Plot, Frm)
            End If
            ' When plots exist, a notes message is shown and the picture sections are laid out. An
            ' empty line separates them from the numeric table when one was written.
            If Setup.Plot.ShowPlots = 1 Or Setup.Plot.Show3VarPlots = 1 Or Setup.Plot.Show4VarPlots = 1 Then
                With Frm
                    RtfFormatting.AppendText(.RichTextBox_Notes, JTitle(6))
                End With
                Doc.PictureSizeFlag = 1
                Doc.FirstSectionTitle = 1
                If Setup.ShowNumericResults = 1 Then ArgumentBridge.WriteEmptyLine(Doc)
                ArgumentBridge.LayoutRulers(Setup.Plot, ColList, Doc, StringTable.GetResourceString(87639))
                ArgumentBridge.WriteRulerParagraphs(RulerIndex, JTitle(4), 4, 4, 1, TempText, SectionCount, JTitle, ColList, SectionList, Doc)
            End If
            ' Section lists are read back and Doc is shown in the panel. The display option comes
            ' from slot 90. This happens even when no table or plots were produced.
            ArgumentBridge.ReadSectionLists(0, SectionCount, SectionList, JTitle)
            Frm.ShowPanelNotes(CInt(Obj(90).Values2(0)), Doc)
        End If
' Both normal completion and ErrorHandler arrive here. Editing is re-enabled and the cursor
' restored.
ExitPoint:
        ArgumentBridge.EnableEditing(True)
        Cursor.Current = Cursors.Default
        Exit Sub
' Runtime errors show a generic load error. Resume then clears the error state and continues at
' ExitPoint.
ErrorHandler:
        Cursor.Current = Cursors.Default
        SeriesSpecParser.ShowLoadError()
        Resume ExitPoint
' Parse and computation messages end here. The cursor is restored and ErrorMsg is shown in a
' message box, after which the Sub ends.
ErrorPoint:
        Cursor.Current = Cursors.Default
        MsgBox(ErrorMsg, MsgBoxStyle.OkOnly)
    End Sub
End Module
