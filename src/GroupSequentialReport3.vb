' Evaluates a group sequential design for every combination of six parameter lists read from the
' panel array d, and writes the results as a table, text rows and charts. Settings and lists are
' read first. The lists are parsed and multiplied out into at most 5000 combinations, and each
' combination is evaluated by ComputeInterimValues followed by BuildDesignReport. That happens
' either once (SolveFor 4) or inside a doubling-then-bisection search over the first or second
' group size (SolveFor 5 or 6). Each combination fills its column of pltprbs and lbl, a row of
' ReportRows and, for the first SampleSizeMax combinations, a line of RowText. Doc is written only
' after all loops finish, unless Globals.Flags diverts the run to a single export.
Imports Pass2023

Partial Module GroupSequentialReport3

    ''' <summary>
    ''' b1 is passed on unchanged as the plot's ProcIDNum and to the export call. d is the panel
    ''' input array, read throughout by fixed index at Values2(0). PanelFormG supplies the notes box
    ''' for progress text and hosts the charts and final notes.
    ''' </summary>
    Public Sub GenerateReport(ByRef b1 As Integer, ByRef d() As PanelObjects.PanelObjType, ByRef PanelFormG As PanelFrm)

        ' Selector for how the two group sizes are entered. It is read from d(323) when a size is
        ' solved for, or from d(313) when power is computed. The later column highlighting and
        ' definition lines branch on whichever of the two was read last.
        Dim pa As Integer
        Dim StdDev As Double
        Dim TestAlpha As Double
        Dim AchievedAlpha As Double
        Dim Param3Values() As Double
        Dim Delta As Double
        Dim TestBeta As Double
        Dim gamma As Double
        Dim Param4Values() As Double
        Dim StageCounts() As Integer
        Dim SpendingType As Integer
        Dim RPlotType As PanelObjects.PassChartTitlesType
        Dim FinalPowerA As Double
        Dim PowerA As Double
        Dim NFormat, AlphaFormat, BetaFormat, MeanFormat, SdFormat, DeltaFormat, ZFormat, PowerFormat, InfoFormat, TimeFormat As String
        Dim FinalPowerB As Double
        Dim PowerB As Double
        Dim ResultCode As Integer
        Dim Converged As Integer
        Dim Failure As String
        Dim Ind() As Integer
        Dim GSType As DesignModel.GroupSequentialType
        Dim GSMean As DesignModel.GSMeanType
        Dim GSSubjects() As DesignModel.GSSubjectType
        Dim w As Integer
        Dim Doc As PanelObjects.HeType
        Dim TAlphaF As Double
        ' Loop counters for parameters 2 to 6. Being Object, their For loops run late-bound. Their
        ' values are whole positions 1, 2, ..., used to index the parameter arrays and stored in
        ' lbl.
        Dim N21, N22, N32, N_Stage_Fact, I_Add_fact As Object
        Dim ErrorCode As Integer
        Dim NSt, FirstPanel, Ja, PanNoOBF As Integer
        Dim Looks() As DesignModel.LookType
        Dim TestType As Integer
        Dim Param1Values(), Param2Values() As Double
        Dim Alpha, Beta, minBndZ, N1s As Double
        Dim Param5Values() As Double
        Dim N2s As Double
        Dim Param6Values() As Double
        Dim pq As Integer
        Dim NumLooks As Integer
        ' Holds one combination's output cells in slots 1 to 15, with slot 0 and some others left
        ' empty. It is recreated for each combination and then copied into ReportRows.
        Dim xp As Object
        Dim LowerBound, UpperBound As Double
        Dim TestDirs As Integer
        Dim LevelOfSig, PowerOrProb As Double
        Dim DesignRulers() As PanelObjects.RulerType
        Dim Mean1, Mean2 As Double
        Dim SectionCount As Integer
        Dim UseRandomSeed As Boolean
        ' In the shown code these values are only passed through to BuildDesignReport.
        Dim TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign As Integer
        Dim RowText() As String
        Dim Settings As PanelObjects.SettingsSetQ

        Dim ip12, pp1 As Double
        ' Column i5 is one combination. Rows 1 to 6 start as the six parameter values; row 4 is
        ' later overwritten with gamma, and row 5 or 6 with the searched size. Row 7 (PltPrbRw)
        ' keeps the original parameter 4 value.
        Dim pltprbs(,) As Double
        Dim LineCount, i, N11 As Integer
        Dim PlotDecimals() As Integer
        ' For each parameter and combination, holds the 1-based position of the value within its
        ' own list, so the plot data can group points by parameter value.
        Dim lbl(,) As Integer
        Dim PltPrbRw As Integer
        ' Set to Yes in exactly the input modes that also set SampleRatio to 1 or 2. It later
        ' decides whether the ratio or percentage cells 12 and 13 are written into each table row.
        Dim ds As Enums._YesNo = Enums._YesNo.No2
        Dim IterCount, i5 As Integer
        Dim EOS2 As Double
        ' Cap for the doubling phase of the size search: once a candidate above it still falls
        ' short, the search stops instead of doubling again.
        Dim irmax As Integer
        Dim ExpA, ExpANumlo, ExpANumhi As Double
        Dim NumLines As Integer
        Dim NumValues() As Integer
        Dim TotalSampleSize As Double
        ' Formatted cells, one row per combination (i5 from 1) and columns 1 to 15 matching the xp
        ' slots.
        Dim ReportRows(,) As Object
        Dim PP As Double
        Dim SSS() As Integer
        Dim V() As String
        Dim StDev(), SubStract() As Double
        Dim RandomSeed As Double
        Dim CellText As String
        Dim msg(), Defs() As String
        Dim TitleLine As String
        Dim MsgLn() As String
        Dim Rulers() As PanelObjects.RulerType
        Dim SectionList As PanelObjects.SectionListType() = New PanelObjects.SectionListType(1) {}
        Dim p, i1 As Integer
        Dim EOS1 As Double
        ' State of the size search: 0 keeps doubling, 1 moves to bisection, and 2 ends the search
        ' at the irmax cap without bisection or step-up.
        Dim SearchPhase As Integer
        Dim Bullet_Vals(1) As String
        Dim theta As Double
        Dim k As Integer

        ' NumParameters must be set first, because NumValues, PlotDecimals and the input arrays below
        ' are all sized from it. Index 0 is unused, and 1 to 6 hold one entry per parameter.
        Settings.Plot.NumParameters = 6

        ReDim NumValues(Settings.Plot.NumParameters)
        ReDim PlotDecimals(Settings.Plot.NumParameters)

        Globals.ProgressCount = 0
        Cursor.Current = Cursors.WaitCursor
        Globals.ProgressCount = 0

        RtfFormatting.AppendText(PanelFormG.RichTextBox_Notes, Globals.InfoMessages(53))

        ' From here on, runtime errors jump to ErrorTrap. Input and calculation failures reported
        ' in Failure jump to ShowFailure instead. The setup above this line runs before the trap
        ' is armed.
        On Error GoTo ErrorTrap

        ' Only slots 1, 4 and 6 are filled: 1 becomes the page title, 4 is passed to
        ' WriteRulerParagraphs and 6 is appended to the notes before the charts are laid out.
        ReDim MsgLn(6)
        MsgLn(1) = StringTable.GetResourceString(1974638)
        MsgLn(4) = StringTable.GetResourceString(87639)
        MsgLn(6) = StringTable.GetResourceString(245105)

        'Instantiate Input Arrays
        ReDim StDev(Settings.Plot.NumParameters)
        ReDim SubStract(Settings.Plot.NumParameters)
        ' V gets one slot more than the parameter count. Slot 0 holds the test label, slots 1 to 6
        ' the parameter labels, and slot 7 the result label that is later copied over slot 4.
        ReDim V(Settings.Plot.NumParameters + 1)
        ReDim SSS(Settings.Plot.NumParameters)

        ' CheckSeed sets UseRandomSeed and, on a bad value, a non-empty Failure, which ends the
        ' run with a message before any list is parsed.
        RandomSeed = MathHelper.ReadDouble(d(40).Values2(0))
        RandomSource.CheckSeed(RandomSeed, UseRandomSeed, Failure)
        If Failure <> "" Then GoTo ShowFailure

        ' Math.Abs makes the setting non-negative. DecMax is later only tested for non-zero, which
        ' adds the closing group header.
        Settings.DecMax = Math.Abs(d(196).Values2(0))
        ' The input texts for parameters 1 to 4 are trimmed and upper-cased before they reach the
        ' sequence parsers.
        Settings.LookType_In = UCase(Trim(CStr(d(2).Values2(0))))
        Settings.Variable_In = UCase(Trim(CStr(d(3).Values2(0))))
        Settings.AltHypo_In = UCase(Trim(CStr(d(8).Values2(0))))
        Settings.NullMean_In = UCase(Trim(CStr(d(9).Values2(0))))

        ' The selector in d(23) or d(24) picks one character of a lookup string, and Val of that
        ' character gives the parameter number used for the x axis or the legend. A selector of 0
        ' or less leaves the setting untouched.
        If d(23).Values2(0) > 0 Then Settings.XAxisParm = Val(Mid(StringTable.GetResourceString(1945335), d(23).Values2(0), 1))
        If d(24).Values2(0) > 0 Then Settings.LegendParm = Val(Mid(StringTable.GetResourceString(1945335), d(24).Values2(0), 1))

        ' Read once and used as the doubling cap in both size searches.
        irmax = MathHelper.ReadValue(d(1045).Values2(0))

        ' XP_Opt equal to 1 enables the results table, and a non-zero ShowDefinitions adds the
        ' definition lines under it.
        Settings.XP_Opt = Math.Abs(d(180).Values2(0))
        Settings.ShowDefinitions = Math.Abs(d(20).Values2(0))

        Settings.Plot.ShowPlots = Math.Abs(d(12).Values2(0))
        Settings.Plot.Show3VarPlots = Math.Abs(d(56).Values2(0))
        Settings.Plot.Show4VarPlots = Math.Abs(d(57).Values2(0))
        ' DecimalPlaces and DecPlacesSampleSize both come from d(46). DecimalPlaces formats the
        ' power and gamma cells, and the RowText percentage uses two fewer places.
        Settings.DecPlacesSampleSize = d(46).Values2(0)
        Settings.DecimalPlaces = d(46).Values2(0)
        Settings.DecPlcs12 = d(308).Values2(0)
        Settings.DecimalPlaces5 = d(166).Values2(0)
        Settings.DecPlcs2 = d(145).Values2(0)
        Settings.DecPlcs3 = d(331).Values2(0)
        Settings.JTAGDecimals = d(342).Values2(0)
        Settings.DecimalPlaces2 = d(47).Values2(0)
        Settings.DecimalPlaces3 = d(343).Values2(0)
        Settings.DecimalPlaces4 = d(311).Values2(0)
        Settings.DecimalPlaces9 = d(339).Values2(0)
        Settings.DecimalPlaces7 = d(340).Values2(0)

        ' When d(179) holds the text of resource 246387, the cap on text rows is 5000. Otherwise
        ' its absolute integer value is used, and a zero in d(28) then turns text rows off
        ' entirely.
        If d(179).Values2(0) = StringTable.GetResourceString(246387) Then
            Settings.SampleSizeMax = 5000
        Else
            Settings.SampleSizeMax = Math.Abs(CInt(d(179).Values2(0)))
        End If

        If Math.Abs(d(28).Values2(0)) = 0 Then Settings.SampleSizeMax = 0
        Settings.Plot.DecimalPltProbs = d(47).Values2(0)

        'Store Input Variables
        TitleLine = Trim(CStr(d(22).Values2(0)))

        ' d(1) is a 0-based choice. p = 1 evaluates the design for given sizes (SolveFor 4). Any
        ' other choice solves for a group size, and d(323) decides which size and how the second
        ' size is entered.
        p = d(1).Values2(0) + 1
        Select Case p

            Case 1

                Settings.SolveFor = 4

            Case Else

                ' In each mode below, the size being solved gets a fixed resource text rather than
                ' user input, since the search overwrites its value. SampleRatio 1 marks ratio
                ' entry, 2 percentage entry and 0 direct counts. VW1 picks how cells 2, 3 and 11
                ' are derived.
                pa = d(323).Values2(0)
                Select Case pa

                    Case 0

                        ' The first size is solved with VW1 = 1, so the second size follows as N1
                        ' times the row 6 value. SampleRatio stays 0, so no ratio columns appear.
                        Settings.SolveFor = 5
                        Settings.VW1 = 1
                        RPlotType.ARatio = 6
                        Settings.WDS_1 = StringTable.GetResourceString(2681)
                        Settings.WDS_2 = StringTable.GetResourceString(21503)
                        Settings.SampleRatio = 0

                    Case 1

                        ' The only mode that solves for the second size (row 6, SolveFor 6). The
                        ' first size list is read from d(320).
                        Settings.SolveFor = 6
                        Settings.VW1 = 0
                        Settings.WDS_1 = UCase(Trim(CStr(d(320).Values2(0))))
                        Settings.WDS_2 = StringTable.GetResourceString(2681)
                        Settings.SampleRatio = 0

                    Case 2

                        ' The first size is solved while the second size list is entered directly
                        ' as counts from d(321).
                        Settings.SolveFor = 5
                        Settings.VW1 = 0
                        Settings.WDS_1 = StringTable.GetResourceString(2681)
                        Settings.WDS_2 = UCase(Trim(CStr(d(321).Values2(0))))
                        Settings.SampleRatio = 0

                    Case 3

                        ' The first size is solved and the second size is a ratio to it, read from
                        ' d(322).
                        Settings.SolveFor = 5
                        Settings.VW1 = 1
                        Settings.WDS_1 = StringTable.GetResourceString(2681)
                        Settings.WDS_2 = UCase(Trim(CStr(d(322).Values2(0))))
                        ds = Enums._YesNo.Yes
                        Settings.SampleRatio = 1

                    Case 4

                        ' The first size is solved and the second group is given as a percentage
                        ' from d(328).
                        Settings.SolveFor = 5
                        Settings.VW1 = 2
                        Settings.WDS_1 = StringTable.GetResourceString(2681)
                        Settings.WDS_2 = UCase(Trim(CStr(d(328).Values2(0))))
                        ds = Enums._YesNo.Yes
                        Settings.SampleRatio = 2

                End Select

        End Select

        ' Power mode: the size entry mode is re-read from d(313), and both size lists come from
        ' the panel.
        If Settings.SolveFor < 5 Then

            pa = d(313).Values2(0)

            Select Case pa

                Case 0

                    Settings.VW1 = 1
                    RPlotType.ARatio = 6
                    ' The first sizes come from d(6) and the second list is a fixed resource text.
                    ' With VW1 = 1, the second size is N1 times that ratio.
                    Settings.WDS_1 = UCase(Trim(CStr(d(6).Values2(0))))
                    Settings.WDS_2 = StringTable.GetResourceString(21503)
                    Settings.SampleRatio = 0

                Case 1

                    Settings.VW1 = 0
                    Settings.WDS_1 = UCase(Trim(CStr(d(317).Values2(0))))
                    Settings.WDS_2 = UCase(Trim(CStr(d(117).Values2(0))))
                    Settings.SampleRatio = 0

                Case 2

                    Settings.VW1 = 1
                    Settings.WDS_1 = UCase(Trim(CStr(d(317).Values2(0))))
                    Settings.WDS_2 = UCase(Trim(CStr(d(118).Values2(0))))
                    ds = Enums._YesNo.Yes
                    Settings.SampleRatio = 1

                ' Any selector other than 0 to 2 is treated as percentage entry, with total sizes
                ' from d(329) and percentages from d(330).
                Case Else

                    Settings.VW1 = 2
                    Settings.WDS_1 = UCase(Trim(CStr(d(329).Values2(0))))
                    Settings.WDS_2 = UCase(Trim(CStr(d(330).Values2(0))))
                    ds = Enums._YesNo.Yes
                    Settings.SampleRatio = 2

            End Select

        End If
        PlotHelpers.SetChartDisplayFlags(2, Settings.Chart, Settings.Plot, d)

        LineCount = 2

        ReDim Rulers(4)

        ' Labels for the test (slot 0) and parameters 1 to 4 come from d(150) to d(154). The
        ' labels for parameters 5 and 6 follow the size entry mode, so they match the lists that
        ' are parsed.
        For i = 0 To 4
            V(i) = CStr(d(150 + i).Values2(0))
        Next i

        Select Case Settings.SampleRatio

            Case 0

                V(5) = CStr(d(157).Values2(0))
                V(6) = CStr(d(158).Values2(0))

            Case 1

                V(5) = CStr(d(157).Values2(0))
                V(6) = CStr(d(337).Values2(0))

            Case 2

                V(5) = CStr(d(336).Values2(0))
                V(6) = CStr(d(338).Values2(0))

        End Select

        V(7) = CStr(d(159).Values2(0))

        ' Plot decimals per parameter. The first size is always a whole count. The second size is
        ' whole only when entered directly; otherwise it uses the ratio or percentage decimals.
        PlotDecimals(1) = Settings.DecimalPlaces4
        PlotDecimals(2) = Settings.DecimalPlaces4
        PlotDecimals(3) = Settings.DecimalPlaces3
        PlotDecimals(4) = Settings.DecimalPlaces2
        PlotDecimals(5) = 0

        Select Case Settings.SampleRatio

            Case 0

                PlotDecimals(6) = 0

            Case 1

                PlotDecimals(6) = Settings.DecimalPlaces9

            Case 2

                PlotDecimals(6) = Settings.DecimalPlaces7

        End Select

        ' Row 4 of the grid ends up holding gamma rather than parameter 4, so slot 4 of V is
        ' replaced with the result label from slot 7.
        Settings.Plot.PowerId = 4

        V(Settings.Plot.PowerId) = V(Settings.Plot.NumParameters + 1)

        ArgumentBridge.ResetDocument(Doc)

        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0

        ArgumentBridge.ResetPageTitle(Doc.PageTitle)

        ' MsgLn(1) must already be filled here, which is why MsgLn is set up before the document.
        Doc.PageTitle.Title = MsgLn(1)

        ReDim Bullet_Vals(1)
        ' Each parser fills a 1-based value array from its text, and its return value is used as
        ' the number of values, which sizes the loops and the grid. The two numbers after the text
        ' bound the allowed values, e.g. 0 to 1 for parameter 3.
        NumValues(1) = FormLauncher.ParseSequence(Settings.LookType_In, 1.0E+200, 0.0#, Param1Values, 1, Settings.SolveFor, Failure, "", True, 0)
        If Failure > "" Then GoTo ShowFailure
        NumValues(2) = FormLauncher.ParseSequence(Settings.Variable_In, 1.0E+200, 0.0#, Param2Values, 2, Settings.SolveFor, Failure, "", True, 0)
        If Failure > "" Then GoTo ShowFailure
        NumValues(3) = FormLauncher.ParseSequence(Settings.AltHypo_In, 1.0#, 0.0#, Param3Values, 3, Settings.SolveFor, Failure, "", True, 0)
        If Failure > "" Then GoTo ShowFailure
        ' Parameter 4 goes through the range parser, with the same 0 to 1 bounds as parameter 3.
        ' Its values are also copied into row 7 and handed to the plots.
        NumValues(4) = FormLauncher.ParseRangeValues(Settings.NullMean_In, 1.0#, 0.0#, Param4Values, 4, Settings.SolveFor, Failure, "")
        If Failure > "" Then GoTo ShowFailure
        ' When solving for the first size, an empty text is replaced by resource 2696 before
        ' parsing.
        If Settings.SolveFor = 5 Then
            If Settings.WDS_1 = "" Then Settings.WDS_1 = StringTable.GetResourceString(2696)
        End If
        NumValues(5) = FormLauncher.ParseSequence(Settings.WDS_1, 1.0E+200, 1.0#, Param5Values, 5, Settings.SolveFor, Failure, "", True, 0)
        If Failure > "" Then GoTo ShowFailure
        ' A zero first value falls back to 50, so the first entry of the first size list is never
        ' zero.
        If Param5Values(1) = 0 Then Param5Values(1) = 50

        ' The second list's bounds depend on its meaning: counts start at 1, ratios must be above
        ' 0, and percentages lie strictly between 0 and 100. Those percentage bounds keep the
        ' later (100 - p) / p split finite and positive.
        Select Case Settings.VW1

            Case 0

                If Settings.SolveFor = 6 Then
                    If Settings.WDS_2 = "" Then Settings.WDS_2 = StringTable.GetResourceString(2696)
                End If
                NumValues(6) = FormLauncher.ParseSequence(Settings.WDS_2, 1.0E+200, 1.0#, Param6Values, 6, Settings.SolveFor, Failure, "", True, 0)
                If Failure > "" Then GoTo ShowFailure
                ' Same fallback to 50 as for the first size list.
                If Param6Values(1) = 0 Then Param6Values(1) = 50

            Case 1

                'Zero values not allowed for odds alternatives
                NumValues(6) = FormLauncher.ParseSequence(Settings.WDS_2, 1.0E+200, 1.0E-200, Param6Values, 6, Settings.SolveFor, Failure, "", True, 0)
                If Failure > "" Then GoTo ShowFailure
                ' A zero first ratio falls back to 1, which makes the second size equal to the
                ' first.
                If Param6Values(1) = 0 Then Param6Values(1) = 1

            Case Else

                NumValues(6) = FormLauncher.ParseSequence(Settings.WDS_2, 99.9999999999999, 1.0E-200, Param6Values, 6, Settings.SolveFor, Failure, "", True, 0)
                If Failure > "" Then GoTo ShowFailure
                If Param6Values(1) = 0 Then Param6Values(1) = 1

        End Select

        ' The product counts combinations, not subjects. CDbl on the first factor makes the whole
        ' product Double, so it cannot overflow Integer before the limit check. Example: lists of
        ' 4, 3, 2, 5, 1 and 1 values give 120 combinations.
        TotalSampleSize = CDbl(NumValues(1)) * NumValues(2) * NumValues(3) * NumValues(4) * NumValues(5) * NumValues(6)

        ' More than 5000 combinations is refused with InfoMessages(600) before any result array is
        ' sized.
        If TotalSampleSize > 5000 Then
            Failure = Globals.InfoMessages(600)
            GoTo ShowFailure
        End If
        ' Rows 0 to 7 are allocated so that row 7 (PltPrbRw) can hold the copy of parameter 4.
        ' Column 0 stays unused because i5 starts at 1.
        ReDim pltprbs(Settings.Plot.NumParameters + 1, CInt(TotalSampleSize))
        PltPrbRw = 7
        ReDim lbl(Settings.Plot.NumParameters, CInt(TotalSampleSize))
        ReDim ReportRows(CInt(TotalSampleSize), 15)

        'Initalization of Variables
        PlotHelpers.AssignTopIndices(Settings.Plot.NumParameters, NumValues, Settings.SolveFor, Settings.XAxisParm, Settings.LegendParm, 0)

        ' The text-row cap is clamped to the combination count; e.g. a cap of 5000 with 12
        ' combinations becomes 12. When the cap is 0, RowText is never sized, and the i5 <=
        ' SampleSizeMax test below never touches it.
        If Settings.SampleSizeMax <> 0 Then
            If Settings.SampleSizeMax > TotalSampleSize Then Settings.SampleSizeMax = CInt(TotalSampleSize)
            ReDim RowText(Settings.SampleSizeMax)
        End If

        'Calculations
        i5 = 0
        i1 = 0

        ' i5 numbers combinations from 1 in loop order, with parameter 6 varying fastest. With 2
        ' values for parameter 5, 3 for parameter 6 and 1 for the rest, i5 = 4 is the second value
        ' of parameter 5 and the first of parameter 6.
        For N11 = 1 To NumValues(1)
            For N21 = 1 To NumValues(2)
                For N22 = 1 To NumValues(3)
                    For N32 = 1 To NumValues(4)
                        For N_Stage_Fact = 1 To NumValues(5)
                            For I_Add_fact = 1 To NumValues(6)
                                i5 = i5 + 1
                                ' A progress line carrying the combination number is appended to
                                ' the notes box before each combination is computed.
                                RtfFormatting.AppendText(PanelFormG.RichTextBox_Notes, StringTable.GetResourceString(1881014) & i5)
                                ' lbl keeps positions and pltprbs keeps values, both in column i5,
                                ' so each plotted point maps back to its parameter values.
                                lbl(1, i5) = N11
                                lbl(2, i5) = N21
                                lbl(3, i5) = N22
                                lbl(4, i5) = N32
                                lbl(5, i5) = N_Stage_Fact
                                lbl(6, i5) = I_Add_fact
                                pltprbs(1, i5) = Param1Values(N11)
                                pltprbs(2, i5) = Param2Values(N21)
                                pltprbs(3, i5) = Param3Values(N22)
                                pltprbs(4, i5) = Param4Values(N32)
                                pltprbs(5, i5) = Param5Values(N_Stage_Fact)
                                pltprbs(6, i5) = Param6Values(I_Add_fact)
                                ' Row 4 is overwritten with gamma after the evaluation. This
                                ' untouched copy of parameter 4 is what later feeds cell 14.
                                pltprbs(PltPrbRw, i5) = Param4Values(N32)

                                Select Case Settings.SolveFor

                                    ' Power mode evaluates the given sizes once. It is the only
                                    ' place BuildDesignReport gets 0 as its first argument; the
                                    ' searches pass 1.
                                    Case 4

                                        ComputeInterimValues(ResultCode, ErrorCode, i5, LowerBound, UpperBound, Alpha, Beta, Mean1, Mean2, StdDev, Delta, N1s, N2s, pltprbs, LevelOfSig, Settings)

                                        BuildDesignReport(0, LevelOfSig, Converged, i5, Alpha, Beta, Mean1, Mean2, StdDev, N1s, N2s, FinalPowerA, FinalPowerB, PowerA, PowerB, PowerOrProb, AchievedAlpha, minBndZ, LineCount, TAlphaF, Looks, NSt, FirstPanel, Ja, PanNoOBF, NumLooks, RandomSeed, UseRandomSeed, Ind, StageCounts, Failure, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, d, xp, SectionCount, TotalSampleSize, SectionList, SpendingType, TestType, NFormat, AlphaFormat, BetaFormat, MeanFormat, SdFormat, DeltaFormat, ZFormat, PowerFormat, InfoFormat, TimeFormat, TestAlpha, TestBeta, MsgLn, GSSubjects, GSType, GSMean, DesignRulers, PanelFormG, Doc)

                                        If Failure > "" Then GoTo ShowFailure

                                        ' gamma is the complement of the evaluated PowerOrProb,
                                        ' e.g. 0.9 gives 0.1. Row 4 receives it here and again
                                        ' after the Select.
                                        gamma = 1.0# - PowerOrProb

                                        PP = gamma
                                        pltprbs(4, i5) = gamma


                                    Case 5

                                        ' The search for the first size starts at 64 for every
                                        ' combination. The counters and state are reset so that
                                        ' nothing carries over from the previous combination.
                                        IterCount = 0
                                        N1s = 64.0#
                                        Converged = 0
                                        SearchPhase = 0

' Doubling phase. Example: short at 64 and 128 and reaching LevelOfSig at 256 takes three passes.
' Then w = 256 / 4 = 64, and bisection starts at 192, midway between the last short size 128 and
' 256.
EOS_R:

                                        IterCount = IterCount + 1

                                        ' The candidate is written into row 5 before the calls.
                                        ' The grid therefore always holds the size evaluated last,
                                        ' and the table and plots later read that size.
                                        pltprbs(5, i5) = N1s

                                        ComputeInterimValues(ResultCode, ErrorCode, i5, LowerBound, UpperBound, Alpha, Beta, Mean1, Mean2, StdDev, Delta, N1s, N2s, pltprbs, LevelOfSig, Settings)

                                        BuildDesignReport(1, LevelOfSig, Converged, i5, Alpha, Beta, Mean1, Mean2, StdDev, N1s, N2s, FinalPowerA, FinalPowerB, PowerA, PowerB, PowerOrProb, AchievedAlpha, minBndZ, LineCount, TAlphaF, Looks, NSt, FirstPanel, Ja, PanNoOBF, NumLooks, RandomSeed, UseRandomSeed, Ind, StageCounts, Failure, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, d, xp, SectionCount, TotalSampleSize, SectionList, SpendingType, TestType, NFormat, AlphaFormat, BetaFormat, MeanFormat, SdFormat, DeltaFormat, ZFormat, PowerFormat, InfoFormat, TimeFormat, TestAlpha, TestBeta, MsgLn, GSSubjects, GSType, GSMean, DesignRulers, PanelFormG, Doc)

                                        If Failure > "" Then GoTo ShowFailure

                                        ' Below LevelOfSig the candidate doubles. Equal or above,
                                        ' the search switches to bisection.
                                        If PowerOrProb < LevelOfSig Then

                                            ' The cap is checked before doubling. With irmax 1000,
                                            ' sizes 64 to 1024 are evaluated and the search stops
                                            ' after 1024; row 5 stays at 1024, while N1s becomes
                                            ' 2048 without being evaluated.
                                            If N1s > irmax Then SearchPhase = 2

                                            N1s = N1s + N1s

                                        Else

                                            ' On the first pass, 64 already met the target, so the
                                            ' whole range below it is searched (w = 32, next probe
                                            ' 32). On later passes the previous candidate N1s / 2
                                            ' was short, so only the upper half is searched (w =
                                            ' N1s / 4).
                                            If IterCount = 1 Then
                                                w = N1s / 2.0#
                                            Else
                                                w = N1s / 4.0#
                                            End If

                                            N1s = N1s - w

                                            SearchPhase = 1

                                        End If

                                        ' Only the doubling state loops back. States 1 and 2 fall
                                        ' through.
                                        If SearchPhase <= 0 Then GoTo EOS_R

                                        ' Bisection with w a power of two halved after each
                                        ' evaluation, moving down while PowerOrProb exceeds
                                        ' LevelOfSig and up otherwise. Starting at 192 with w =
                                        ' 64, the steps 32, 16, 8, 4, 2 and 1 can reach every size
                                        ' from 129 to 255.
                                        If SearchPhase = 1 Then

                                            Do

                                                IterCount = IterCount + 1

                                                ' Once the step has reached 1, this pass is the
                                                ' last: Converged is set before the evaluation. The
                                                ' next halving turns the Integer w into 0, so the
                                                ' candidate stays on the size just evaluated.
                                                If w = 1 Then Converged = 1

                                                pltprbs(5, i5) = N1s

                                                ComputeInterimValues(ResultCode, ErrorCode, i5, LowerBound, UpperBound, Alpha, Beta, Mean1, Mean2, StdDev, Delta, N1s, N2s, pltprbs, LevelOfSig, Settings)

                                                BuildDesignReport(1, LevelOfSig, Converged, i5, Alpha, Beta, Mean1, Mean2, StdDev, N1s, N2s, FinalPowerA, FinalPowerB, PowerA, PowerB, PowerOrProb, AchievedAlpha, minBndZ, LineCount, TAlphaF, Looks, NSt, FirstPanel, Ja, PanNoOBF, NumLooks, RandomSeed, UseRandomSeed, Ind, StageCounts, Failure, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, d, xp, SectionCount, TotalSampleSize, SectionList, SpendingType, TestType, NFormat, AlphaFormat, BetaFormat, MeanFormat, SdFormat, DeltaFormat, ZFormat, PowerFormat, InfoFormat, TimeFormat, TestAlpha, TestBeta, MsgLn, GSSubjects, GSType, GSMean, DesignRulers, PanelFormG, Doc)

                                                If Failure > "" Then GoTo ShowFailure

                                                w = w / 2.0#

                                                ' Equality counts as short here, so a size exactly
                                                ' at LevelOfSig makes the search move up.
                                                If PowerOrProb > LevelOfSig Then
                                                    EOS1 = N1s
                                                    N1s = N1s - w
                                                Else
                                                    EOS2 = N1s
                                                    N1s = N1s + w
                                                End If

                                            Loop While Converged <= 0

                                        End If

                                        ' After bisection the final size may still fall short, so
                                        ' it is raised by one until PowerOrProb is strictly above
                                        ' LevelOfSig; e.g. ending short at 200 tries 201, 202 and
                                        ' so on. A search stopped at the irmax cap never reaches
                                        ' this step.
                                        If Converged = 1 Then

                                            If PowerOrProb < LevelOfSig Then
                                                Do
                                                    IterCount = IterCount + 1
                                                    N1s = N1s + 1

                                                    pltprbs(5, i5) = N1s

                                                    ComputeInterimValues(ResultCode, ErrorCode, i5, LowerBound, UpperBound, Alpha, Beta, Mean1, Mean2, StdDev, Delta, N1s, N2s, pltprbs, LevelOfSig, Settings)

                                                    BuildDesignReport(1, LevelOfSig, Converged, i5, Alpha, Beta, Mean1, Mean2, StdDev, N1s, N2s, FinalPowerA, FinalPowerB, PowerA, PowerB, PowerOrProb, AchievedAlpha, minBndZ, LineCount, TAlphaF, Looks, NSt, FirstPanel, Ja, PanNoOBF, NumLooks, RandomSeed, UseRandomSeed, Ind, StageCounts, Failure, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, d, xp, SectionCount, TotalSampleSize, SectionList, SpendingType, TestType, NFormat, AlphaFormat, BetaFormat, MeanFormat, SdFormat, DeltaFormat, ZFormat, PowerFormat, InfoFormat, TimeFormat, TestAlpha, TestBeta, MsgLn, GSSubjects, GSType, GSMean, DesignRulers, PanelFormG, Doc)

                                                    If Failure > "" Then GoTo ShowFailure

                                                Loop Until PowerOrProb > LevelOfSig

                                            End If

                                        End If

                                        ' gamma uses PowerOrProb from the last evaluation, which
                                        ' always matches the size left in row 5.
                                        gamma = 1.0# - PowerOrProb

                                    ' Same search as for the first size, applied to N2s and row 6.
                                    ' N1s is not set in this branch and is passed as it stands.
                                    Case 6

                                        IterCount = 0
                                        N2s = 64.0#
                                        Converged = 0
                                        SearchPhase = 0

EOS_O:

                                        IterCount = IterCount + 1

                                        pltprbs(6, i5) = N2s

                                        ComputeInterimValues(ResultCode, ErrorCode, i5, LowerBound, UpperBound, Alpha, Beta, Mean1, Mean2, StdDev, Delta, N1s, N2s, pltprbs, LevelOfSig, Settings)

                                        BuildDesignReport(1, LevelOfSig, Converged, i5, Alpha, Beta, Mean1, Mean2, StdDev, N1s, N2s, FinalPowerA, FinalPowerB, PowerA, PowerB, PowerOrProb, AchievedAlpha, minBndZ, LineCount, TAlphaF, Looks, NSt, FirstPanel, Ja, PanNoOBF, NumLooks, RandomSeed, UseRandomSeed, Ind, StageCounts, Failure, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, d, xp, SectionCount, TotalSampleSize, SectionList, SpendingType, TestType, NFormat, AlphaFormat, BetaFormat, MeanFormat, SdFormat, DeltaFormat, ZFormat, PowerFormat, InfoFormat, TimeFormat, TestAlpha, TestBeta, MsgLn, GSSubjects, GSType, GSMean, DesignRulers, PanelFormG, Doc)

                                        If Failure > "" Then GoTo ShowFailure

                                        If PowerOrProb < LevelOfSig Then

                                            ' Same irmax cap and doubling rule as the first-size
                                            ' search.
                                            If N2s > irmax Then
                                                SearchPhase = 2
                                            End If
                                            N2s = N2s + N2s

                                        Else

                                            ' Same choice of first bisection step as for the first
                                            ' size.
                                            If IterCount = 1 Then
                                                w = N2s / 2.0#
                                            Else
                                                w = N2s / 4.0#
                                            End If
                                            N2s = N2s - w

                                            SearchPhase = 1

                                        End If


                                        If SearchPhase <= 0 Then
                                            GoTo EOS_O
                                        End If

                                        If SearchPhase = 1 Then


                                            Do

                                                IterCount = IterCount + 1
                                                ' As in the first-size search, a step of 1 marks the
                                                ' final evaluation.
                                                If w = 1 Then Converged = 1

                                                pltprbs(6, i5) = N2s

                                                ComputeInterimValues(ResultCode, ErrorCode, i5, LowerBound, UpperBound, Alpha, Beta, Mean1, Mean2, StdDev, Delta, N1s, N2s, pltprbs, LevelOfSig, Settings)

                                                BuildDesignReport(1, LevelOfSig, Converged, i5, Alpha, Beta, Mean1, Mean2, StdDev, N1s, N2s, FinalPowerA, FinalPowerB, PowerA, PowerB, PowerOrProb, AchievedAlpha, minBndZ, LineCount, TAlphaF, Looks, NSt, FirstPanel, Ja, PanNoOBF, NumLooks, RandomSeed, UseRandomSeed, Ind, StageCounts, Failure, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, d, xp, SectionCount, TotalSampleSize, SectionList, SpendingType, TestType, NFormat, AlphaFormat, BetaFormat, MeanFormat, SdFormat, DeltaFormat, ZFormat, PowerFormat, InfoFormat, TimeFormat, TestAlpha, TestBeta, MsgLn, GSSubjects, GSType, GSMean, DesignRulers, PanelFormG, Doc)

                                                If Failure > "" Then GoTo ShowFailure

                                                w = w / 2.0#

                                                If PowerOrProb > LevelOfSig Then
                                                    EOS1 = N2s
                                                    N2s = N2s - w
                                                Else
                                                    EOS2 = N2s
                                                    N2s = N2s + w
                                                End If

                                            Loop While Converged <= 0

                                        End If


                                        If Converged = 1 Then

                                            ' As for the first size, a short final candidate is
                                            ' raised by one until it exceeds LevelOfSig.
                                            If PowerOrProb < LevelOfSig Then
                                                Do
                                                    IterCount = IterCount + 1
                                                    N2s = N2s + 1

                                                    pltprbs(6, i5) = N2s

                                                    ComputeInterimValues(ResultCode, ErrorCode, i5, LowerBound, UpperBound, Alpha, Beta, Mean1, Mean2, StdDev, Delta, N1s, N2s, pltprbs, LevelOfSig, Settings)

                                                    BuildDesignReport(1, LevelOfSig, Converged, i5, Alpha, Beta, Mean1, Mean2, StdDev, N1s, N2s, FinalPowerA, FinalPowerB, PowerA, PowerB, PowerOrProb, AchievedAlpha, minBndZ, LineCount, TAlphaF, Looks, NSt, FirstPanel, Ja, PanNoOBF, NumLooks, RandomSeed, UseRandomSeed, Ind, StageCounts, Failure, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, d, xp, SectionCount, TotalSampleSize, SectionList, SpendingType, TestType, NFormat, AlphaFormat, BetaFormat, MeanFormat, SdFormat, DeltaFormat, ZFormat, PowerFormat, InfoFormat, TimeFormat, TestAlpha, TestBeta, MsgLn, GSSubjects, GSType, GSMean, DesignRulers, PanelFormG, Doc)

                                                    If Failure > "" Then GoTo ShowFailure

                                                Loop Until PowerOrProb > LevelOfSig

                                            End If

                                        End If

                                        gamma = 1.0# - PowerOrProb

                                End Select

                                ' ip12 holds parameter 3 for cell 15, and pp1 holds the
                                ' AchievedAlpha from the last evaluation for cell 5.
                                ip12 = pltprbs(3, i5)

                                pp1 = AchievedAlpha

                                ' Row 4 gets gamma in every mode. Cell 1 then shows 1 - gamma,
                                ' i.e. the last PowerOrProb, and is left empty when gamma is
                                ' negative.
                                pltprbs(4, i5) = gamma
                                xp = New Object(15) {}

                                If pltprbs(4, i5) >= 0.0# Then xp(1) = NumberFormatter.FormatValue(1 - pltprbs(4, i5), Settings.DecimalPlaces)

                                ' Only the size modes fill the extra leading cell: 1 minus the
                                ' original parameter 4 value from row 7, e.g. 0.2 shows as 0.8.
                                If Settings.SolveFor > 4 Then xp(14) = NumberFormatter.FormatValue(1.0# - pltprbs(PltPrbRw, i5), Settings.JTAGDecimals)

                                ' Derives the two group sizes and their total from rows 5 and 6,
                                ' according to how the second size is entered.
                                Select Case Settings.VW1

                                    Case 0

                                        ' Both sizes are counts, and cell 11 is their sum, e.g. 40
                                        ' and 60 give 100.
                                        xp(2) = NumberFormatter.FormatValue(pltprbs(5, i5), 0)
                                        If pltprbs(5, i5) > 0.0 And pltprbs(6, i5) > 0.0 Then
                                            theta = pltprbs(6, i5) / pltprbs(5, i5)
                                        Else
                                            theta = -1.7E+308
                                        End If
                                        xp(3) = NumberFormatter.FormatValue(pltprbs(6, i5), 0)
                                        xp(11) = pltprbs(5, i5) + pltprbs(6, i5)

                                    Case 1

                                        ' Row 6 is a ratio: the second size is |N1 * ratio| and
                                        ' the total is N1 plus that. E.g. N1 = 100 and ratio 1.5
                                        ' give 150 and 250, and cell 13 recovers 150 / 100 = 1.5.
                                        xp(2) = NumberFormatter.FormatValue(pltprbs(5, i5), 0)
                                        If pltprbs(6, i5) <> -1.7E+308 Then
                                            theta = pltprbs(6, i5)
                                            xp(3) = NumberFormatter.FormatValue(Math.Abs(MathHelper.AbsValue(pltprbs(5, i5) * pltprbs(6, i5))), 0)
                                        End If
                                        xp(11) = pltprbs(5, i5) + Math.Abs(MathHelper.AbsValue(pltprbs(5, i5) * pltprbs(6, i5)))
                                        xp(12) = NumberFormatter.FormatValue(pltprbs(6, i5), Settings.DecPlcs2)
                                        xp(13) = NumberFormatter.FormatValue((Math.Abs(MathHelper.AbsValue(pltprbs(5, i5) * pltprbs(6, i5))) / pltprbs(5, i5)), Settings.DecPlcs2)

                                    Case 2

                                        ' Row 6 is a percentage p and row 5 the first group's
                                        ' size. The other group is N1 * (100 - p) / p, so the
                                        ' first group is p percent of the total: N1 = 60 and p =
                                        ' 30 give 140 and 200, and cell 13 shows 30 again.
                                        If Settings.SolveFor = 5 Then

                                            theta = pltprbs(6, i5)
                                            ExpA = pltprbs(5, i5)
                                            ExpANumlo = Math.Abs(MathHelper.AbsValue(pltprbs(5, i5) * (100.0# - pltprbs(6, i5)) / pltprbs(6, i5)))
                                            ExpANumhi = ExpA + ExpANumlo

                                            xp(2) = NumberFormatter.FormatValue(ExpA, 0)
                                            xp(3) = NumberFormatter.FormatValue(ExpANumlo, 0)
                                            xp(11) = NumberFormatter.FormatValue(ExpANumhi, 0)
                                            xp(12) = NumberFormatter.FormatValue(pltprbs(6, i5), Settings.DecPlcs3)
                                            xp(13) = NumberFormatter.FormatValue(100.0# * ExpA / ExpANumhi, Settings.DecPlcs3)

                                        Else

                                            ' Here row 5 is the total, and p percent of it forms
                                            ' the first group: a total of 200 with p = 30 gives 60
                                            ' and 140. Cells 2, 3 and 11 are stored as numbers
                                            ' rather than formatted text.
                                            theta = pltprbs(6, i5)
                                            xp(2) = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(pltprbs(5, i5)) * pltprbs(6, i5) / 100.0#))
                                            xp(3) = Math.Abs(MathHelper.AbsValue(pltprbs(5, i5)) - xp(2))
                                            xp(11) = Math.Abs(MathHelper.AbsValue(pltprbs(5, i5)))
                                            xp(12) = NumberFormatter.FormatValue(pltprbs(6, i5), Settings.DecPlcs3)
                                            xp(13) = NumberFormatter.FormatValue((100.0# * Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(pltprbs(5, i5)) * pltprbs(6, i5) / 100.0#)) / Math.Abs(MathHelper.AbsValue(pltprbs(5, i5)))), Settings.DecPlcs3)

                                        End If

                                End Select

                                ' Cell 5 is AchievedAlpha, 15 is parameter 3, 10 is gamma, and 6
                                ' and 7 are parameters 1 and 2, each formatted with its own
                                ' decimal setting.
                                xp(5) = NumberFormatter.FormatValue(pp1, Settings.DecPlcs12)
                                xp(15) = NumberFormatter.FormatValue(ip12, Settings.DecPlcs12)
                                xp(10) = NumberFormatter.FormatValue(pltprbs(4, i5), Settings.DecimalPlaces)
                                xp(6) = NumberFormatter.FormatValue(pltprbs(1, i5), Settings.DecimalPlaces5)
                                xp(7) = NumberFormatter.FormatValue(pltprbs(2, i5), Settings.DecimalPlaces5)
                                ' All slots 1 to 15 are copied, including ones left Nothing in
                                ' this mode, so every ReportRows row has the same layout.
                                For k = 1 To 15
                                    ReportRows(i5, k) = xp(k)
                                Next k

                                ' Text rows are built only for the first SampleSizeMax
                                ' combinations. Each AppendText call passes a label, the value and
                                ' a common closing text.
                                If i5 <= Settings.SampleSizeMax Then
                                    RowText(i5) = StringTable.GetResourceString(1974747)
                                    RowText(i5) = RowText(i5) & StringTable.GetResourceString(1975021)
                                    RowText(i5) = RowText(i5) & StringTable.GetResourceString(1934901)
                                    RowText(i5) = NumberFormatter.AppendText(RowText(i5), StringTable.GetResourceString(250582), xp(2), StringTable.GetResourceString(249219))
                                    RowText(i5) = NumberFormatter.AppendText(RowText(i5), StringTable.GetResourceString(250591), xp(3), StringTable.GetResourceString(249219))
                                    If pltprbs(6, i5) <> -1.7E+308 Then
                                        ' The power is shown as a percentage with two fewer
                                        ' decimals; e.g. 0.8123 with DecimalPlaces 4 becomes
                                        ' 81.23. The cell is blank when row 6 holds the -1.7E+308
                                        ' marker.
                                        CellText = NumberFormatter.FormatValue((1.0# - pltprbs(4, i5)) * 100.0#, Settings.DecimalPlaces - 2)
                                    Else
                                        CellText = ""
                                    End If
                                    RowText(i5) = NumberFormatter.AppendText(RowText(i5), StringTable.GetResourceString(250618), CellText, StringTable.GetResourceString(249219))
                                    RowText(i5) = NumberFormatter.AppendText(RowText(i5), StringTable.GetResourceString(250625), xp(15), StringTable.GetResourceString(249219))
                                    RowText(i5) = NumberFormatter.AppendText(RowText(i5), StringTable.GetResourceString(250600), xp(6), StringTable.GetResourceString(249219))
                                    RowText(i5) = NumberFormatter.AppendText(RowText(i5), StringTable.GetResourceString(250609), xp(7), StringTable.GetResourceString(249219))
                                    ' The difference of parameters 1 and 2 is shown unless either
                                    ' holds the -1.7E+308 marker, e.g. 10 and 7.5 give 2.5.
                                    If Not (pltprbs(1, i5) = -1.7E+308) And Not (pltprbs(2, i5) = -1.7E+308) Then
                                        CellText = NumberFormatter.FormatValue(pltprbs(1, i5) - pltprbs(2, i5), Settings.DecimalPlaces5)
                                    Else
                                        CellText = ""
                                    End If
                                    RowText(i5) = NumberFormatter.AppendText(RowText(i5), StringTable.GetResourceString(265128), CellText, StringTable.GetResourceString(249219))
                                    ' Looks is filled by BuildDesignReport. These lines read
                                    ' what the evaluation of this combination left there.
                                    If Looks(0).AlternativeHypo = 0 Then
                                        CellText = StringTable.GetResourceString(250650)
                                    Else
                                        CellText = StringTable.GetResourceString(250657)
                                    End If
                                    RowText(i5) = NumberFormatter.BuildIndexedLabel(0, RowText(i5), StringTable.GetResourceString(265336), CellText)
                                    CellText = Looks(0).NumStages.ToString()
                                    RowText(i5) = NumberFormatter.AppendText(RowText(i5), StringTable.GetResourceString(260119), CellText, StringTable.GetResourceString(249219))
                                    ' SpendingType chooses between two fixed texts, with 0 giving
                                    ' the first.
                                    If SpendingType = 0 Then
                                        CellText = StringTable.GetResourceString(1935141)
                                    Else
                                        CellText = StringTable.GetResourceString(1935210)
                                    End If
                                    RowText(i5) = NumberFormatter.AppendText(RowText(i5), StringTable.GetResourceString(1935263), CellText, StringTable.GetResourceString(249219))
                                End If

                            Next I_Add_fact
                        Next N_Stage_Fact
                    Next N32
                Next N22
            Next N21
        Next N11

        ' With the global flags enabled, the run exports only one value, 1 minus row 4 of the
        ' first combination (its PowerOrProb). It writes no table, text rows or charts.
        If Globals.Flags.IsEnabled Then
            Globals.Flags.ExportPlot(b1, 1.0# - pltprbs(4, 1))
        Else

            ' The results table is written only when XP_Opt is 1. The text-row section, notes and
            ' charts below follow in either case.
            If Settings.XP_Opt = 1 Then

                i1 = 0

                For k = 1 To TotalSampleSize
                    ' The header is written once, before the first row, after which i1 becomes
                    ' 1. WriteRulerSection also receives i1, which tells it whether a table
                    ' was written. The header reads Looks(0), which holds the design left by
                    ' the last combination evaluated.
                    If i1 = 0 Then
                        Doc.PageTitle.Line1a = TitleLine
                        ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1935272), 0, Doc)
                        ArgumentBridge.WritePanelValue(d, Doc, True, "")
                        ' Header lines come from Looks(0) and d(1058) to d(1061). For each
                        ' GSDesign code, a line is added for every boundary group whose NumSkipped
                        ' is above zero, showing the matching panel value. Codes outside 1 to 9
                        ' add none.
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935331), 0, Looks(0).NumStages.ToString(), 0, Doc, 3)
                        Select Case Looks(0).GSDesign
                            Case 1
                                If Looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, d(1058).Values2(0), 0, Doc, 3)
                            Case 2
                                If Looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, d(1058).Values2(0), 0, Doc, 3)
                            Case 3
                                If Looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, d(1058).Values2(0), 0, Doc, 3)
                                If Looks(0).BH.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, d(1059).Values2(0), 0, Doc, 3)
                            Case 4
                                If Looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, d(1058).Values2(0), 0, Doc, 3)
                                If Looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, d(1060).Values2(0), 0, Doc, 3)
                            Case 5
                                If Looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, d(1058).Values2(0), 0, Doc, 3)
                                If Looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, d(1060).Values2(0), 0, Doc, 3)
                            Case 6
                                If Looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, d(1058).Values2(0), 0, Doc, 3)
                                If Looks(0).BH.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, d(1059).Values2(0), 0, Doc, 3)
                                If Looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, d(1060).Values2(0), 0, Doc, 3)
                                If Looks(0).BFH.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, d(1061).Values2(0), 0, Doc, 3)
                            Case 7
                                If Looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, d(1060).Values2(0), 0, Doc, 3)
                            Case 8
                                If Looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, d(1060).Values2(0), 0, Doc, 3)
                            Case 9
                                If Looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, d(1060).Values2(0), 0, Doc, 3)
                                If Looks(0).BFH.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, d(1061).Values2(0), 0, Doc, 3)
                        End Select

                        ' The alternative-hypothesis text comes from Looks(0), like the lines
                        ' above.
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935702), 0, Looks(0).AltHypoStr, 0, Doc, 3)

                        ' With SpendingType 0, each boundary group's name is listed, using the
                        ' same groups per GSDesign code as the skipped-look lines. Otherwise a
                        ' single fixed line replaces them.
                        If SpendingType = 0 Then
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

                        ' NumLooks and the seed line close the header. SeedText gets UseRandomSeed
                        ' as CheckSeed set it at the start.
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936241), 0, NumberFormatter.FormatValue(NumLooks, 0), 0, Doc, 3)
                        ArgumentBridge.AddFirstSubheading(RandomSource.SeedText(RandomSeed, UseRandomSeed, StringTable.GetResourceString(102516)), 2, Doc, 3)

                        ' Two header rows whose labels line up with the row cells written below.
                        ' The size modes add a leading column for cell 14, and ratio or percentage
                        ' modes add two columns for cells 12 and 13. Any change here must match
                        ' the row calls.
                        Select Case Settings.SampleRatio
                            Case 0
                                If Settings.SolveFor > 4 Then
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, Doc)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(941651), 0, StringTable.GetResourceString(942570), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, Doc)
                                Else
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, Doc)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(941651), 0, StringTable.GetResourceString(942570), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, Doc)
                                End If
                            Case 1
                                If Settings.SolveFor > 4 Then
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, Doc)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(941651), 0, StringTable.GetResourceString(942570), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, Doc)
                                Else
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, Doc)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(941651), 0, StringTable.GetResourceString(942570), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, Doc)
                                End If
                            Case 2
                                If Settings.SolveFor > 4 Then
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, Doc)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(941651), 0, StringTable.GetResourceString(942570), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, Doc)
                                Else
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, Doc)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(941651), 0, StringTable.GetResourceString(942570), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, Doc)
                                End If
                        End Select

                        ' Highlighting reuses the header labels. Power mode marks the column over
                        ' cell 1. The size modes mark the total column (cell 11), plus the
                        ' first-size column for pa 2, the second-size column for pa 1, or both
                        ' otherwise, since the second size is then derived from the first.
                        Select Case Settings.SolveFor
                            Case 4
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), Doc)
                            Case Else
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), Doc)
                                Select Case pa
                                    Case 1
                                        ArgumentBridge.HighlightColumn(StringTable.GetResourceString(247329), Doc)
                                    Case 2
                                        ArgumentBridge.HighlightColumn(StringTable.GetResourceString(247324), Doc)
                                    Case Else
                                        ArgumentBridge.AddHighlightedColumns(New String() {StringTable.GetResourceString(247324), StringTable.GetResourceString(247329)}, Doc)
                                End Select
                        End Select
                        i1 = 1
                    End If

                    ' Rows use the header's cell order: 14 (size modes only), then 1, 2, 3, 11,
                    ' then 12 and 13 (when ds is Yes), then 6, 7, 15 and 5. Each cell is followed
                    ' by the format code 2.
                    If ds = Enums._YesNo.Yes Then
                        If Settings.SolveFor > 4 Then
                            ArgumentBridge.InvokeLateBound(ReportRows(k, 14), 2, ReportRows(k, 1), 2, ReportRows(k, 2), 2, ReportRows(k, 3), 2, ReportRows(k, 11), 2, ReportRows(k, 12), 2, ReportRows(k, 13), 2, ReportRows(k, 6), 2, ReportRows(k, 7), 2, ReportRows(k, 15), 2, ReportRows(k, 5), 2, Doc, "", 0)
                        Else
                            ArgumentBridge.InvokeLateBound(ReportRows(k, 1), 2, ReportRows(k, 2), 2, ReportRows(k, 3), 2, ReportRows(k, 11), 2, ReportRows(k, 12), 2, ReportRows(k, 13), 2, ReportRows(k, 6), 2, ReportRows(k, 7), 2, ReportRows(k, 15), 2, ReportRows(k, 5), 2, Doc, "", 0)
                        End If
                    ElseIf Settings.SolveFor > 4 Then
                        ArgumentBridge.AppendNumberedValues(ReportRows(k, 14), 2, ReportRows(k, 1), 2, ReportRows(k, 2), 2, ReportRows(k, 3), 2, ReportRows(k, 11), 2, ReportRows(k, 6), 2, ReportRows(k, 7), 2, ReportRows(k, 15), 2, ReportRows(k, 5), 2, Doc, "", 0)
                    Else
                        ArgumentBridge.AppendNumberedValues(ReportRows(k, 1), 2, ReportRows(k, 2), 2, ReportRows(k, 3), 2, ReportRows(k, 11), 2, ReportRows(k, 6), 2, ReportRows(k, 7), 2, ReportRows(k, 15), 2, ReportRows(k, 5), 2, Doc, "", 0)
                    End If
                Next k

                ' All candidate definitions are gathered first, and a subset is picked per mode.
                ' Defs(1) and Defs(10) vary with TestType.
                If Settings.ShowDefinitions <> 0 Then
                    ReDim Defs(14)
                    Defs(0) = StringTable.GetResourceString(154765)
                    If TestType = 0 Then
                        Defs(1) = StringTable.GetResourceString(1936296)
                    ElseIf TestType = 1 Then
                        Defs(1) = StringTable.GetResourceString(1936696)
                    End If
                    Defs(2) = StringTable.GetResourceString(1963744)
                    Defs(3) = StringTable.GetResourceString(1975134)
                    Defs(4) = StringTable.GetResourceString(1975292)
                    Defs(6) = StringTable.GetResourceString(1937782)
                    Defs(7) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value5)
                    Defs(8) = StringTable.GetResourceString(1964428)
                    Defs(9) = StringTable.GetResourceString(1938016)
                    If TestType = 0 Then
                        Defs(10) = StringTable.GetResourceString(1938166)
                    ElseIf TestType = 1 Then
                        Defs(10) = StringTable.GetResourceString(1938576)
                    End If
                    Defs(11) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value30)
                    Defs(12) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value31)
                    Defs(13) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value32)
                    Defs(14) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value33)

                    ' The chosen lines follow the table's columns. Defs(9) appears only with the
                    ' leading column of the size modes. Defs(11) and Defs(12), or Defs(13) and
                    ' Defs(14), appear only with the ratio or percentage columns. VW1 1 with pa 0
                    ' has no such columns, so it uses the plain set. NumLines is the highest index
                    ' filled.
                    Select Case Settings.VW1
                        Case 0
                            If Settings.SolveFor > 4 Then
                                NumLines = 8
                                ReDim msg(NumLines)
                                msg(0) = Defs(0)
                                msg(1) = Defs(9)
                                msg(2) = Defs(1)
                                msg(3) = Defs(2)
                                msg(4) = Defs(8)
                                msg(5) = Defs(3)
                                msg(6) = Defs(4)
                                msg(7) = Defs(6)
                                msg(8) = Defs(10)
                            Else
                                NumLines = 7
                                ReDim msg(NumLines)
                                msg(0) = Defs(0)
                                msg(1) = Defs(1)
                                msg(2) = Defs(2)
                                msg(3) = Defs(8)
                                msg(4) = Defs(3)
                                msg(5) = Defs(4)
                                msg(6) = Defs(6)
                                msg(7) = Defs(10)
                            End If
                        Case 1
                            If pa = 0 Then
                                If Settings.SolveFor > 4 Then
                                    NumLines = 8
                                    ReDim msg(NumLines)
                                    msg(0) = Defs(0)
                                    msg(1) = Defs(9)
                                    msg(2) = Defs(1)
                                    msg(3) = Defs(2)
                                    msg(4) = Defs(8)
                                    msg(5) = Defs(3)
                                    msg(6) = Defs(4)
                                    msg(7) = Defs(6)
                                    msg(8) = Defs(10)
                                Else
                                    NumLines = 7
                                    ReDim msg(NumLines)
                                    msg(0) = Defs(0)
                                    msg(1) = Defs(1)
                                    msg(2) = Defs(2)
                                    msg(3) = Defs(8)
                                    msg(4) = Defs(3)
                                    msg(5) = Defs(4)
                                    msg(6) = Defs(6)
                                    msg(7) = Defs(10)
                                End If
                            ElseIf Settings.SolveFor > 4 Then
                                NumLines = 10
                                ReDim msg(NumLines)
                                msg(0) = Defs(0)
                                msg(1) = Defs(9)
                                msg(2) = Defs(1)
                                msg(3) = Defs(2)
                                msg(4) = Defs(8)
                                msg(5) = Defs(11)
                                msg(6) = Defs(12)
                                msg(7) = Defs(3)
                                msg(8) = Defs(4)
                                msg(9) = Defs(6)
                                msg(10) = Defs(10)
                            Else
                                NumLines = 9
                                ReDim msg(NumLines)
                                msg(0) = Defs(0)
                                msg(1) = Defs(1)
                                msg(2) = Defs(2)
                                msg(3) = Defs(8)
                                msg(4) = Defs(11)
                                msg(5) = Defs(12)
                                msg(6) = Defs(3)
                                msg(7) = Defs(4)
                                msg(8) = Defs(6)
                                msg(9) = Defs(10)
                            End If
                        Case Else
                            If Settings.SolveFor > 4 Then
                                NumLines = 10
                                ReDim msg(NumLines)
                                msg(0) = Defs(0)
                                msg(1) = Defs(9)
                                msg(2) = Defs(1)
                                msg(3) = Defs(2)
                                msg(4) = Defs(8)
                                msg(5) = Defs(13)
                                msg(6) = Defs(14)
                                msg(7) = Defs(3)
                                msg(8) = Defs(4)
                                msg(9) = Defs(6)
                                msg(10) = Defs(10)
                            Else
                                NumLines = 9
                                ReDim msg(NumLines)
                                msg(0) = Defs(0)
                                msg(1) = Defs(1)
                                msg(2) = Defs(2)
                                msg(3) = Defs(8)
                                msg(4) = Defs(13)
                                msg(5) = Defs(14)
                                msg(6) = Defs(3)
                                msg(7) = Defs(4)
                                msg(8) = Defs(6)
                                msg(9) = Defs(10)
                            End If
                    End Select
                    ' Passed NumLines as the last index, not the count, matching how msg was
                    ' sized.
                    ArgumentBridge.AddDefinitionLines(NumLines, msg, Doc)
                End If

                ArgumentBridge.ApplyReportSettings(Doc, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

            End If

            ' The text-row section is written whether or not the table was. It receives RowText
            ' together with SampleSizeMax as the number of filled rows.
            DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, RowText, Settings.SampleSizeMax, i1, Rulers(1), TitleLine, Doc)

            ' A non-zero DecMax adds a fixed header of four lines, indexes 0 to 3, hence NumLines
            ' = 3.
            If Settings.DecMax <> 0 Then
                NumLines = 3
                ReDim msg(NumLines)
                msg(0) = StringTable.GetResourceString(87650)
                msg(1) = StringTable.GetResourceString(1939108)
                msg(2) = StringTable.GetResourceString(1939378)
                msg(3) = StringTable.GetResourceString(1939618)
                DropoutTables.WriteGroupHeader(NumLines, msg, Doc, False)
            End If

            ' Plot data is prepared only when one of the three plot switches is 1. Rows 5 and 6
            ' are named as the size rows, and SampleSizeType follows SampleRatio.
            If Settings.Plot.ShowPlots = 1 Or Settings.Plot.Show3VarPlots = 1 Or Settings.Plot.Show4VarPlots = 1 Then
                RPlotType.TestName = V(0)
                Settings.Plot.ProcIDNum = b1
                Settings.Plot.PowerDisplay = ChartBuilder.PowerDisplayModes.SampleSizeFromTable
                Settings.Plot.PlotDataInputType = Enums._PlotDataInputType.TwoSample
                Settings.Plot.SampleSize1Index = 5                'iN1    N1 - Vector parameter to plot
                Settings.Plot.iN2_R_Perc = 6         'iN2    N2 - (OR) Ratio - (OR) % Patients to be discarded (Sample Size for One Sub-Group)
                Settings.Plot.SampleSizeType = Settings.SampleRatio
                Settings.Plot.DisplayTotalN = Math.Abs(d(101).Values2(0))
                Settings.Plot.TotalNTitle = d(336).Values2(0)
                Settings.Plot.UseR = Settings.VW1
                ' Receives the whole grid: combination count, value counts, decimals, positions,
                ' values, the labels V with slot 4 already replaced, and Param4Values holding the
                ' original parameter 4 values.
                Settings.Plot.SetPlotData(TotalSampleSize, NumValues, PlotDecimals, lbl, pltprbs, V, RPlotType, Param4Values, True)

                Settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
                ' The y axis is the solved row: row 4 holds gamma in power mode, and row 5 or 6
                ' the found size in the size modes.
                Settings.Plot.iYAxisParm = Settings.SolveFor             'iY     Y Axis parameter (1 - alpha, gamma,...)

                ' The three charts are configured one after another on the same Settings.Plot.
                ' Each ApplyPlotOption call uses the values set just before it. The scatter chart
                ' reads d(23) to d(25), d(70) and d(17).
                If d(23).Values2(0) > 0 Then
                    Settings.Plot.iXAxisParm = Val(Mid(StringTable.GetResourceString(1945335), d(23).Values2(0), 1))     'iX     X Axis parameter (n1, eos1, eos2...)
                Else
                    Settings.Plot.iXAxisParm = 0
                End If
                If d(24).Values2(0) > 0 Then
                    Settings.Plot.iLegendParm = Val(Mid(StringTable.GetResourceString(1945335), d(24).Values2(0), 1))   'iZ     Legend parameter
                Else
                    Settings.Plot.iLegendParm = 0
                End If
                Settings.Plot.Interactive = d(25).Values2(0)
                Settings.Plot.ShowWhen = d(70).Values2(0)
                ChartBuilder.ApplyPlotOption(d(17).Values2(0), Settings.Plot, PanelFormG)

                ' The line and bar charts share the selectors d(62) to d(64). Each has its own
                ' interactive, show-when and option values: d(53), d(71) and d(52) for the line
                ' chart, d(55), d(72) and d(54) for the bar chart.
                Settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
                Settings.Plot.iYAxisParm = Settings.SolveFor             'iY     Y Axis parameter (1 - alpha, gamma,...)
                If d(62).Values2(0) > 0 Then
                    Settings.Plot.iXAxisParm = Val(Mid(StringTable.GetResourceString(1945335), d(62).Values2(0), 1))     'iX     X Axis parameter (n1, eos1, eos2...)
                Else
                    Settings.Plot.iXAxisParm = 0
                End If
                If d(63).Values2(0) > 0 Then
                    Settings.Plot.iZAxisParm = Val(Mid(StringTable.GetResourceString(1945335), d(63).Values2(0), 1))     'iZA     Z Axis parameter
                Else
                    Settings.Plot.iZAxisParm = 0
                End If
                If d(64).Values2(0) > 0 Then
                    Settings.Plot.iLegendParm = Val(Mid(StringTable.GetResourceString(1945335), d(64).Values2(0), 1))   'iZ     Legend parameter
                Else
                    Settings.Plot.iLegendParm = 0
                End If
                Settings.Plot.Interactive = d(53).Values2(0)
                Settings.Plot.ShowWhen = d(71).Values2(0)
                ChartBuilder.ApplyPlotOption(d(52).Values2(0), Settings.Plot, PanelFormG)

                Settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
                Settings.Plot.iYAxisParm = Settings.SolveFor             'iY     Y Axis parameter (1 - alpha, gamma,...)
                If d(62).Values2(0) > 0 Then
                    Settings.Plot.iXAxisParm = Val(Mid(StringTable.GetResourceString(1945335), d(62).Values2(0), 1))     'iX     X Axis parameter (n1, eos1, eos2...)
                Else
                    Settings.Plot.iXAxisParm = 0
                End If
                If d(63).Values2(0) > 0 Then
                    Settings.Plot.iZAxisParm = Val(Mid(StringTable.GetResourceString(1945335), d(63).Values2(0), 1))     'iZA     Z Axis parameter
                Else
                    Settings.Plot.iZAxisParm = 0
                End If
                If d(64).Values2(0) > 0 Then
                    Settings.Plot.iLegendParm = Val(Mid(StringTable.GetResourceString(1945335), d(64).Values2(0), 1))   'iZ     Legend parameter
                Else
                    Settings.Plot.iLegendParm = 0
                End If
                Settings.Plot.Interactive = d(55).Values2(0)
                Settings.Plot.ShowWhen = d(72).Values2(0)
                ChartBuilder.ApplyPlotOption(d(54).Values2(0), Settings.Plot, PanelFormG)

            End If

            ' Under the same condition, the rulers and paragraphs are laid out once all three
            ' charts are configured.
            If Settings.Plot.ShowPlots = 1 Or Settings.Plot.Show3VarPlots = 1 Or Settings.Plot.Show4VarPlots = 1 Then

                RtfFormatting.AppendText(PanelFormG.RichTextBox_Notes, MsgLn(6))

                Doc.PictureSizeFlag = 1
                Doc.FirstSectionTitle = 1
                ' An empty line separates the charts from the table, but only when a table was
                ' written.
                If Settings.XP_Opt = 1 Then
                    ArgumentBridge.WriteEmptyLine(Doc)
                End If

                ArgumentBridge.LayoutRulers(Settings.Plot, Rulers, Doc, StringTable.GetResourceString(87639))

                ArgumentBridge.WriteRulerParagraphs(pq, MsgLn(4), 4, 4, 1, Bullet_Vals, SectionCount, MsgLn, Rulers, SectionList, Doc)

            End If

            ArgumentBridge.ReadSectionLists(0, SectionCount, SectionList, MsgLn)

            PanelFormG.ShowPanelNotes(d(90).Values2(0), Doc)

        End If

' Normal end and the resume point of ErrorTrap: editing is re-enabled and the cursor restored.
StatementsX2:
        ArgumentBridge.EnableEditing(True)

        Cursor.Current = Cursors.Default
        Exit Sub

' Any runtime error after the trap was armed lands here. Resume continues at StatementsX2, so
' editing is re-enabled as on a normal end.
ErrorTrap:
        Cursor.Current = Cursors.Default
        SeriesSpecParser.ShowLoadError()
        Resume StatementsX2

' Failures arrive with their message in Failure. After the message box, the Sub ends without
' passing StatementsX2.
ShowFailure:
        Cursor.Current = Cursors.Default
        MsgBox(Failure, MsgBoxStyle.OkOnly)

    End Sub
End Module
