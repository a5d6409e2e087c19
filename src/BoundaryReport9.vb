' Computes a power or a required sample size for every combination of up to six parameter lists
' entered on the panel, then writes the results as a report table, summary lines, definitions and
' optional plots. Each combination is numbered by Counter2, and that number indexes Temp_Array
' (numeric values), ResultStrings (formatted cells), IndexTable (list positions) and ReturnLines
' (summary text). Every combination first goes through InitializeStageState and then
' ComputeSequentialDesign, once when solving for power and many times during the sample-size
' search. All rows are computed before any report output is written. Input problems jump to
' PostReduceList for a message box; runtime errors go to BadExit.
Partial Module BoundaryReport9
    ''' <summary>
    ''' PanelObjs is read only at fixed positions, each through Values2(0). AnalysisNum sets the
    ''' plot procedure id and is passed to the export call. PassFormRef receives progress text in
    ''' RichTextBox_Notes, the plots and the panel notes.
    ''' </summary>
    Public Sub BuildPlotReport(ByRef AnalysisNum As Integer, ByRef PanelObjs() As PanelObjects.PanelObjType, ByRef PassFormRef As Pass2023.PanelFrm)
        Dim DropRate As Double, SpendParm1 As Double, AlphaAchieved As Double
        Dim V3Values() As Double
        Dim HazardRatio As Double, SpendParm2 As Double, Beta As Double
        Dim V4Values() As Double
        Dim LookFlags() As Integer
        Dim ShowWhen As Integer
        Dim ChartTitles As PanelObjects.PassChartTitlesType
        Dim UpperZ As Double, UpperP As Double
        Dim BoundName1 As String, BoundName2 As String, BoundName3 As String, BoundName4 As String
        Dim SpendName1 As String, SpendName2 As String, SpendName3 As String, SpendName4 As String
        Dim TitleText1 As String, TitleText2 As String
        Dim LowerZ As Double, LowerP As Double
        Dim LookCount As Integer, Converged As Integer
        Dim ErrStr As String
        Dim LookIndices() As Integer
        Dim GSDesignInfo As DesignModel.GroupSequentialType
        Dim GSMean As DesignModel.GSMeanType
        Dim Subjects() As DesignModel.GSSubjectType
        Dim StepSize As Integer
        Dim Head As PanelObjects.HeType
        Dim MaxInfo As Double
        ' The As Object clause applies to all five names. BB through FF are therefore Object loop
        ' counters, used late-bound as array indices and stored into the Integer IndexTable.
        Dim BB, CC, DD, EE, FF As Object
        Dim LookIndex As Integer, BoundType1 As Integer, BoundType2 As Integer, SpendType2 As Integer, SpendType1 As Integer
        Dim Looks() As DesignModel.LookType
        Dim LeastFavOr As Integer
        Dim V1Values() As Double, V2Values() As Double
        Dim Mean1 As Double, Mean2 As Double, BetaAchieved As Double, SampleN As Double
        Dim V5Values() As Double
        Dim AllocRatio As Double, StdDev As Double
        Dim V6Values() As Double
        Dim PageNum As Integer, NumIterations As Integer
        Dim RowStrings As Object
        Dim TimeStart As Double, TimeEnd As Double
        Dim TestSides As Integer
        Dim TargetPower As Double, Power As Double
        Dim Rulers() As PanelObjects.RulerType
        Dim AccrualTime As Double, FollowTime As Double
        Dim SectionNum As Integer
        Dim InputFlag As Boolean
        Dim SpendOption4 As Integer, SpendOption5 As Integer, SpendOption3 As Integer, SpendOption2 As Integer, SpendOption1 As Integer
        Dim ReturnLines() As String
        Dim X As PanelObjects.SettingsSetQ
        Dim Alpha As Double, ActualAlpha As Double
        Dim Temp_Array(,) As Double
        Dim NumTotalRows As Integer, i As Integer, AA As Integer
        Dim Decimals() As Integer
        Dim IndexTable(,) As Integer
        Dim SSPowerLoop As Integer
        Dim OpenZ As Pass2023.Enums._YesNo
        Dim NumIter As Integer, Counter2 As Integer
        Dim LowerN As Double
        Dim MaxN As Integer, NC As Integer
        Dim Factorial As Double
        Dim ResultStrings(,) As Object
        Dim BetaCopy As Double
        Dim InputValue As Double
        Dim valueText As String
        Dim shownNotes() As String, NoteLines() As String
        Dim DataLine As String
        Dim RulerTable() As PanelObjects.RulerType
        Dim TableCovered(1) As PanelObjects.SectionListType
        Dim SolveType As Integer, FirstSectionTitle As Integer
        Dim UpperN As Double
        Dim SearchState As Integer
        Dim TempNotes(1) As String
        Dim iCol As Integer, j As Integer

        OpenZ = Pass2023.Enums._YesNo.No2
        ' NumParameters has to be set before the Dim statements below, because each of them takes
        ' its upper bound from it when it runs. With 6, iMax, Decimals, XPoints, YPoints and
        ' iDimTmp span 0..6 and HorzTable spans 0..7.
        X.Plot.NumParameters = 6
        Dim iMax(X.Plot.NumParameters) As Integer
        ReDim Decimals(X.Plot.NumParameters)
        Globals.ProgressCount = 0
        Cursor.Current = Cursors.WaitCursor
        Globals.ProgressCount = 0
        RtfFormatting.AppendText(PassFormRef.RichTextBox_Notes, Globals.InfoMessages(53))
        ' Only statements from here on are routed to BadExit. A runtime error in any later step,
        ' including the design calls inside the loops, ends with the generic load-error message.
        On Error GoTo BadExit
        Dim SectionTitles(6) As String
        ' Only slots 1, 4 and 6 are filled. Slot 1 becomes the page title, slot 4 is passed to
        ' WriteRulerParagraphs, and slot 6 is written to the notes box before the plots. The whole
        ' array is also passed to every design call and to the section-list helpers.
        SectionTitles(1) = StringTable.GetResourceString(1959732)
        SectionTitles(4) = StringTable.GetResourceString(87639)
        SectionTitles(6) = StringTable.GetResourceString(245105)
        Dim XPoints(X.Plot.NumParameters) As Double
        Dim YPoints(X.Plot.NumParameters) As Double
        Dim HorzTable(X.Plot.NumParameters + 1) As String
        Dim iDimTmp(X.Plot.NumParameters) As Integer
        ' InputValue and InputFlag are validated once here. After that they go unchanged to every
        ' design call and to the input description in the report header.
        InputValue = MathHelper.ToNumber(PanelObjs(40).Values2(0))
        RandomSource.CheckInput(InputValue, InputFlag, ErrStr)
        ' VB string comparison treats Nothing as equal to "", so an ErrStr that CheckInput never
        ' assigned passes this test. Later checks use > "", which has the same effect.
        If ErrStr <> "" Then GoTo PostReduceList

        X.ShowNotes = CInt(Math.Abs(PanelObjs(196).Values2(0)))
        X.V1Name = UCase(Trim(CStr(PanelObjs(2).Values2(0))))
        X.V2Name = UCase(Trim(CStr(PanelObjs(3).Values2(0))))
        X.V6Name = UCase(Trim(CStr(PanelObjs(1329).Values2(0))))
        X.V3Name = UCase(Trim(CStr(PanelObjs(8).Values2(0))))
        X.V4Name = UCase(Trim(CStr(PanelObjs(9).Values2(0))))
        ' Mid picks the single character at the 1-based position given by panel 23, and Val turns
        ' it into a parameter number. A panel value of 0 or less leaves XTitleNum unchanged. The
        ' legend number on the next line is chosen the same way from panel 24.
        If PanelObjs(23).Values2(0) > 0 Then X.XTitleNum = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(PanelObjs(23).Values2(0)), 1)))
        If PanelObjs(24).Values2(0) > 0 Then X.LegendVarNum = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(PanelObjs(24).Values2(0)), 1)))
        ' MaxN bounds only the doubling phase of the sample-size search below; the bisection and
        ' unit-step phases do not check it.
        MaxN = CInt(MathHelper.ValueOf(PanelObjs(1045).Values2(0)))
        X.ShowReport = CInt(Math.Abs(PanelObjs(180).Values2(0)))
        X.ShowDefinitions = CInt(Math.Abs(PanelObjs(20).Values2(0)))
        X.Plot.ShowPlots = CInt(Math.Abs(PanelObjs(12).Values2(0)))
        X.Plot.Show3VarPlots = CInt(Math.Abs(PanelObjs(56).Values2(0)))
        X.Plot.Show4VarPlots = CInt(Math.Abs(PanelObjs(57).Values2(0)))
        ' AlphaDecimals and PowerDecimals both come from panel 46, so they always match.
        X.AlphaDecimals = CInt(PanelObjs(46).Values2(0))
        X.PowerDecimals = CInt(PanelObjs(46).Values2(0))
        X.EffectDecimals = CInt(PanelObjs(308).Values2(0))
        X.MeanDecimals = CInt(PanelObjs(166).Values2(0))
        X.BoundaryDecimals = CInt(PanelObjs(145).Values2(0))
        X.TimeDecimals = CInt(PanelObjs(331).Values2(0))
        X.SecondPowerDecimals = CInt(PanelObjs(342).Values2(0))
        X.ProbDecimals = CInt(PanelObjs(47).Values2(0))
        X.RatioDecimals = CInt(PanelObjs(343).Values2(0))
        X.ParamDecimals = CInt(PanelObjs(311).Values2(0))
        X.NumSkipNote = CInt(PanelObjs(339).Values2(0))
        X.NoteFNum = CInt(PanelObjs(340).Values2(0))
        ' If the panel holds the resource text, the point count becomes 5000; otherwise it is the
        ' absolute integer value of the panel.
        If PanelObjs(179).Values2(0) = StringTable.GetResourceString(246387) Then
            X.PlotPtsAmt = 5000
        Else
            X.PlotPtsAmt = Math.Abs(CInt(PanelObjs(179).Values2(0)))
        End If
        ' A zero in panel 28 overrides the choice above. With PlotPtsAmt at 0, ReturnLines is
        ' never allocated and no summary line is built, because Counter2 starts at 1.
        If Math.Abs(PanelObjs(28).Values2(0)) = 0 Then X.PlotPtsAmt = 0

        X.Plot.DecimalPltProbs = CInt(PanelObjs(47).Values2(0))
        DataLine = Trim(CStr(PanelObjs(22).Values2(0)))
        ' SolveType is panel 1 plus one. A panel value of 0 selects Case 1, which solves for the
        ' value in parameter slot 4; any other value solves for the sample size in slot 5.
        SolveType = CInt(PanelObjs(1).Values2(0) + 1)

        Select Case SolveType
            Case 1
                ' Slot 4 is the Temp_Array row that each combination overwrites with the computed
                ' Beta, and its list is copied into row 7 so the input survives.
                X.WhichVarToSolve = 4
                X.UseComputedVarRatio = 0
                X.V5Name = UCase(Trim(CStr(PanelObjs(317).Values2(0))))
                X.SSPType = 0
            Case Else
                ' In this mode the slot 5 list name comes from a fixed resource instead of panel
                ' 317. The N for each combination is found by the search below, so the parsed N
                ' values are replaced before they are reported.
                X.WhichVarToSolve = 5
                X.UseComputedVarRatio = 1
                ChartTitles.ARatio = 8
                X.V5Name = StringTable.GetResourceString(2681)
                X.SSPType = 0
        End Select

        Call PlotHelpers.SetChartDisplayFlags(2, X.Chart, X.Plot, PanelObjs)

        NumTotalRows = 2
        ' Only RulerTable(1) is passed to WriteRulerSection on its own; the whole table goes to
        ' LayoutRulers and WriteRulerParagraphs.
        ReDim RulerTable(4)
        ' HorzTable holds one column title per slot. Slots 0..2 come from panels 150..152, and
        ' slots 3..7 come from panels 155, 159, 336, 1330 and 159. Slot 0 is used later as the
        ' chart test name.
        For i = 0 To 2
            HorzTable(i) = CStr(PanelObjs(150 + i).Values2(0))
        Next i
        HorzTable(3) = CStr(PanelObjs(155).Values2(0))
        HorzTable(4) = CStr(PanelObjs(159).Values2(0))
        HorzTable(5) = CStr(PanelObjs(336).Values2(0))
        HorzTable(6) = CStr(PanelObjs(1330).Values2(0))
        HorzTable(7) = CStr(PanelObjs(159).Values2(0))
        ' These per-slot decimal counts are passed to LoadUserParameters with the rest of the plot
        ' data. Slot 5 uses 0 decimals, matching the whole-number sample sizes.
        Decimals(1) = X.ParamDecimals
        Decimals(2) = X.ParamDecimals
        Decimals(3) = X.RatioDecimals
        Decimals(4) = X.ProbDecimals
        Decimals(5) = 0
        Decimals(6) = X.ParamDecimals
        ' HorzTable(4) is given the slot 7 title. That title came from the same panel 159 as the
        ' one already stored in slot 4.
        X.Plot.PowerId = 4
        HorzTable(X.Plot.PowerId) = HorzTable(X.Plot.NumParameters + 1)

        ' The report document, its page title and the global layout options are reset before
        ' anything is written to Head. Head then keeps collecting output until the notes are shown
        ' at the end.
        Call ArgumentBridge.ResetDocument(Head)
        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0
        Call ArgumentBridge.ResetPageTitle(Head.PageTitle)
        Head.PageTitle.Title = SectionTitles(1)
        ReDim TempNotes(1)
        ' ParseSequence fills its array from index 1 and returns the count, which becomes the loop
        ' bound in iMax for that slot. The ErrStr check after each call stops at the first list
        ' that fails.
        iMax(1) = FormLauncher.ParseSequence(X.V1Name, 1.0E+200, 0, V1Values, 1, X.WhichVarToSolve, ErrStr, "", True, 0)
        If ErrStr > "" Then GoTo PostReduceList
        iMax(2) = FormLauncher.ParseSequence(X.V2Name, 1.0E+200, 0, V2Values, 2, X.WhichVarToSolve, ErrStr, "", True, 0)
        If ErrStr > "" Then GoTo PostReduceList
        iMax(3) = FormLauncher.ParseSequence(X.V3Name, 1, 0, V3Values, 3, X.WhichVarToSolve, ErrStr, "", True, 0)
        If ErrStr > "" Then GoTo PostReduceList
        ' Slot 4 is the only list parsed with ParseRangeValues. Its values are later kept in both
        ' row 4 and row 7 of Temp_Array.
        iMax(4) = FormLauncher.ParseRangeValues(X.V4Name, 1, 0, V4Values, 4, X.WhichVarToSolve, ErrStr, "")
        If ErrStr > "" Then GoTo PostReduceList
        ' If the resource text assigned when SolveType was chosen is empty, a second resource
        ' string is used, so ParseSequence still gets a non-empty name for slot 5.
        If X.WhichVarToSolve = 5 Then
            If X.V5Name = "" Then
                X.V5Name = StringTable.GetResourceString(2696)
            End If
        End If
        iMax(5) = FormLauncher.ParseSequence(X.V5Name, 1.0E+200, 1, V5Values, 5, X.WhichVarToSolve, ErrStr, "", True, 0)
        If ErrStr > "" Then GoTo PostReduceList
        ' A zero first N is replaced by 50. When solving for N, this value is overwritten by the
        ' search anyway.
        If V5Values(1) = 0 Then V5Values(1) = 50
        iMax(6) = FormLauncher.ParseSequence(X.V6Name, 1.0E+100, -1.0E+100, V6Values, 6, X.WhichVarToSolve, ErrStr, "", True, 0)
        If ErrStr > "" Then GoTo PostReduceList

        ' Applying CDbl to the first factor makes the whole product a Double, so large counts
        ' cannot overflow Integer. For example, lists of 10, 10, 10, 5, 2 and 3 values give 30000
        ' rows, which exceeds 5000 and stops with InfoMessages(600). Single values in every list
        ' give 1 row.
        Factorial = CDbl(iMax(1)) * iMax(2) * iMax(3) * iMax(4) * iMax(5) * iMax(6)
        If Factorial > 5000 Then
            ErrStr = Globals.InfoMessages(600)
            GoTo PostReduceList
        End If

        ' Temp_Array rows 1..6 hold the parameter values for each combination and row 7 holds the
        ' saved slot 4 input. Row 0 and column 0 stay unused because Counter2 starts at 1.
        ReDim Temp_Array(X.Plot.NumParameters + 1, CInt(Factorial))
        SSPowerLoop = 7
        ' IndexTable records which list position each parameter took in each row, for the plot
        ' loader. ResultStrings keeps the 16 formatted cells of every row so the table can be
        ' written after all rows are computed.
        ReDim IndexTable(X.Plot.NumParameters, CInt(Factorial))
        ReDim ResultStrings(CInt(Factorial), 16)
        Call PlotHelpers.AssignTopIndices(X.Plot.NumParameters, iMax, X.WhichVarToSolve, X.XTitleNum, X.LegendVarNum, 0)

        If X.PlotPtsAmt <> 0 Then
            ' The number of summary lines never exceeds the number of rows. ReturnLines(0) is left
            ' unused.
            If X.PlotPtsAmt > Factorial Then X.PlotPtsAmt = CInt(Factorial)
            ReDim ReturnLines(X.PlotPtsAmt)
        End If
        Counter2 = 0
        FirstSectionTitle = 0

        ' FF varies fastest, and Counter2 numbers the rows in that order. For example, with
        ' iMax(1) = 2, iMax(6) = 3 and the other counts at 1, rows 1..3 have AA = 1 and FF = 1..3,
        ' and rows 4..6 have AA = 2. Counter2 finishes equal to Factorial.
        For AA = 1 To iMax(1)
            For BB = 1 To iMax(2)
                For CC = 1 To iMax(3)
                    For DD = 1 To iMax(4)
                        For EE = 1 To iMax(5)
                            For FF = 1 To iMax(6)
                                ' Counter2 is the single row key shared by Temp_Array, IndexTable,
                                ' ResultStrings and ReturnLines.
                                Counter2 = Counter2 + 1
                                RtfFormatting.AppendText(PassFormRef.RichTextBox_Notes, StringTable.GetResourceString(1881014) & CStr(Counter2))
                                IndexTable(1, Counter2) = AA
                                IndexTable(2, Counter2) = BB
                                IndexTable(3, Counter2) = CC
                                IndexTable(4, Counter2) = DD
                                IndexTable(5, Counter2) = EE
                                IndexTable(6, Counter2) = FF

                                Temp_Array(1, Counter2) = V1Values(AA)
                                Temp_Array(2, Counter2) = V2Values(BB)
                                Temp_Array(3, Counter2) = V3Values(CC)
                                Temp_Array(4, Counter2) = V4Values(DD)
                                Temp_Array(5, Counter2) = V5Values(EE)
                                Temp_Array(6, Counter2) = V6Values(FF)
                                ' Row 7 preserves the slot 4 input, because row 4 is replaced by
                                ' the computed Beta after the design call. RowStrings(14) later
                                ' reports 1 minus this preserved value.
                                Temp_Array(SSPowerLoop, Counter2) = V4Values(DD)

                                Select Case X.WhichVarToSolve
                                    Case 4
                                        ' InitializeStageState receives Temp_Array and Counter2
                                        ' and runs before every ComputeSequentialDesign call in
                                        ' this loop, so each design call sees the current row,
                                        ' including any SampleN just written into row 5.
                                        Call InitializeStageState(LookCount, LookIndex, Counter2, TimeStart, TimeEnd, Mean1, Mean2, StdDev, AccrualTime, FollowTime, DropRate, HazardRatio, SampleN, AllocRatio, Temp_Array, TargetPower, X)
                                        ' The first argument is 0 only here; every search call
                                        ' passes 1. Power, AlphaAchieved, Looks, ShowWhen,
                                        ' LeastFavOr and NumIterations, which are read later,
                                        ' reflect the most recent call of this kind.
                                        Call ComputeSequentialDesign(0, TargetPower, Converged, Counter2, Mean1, Mean2, StdDev, AccrualTime, FollowTime, DropRate, SampleN, AllocRatio, UpperZ, LowerZ, UpperP, LowerP, Power, AlphaAchieved, BetaAchieved, NumTotalRows, MaxInfo,
                                            Looks, SpendType1, SpendType2, BoundType1, BoundType2, NumIterations, InputValue, InputFlag, LookIndices, LookFlags, ErrStr, TestSides, SpendOption1, SpendOption2, SpendOption3, SpendOption4, SpendOption5,
                                            PanelObjs, RowStrings, SectionNum, Factorial, TableCovered, ShowWhen, LeastFavOr, BoundName1, BoundName4, TitleText2, BoundName3, SpendName1, TitleText1, BoundName2, SpendName2, SpendName4, SpendName3,
                                            SpendParm1, SpendParm2, SectionTitles, Subjects, GSDesignInfo, GSMean, Rulers, PassFormRef, Head)
                                        If ErrStr > "" Then GoTo PostReduceList
                                        ' Beta is 1 minus the computed power, and it replaces the
                                        ' slot 4 input in row 4; row 7 still holds the input.
                                        Beta = 1 - Power
                                        BetaCopy = Beta
                                        Temp_Array(4, Counter2) = Beta
                                    Case 5
                                        NumIter = 0
                                        ' Each combination starts its search at N = 64 with the
                                        ' search flags cleared, so no state carries over from the
                                        ' previous row.
                                        SampleN = 64
                                        Converged = 0
                                        SearchState = 0
                                        ' The doubling phase evaluates 64, 128, 256 and so on
                                        ' until the power reaches the target (SearchState = 1) or
                                        ' an N above MaxN still falls short (SearchState = 2). Row
                                        ' 5 always holds the N that was evaluated last.
                                        Do
                                            NumIter = NumIter + 1
                                            Temp_Array(5, Counter2) = SampleN
                                            Call InitializeStageState(LookCount, LookIndex, Counter2, TimeStart, TimeEnd, Mean1, Mean2, StdDev, AccrualTime, FollowTime, DropRate, HazardRatio, SampleN, AllocRatio, Temp_Array, TargetPower, X)
                                            Call ComputeSequentialDesign(1, TargetPower, Converged, Counter2, Mean1, Mean2, StdDev, AccrualTime, FollowTime, DropRate, SampleN, AllocRatio, UpperZ, LowerZ, UpperP, LowerP, Power, AlphaAchieved, BetaAchieved, NumTotalRows, MaxInfo,
                                                Looks, SpendType1, SpendType2, BoundType1, BoundType2, NumIterations, InputValue, InputFlag, LookIndices, LookFlags, ErrStr, TestSides, SpendOption1, SpendOption2, SpendOption3, SpendOption4, SpendOption5,
                                                PanelObjs, RowStrings, SectionNum, Factorial, TableCovered, ShowWhen, LeastFavOr, BoundName1, BoundName4, TitleText2, BoundName3, SpendName1, TitleText1, BoundName2, SpendName2, SpendName4, SpendName3,
                                                SpendParm1, SpendParm2, SectionTitles, Subjects, GSDesignInfo, GSMean, Rulers, PassFormRef, Head)
                                            If ErrStr > "" Then GoTo PostReduceList
                                            If Power < TargetPower Then
                                                ' The MaxN check happens before doubling, so the
                                                ' loop stops after evaluating the first N above
                                                ' MaxN. For example, with MaxN = 1000 the values 64,
                                                ' 128, 256, 512 and 1024 are tried, and the row
                                                ' reports N = 1024 with its shortfall in power. Both
                                                ' refinement phases are then skipped.
                                                If SampleN > MaxN Then
                                                    SearchState = 2
                                                End If
                                                SampleN = SampleN + SampleN
                                            Else
                                                ' When 64 already meets the target, there is no
                                                ' lower bracket yet, so the search jumps to half,
                                                ' 32. After one or more doublings, the last failure
                                                ' was N/2, so the search starts at the midpoint N -
                                                ' N/4; for example, 128 gives a step of 32 and a
                                                ' next N of 96.
                                                If NumIter = 1 Then
                                                    StepSize = CInt(SampleN / 2)
                                                Else
                                                    StepSize = CInt(SampleN / 4)
                                                End If
                                                SampleN = SampleN - StepSize
                                                SearchState = 1
                                            End If
                                        Loop While SearchState <= 0
                                        ' The bisection phase runs only after the target was
                                        ' reached. N always has the form 64 times a power of two,
                                        ' so StepSize starts as a power of two (16 or more) and
                                        ' halves exactly: 32, 16, 8, 4, 2, 1.
                                        If SearchState = 1 Then
                                            Do
                                                NumIter = NumIter + 1
                                                ' Converged is set at the top of the pass once
                                                ' StepSize is 1, so that pass is the last one.
                                                ' Afterwards CInt(1 / 2) rounds to 0 under VB's
                                                ' banker's rounding, and SampleN stays at the N just
                                                ' evaluated.
                                                If StepSize = 1 Then
                                                    Converged = 1
                                                End If
                                                Temp_Array(5, Counter2) = SampleN
                                                Call InitializeStageState(LookCount, LookIndex, Counter2, TimeStart, TimeEnd, Mean1, Mean2, StdDev, AccrualTime, FollowTime, DropRate, HazardRatio, SampleN, AllocRatio, Temp_Array, TargetPower, X)
                                                Call ComputeSequentialDesign(1, TargetPower, Converged, Counter2, Mean1, Mean2, StdDev, AccrualTime, FollowTime, DropRate, SampleN, AllocRatio, UpperZ, LowerZ, UpperP, LowerP, Power, AlphaAchieved, BetaAchieved, NumTotalRows, MaxInfo,
                                                    Looks, SpendType1, SpendType2, BoundType1, BoundType2, NumIterations, InputValue, InputFlag, LookIndices, LookFlags, ErrStr, TestSides, SpendOption1, SpendOption2, SpendOption3, SpendOption4, SpendOption5,
                                                    PanelObjs, RowStrings, SectionNum, Factorial, TableCovered, ShowWhen, LeastFavOr, BoundName1, BoundName4, TitleText2, BoundName3, SpendName1, TitleText1, BoundName2, SpendName2, SpendName4, SpendName3,
                                                    SpendParm1, SpendParm2, SectionTitles, Subjects, GSDesignInfo, GSMean, Rulers, PassFormRef, Head)
                                                If ErrStr > "" Then GoTo PostReduceList
                                                ' The halved step is applied in the direction the
                                                ' last power demands: down when the power exceeds
                                                ' the target, up otherwise. UpperN and LowerN record
                                                ' the bracket but do not steer the search.
                                                StepSize = CInt(StepSize / 2)
                                                If Power > TargetPower Then
                                                    UpperN = SampleN
                                                    SampleN = SampleN - StepSize
                                                Else
                                                    LowerN = SampleN
                                                    SampleN = SampleN + StepSize
                                                End If
                                            Loop While Converged <= 0
                                        End If
                                        ' The final bisection step can leave the power just below
                                        ' the target. This phase then adds 1 to N at a time until
                                        ' the power is strictly greater, so a power exactly equal
                                        ' to the target still moves N up.
                                        If Converged = 1 Then
                                            If Power < TargetPower Then
                                                Do
                                                    NumIter = NumIter + 1
                                                    SampleN = SampleN + 1
                                                    Temp_Array(5, Counter2) = SampleN
                                                    Call InitializeStageState(LookCount, LookIndex, Counter2, TimeStart, TimeEnd, Mean1, Mean2, StdDev, AccrualTime, FollowTime, DropRate, HazardRatio, SampleN, AllocRatio, Temp_Array, TargetPower, X)
                                                    Call ComputeSequentialDesign(1, TargetPower, Converged, Counter2, Mean1, Mean2, StdDev, AccrualTime, FollowTime, DropRate, SampleN, AllocRatio, UpperZ, LowerZ, UpperP, LowerP, Power, AlphaAchieved, BetaAchieved, NumTotalRows, MaxInfo,
                                                        Looks, SpendType1, SpendType2, BoundType1, BoundType2, NumIterations, InputValue, InputFlag, LookIndices, LookFlags, ErrStr, TestSides, SpendOption1, SpendOption2, SpendOption3, SpendOption4, SpendOption5,
                                                        PanelObjs, RowStrings, SectionNum, Factorial, TableCovered, ShowWhen, LeastFavOr, BoundName1, BoundName4, TitleText2, BoundName3, SpendName1, TitleText1, BoundName2, SpendName2, SpendName4, SpendName3,
                                                        SpendParm1, SpendParm2, SectionTitles, Subjects, GSDesignInfo, GSMean, Rulers, PassFormRef, Head)
                                                    If ErrStr > "" Then GoTo PostReduceList
                                                Loop Until Power > TargetPower
                                            End If
                                        End If
                                        ' Beta comes from the last N evaluated, which is also the
                                        ' value left in row 5.
                                        Beta = 1 - Power
                                End Select
                                ' Alpha is the slot 3 input value for this row; ActualAlpha is the
                                ' achieved value returned by the last design call.
                                Alpha = Temp_Array(3, Counter2)
                                ActualAlpha = AlphaAchieved
                                ' In solve-for-power mode this repeats the earlier store. In
                                ' solve-for-N mode it is the step that replaces the slot 4 input
                                ' with the achieved Beta.
                                Temp_Array(4, Counter2) = Beta

                                ' A fresh array with indices 0..16 is made for each row, so cells
                                ' not filled below (0, 3, 4, 8, 9, 11..13, and 14 when solving for
                                ' power) stay Nothing. Cell 1 also stays Nothing if Beta is
                                ' negative.
                                RowStrings = New Object(16) {}
                                If Temp_Array(4, Counter2) >= 0 Then
                                    RowStrings(1) = NumberFormatter.FormatValue(1 - Temp_Array(4, Counter2), (X.PowerDecimals))
                                End If
                                If X.WhichVarToSolve > 4 Then
                                    ' Cell 14 is 1 minus the preserved slot 4 input from row 7,
                                    ' shown next to the achieved power in cell 1.
                                    RowStrings(14) = NumberFormatter.FormatValue(1 - Temp_Array(SSPowerLoop, Counter2), (X.SecondPowerDecimals))
                                End If
                                ' Sample sizes are formatted with 0 decimals. Cells 6, 7 and 16
                                ' use MeanDecimals, and cells 5 and 15 use EffectDecimals.
                                RowStrings(2) = NumberFormatter.FormatValue(Temp_Array(5, Counter2), 0)
                                RowStrings(5) = NumberFormatter.FormatValue(ActualAlpha, (X.EffectDecimals))
                                RowStrings(15) = NumberFormatter.FormatValue(Alpha, (X.EffectDecimals))
                                RowStrings(10) = NumberFormatter.FormatValue(Temp_Array(4, Counter2), (X.PowerDecimals))
                                RowStrings(6) = NumberFormatter.FormatValue(Temp_Array(1, Counter2), (X.MeanDecimals))
                                RowStrings(7) = NumberFormatter.FormatValue(Temp_Array(2, Counter2), (X.MeanDecimals))
                                RowStrings(16) = NumberFormatter.FormatValue(Temp_Array(6, Counter2), (X.MeanDecimals))
                                ' Cells 1..16 are copied into this row of ResultStrings; cell 0 is
                                ' not copied.
                                For iCol = 1 To 16
                                    ResultStrings(Counter2, iCol) = RowStrings(iCol)
                                Next iCol

                                ' Summary lines are built only for the first PlotPtsAmt rows, in
                                ' Counter2 order.
                                If Counter2 <= X.PlotPtsAmt Then
                                    ' Each line starts with four fixed resource texts. Every
                                    ' AppendText call that follows adds a label resource, a value
                                    ' and the same trailing resource string.
                                    ReturnLines(Counter2) = StringTable.GetResourceString(1959868)
                                    ReturnLines(Counter2) = ReturnLines(Counter2) & StringTable.GetResourceString(1945642)
                                    ReturnLines(Counter2) = ReturnLines(Counter2) & StringTable.GetResourceString(1959305)
                                    ReturnLines(Counter2) = ReturnLines(Counter2) & StringTable.GetResourceString(1957707)
                                    ReturnLines(Counter2) = NumberFormatter.AppendText(ReturnLines(Counter2), StringTable.GetResourceString(250582), RowStrings(2), StringTable.GetResourceString(249219))

                                    ' The power percentage is formatted with two fewer decimals
                                    ' than the power itself. For example, Beta 0.1877 with
                                    ' PowerDecimals 4 gives 81.23. When the row 6 value equals
                                    ' -1.7E+308, the percentage is left empty.
                                    If Temp_Array(6, Counter2) <> -1.7E+308 Then
                                        valueText = NumberFormatter.FormatValue((1 - Temp_Array(4, Counter2)) * 100, X.PowerDecimals - 2)
                                    Else
                                        valueText = ""
                                    End If
                                    ReturnLines(Counter2) = NumberFormatter.AppendText(ReturnLines(Counter2), StringTable.GetResourceString(250618), valueText, StringTable.GetResourceString(249219))
                                    ReturnLines(Counter2) = NumberFormatter.AppendText(ReturnLines(Counter2), StringTable.GetResourceString(250625), RowStrings(15), StringTable.GetResourceString(249219))
                                    ReturnLines(Counter2) = NumberFormatter.AppendText(ReturnLines(Counter2), StringTable.GetResourceString(250600), RowStrings(6), StringTable.GetResourceString(249219))
                                    ReturnLines(Counter2) = NumberFormatter.AppendText(ReturnLines(Counter2), StringTable.GetResourceString(250609), RowStrings(7), StringTable.GetResourceString(249219))
                                    ReturnLines(Counter2) = NumberFormatter.AppendText(ReturnLines(Counter2), StringTable.GetResourceString(1322131), RowStrings(16), StringTable.GetResourceString(249219))

                                    ' The difference uses the row 1 and row 2 values and is empty
                                    ' when either equals -1.7E+308. For example, 12.5 and 10 give
                                    ' 2.5 at MeanDecimals.
                                    If Temp_Array(1, Counter2) <> -1.7E+308 And Temp_Array(2, Counter2) <> -1.7E+308 Then
                                        valueText = NumberFormatter.FormatValue(Temp_Array(1, Counter2) - Temp_Array(2, Counter2), (X.MeanDecimals))
                                    Else
                                        valueText = ""
                                    End If
                                    ReturnLines(Counter2) = NumberFormatter.AppendText(ReturnLines(Counter2), StringTable.GetResourceString(265128), valueText, StringTable.GetResourceString(249219))

                                    ' Looks(0) here comes from the design call for this same row,
                                    ' so each summary line reports its own hypothesis text and
                                    ' stage count.
                                    If Looks(0).AlternativeHypo = 0 Then
                                        valueText = StringTable.GetResourceString(250650)
                                    Else
                                        valueText = StringTable.GetResourceString(250657)
                                    End If
                                    ReturnLines(Counter2) = NumberFormatter.BuildIndexedLabel(0, ReturnLines(Counter2), StringTable.GetResourceString(265336), valueText)

                                    ' NumStages goes straight through ToString, without the
                                    ' decimal settings.
                                    valueText = Looks(0).NumStages.ToString()
                                    ReturnLines(Counter2) = NumberFormatter.AppendText(ReturnLines(Counter2), StringTable.GetResourceString(260119), valueText, StringTable.GetResourceString(249219))

                                    If ShowWhen = 0 Then
                                        valueText = StringTable.GetResourceString(1935141)
                                    Else
                                        valueText = StringTable.GetResourceString(1935210)
                                    End If
                                    ReturnLines(Counter2) = NumberFormatter.AppendText(ReturnLines(Counter2), StringTable.GetResourceString(1935263), valueText, StringTable.GetResourceString(249219))
                                End If
                            Next FF
                        Next EE
                    Next DD
                Next CC
            Next BB
        Next AA

        ' In export mode, only the power of row 1 (1 minus Temp_Array(4, 1)) is handed on. The
        ' report, the summary section, the notes and the plots are all skipped.
        If Globals.Flags.IsEnabled Then
            Call Globals.Flags.ExportPlot(AnalysisNum, 1 - Temp_Array(4, 1))
        Else
            ' The table section is written only when ShowReport is exactly 1. The summary section
            ' below is written either way.
            If X.ShowReport = 1 Then
                FirstSectionTitle = 0
                ' The header is written only on the first pass. FirstSectionTitle is then 1, which
                ' WriteRulerSection later reads to know whether a report section already exists.
                For j = 1 To CInt(Factorial)
                    If FirstSectionTitle = 0 Then
                        Head.PageTitle.Line1a = DataLine
                        Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1935272), 0, Head)
                        Call ArgumentBridge.WritePanelValue(PanelObjs, Head, True, "")
                        ' The header is written after all rows are computed, so Looks(0),
                        ' ShowWhen, LeastFavOr and NumIterations describe the last combination,
                        ' not row 1.
                        Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935331), 0, Looks(0).NumStages.ToString(), 0, Head, 3)
                        ' Looks(0).GSDesign decides which NumSkipped counts (BE, BH, BFE, BFH) are
                        ' reported, each with its own panel from 1058..1061. A value outside 1..9
                        ' adds no subheading.
                        Select Case Looks(0).GSDesign
                            Case 1
                                If Looks(0).BE.NumSkipped > 0 Then
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, PanelObjs(1058).Values2(0), 0, Head, 3)
                                End If
                            Case 2
                                If Looks(0).BE.NumSkipped > 0 Then
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, PanelObjs(1058).Values2(0), 0, Head, 3)
                                End If
                            Case 3
                                If Looks(0).BE.NumSkipped > 0 Then
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, PanelObjs(1058).Values2(0), 0, Head, 3)
                                End If
                                If Looks(0).BH.NumSkipped > 0 Then
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, PanelObjs(1059).Values2(0), 0, Head, 3)
                                End If
                            Case 4
                                If Looks(0).BE.NumSkipped > 0 Then
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, PanelObjs(1058).Values2(0), 0, Head, 3)
                                End If
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, PanelObjs(1060).Values2(0), 0, Head, 3)
                                End If
                            Case 5
                                If Looks(0).BE.NumSkipped > 0 Then
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, PanelObjs(1058).Values2(0), 0, Head, 3)
                                End If
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, PanelObjs(1060).Values2(0), 0, Head, 3)
                                End If
                            Case 6
                                If Looks(0).BE.NumSkipped > 0 Then
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, PanelObjs(1058).Values2(0), 0, Head, 3)
                                End If
                                If Looks(0).BH.NumSkipped > 0 Then
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, PanelObjs(1059).Values2(0), 0, Head, 3)
                                End If
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, PanelObjs(1060).Values2(0), 0, Head, 3)
                                End If
                                If Looks(0).BFH.NumSkipped > 0 Then
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, PanelObjs(1061).Values2(0), 0, Head, 3)
                                End If
                            Case 7
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, PanelObjs(1060).Values2(0), 0, Head, 3)
                                End If
                            Case 8
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, PanelObjs(1060).Values2(0), 0, Head, 3)
                                End If
                            Case 9
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, PanelObjs(1060).Values2(0), 0, Head, 3)
                                End If
                                If Looks(0).BFH.NumSkipped > 0 Then
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, PanelObjs(1061).Values2(0), 0, Head, 3)
                                End If
                        End Select
                        ' The hypothesis text is added for every design value, after any skip
                        ' lines.
                        Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935702), 0, Looks(0).AltHypoStr, 0, Head, 3)

                        ' With ShowWhen 0, the names of the Looks(0) members that the design value
                        ' selects are listed. Otherwise a single fixed subheading replaces all of
                        ' them.
                        If ShowWhen = 0 Then
                            Select Case Looks(0).GSDesign
                                Case 1
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, Looks(0).BE.Name, 0, Head, 3)
                                Case 2
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, Looks(0).BE.Name, 0, Head, 3)
                                Case 3
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, Looks(0).BE.Name, 0, Head, 3)
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, Looks(0).BH.Name, 0, Head, 3)
                                Case 4
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, Looks(0).BE.Name, 0, Head, 3)
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, Looks(0).BFE.Name, 0, Head, 3)
                                Case 5
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, Looks(0).BE.Name, 0, Head, 3)
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, Looks(0).BFE.Name, 0, Head, 3)
                                Case 6
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, Looks(0).BE.Name, 0, Head, 3)
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, Looks(0).BFE.Name, 0, Head, 3)
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, Looks(0).BH.Name, 0, Head, 3)
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, Looks(0).BFH.Name, 0, Head, 3)
                                Case 7
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, Looks(0).BFE.Name, 0, Head, 3)
                                Case 8
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, Looks(0).BFE.Name, 0, Head, 3)
                                Case 9
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, Looks(0).BFE.Name, 0, Head, 3)
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, Looks(0).BFH.Name, 0, Head, 3)
                            End Select
                        Else
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, Head, 3)
                        End If

                        ' NumIterations is the count left by the last design call, formatted as a
                        ' whole number.
                        Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936241), 0, NumberFormatter.FormatValue(NumIterations, 0), 0, Head, 3)
                        ' This call passes fewer arguments than the other AddFirstSubheading
                        ' calls. Its text comes from DescribeInput for the InputValue and
                        ' InputFlag checked at the start.
                        Call ArgumentBridge.AddFirstSubheading(RandomSource.DescribeInput(InputValue, InputFlag, StringTable.GetResourceString(102516)), 2, Head, 3)
                        ' Two heading rows are written. When solving for N, each row gets one
                        ' extra leading column, which matches cell 14 as the first value in every
                        ' data row below.
                        If X.WhichVarToSolve > 4 Then
                            Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, Head)
                            Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(74384), 0,
                                            StringTable.GetResourceString(1043073), 0, StringTable.GetResourceString(1045803), 0, StringTable.GetResourceString(921681), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, Head)
                        Else
                            Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, Head)
                            Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1043073), 0, StringTable.GetResourceString(1045803), 0, StringTable.GetResourceString(921681), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, Head)
                        End If
                        ' The highlighted column is the one that holds the solved quantity: power
                        ' when solving for power, N otherwise.
                        Select Case X.WhichVarToSolve
                            Case 4
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), Head)
                            Case Else
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), Head)
                        End Select
                        FirstSectionTitle = 1
                    End If
                    ' Data rows use the cell order 14, 1, 2, 6, 7, 16, 15, 5 when solving for N,
                    ' and the same order without 14 otherwise, matching the column headings
                    ' written above.
                    If X.WhichVarToSolve > 4 Then
                        Call ArgumentBridge.AppendNumberedValues(ResultStrings(j, 14), 2, ResultStrings(j, 1), 2, ResultStrings(j, 2), 2, ResultStrings(j, 6), 2, ResultStrings(j, 7), 2, ResultStrings(j, 16), 2, ResultStrings(j, 15), 2, ResultStrings(j, 5), 2, Head, "", 0)
                    Else
                        Call ArgumentBridge.AppendNumberedValues(ResultStrings(j, 1), 2, ResultStrings(j, 2), 2, ResultStrings(j, 6), 2, ResultStrings(j, 7), 2, ResultStrings(j, 16), 2, ResultStrings(j, 15), 2, ResultStrings(j, 5), 2, Head, "", 0)
                    End If
                Next j

                ' NoteLines is a pool with gaps (slots 5, 8 and 11 to 14 stay empty).
                ' shownNotes picks from it in display order. A LeastFavOr other than 0 or 1
                ' leaves slots 1 and 10 as Nothing.
                If X.ShowDefinitions <> 0 Then
                    ReDim NoteLines(15)
                    NoteLines(0) = StringTable.GetResourceString(154765)
                    If LeastFavOr = 0 Then
                        NoteLines(1) = StringTable.GetResourceString(1936296)
                    ElseIf LeastFavOr = 1 Then
                        NoteLines(1) = StringTable.GetResourceString(1936696)
                    End If
                    NoteLines(2) = StringTable.GetResourceString(1937218)
                    NoteLines(3) = StringTable.GetResourceString(1957937)
                    NoteLines(4) = StringTable.GetResourceString(1960156)
                    NoteLines(6) = StringTable.GetResourceString(1937782)
                    NoteLines(7) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value5)
                    NoteLines(9) = StringTable.GetResourceString(1938016)
                    If LeastFavOr = 0 Then
                        NoteLines(10) = StringTable.GetResourceString(1938166)
                    ElseIf LeastFavOr = 1 Then
                        NoteLines(10) = StringTable.GetResourceString(1938576)
                    End If
                    NoteLines(15) = StringTable.GetResourceString(1947861)
                    ' NC is the last index, so shownNotes holds NC + 1 lines. Note 9 is
                    ' included only when solving for N, and it goes second.
                    If X.WhichVarToSolve > 4 Then
                        NC = 8
                        ReDim shownNotes(NC)
                        shownNotes(0) = NoteLines(0)
                        shownNotes(1) = NoteLines(9)
                        shownNotes(2) = NoteLines(1)
                        shownNotes(3) = NoteLines(2)
                        shownNotes(4) = NoteLines(3)
                        shownNotes(5) = NoteLines(4)
                        shownNotes(6) = NoteLines(15)
                        shownNotes(7) = NoteLines(6)
                        shownNotes(8) = NoteLines(10)
                    Else
                        NC = 7
                        ReDim shownNotes(NC)
                        shownNotes(0) = NoteLines(0)
                        shownNotes(1) = NoteLines(1)
                        shownNotes(2) = NoteLines(2)
                        shownNotes(3) = NoteLines(3)
                        shownNotes(4) = NoteLines(4)
                        shownNotes(5) = NoteLines(15)
                        shownNotes(6) = NoteLines(6)
                        shownNotes(7) = NoteLines(10)
                    End If
                    ' NC is passed as the last index, not as a count.
                    Call ArgumentBridge.AddDefinitionLines(NC, shownNotes, Head)
                End If
                ' The layout, format and spacing settings are applied to Head after all rows and
                ' definitions have been added.
                Call ArgumentBridge.ApplyReportSettings(Head, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double,
                                                        1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
            End If

            ' This section is written even when ShowReport is not 1. When PlotPtsAmt is 0,
            ' ReturnLines was never allocated and goes in as Nothing with a count of 0.
            Call DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, ReturnLines, X.PlotPtsAmt, FirstSectionTitle, RulerTable(1), DataLine, Head)
            ' NC = 3 is the last index, so four note lines are passed.
            If X.ShowNotes <> 0 Then
                NC = 3
                ReDim shownNotes(NC)
                shownNotes(0) = StringTable.GetResourceString(87650)
                shownNotes(1) = StringTable.GetResourceString(1939108)
                shownNotes(2) = StringTable.GetResourceString(1939378)
                shownNotes(3) = StringTable.GetResourceString(1939618)
                Call DropoutTables.WriteGroupHeader(NC, shownNotes, Head, False)
            End If

            ' The three chart setups run in order: scatter, line, bar. Each one overwrites the
            ' shared X.Plot axis, legend, interactive and ShowWhen fields before its own
            ' ApplyPlotOption call, so each call sees only its own settings.
            If X.Plot.ShowPlots = 1 Or X.Plot.Show3VarPlots = 1 Or X.Plot.Show4VarPlots = 1 Then
                ChartTitles.TestName = HorzTable(0)
                X.Plot.ProcIDNum = CType(AnalysisNum, Pass2023.Enums.ProcId)
                X.Plot.PowerDisplay = ChartBuilder.PowerDisplayModes.Power
                X.Plot.PlotDataInputType = Pass2023.Enums._PlotDataInputType.TwoSample
                ' Index 5 matches the Temp_Array row that holds N, and index 6 matches the row 6
                ' values.
                X.Plot.SampleSize1Index = 5
                X.Plot.iN2_R_Perc = 6
                X.Plot.SampleSizeType = CType(X.SSPType, Pass2023.Enums._SampleSizeType)
                X.Plot.DisplayTotalN = CInt(Math.Abs(PanelObjs(101).Values2(0)))
                X.Plot.TotalNTitle = CStr(PanelObjs(336).Values2(0))
                X.Plot.UseR = CType(X.UseComputedVarRatio, Pass2023.Enums._UseRType)
                ' The row data are loaded into X.Plot once here and reused by all three
                ' ApplyPlotOption calls.
                Call X.Plot.LoadUserParameters(Factorial, iMax, Decimals, IndexTable, Temp_Array, HorzTable, ChartTitles, V4Values, True)
                X.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
                X.Plot.iYAxisParm = X.WhichVarToSolve
                ' Axis and legend numbers are taken from the resource string in the same way as at
                ' the top. A panel value of 0 or less gives parameter 0.
                If PanelObjs(23).Values2(0) > 0 Then
                    X.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(PanelObjs(23).Values2(0)), 1)))
                Else
                    X.Plot.iXAxisParm = 0
                End If
                If PanelObjs(24).Values2(0) > 0 Then
                    X.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(PanelObjs(24).Values2(0)), 1)))
                Else
                    X.Plot.iLegendParm = 0
                End If
                X.Plot.Interactive = CInt(PanelObjs(25).Values2(0))
                X.Plot.ShowWhen = CType(PanelObjs(70).Values2(0), ChartBuilder.ShowWhenMode)
                Call ChartBuilder.ApplyPlotOption(PanelObjs(17).Values2(0), X.Plot, PassFormRef)
                ' The line and bar setups read the same axis, depth and legend panels (62..64).
                ' They differ only in the interactive, ShowWhen and option panels.
                X.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
                X.Plot.iYAxisParm = X.WhichVarToSolve
                If PanelObjs(62).Values2(0) > 0 Then
                    X.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(PanelObjs(62).Values2(0)), 1)))
                Else
                    X.Plot.iXAxisParm = 0
                End If
                If PanelObjs(63).Values2(0) > 0 Then
                    X.Plot.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(PanelObjs(63).Values2(0)), 1)))
                Else
                    X.Plot.iZAxisParm = 0
                End If
                If PanelObjs(64).Values2(0) > 0 Then
                    X.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(PanelObjs(64).Values2(0)), 1)))
                Else
                    X.Plot.iLegendParm = 0
                End If
                X.Plot.Interactive = CInt(PanelObjs(53).Values2(0))
                X.Plot.ShowWhen = CType(PanelObjs(71).Values2(0), ChartBuilder.ShowWhenMode)
                Call ChartBuilder.ApplyPlotOption(PanelObjs(52).Values2(0), X.Plot, PassFormRef)
                ' The bar setup repeats the axis choices of the line setup, because both read
                ' panels 62..64.
                X.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
                X.Plot.iYAxisParm = X.WhichVarToSolve
                If PanelObjs(62).Values2(0) > 0 Then
                    X.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(PanelObjs(62).Values2(0)), 1)))
                Else
                    X.Plot.iXAxisParm = 0
                End If
                If PanelObjs(63).Values2(0) > 0 Then
                    X.Plot.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(PanelObjs(63).Values2(0)), 1)))
                Else
                    X.Plot.iZAxisParm = 0
                End If
                If PanelObjs(64).Values2(0) > 0 Then
                    X.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(PanelObjs(64).Values2(0)), 1)))
                Else
                    X.Plot.iLegendParm = 0
                End If
                X.Plot.Interactive = CInt(PanelObjs(55).Values2(0))
                X.Plot.ShowWhen = CType(PanelObjs(72).Values2(0), ChartBuilder.ShowWhenMode)
                Call ChartBuilder.ApplyPlotOption(PanelObjs(54).Values2(0), X.Plot, PassFormRef)
            End If

            ' This is the same condition as the chart setup above; here the picture section is
            ' added to the report.
            If X.Plot.ShowPlots = 1 Or X.Plot.Show3VarPlots = 1 Or X.Plot.Show4VarPlots = 1 Then
                RtfFormatting.AppendText(PassFormRef.RichTextBox_Notes, SectionTitles(6))
                Head.PictureSizeFlag = 1
                Head.FirstSectionTitle = 1
                ' The empty line separates the pictures from the table, so it is written only when
                ' the table was written.
                If X.ShowReport = 1 Then
                    Call ArgumentBridge.WriteEmptyLine(Head)
                End If
                ' LayoutRulers fills RulerTable from X.Plot. WriteRulerParagraphs then writes
                ' those entries under SectionTitles(4), updating SectionNum and TableCovered.
                Call ArgumentBridge.LayoutRulers(X.Plot, RulerTable, Head, StringTable.GetResourceString(87639))
                Call ArgumentBridge.WriteRulerParagraphs(PageNum, SectionTitles(4), 4, 4, 1, TempNotes, SectionNum, SectionTitles, RulerTable, TableCovered, Head)
            End If

            ' This step runs whenever export mode is off, even when neither the report nor the
            ' plots were produced.
            Call ArgumentBridge.ReadSectionLists(0, SectionNum, TableCovered, SectionTitles)
            Call PassFormRef.ShowPanelNotes(CInt(PanelObjs(90).Values2(0)), Head)
        End If
' This point is reached after a normal finish and, through Resume, after a runtime error.
ExitPoint:
        Call ArgumentBridge.EnableEditing(True)
        Cursor.Current = Cursors.Default
        Exit Sub
' Runtime errors from any statement after On Error land here; the cursor is restored before the
' error message is shown.
BadExit:
        Cursor.Current = Cursors.Default
        Call SeriesSpecParser.ShowLoadError()
        ' Resume ExitPoint clears the error state and continues at ExitPoint, so editing is
        ' re-enabled after an error as well.
        Resume ExitPoint
' Input checks jump here with ErrStr set. After the message box the Sub ends directly, without
' running the ExitPoint steps, so EnableEditing is not called on this path.
PostReduceList:
        Cursor.Current = Cursors.Default
        ' ErrStr holds the text set by the check that failed: CheckInput, one of the list parsers,
        ' the row limit, or a design call.
        MsgBox(ErrStr, MsgBoxStyle.OkOnly)
    End Sub
End Module
