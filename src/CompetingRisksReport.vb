' Computes power, total sample size or hazard ratio for a two-group time-to-event comparison with
' a competing risk, for every combination of the entered parameter lists, and writes the results
' as report tables, per-row summaries and plots. BuildReport parses panel entries into value
' lists, walks their Cartesian product (at most 5000 rows), and fills Study1 with numbers and
' StudyColumns with formatted text. For each row, ConvertRatesByTime turns incidences into hazard
' rates, CalcCompetingIncidence turns rates into event probabilities, and CalcRiskBound turns
' expected events and the hazard ratio into power. The value -1.7E+308 marks an unavailable result
' and is checked before use.
Imports System.Math
Module CompetingRisksReport
    ''' <summary>
    ''' Reads the settings panel M, computes one result row per parameter combination and writes the
    ''' report through HeScreen, while RefHandle receives progress notes and plots. MO identifies
    ''' the procedure to RecordRouter, the export hook and the plots. A successful run and an
    ''' unexpected run-time error both leave through SD111. A parse failure or too many combinations
    ''' leaves through SD60.
    ''' </summary>
    Sub BuildReport(ByRef MO As Integer, ByRef M() As PanelObjects.PanelObjType, ByRef RefHandle As Pass2023.PanelFrm)
        Dim AccrualTime As Double
        Dim Accrual() As Double
        Dim Alpha As Double
        Dim Alpha1() As Double
        Dim BetaInput, BetaResult As Double
        Dim Beta1(), Comp1Values(), Comp2Values() As Double
        ' Chart titles for the plots; only TestName is filled here before the record goes to
        ' FinishCurveWork.
        Dim ChartTitles As PanelObjects.PassChartTitlesType
        Dim TotalEvents, Events1, Events2 As Double
        Dim Inc1Values(), Inc2Values() As Double
        Dim StopFlag As Integer
        Dim FollowTime As Double
        Dim Followup() As Double
        Dim TempErrMsg As String
        ' Report document that collects titles, table headers, rows, definitions and plot layout
        ' for this run.
        Dim HeScreen As PanelObjects.HeType
        Dim HazardRatio, CompInc1, CompInc2, EventInc1, EventInc2 As Double
        Dim NumIter As Integer
        Dim CompRate1, CompRate2, EventRate1, EventRate2 As Double
        Dim SearchMode As Integer
        Dim LowerBound, MaxIter, TotalN, N1, N2 As Double
        Dim NPAR() As Double
        Dim PrevValue, PrevPower, ProbEvent, ProbEvent1, ProbEvent2, CurrentValue, TargetPower, PowerResult, PropGrp1, PropGrp2 As Double
        Dim RR() As Double
        Dim ProcText() As String
        Dim NumSections As Integer
        Dim ReportNotes() As String
        ' Holds every parsed setting and is passed ByRef to the helper subs, which read
        ' Input_type, TimePeriod, AltHypo and SolveFor from it.
        Dim ParamClass As WinRatioTypes.PASSCompetingRisksType
        Dim IncAbbrev, ProbAbbrev, IncLabel As String
        Dim UpperBound, ZAlpha As Double
        Dim SizeMethod As Integer
        ' Numeric results with one column index per row of the study: 1 and 2 are the group
        ' incidences (2 holds the hazard ratio for the 'Second' input types), 3 and 4 the
        ' competing incidences, 5 accrual, 6 follow-up, 7 total N, 8 proportion in group 1, 9
        ' alpha, 10 beta and 12 expected events. SolveFor names the column being solved.
        Dim Study1(,) As Double
        Dim TitleRuler As Integer
        Dim Range As Double
        Dim DecimalCols() As Integer
        ' For each row, the 1-based position chosen in each of the ten value lists; passed with
        ' Study1 to FinishCurveWork for plotting.
        Dim IntColumns(,) As Integer
        Dim ms0, NumLines, SearchIter As Integer
        ' M0(i) is the number of values parsed for parameter i, in the same 1 to 10 order as the
        ' Study1 columns and the nested loops.
        Dim M0() As Integer
        Dim groups As Double
        ' Text forms of each row's results in columns 1 to 24, reused by the main table, the
        ' details table and the per-row summaries; column 1 is power and column 9 beta.
        Dim StudyColumns(,) As Object
        Dim Point() As Integer
        Dim RealTitles() As String
        Dim Percent(), RealNum() As Double
        Dim AlphaTemp, AlphaHigh, BoundaryAdj As Double
        Dim TempStr As String
        Dim DefLines() As String
        Dim SubTitle As String
        Dim PRuler() As PanelObjects.RulerType
        Dim SectionList(1) As PanelObjects.SectionListType
        Dim RealPower As Integer
        Dim Twomsg As String
        Dim SampleString(1) As String
        Dim ii, jj, kk, kmcount, tmcount, EValue, MM, RRValue, AEValue, CEValue As Integer
        Dim SavedN, TempN As Double
        Dim PlotDecimals As Integer
        Dim ColNames() As String

        ' Ten parameters are varied; arrays indexed by parameter are sized from this count, and
        ' the power column's title is copied from slot NumParameters + 1.
        ParamClass.P.NumParameters = 10
        ReDim M0(ParamClass.P.NumParameters)
        ReDim DecimalCols(12)
        Globals.ProgressCount = 0
        Cursor.Current = Cursors.WaitCursor
        Globals.ProgressCount = 0
        RtfFormatting.AppendText(RefHandle.RichTextBox_Notes, Globals.InfoMessages(53))
        ' From here on any run-time error jumps to SD148, which shows a load error and resumes at
        ' SD111 so the cursor and editing are restored.
        On Error GoTo SD148

        ' ProcText is filled for this procedure; its entry 1 becomes the page title and entry 6 is
        ' appended to the notes before the plots.
        RecordRouter.DispatchRecord(MO, ProcText)
        ReDim RealNum(ParamClass.P.NumParameters)
        ReDim Percent(ParamClass.P.NumParameters)
        ReDim RealTitles(12)
        ReDim Point(ParamClass.P.NumParameters)
        Globals.Tolerance2 = Globals.Tolerance2

        ' The panel choice maps to enum members by name, not by number: panel 0 gives
        ' IndependentFirst (enum value 2) and panel 2 gives CompetingFirst (enum value 0).
        If M(33).Values2(0) = 0 Then ParamClass.Input_type = InputType.IndependentFirst
        If M(33).Values2(0) = 1 Then ParamClass.Input_type = InputType.IndependentSecond
        If M(33).Values2(0) = 2 Then ParamClass.Input_type = InputType.CompetingFirst
        If M(33).Values2(0) = 3 Then ParamClass.Input_type = InputType.CompetingSecond

        ' 'First' types read each group's incidences from separate cells. 'Second' types read the
        ' group-2 entry from cell 35, later used as the hazard ratio, and reuse group 1's
        ' competing-risk cell for group 2. This matches ConvertRatesByTime, which copies group 1's
        ' competing rate to group 2.
        Select Case ParamClass.Input_type
            Case InputType.IndependentFirst
                ParamClass.EV1str = UCase(Trim(M(2).Values2(0)))
                ParamClass.EV2str = UCase(Trim(M(3).Values2(0)))
                ParamClass.CR1str = UCase(Trim(M(50).Values2(0)))
                ParamClass.CR2str = UCase(Trim(M(51).Values2(0)))
            Case InputType.IndependentSecond
                ParamClass.EV1str = UCase(Trim(M(2).Values2(0)))
                ParamClass.EV2str = UCase(Trim(M(35).Values2(0)))
                ParamClass.CR1str = UCase(Trim(M(50).Values2(0)))
                ParamClass.CR2str = UCase(Trim(M(50).Values2(0)))
            Case InputType.CompetingFirst
                ParamClass.EV1str = UCase(Trim(M(54).Values2(0)))
                ParamClass.EV2str = UCase(Trim(M(55).Values2(0)))
                ParamClass.CR1str = UCase(Trim(M(56).Values2(0)))
                ParamClass.CR2str = UCase(Trim(M(57).Values2(0)))
            Case InputType.CompetingSecond
                ParamClass.EV1str = UCase(Trim(M(54).Values2(0)))
                ParamClass.EV2str = UCase(Trim(M(35).Values2(0)))
                ParamClass.CR1str = UCase(Trim(M(56).Values2(0)))
                ParamClass.CR2str = UCase(Trim(M(56).Values2(0)))
        End Select

        ParamClass.AccrualStr = UCase(Trim(M(4).Values2(0)))
        ParamClass.FollowupStr = UCase(Trim(M(112).Values2(0)))
        ParamClass.AlphaStr = UCase(Trim(M(8).Values2(0)))
        ParamClass.BetaStr = UCase(Trim(M(9).Values2(0)))
        ParamClass.TimePeriod = MathHelper.ParseValue(M(115).Values2(0))
        ParamClass.Loss = MathHelper.ParseValue(M(10).Values2(0))
        ' MaxIter is passed to ClampSampleSize; afterwards it is the iteration cap checked after
        ' both the hazard-ratio and the sample-size search.
        FormLauncher.ClampSampleSize(MaxIter)

        'now the hypothesis
        Select Case M(7).Values2(0)
            ' Panel value 0 sets AltHypo 2, which CalcRiskThreshold treats as two-sided (alpha
            ' halved); value 1 sets AltHypo 1, one-sided.
            Case 0
                ParamClass.AltHypo = 2
                ParamClass.Hypostr = StringTable.GetResourceString(1435451)
            Case 1
                ParamClass.AltHypo = 1
                ParamClass.Hypostr = StringTable.GetResourceString(1241721)
        End Select

        ' SolveFor becomes the Study1 column of the unknown: 10 (beta, so power is computed), 7
        ' (total N) or 2 (group-2 value). Panel options 3 and 4 both solve column 2 but search on
        ' opposite sides of a hazard ratio of 1 through SearchMode. Unrecognised options fall back
        ' to computing power.
        ParamClass.SolveFor = M(1).Values2(0) + 1
        Select Case ParamClass.SolveFor
            Case 1
                ParamClass.SolveFor = 10
            Case 2
                ParamClass.SolveFor = 7
            Case 3
                ParamClass.SolveFor = 2
                SearchMode = 1
            Case 4
                ParamClass.SolveFor = 2
                SearchMode = 2
            Case Else
                ParamClass.SolveFor = 10
        End Select

        If ParamClass.SolveFor = 7 Then
            SizeMethod = M(401).Values2(0)
            ' Panel options 1 and 2 become 3 and 4, so in this branch the codes are 0, 3 and 4 and
            ' never share a meaning with codes 1 and 2 of the branch below.
            If SizeMethod > 0 Then SizeMethod = SizeMethod + 2
            Select Case SizeMethod
                Case 0
                    ' Equal allocation: the proportion string is fixed at 0.5, and UseR 2 selects
                    ' the percentage-style parse limits further down.
                    ParamClass.UseR = 2
                    ParamClass.NStr = StringTable.GetResourceString(2681)
                    ParamClass.PropGrp1Str = CStr(0.5)
                Case 3
                    ' Allocation entered as a ratio R; the loop turns it into a group-1 proportion
                    ' of 1/(1+R).
                    ParamClass.UseR = 1
                    ParamClass.NStr = StringTable.GetResourceString(2681)
                    ParamClass.PropGrp1Str = UCase(Trim(M(422).Values2(0)))
                Case 4
                    ' Allocation entered as a percentage in group 1; the loop divides it by 100.
                    ParamClass.UseR = 2
                    ParamClass.NStr = StringTable.GetResourceString(2681)
                    ParamClass.PropGrp1Str = UCase(Trim(M(428).Values2(0)))
                Case 1, 2
            End Select
        Else
            ' When N is given (power or hazard-ratio runs), SizeMethod picks its form: 0 is a
            ' per-group size with equal groups, 1 gives separate group sizes, 2 gives the group-1
            ' size and a ratio, and any other code gives a total N with a percentage in group 1.
            SizeMethod = M(400).Values2(0)
            Select Case SizeMethod
                Case 0
                    ParamClass.UseR = 2
                    ParamClass.NStr = UCase(Trim(M(406).Values2(0)))
                    ParamClass.PropGrp1Str = CStr(0.5)
                Case 1
                    ParamClass.UseR = 0
                    ParamClass.NStr = UCase(Trim(M(417).Values2(0)))
                    ParamClass.PropGrp1Str = UCase(Trim(M(397).Values2(0)))
                Case 2
                    ParamClass.UseR = 1
                    ParamClass.NStr = UCase(Trim(M(417).Values2(0)))
                    ParamClass.PropGrp1Str = UCase(Trim(M(398).Values2(0)))
                Case Else
                    ParamClass.UseR = 2
                    ParamClass.NStr = UCase(Trim(M(429).Values2(0)))
                    ParamClass.PropGrp1Str = UCase(Trim(M(430).Values2(0)))
            End Select
        End If

        ParamClass.HortAxis = M(23).Values2(0)
        ParamClass.Grouping = M(24).Values2(0)
        ' Abs maps a checkbox value of either sign to 1, so the later '= 1' and '<> 0' tests work
        ' whichever sign the panel stores.
        ParamClass.ShowNumericReport = Math.Abs(M(11).Values2(0))
        ParamClass.ShowRef = Math.Abs(M(5).Values2(0))
        ParamClass.ShowDefs = Math.Abs(M(47).Values2(0))
        ParamClass.P.ShowPlots = Math.Abs(M(12).Values2(0))
        ParamClass.P.Show3VarPlots = Math.Abs(M(73).Values2(0))
        ParamClass.P.Show4VarPlots = Math.Abs(M(74).Values2(0))
        ParamClass.P.DisplayEvents = Math.Abs(M(121).Values2(0))
        ParamClass.DecimalRptProbs = M(20).Values2(0)
        ParamClass.DecimalTimes = M(22).Values2(0)
        ParamClass.DecimalIncidences = M(14).Values2(0)
        ParamClass.DecimalP1 = M(29).Values2(0)
        ParamClass.P.DecimalPltProbs = M(21).Values2(0)
        ParamClass.DecimalAlpha = M(31).Values2(0)
        ParamClass.DecimalEvents = M(32).Values2(0)
        ' An entry equal to the resource string asks for summaries of up to 5000 rows, the same as
        ' the row limit; any other entry is taken as the count. Switching summaries off in cell 28
        ' overrides both with 0.
        If M(46).Values2(0) = StringTable.GetResourceString(246387) Then
            ParamClass.Statement = 5000
        Else
            ParamClass.Statement = Abs(CInt(M(46).Values2(0)))
        End If
        If Math.Abs(M(28).Values2(0)) = 0 Then
            ParamClass.Statement = 0
        End If

        SubTitle = Trim(M(13).Values2(0))

        PlotHelpers.SetChartDisplayFlags(2, ParamClass.C, ParamClass.P, M)
        TitleRuler = 2

        ReDim PRuler(5)
        ' Ruler 1 (two tab stops) is used for page titles and the per-row summary section; the
        ' whole ruler set is later handed to LayoutRulers for the plot sections.
        ArgumentBridge.SetRulerTabs(PRuler(1), 2, 0.5, 1, 0, 0)
        ArgumentBridge.SetRulerTabs13(PRuler(2), 14, 0.5, 1.6, 2.05, 2.5, 2.85, 3.45, 4.05, 4.65, 5.25, 5.85, 6.3, 6.8, 7.3, 7.4, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 0)
        ArgumentBridge.SetRulerTabs(PRuler(3), 2, 0.5, 2.5, 0, 0)
        ArgumentBridge.SetTabLayout(PRuler(4), 12, 0.5, 1.65, 2.15, 2.7, 3.4, 4, 4.6, 5.2, 5.8, 6.4, 7, 7.1, 7.1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 0, 0)
        ArgumentBridge.SetRulerTabs8(PRuler(5), 9, 0.5, 1.8, 2.5, 3.2, 3.9, 4.8, 5.5, 6.2, 6.9, 1, 1, 1, 1, 1, 1, 1, 1, 1)

        ' Default axis titles come from cells 150 to 161 for slots 0 to 11. The blocks below
        ' replace slots 1 to 4 for the 'Competing' types, and replace slot 2 whenever that column
        ' holds a hazard ratio.
        For ii = 0 To 11
            RealTitles(ii) = M(150 + ii).Values2(0)
        Next

        ' Solving for the group-2 value always searches on the hazard ratio. A 'First' type is
        ' therefore switched to its 'Second' counterpart here, before parsing, so every SolveFor 2
        ' run below uses a 'Second' type.
        Select Case ParamClass.Input_type
            Case InputType.IndependentFirst
                If ParamClass.SolveFor = 2 Then
                    ParamClass.Input_type = InputType.IndependentSecond
                    RealTitles(2) = M(166).Values2(0)
                End If
            Case InputType.IndependentSecond
                RealTitles(2) = M(166).Values2(0)
            Case InputType.CompetingFirst
                For ii = 1 To 4
                    RealTitles(ii) = M(161 + ii).Values2(0)
                Next
                If ParamClass.SolveFor = 2 Then
                    ParamClass.Input_type = InputType.CompetingSecond
                    RealTitles(2) = M(166).Values2(0)
                End If
            Case InputType.CompetingSecond
                For ii = 1 To 4
                    RealTitles(ii) = M(161 + ii).Values2(0)
                Next
                RealTitles(2) = M(166).Values2(0)
        End Select

        ' Slot 12 titles the expected-events column, which can replace the N column in plots.
        RealTitles(12) = M(167).Values2(0)

        ' Decimal places per Study1 column for FinishCurveWork; column 7 (N) shows whole numbers.
        DecimalCols(1) = ParamClass.DecimalIncidences
        DecimalCols(2) = ParamClass.DecimalIncidences
        DecimalCols(3) = ParamClass.DecimalIncidences
        DecimalCols(4) = ParamClass.DecimalIncidences
        DecimalCols(5) = ParamClass.DecimalTimes
        DecimalCols(6) = ParamClass.DecimalTimes
        DecimalCols(7) = 0
        DecimalCols(8) = ParamClass.DecimalP1
        DecimalCols(9) = ParamClass.DecimalAlpha
        DecimalCols(10) = ParamClass.P.DecimalPltProbs
        DecimalCols(12) = ParamClass.DecimalEvents

        ParamClass.P.PowerId = 10
        ' The title of column 10, the power/beta column, is taken from slot 11, which holds cell
        ' 161.
        RealTitles(ParamClass.P.PowerId) = RealTitles(ParamClass.P.NumParameters + 1)

        ArgumentBridge.ResetDocument(HeScreen)
        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0
        ArgumentBridge.ResetPageTitle(HeScreen.PageTitle)
        ' The document and its page title are reset first, so the title set from ProcText(1) is
        ' not overwritten.
        HeScreen.PageTitle.Title = ProcText(1)

        ReDim SampleString(1)
        ' The three values act as limits: just above 0, just below 1, and a large cap. They bound
        ' parsed entries and the hazard-ratio search interval.
        BoundaryAdj = 1.0E-200
        AlphaHigh = 0.9999999999999999
        AlphaTemp = 10000000000.0

        ' Each ParseSequence call fills a 1-based value array and returns its count into M0; any
        ' text left in TempErrMsg aborts to SD60. Incidences are given 1E-200 and just under 1 as
        ' limits.
        M0(1) = FormLauncher.ParseSequence(ParamClass.EV1str, AlphaHigh, BoundaryAdj, Inc1Values, 1, ParamClass.SolveFor, TempErrMsg, "", True, 0)
        If TempErrMsg > "" Then GoTo SD60

        Select Case ParamClass.Input_type
            Case InputType.CompetingFirst, InputType.IndependentFirst
                M0(2) = FormLauncher.ParseSequence(ParamClass.EV2str, AlphaHigh, BoundaryAdj, Inc2Values, 2, ParamClass.SolveFor, TempErrMsg, "", True, 0)
                If TempErrMsg > "" Then GoTo SD60
            Case InputType.CompetingSecond, InputType.IndependentSecond
                ' For the 'Second' types this entry is a hazard ratio, so AlphaTemp replaces the
                ' just-under-1 limit.
                M0(2) = FormLauncher.ParseSequence(ParamClass.EV2str, AlphaTemp, BoundaryAdj, Inc2Values, 2, ParamClass.SolveFor, TempErrMsg, "", True, 0)
                If TempErrMsg > "" Then GoTo SD60
        End Select

        'Get the vectors of competing risks
        M0(3) = FormLauncher.ParseSequence(ParamClass.CR1str, 1.0, 0.0, Comp1Values, 3, ParamClass.SolveFor, TempErrMsg, "", True, 0)
        If TempErrMsg > "" Then GoTo SD60

        M0(4) = FormLauncher.ParseSequence(ParamClass.CR2str, 1.0, 0.0, Comp2Values, 4, ParamClass.SolveFor, TempErrMsg, "", True, 0)
        If TempErrMsg > "" Then GoTo SD60

        ' Accrual is given a lower limit of 1E-200; CalcCompetingIncidence divides by the accrual
        ' time.
        M0(5) = FormLauncher.ParseSequence(ParamClass.AccrualStr, AlphaTemp, 1.0E-200, Accrual, 5, ParamClass.SolveFor, TempErrMsg, "", True, 0)
        If TempErrMsg > "" Then GoTo SD60

        ' Follow-up has a lower limit of 0, so a study may end at the close of accrual.
        M0(6) = FormLauncher.ParseSequence(ParamClass.FollowupStr, AlphaTemp, 0.0, Followup, 6, ParamClass.SolveFor, TempErrMsg, "", True, 0)
        If TempErrMsg > "" Then GoTo SD60

        ' Sample-size entries are given a lower limit of 2.
        M0(7) = FormLauncher.ParseSequence(ParamClass.NStr, AlphaTemp, 2.0, NPAR, 7, ParamClass.SolveFor, TempErrMsg, "", True, 0)
        If TempErrMsg > "" Then GoTo SD60

        ' The allocation entry is parsed with limits that suit its form: a group-2 size for UseR
        ' 0, a ratio for UseR 1, and a percentage under 100 otherwise.
        Select Case ParamClass.UseR
            Case 0
                M0(8) = FormLauncher.ParseSequence(ParamClass.PropGrp1Str, 1.0E+200, 1.0, RR, 8, ParamClass.SolveFor, TempErrMsg, "", True, 0)
                If TempErrMsg > "" Then GoTo SD60
                ' A first parsed value of 0 is replaced by a default: 50 for a group-2 size.
                If RR(1) = 0.0 Then RR(1) = 50.0
            Case 1
                M0(8) = FormLauncher.ParseSequence(ParamClass.PropGrp1Str, 1.0E+200, 1.0E-200, RR, 8, ParamClass.SolveFor, TempErrMsg, "", True, 0)
                If TempErrMsg > "" Then GoTo SD60
                ' For a ratio the default is 1, meaning equal groups.
                If RR(1) = 0.0 Then RR(1) = 1.0
            Case Else
                M0(8) = FormLauncher.ParseSequence(ParamClass.PropGrp1Str, 99.9999999999999, 1.0E-200, RR, 8, ParamClass.SolveFor, TempErrMsg, "", True, 0)
                If TempErrMsg > "" Then GoTo SD60
                If RR(1) = 0.0 Then RR(1) = 1.0
        End Select

        M0(9) = FormLauncher.ParseSequence(ParamClass.AlphaStr, AlphaHigh, BoundaryAdj, Alpha1, 9, ParamClass.SolveFor, TempErrMsg, "", True, 0)
        If TempErrMsg > "" Then GoTo SD60

        ' Beta is parsed with ParseRangeValues. Its values are the target beta for the searches;
        ' in power runs the computed beta replaces them.
        M0(10) = FormLauncher.ParseRangeValues(ParamClass.BetaStr, AlphaHigh, BoundaryAdj, Beta1, 10, ParamClass.SolveFor, TempErrMsg, "")
        If TempErrMsg > "" Then GoTo SD60

        ' The row count is the product of the ten list counts. For example, 3 incidences, 2
        ' accrual times and 4 alphas, with every other list holding one value, give 24 rows. More
        ' than 5000 stops with an info message.
        groups = 1.0
        For ii = 1 To 10
            groups = groups * M0(ii)
        Next ii
        If groups > 5000.0 Then
            TempErrMsg = Globals.InfoMessages(600)
            GoTo SD60
        End If
        ' Arrays are sized to the row count; rows are numbered from 1, so index 0 stays unused.
        ReDim Study1(12, CInt(groups))
        ReDim IntColumns(10, CInt(groups))
        ReDim StudyColumns(24, CInt(groups))

        ' Summaries are written for rows 1 to Statement, so the count is capped at the number of
        ' rows before ReportNotes is sized.
        If ParamClass.Statement <> 0 Then
            If ParamClass.Statement > groups Then
                ParamClass.Statement = CInt(groups)
            End If
            ReDim ReportNotes(ParamClass.Statement)
        End If

        'Now you have the vectors lets setup the loop
        If ParamClass.TimePeriod <= 0.0 Then
            ' CalcHazardTime and CalcCauseIncidence return the missing marker for a time period of
            ' 0 or less, so 1 is used instead.
            ParamClass.TimePeriod = 1.0
        End If
        ' A loss outside the open interval (0, 1) becomes 0. A loss of exactly 1 would otherwise
        ' reduce the effective N to 0 and later divide by zero when N is inflated for losses.
        If Not (ParamClass.Loss < 1.0 And ParamClass.Loss > 0.0) Then
            ParamClass.Loss = 0.0
        End If

        ' ms0 counts rows across the nested loops; RealPower records whether table headers have
        ' been written yet.
        ms0 = 0
        RealPower = 0
        HeScreen.TitleRuler = PRuler(1)

        ' Title suffix built from the hypothesis, the time period and the loss fraction.
        Twomsg = StringTable.GetResourceString(1737258) & ParamClass.Hypostr & StringTable.GetResourceString(1737273) & NumberFormatter.FormatValue(ParamClass.TimePeriod, ParamClass.DecimalTimes) & StringTable.GetResourceString(1737306) & NumberFormatter.FormatValue(ParamClass.Loss, StringTable.GetResourceString(1737325))

        ' Column labels depend only on whether the input is of the 'Independent' or 'Competing'
        ' kind.
        Select Case ParamClass.Input_type
            Case InputType.IndependentFirst, InputType.IndependentSecond
                IncLabel = StringTable.GetResourceString(1737334)
                IncAbbrev = StringTable.GetResourceString(1737345)
                ProbAbbrev = StringTable.GetResourceString(1737352)
            Case InputType.CompetingFirst, InputType.CompetingSecond
                IncLabel = StringTable.GetResourceString(1417107)
                IncAbbrev = StringTable.GetResourceString(1737359)
                ProbAbbrev = StringTable.GetResourceString(1737366)
        End Select

        ' Ten nested loops enumerate every combination. The innermost (beta) varies fastest, so
        ' with 2 alphas and 3 betas, rows 1 to 3 share the first alpha. ms0 becomes the row
        ' number.
        For ii = 1 To M0(1)
            For jj = 1 To M0(2)
                For kk = 1 To M0(3)
                    For kmcount = 1 To M0(4)
                        For tmcount = 1 To M0(5)
                            For EValue = 1 To M0(6)
                                For MM = 1 To M0(7)
                                    For RRValue = 1 To M0(8)
                                        For AEValue = 1 To M0(9)
                                            For CEValue = 1 To M0(10)
                                                ms0 = ms0 + 1

                                                ' Progress goes to the notes box on every second
                                                ' row.
                                                If (ms0 Mod 2 = 0) Then
                                                    RtfFormatting.AppendText(RefHandle.RichTextBox_Notes, StringTable.GetResourceString(246579) & ms0)
                                                End If

                                                ' The chosen list positions are kept per row for the
                                                ' plotting code.
                                                IntColumns(1, ms0) = ii
                                                IntColumns(2, ms0) = jj
                                                IntColumns(3, ms0) = kk
                                                IntColumns(4, ms0) = kmcount
                                                IntColumns(5, ms0) = tmcount
                                                IntColumns(6, ms0) = EValue
                                                IntColumns(7, ms0) = MM
                                                IntColumns(8, ms0) = RRValue
                                                IntColumns(9, ms0) = AEValue
                                                IntColumns(10, ms0) = CEValue

                                                ' Columns 1 to 6 take the entered values. Columns 1
                                                ' to 4 are overwritten with the computed incidences
                                                ' once the row is solved.
                                                Study1(1, ms0) = Inc1Values(ii)
                                                Study1(2, ms0) = Inc2Values(jj)
                                                Study1(3, ms0) = Comp1Values(kk)
                                                Study1(4, ms0) = Comp2Values(kmcount)
                                                Study1(5, ms0) = Accrual(tmcount)
                                                Study1(6, ms0) = Followup(EValue)

                                                ' In sample-size runs, column 7 holds NPAR only as a
                                                ' starting entry; column 8 becomes the proportion in
                                                ' group 1.
                                                If ParamClass.SolveFor = 7 Then
                                                    Select Case SizeMethod
                                                        Case 0 'Schoenfeld
                                                            Study1(7, ms0) = NPAR(MM)
                                                            Study1(8, ms0) = RR(RRValue)
                                                        Case 3
                                                            Study1(7, ms0) = NPAR(MM)
                                                            ' A ratio R gives a group-1 proportion of 1/(1+R); R
                                                            ' = 2 gives one third.
                                                            Study1(8, ms0) = 1.0 / (1.0 + RR(RRValue))
                                                        Case 4
                                                            Study1(7, ms0) = NPAR(MM)
                                                            ' A percentage of 40 becomes a proportion of 0.4.
                                                            Study1(8, ms0) = RR(RRValue) / 100.0
                                                        Case 1, 2
                                                    End Select
                                                Else
                                                    Select Case SizeMethod
                                                        Case 0 'Schoenfeld
                                                            ' A per-group size of 50 gives N = 100 with half of
                                                            ' it in group 1.
                                                            Study1(7, ms0) = 2.0 * NPAR(MM)
                                                            Study1(8, ms0) = 0.5
                                                        Case 1
                                                            ' Separate sizes: group 1 = 60 and group 2 = 40 give
                                                            ' N = 100 and a proportion of 0.6.
                                                            Study1(7, ms0) = NPAR(MM) + RR(RRValue)
                                                            Study1(8, ms0) = NPAR(MM) / (NPAR(MM) + RR(RRValue))
                                                        Case 2
                                                            ' Group-1 size and ratio: 50 and R = 1.5 give N =
                                                            ' 125 and a proportion of 50/125 = 0.4.
                                                            Study1(7, ms0) = NPAR(MM) + RR(RRValue) * NPAR(MM)
                                                            Study1(8, ms0) = NPAR(MM) / (NPAR(MM) + RR(RRValue) * NPAR(MM))
                                                        Case Else
                                                            ' Total N with a percentage, for example N = 200 and
                                                            ' 40 giving a proportion of 0.4.
                                                            Study1(7, ms0) = NPAR(MM)
                                                            Study1(8, ms0) = RR(RRValue) / 100.0
                                                    End Select
                                                End If

                                                Study1(9, ms0) = Alpha1(AEValue)
                                                Study1(10, ms0) = Beta1(CEValue)

                                                Select Case ParamClass.SolveFor
                                                    Case 2
                                                        ' Hazard-ratio search: N is reduced by the loss
                                                        ' fraction for the calculation (200 with Loss 0.1
                                                        ' gives 180) and restored afterwards, so the table
                                                        ' shows the entered N.
                                                        SavedN = Study1(7, ms0)
                                                        Study1(7, ms0) = Study1(7, ms0) * (1.0 - ParamClass.Loss)
                                                        ' Loads this row into the working variables and
                                                        ' resets NumIter and StopFlag. It also writes 0.5
                                                        ' into column 2, which is overwritten with the
                                                        ' solved ratio further down.
                                                        CalcCompetingRiskRow(StopFlag, NumIter, ms0, PrevValue, PrevPower, ZAlpha, EventInc1, EventInc2, CompInc1, CompInc2, HazardRatio, AccrualTime, FollowTime, TotalN, TotalEvents, ProbEvent, ProbEvent1, ProbEvent2, PropGrp1, PropGrp2, N1, N2, Events1, Events2, EventRate1, EventRate2, CompRate1, CompRate2, TargetPower, BetaInput, Alpha, Study1, ParamClass)
                                                        Select Case ParamClass.Input_type
                                                            Case InputType.IndependentFirst
                                                                Select Case SearchMode
                                                                    Case 1
                                                                        UpperBound = EventInc1
                                                                        LowerBound = BoundaryAdj
                                                                    Case 2
                                                                        UpperBound = 1.0 - CompInc2
                                                                        LowerBound = EventInc1
                                                                End Select
                                                            Case InputType.CompetingSecond, InputType.IndependentSecond
                                                                ' SearchMode 1 searches the hazard ratio between
                                                                ' just above 0 and just below 1; SearchMode 2
                                                                ' searches between just above 1 and AlphaTemp.
                                                                Select Case SearchMode
                                                                    Case 1
                                                                        UpperBound = AlphaHigh
                                                                        LowerBound = BoundaryAdj
                                                                    Case 2
                                                                        UpperBound = AlphaTemp
                                                                        LowerBound = 1.0 + BoundaryAdj
                                                                End Select
                                                            Case InputType.CompetingFirst
                                                                Select Case SearchMode
                                                                    Case 1
                                                                        LowerBound = EventInc1
                                                                        UpperBound = AlphaHigh
                                                                        SearchMode = 2
                                                                    Case 2
                                                                        LowerBound = BoundaryAdj
                                                                        UpperBound = EventInc1
                                                                        SearchMode = 1
                                                                End Select
                                                        End Select
                                                        ' An empty or inverted interval skips the search:
                                                        ' the group-2 incidence is marked missing and beta
                                                        ' is left at the target value.
                                                        If UpperBound > LowerBound Then
                                                            Do
                                                                NumIter = NumIter + 1
                                                                ' Once the interval is within Tolerance2, the lower
                                                                ' bound is raised to the upper one. The midpoint is
                                                                ' then the upper bound, and the exit test passes
                                                                ' unless UpdateBoundsAndLog moves a bound.
                                                                If Math.Abs(UpperBound - LowerBound) <= Globals.Tolerance2 Then
                                                                    LowerBound = UpperBound
                                                                End If
                                                                ' For the 'Second' types the trial value is the
                                                                ' hazard ratio at the interval midpoint; bounds 1
                                                                ' and 3 give a trial ratio of 2.
                                                                Select Case ParamClass.Input_type
                                                                    Case InputType.CompetingFirst, InputType.IndependentFirst
                                                                        EventInc2 = (LowerBound + UpperBound) / 2.0
                                                                    Case InputType.CompetingSecond, InputType.IndependentSecond
                                                                        HazardRatio = (LowerBound + UpperBound) / 2.0
                                                                End Select
                                                                ' Each trial ratio repeats the conversion of
                                                                ' CalcCompetingRiskRow: group-2 rates and incidences
                                                                ' first, then event probabilities and expected
                                                                ' events.
                                                                ConvertRatesByTime(EventInc1, EventInc2, CompInc1, CompInc2, HazardRatio, EventRate1, EventRate2, CompRate1, CompRate2, ParamClass)
                                                                CalcCompetingIncidence(ProbEvent, ProbEvent1, ProbEvent2, EventRate1, EventRate2, CompRate1, CompRate2, AccrualTime, FollowTime, PropGrp1)
                                                                If ProbEvent <> -1.7E+308 Then
                                                                    TotalEvents = TotalN * ProbEvent
                                                                    Events1 = TotalN * PropGrp1 * ProbEvent1
                                                                    Events2 = TotalN * (1.0 - PropGrp1) * ProbEvent2
                                                                Else
                                                                    TotalEvents = -1.7E+308
                                                                    Events1 = -1.7E+308
                                                                    Events2 = -1.7E+308
                                                                End If
                                                                ' The hazard ratio is recomputed from the two event
                                                                ' rates, so it equals the trial value whenever both
                                                                ' rates are available.
                                                                If Not (EventRate1 = -1.7E+308) And Not (EventRate2 = -1.7E+308) Then
                                                                    HazardRatio = EventRate2 / EventRate1
                                                                Else
                                                                    HazardRatio = -1.7E+308
                                                                End If
                                                                ' CurrentValue is the quantity being searched,
                                                                ' handed to UpdateBoundsAndLog together with its
                                                                ' power.
                                                                Select Case ParamClass.Input_type
                                                                    Case InputType.CompetingFirst, InputType.IndependentFirst
                                                                        CurrentValue = EventInc2
                                                                    Case InputType.CompetingSecond, InputType.IndependentSecond
                                                                        CurrentValue = HazardRatio
                                                                End Select
                                                                If HazardRatio <> -1.7E+308 Then
                                                                    ' Power for the trial ratio. If the ratio is
                                                                    ' missing, power 0 and beta 1 are used, and the
                                                                    ' bounds are reset to span from just above 0 to
                                                                    ' EventInc2.
                                                                    CalcRiskBound(TotalN, ProbEvent, EventRate1, EventRate2, CompRate1, CompRate2, PropGrp1, ZAlpha, BetaResult, PowerResult, SearchMode, ParamClass)
                                                                Else
                                                                    PowerResult = 0.0
                                                                    BetaResult = 1.0
                                                                    UpperBound = EventInc2
                                                                    LowerBound = BoundaryAdj
                                                                End If
                                                                ' UpdateBoundsAndLog receives the target and trial
                                                                ' power, the search direction, both bounds, StopFlag
                                                                ' and the iteration counts. Termination depends on
                                                                ' it narrowing the bounds or setting StopFlag.
                                                                PowerSearchStep.UpdateBoundsAndLog(TargetPower, PowerResult, SearchMode, UpperBound, LowerBound, CurrentValue, StopFlag, PrevPower, PrevValue, NumIter, MaxIter, RefHandle)
                                                            Loop Until Math.Abs(LowerBound - UpperBound) < Globals.Tolerance2 Or StopFlag
                                                        Else
                                                            EventInc2 = -1.7E+308
                                                            BetaResult = Study1(10, ms0)
                                                            PowerResult = 1.0 - Study1(10, ms0)
                                                        End If
                                                        ' Reaching the iteration cap marks the group-2
                                                        ' incidence missing; the hazard ratio still goes to
                                                        ' column 2.
                                                        If NumIter >= MaxIter Then
                                                            EventInc2 = -1.7E+308
                                                        End If
                                                        ' Restores the entered N that was reduced for losses
                                                        ' before the search.
                                                        Study1(7, ms0) = SavedN
                                                    Case 7
                                                        ' Sample-size search: the row is loaded first to get
                                                        ' the rates and event probability, which do not
                                                        ' depend on N.
                                                        CalcCompetingRiskRow(StopFlag, NumIter, ms0, PrevValue, PrevPower, ZAlpha, EventInc1, EventInc2, CompInc1, CompInc2, HazardRatio, AccrualTime, FollowTime, TotalN, TotalEvents, ProbEvent, ProbEvent1, ProbEvent2, PropGrp1, PropGrp2, N1, N2, Events1, Events2, EventRate1, EventRate2, CompRate1, CompRate2, TargetPower, BetaInput, Alpha, Study1, ParamClass)
                                                        SearchMode = 2
                                                        ' N is searched over whole numbers from 1 up to
                                                        ' MaxIterations2, with SearchMode 2.
                                                        UpperBound = Globals.MaxIterations2
                                                        LowerBound = 1.0
                                                        ' ZAlpha is recomputed from the row's alpha, giving
                                                        ' the same value CalcCompetingRiskRow already set.
                                                        CalcRiskThreshold(Alpha, ZAlpha, ParamClass)
                                                        Do
                                                            NumIter = NumIter + 1
                                                            ' Wide intervals are probed close to the lower bound
                                                            ' instead of at the midpoint. Bounds 1 and 100000
                                                            ' (range 99999) try N = Fix(1 + 49.9995) = 50, and a
                                                            ' range of 500 tries N = Fix(L + 50). The midpoint
                                                            ' is used only within a range of 110, and a range of
                                                            ' 1 or less collapses onto the upper bound.
                                                            Range = UpperBound - LowerBound
                                                            If Range <= 1.0 Then
                                                                LowerBound = UpperBound
                                                                Range = 0.0
                                                            End If
                                                            If Range > 9000.0 Then
                                                                TotalN = Fix(LowerBound + Range * 0.0005)
                                                            ElseIf Range > 1010.0 Then
                                                                TotalN = Fix(LowerBound + Range * 0.01)
                                                            ElseIf Range > 110.0 Then
                                                                TotalN = Fix(LowerBound + Range * 0.1)
                                                            Else
                                                                TotalN = Fix((LowerBound + UpperBound) / 2.0)
                                                            End If
                                                            CurrentValue = TotalN
                                                            CalcRiskBound(TotalN, ProbEvent, EventRate1, EventRate2, CompRate1, CompRate2, PropGrp1, ZAlpha, BetaResult, PowerResult, SearchMode, ParamClass)
                                                            PowerSearchStep.UpdateBoundsAndLog(TargetPower, PowerResult, SearchMode, UpperBound, LowerBound, CurrentValue, StopFlag, PrevPower, PrevValue, NumIter, MaxIter, RefHandle)
                                                        Loop Until Math.Abs(LowerBound - UpperBound) < Globals.Tolerance2 Or StopFlag
                                                        ' The found N is written to column 7 and the row is
                                                        ' reloaded, so events and power are recomputed for
                                                        ' it. CalcCompetingRiskRow resets NumIter, so the
                                                        ' search count is saved first.
                                                        Study1(7, ms0) = TotalN
                                                        SearchIter = NumIter
                                                        CalcCompetingRiskRow(StopFlag, NumIter, ms0, PrevValue, PrevPower, ZAlpha, EventInc1, EventInc2, CompInc1, CompInc2, HazardRatio, AccrualTime, FollowTime, TotalN, TotalEvents, ProbEvent, ProbEvent1, ProbEvent2, PropGrp1, PropGrp2, N1, N2, Events1, Events2, EventRate1, EventRate2, CompRate1, CompRate2, TargetPower, BetaInput, Alpha, Study1, ParamClass)
                                                        CalcRiskBound(TotalN, ProbEvent, EventRate1, EventRate2, CompRate1, CompRate2, PropGrp1, ZAlpha, BetaResult, PowerResult, SearchMode, ParamClass)
                                                        ' N is inflated for losses and rounded up: 190 with
                                                        ' Loss 0.05 gives 190/0.95 = 200, while 191 gives
                                                        ' 201.05 and so 202.
                                                        Study1(7, ms0) = Math.Ceiling(TotalN / (1.0 - ParamClass.Loss))
                                                        ' A search that used up MaxIter iterations reports N
                                                        ' as missing.
                                                        If SearchIter >= MaxIter Then
                                                            Study1(7, ms0) = -1.7E+308
                                                        End If
                                                    Case Else
                                                        ' Power run: N gets the same temporary loss
                                                        ' reduction as in the hazard-ratio search, and power
                                                        ' comes straight from CalcRiskBound.
                                                        TempN = Study1(7, ms0)
                                                        Study1(7, ms0) = Study1(7, ms0) * (1.0 - ParamClass.Loss)
                                                        CalcCompetingRiskRow(StopFlag, NumIter, ms0, PrevValue, PrevPower, ZAlpha, EventInc1, EventInc2, CompInc1, CompInc2, HazardRatio, AccrualTime, FollowTime, TotalN, TotalEvents, ProbEvent, ProbEvent1, ProbEvent2, PropGrp1, PropGrp2, N1, N2, Events1, Events2, EventRate1, EventRate2, CompRate1, CompRate2, TargetPower, BetaInput, Alpha, Study1, ParamClass)
                                                        CalcRiskBound(TotalN, ProbEvent, EventRate1, EventRate2, CompRate1, CompRate2, PropGrp1, ZAlpha, BetaResult, PowerResult, SearchMode, ParamClass)
                                                        CurrentValue = BetaResult
                                                        Study1(7, ms0) = TempN
                                                End Select

                                                ' The computed incidences replace the entered ones.
                                                ' Column 2 holds the hazard ratio for 'Second'
                                                ' types, which in a hazard-ratio run is the solved
                                                ' ratio.
                                                Study1(1, ms0) = EventInc1
                                                Select Case ParamClass.Input_type
                                                    Case InputType.CompetingFirst, InputType.IndependentFirst
                                                        Study1(2, ms0) = EventInc2
                                                    Case InputType.CompetingSecond, InputType.IndependentSecond
                                                        Study1(2, ms0) = HazardRatio
                                                End Select
                                                Study1(3, ms0) = CompInc1
                                                Study1(4, ms0) = CompInc2
                                                ' Group sizes split the reported N, after any loss
                                                ' inflation, with group 1 truncated: N = 101 with
                                                ' proportion 0.5 gives N1 = 50 and N2 = 51.
                                                N1 = Fix(Study1(7, ms0) * PropGrp1)
                                                N2 = Study1(7, ms0) - N1
                                                ' Column 10 now holds the achieved beta instead of
                                                ' the target. Expected events, based on the N after
                                                ' losses, go to column 12.
                                                Study1(10, ms0) = BetaResult
                                                Study1(12, ms0) = TotalEvents

                                                ' Power text is formed only when beta is available;
                                                ' otherwise column 1 stays empty.
                                                If Study1(10, ms0) <> -1.7E+308 Then
                                                    StudyColumns(1, ms0) = NumberFormatter.FormatValue(1.0 - Study1(10, ms0), ParamClass.DecimalRptProbs)
                                                End If
                                                ' Column 4 formats EventInc2 directly, so for
                                                ' 'Second' types it shows the derived group-2
                                                ' incidence while column 12 shows the hazard ratio.
                                                StudyColumns(2, ms0) = NumberFormatter.FormatValue(Study1(7, ms0), 0)
                                                StudyColumns(3, ms0) = NumberFormatter.FormatValue(Study1(1, ms0), ParamClass.DecimalIncidences)
                                                StudyColumns(4, ms0) = NumberFormatter.FormatValue(EventInc2, ParamClass.DecimalIncidences)
                                                StudyColumns(5, ms0) = NumberFormatter.FormatValue(Study1(5, ms0), ParamClass.DecimalTimes)
                                                StudyColumns(6, ms0) = NumberFormatter.FormatValue(Study1(6, ms0), ParamClass.DecimalTimes)
                                                StudyColumns(7, ms0) = NumberFormatter.FormatValue(Study1(8, ms0), ParamClass.DecimalP1)
                                                StudyColumns(8, ms0) = NumberFormatter.FormatValue(Study1(9, ms0), ParamClass.DecimalAlpha)
                                                StudyColumns(9, ms0) = NumberFormatter.FormatValue(Study1(10, ms0), ParamClass.DecimalRptProbs)
                                                StudyColumns(10, ms0) = NumberFormatter.FormatValue(Study1(3, ms0), ParamClass.DecimalIncidences)
                                                StudyColumns(11, ms0) = NumberFormatter.FormatValue(Study1(4, ms0), ParamClass.DecimalIncidences)
                                                StudyColumns(12, ms0) = NumberFormatter.FormatValue(HazardRatio, ParamClass.DecimalIncidences)
                                                StudyColumns(13, ms0) = NumberFormatter.FormatValue(N1, 0)
                                                StudyColumns(14, ms0) = NumberFormatter.FormatValue(N2, 0)
                                                StudyColumns(15, ms0) = NumberFormatter.FormatValue(TotalEvents, ParamClass.DecimalEvents)
                                                StudyColumns(16, ms0) = NumberFormatter.FormatValue(Events1, ParamClass.DecimalEvents)
                                                StudyColumns(17, ms0) = NumberFormatter.FormatValue(Events2, ParamClass.DecimalEvents)
                                                StudyColumns(18, ms0) = NumberFormatter.FormatValue(ProbEvent, ParamClass.DecimalIncidences)
                                                StudyColumns(19, ms0) = NumberFormatter.FormatValue(ProbEvent1, ParamClass.DecimalIncidences)
                                                StudyColumns(20, ms0) = NumberFormatter.FormatValue(ProbEvent2, ParamClass.DecimalIncidences)
                                                StudyColumns(21, ms0) = NumberFormatter.FormatValue(EventRate1, ParamClass.DecimalIncidences)
                                                StudyColumns(22, ms0) = NumberFormatter.FormatValue(EventRate2, ParamClass.DecimalIncidences)
                                                StudyColumns(23, ms0) = NumberFormatter.FormatValue(CompRate1, ParamClass.DecimalIncidences)
                                                StudyColumns(24, ms0) = NumberFormatter.FormatValue(CompRate2, ParamClass.DecimalIncidences)

                                                ' Main table: headers are written once, on the first
                                                ' row, then one line follows per row.
                                                If (ParamClass.ShowNumericReport = 1) Then
                                                    If (RealPower = 0) Then
                                                        HeScreen.PageTitle.Line1a = SubTitle
                                                        ArgumentBridge.SetReportTitle(StringTable.GetResourceString(246747) & Twomsg, StringTable.GetResourceString(246747), 0, HeScreen)
                                                        ArgumentBridge.WritePanelValue(M, HeScreen, True, "")
                                                        ' Five header lines; the last one names each column
                                                        ' in the same order as the row line written below.
                                                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1453580), 0, StringTable.GetResourceString(1453566), 0, StringTable.GetResourceString(1453580), 0, StringTable.GetResourceString(1453566), 0, "", 0, "", 0, "", 0, "", 0, HeScreen)
                                                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1737373), 0, StringTable.GetResourceString(1737373), 0, StringTable.GetResourceString(1737382), 0, StringTable.GetResourceString(1737382), 0, "", 0, StringTable.GetResourceString(1737391), 0, "", 0, "", 0, HeScreen)
                                                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1417116), 0, StringTable.GetResourceString(1221186), 0, StringTable.GetResourceString(1372880), 0, StringTable.GetResourceString(1372880), 0, StringTable.GetResourceString(1737404), 0, StringTable.GetResourceString(1737404), 0, StringTable.GetResourceString(1737415), 0, StringTable.GetResourceString(34127), 0, "", 0, "", 0, HeScreen)
                                                        ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1453580), 0, StringTable.GetResourceString(1453566), 0, StringTable.GetResourceString(1453580), 0, StringTable.GetResourceString(126275), 0, IncLabel, 0, IncLabel, 0, IncLabel, 0, IncLabel, 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(1737428), 0, HeScreen)
                                                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(1737435), 0, StringTable.GetResourceString(1045795), 0, IncAbbrev & 1, 0, IncAbbrev & 2, 0, ProbAbbrev & 1, 0, ProbAbbrev & 2, 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(1737440), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(168453), 0, HeScreen)

                                                        ' Highlights the solved column: the header over the
                                                        ' hazard ratio for SolveFor 2, the N, N1 and N2
                                                        ' headers for 7, and otherwise the power header.
                                                        Select Case ParamClass.SolveFor
                                                            Case 2
                                                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(1045795), HeScreen)
                                                            Case 7
                                                                ReDim ColNames(2)
                                                                ColNames(0) = StringTable.GetResourceString(247324)
                                                                ColNames(1) = StringTable.GetResourceString(247329)
                                                                ColNames(2) = StringTable.GetResourceString(74384)
                                                                ArgumentBridge.AddHighlightedColumns(ColNames, HeScreen)
                                                            Case Else
                                                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), HeScreen)
                                                        End Select
                                                        RealPower = 1
                                                    End If
                                                    ' Row line in header order: power, N, N1, N2,
                                                    ' proportion, hazard ratio, incidences 1 and 2,
                                                    ' competing incidences 1 and 2, accrual, follow-up,
                                                    ' alpha and the row number.
                                                    ArgumentBridge.InvokeLateBound(StudyColumns(1, ms0), 2, StudyColumns(2, ms0), 2, StudyColumns(13, ms0), 2, StudyColumns(14, ms0), 2, StudyColumns(7, ms0), 2, StudyColumns(12, ms0), 2, StudyColumns(3, ms0), 2, StudyColumns(4, ms0), 2, StudyColumns(10, ms0), 2, StudyColumns(11, ms0), 2, StudyColumns(5, ms0), 2, StudyColumns(6, ms0), 2, StudyColumns(8, ms0), 2, ms0, 2, HeScreen, "", 0)
                                                End If

                                                ' Summary paragraph for the first Statement rows.
                                                ' ReportNotes is allocated only when Statement is
                                                ' nonzero, and no row beyond Statement is written.
                                                If ms0 <= ParamClass.Statement Then
                                                    ReportNotes(ms0) = StringTable.GetResourceString(1737447)
                                                    ReportNotes(ms0) &= StringTable.GetResourceString(1737651)
                                                    ReportNotes(ms0) &= StringTable.GetResourceString(1737849)
                                                    ReportNotes(ms0) &= StringTable.GetResourceString(1738063)
                                                    ReportNotes(ms0) &= StringTable.GetResourceString(1738253)
                                                    ReportNotes(ms0) &= StringTable.GetResourceString(1738425)
                                                    ReportNotes(ms0) &= StringTable.GetResourceString(1738613)
                                                    ReportNotes(ms0) &= StringTable.GetResourceString(1738809)
                                                    If ParamClass.AltHypo = 2 Then
                                                        TempStr = StringTable.GetResourceString(250650)
                                                    Else
                                                        TempStr = StringTable.GetResourceString(250657)
                                                    End If
                                                    ' Each AppendText call adds a labelled value to the
                                                    ' paragraph: test sidedness, sizes, the power
                                                    ' percentage, alpha, hazard ratio, times, input
                                                    ' kind, incidences and loss.
                                                    ReportNotes(ms0) = NumberFormatter.AppendText(ReportNotes(ms0), StringTable.GetResourceString(1738912), TempStr, StringTable.GetResourceString(249219))
                                                    ReportNotes(ms0) = NumberFormatter.AppendText(ReportNotes(ms0), StringTable.GetResourceString(265301), StudyColumns(2, ms0), StringTable.GetResourceString(249219))
                                                    ReportNotes(ms0) = NumberFormatter.AppendText(ReportNotes(ms0), StringTable.GetResourceString(250582), StudyColumns(13, ms0), StringTable.GetResourceString(249219))
                                                    ReportNotes(ms0) = NumberFormatter.AppendText(ReportNotes(ms0), StringTable.GetResourceString(250591), StudyColumns(14, ms0), StringTable.GetResourceString(249219))
                                                    ' Column 10 holds beta, so 100 - 100 × beta is power
                                                    ' as a percentage; beta 0.2 gives 80. Two fewer
                                                    ' decimals than for probabilities are shown, with 0
                                                    ' as the floor.
                                                    If Study1(ParamClass.P.PowerId, ms0) <> -1.7E+308 Then
                                                        PlotDecimals = MathHelper.Max2(ParamClass.DecimalRptProbs - 2, 0)
                                                        TempStr = NumberFormatter.FormatValue(100.0 - 100.0 * Study1(ParamClass.P.PowerId, ms0), PlotDecimals)
                                                    Else
                                                        TempStr = ""
                                                    End If
                                                    ReportNotes(ms0) = NumberFormatter.AppendText(ReportNotes(ms0), StringTable.GetResourceString(1738927), TempStr, StringTable.GetResourceString(249219))
                                                    ReportNotes(ms0) = NumberFormatter.AppendText(ReportNotes(ms0), StringTable.GetResourceString(1738942), StudyColumns(8, ms0), StringTable.GetResourceString(249219))
                                                    ReportNotes(ms0) = NumberFormatter.AppendText(ReportNotes(ms0), StringTable.GetResourceString(1738957), StudyColumns(12, ms0), StringTable.GetResourceString(249219))
                                                    ' Total study duration is accrual plus follow-up.
                                                    ReportNotes(ms0) = NumberFormatter.AppendText(ReportNotes(ms0), StringTable.GetResourceString(1738966), NumberFormatter.FormatValue(Study1(5, ms0) + Study1(6, ms0), ParamClass.DecimalTimes), StringTable.GetResourceString(249219))
                                                    ReportNotes(ms0) = NumberFormatter.AppendText(ReportNotes(ms0), StringTable.GetResourceString(1738989), StudyColumns(5, ms0), StringTable.GetResourceString(249219))
                                                    ReportNotes(ms0) = NumberFormatter.AppendText(ReportNotes(ms0), StringTable.GetResourceString(1739008), StudyColumns(6, ms0), StringTable.GetResourceString(249219))
                                                    Select Case ParamClass.Input_type
                                                        Case InputType.IndependentFirst, InputType.IndependentSecond
                                                            TempStr = StringTable.GetResourceString(1739029)
                                                        Case InputType.CompetingFirst, InputType.CompetingSecond
                                                            TempStr = StringTable.GetResourceString(1739094)
                                                    End Select
                                                    ReportNotes(ms0) = NumberFormatter.AppendText(ReportNotes(ms0), StringTable.GetResourceString(1739157), TempStr, StringTable.GetResourceString(249219))
                                                    ReportNotes(ms0) = NumberFormatter.AppendText(ReportNotes(ms0), StringTable.GetResourceString(1739178), NumberFormatter.FormatValue(ParamClass.TimePeriod, ParamClass.DecimalTimes), StringTable.GetResourceString(249219))
                                                    ReportNotes(ms0) = NumberFormatter.AppendText(ReportNotes(ms0), StringTable.GetResourceString(1739187), StudyColumns(3, ms0), StringTable.GetResourceString(249219))
                                                    ReportNotes(ms0) = NumberFormatter.AppendText(ReportNotes(ms0), StringTable.GetResourceString(1739198), StudyColumns(4, ms0), StringTable.GetResourceString(249219))
                                                    ReportNotes(ms0) = NumberFormatter.AppendText(ReportNotes(ms0), StringTable.GetResourceString(1739209), StudyColumns(10, ms0), StringTable.GetResourceString(249219))
                                                    ReportNotes(ms0) = NumberFormatter.AppendText(ReportNotes(ms0), StringTable.GetResourceString(1739220), StudyColumns(11, ms0), StringTable.GetResourceString(249219))
                                                    ReportNotes(ms0) = NumberFormatter.AppendText(ReportNotes(ms0), StringTable.GetResourceString(1739231), NumberFormatter.FormatValue(ParamClass.Loss, StringTable.GetResourceString(1737325)), StringTable.GetResourceString(249219))
                                                End If
                                            Next CEValue
                                        Next AEValue
                                    Next RRValue
                                Next MM
                            Next EValue
                        Next tmcount
                    Next kmcount
                Next kk
            Next jj
        Next ii

        ' With the export flag on, only the power of row 1 is exported and no report is written.
        If Globals.Flags.IsEnabled Then
            Globals.Flags.ExportPlot(MO, 1.0 - Study1(10, 1))
        Else
            If (ParamClass.ShowNumericReport = 1) Then
                ' Details table: event counts, event probabilities and hazard rates per row, with
                ' its own headers.
                ArgumentBridge.SetSingleColumnJustification(14, MatrixPrinter.ReportLayout.Left, HeScreen)
                ArgumentBridge.ApplyReportSettings(HeScreen, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

                RealPower = 0
                ' RealPower was reset to 0, so headers are written again for this second table.
                For ms0 = 1 To CInt(groups)
                    If (RealPower = 0) Then
                        HeScreen.PageTitle.Line1a = SubTitle
                        ArgumentBridge.SetReportTitle(StringTable.GetResourceString(246747) & Twomsg & StringTable.GetResourceString(308438), StringTable.GetResourceString(1739252), 0, HeScreen)
                        ' Passes True only for sample-size runs, whereas the main table passed
                        ' True unconditionally.
                        ArgumentBridge.WritePanelValue(M, HeScreen, ParamClass.SolveFor = 7, "")
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1453580), 0, StringTable.GetResourceString(1453566), 0, "", 0, HeScreen)
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1453580), 0, StringTable.GetResourceString(1453566), 0, StringTable.GetResourceString(1737382), 0, StringTable.GetResourceString(1737382), 0, "", 0, HeScreen)
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(103608), 0, StringTable.GetResourceString(1453580), 0, StringTable.GetResourceString(1453566), 0, StringTable.GetResourceString(1372880), 0, StringTable.GetResourceString(1372880), 0, StringTable.GetResourceString(1737404), 0, StringTable.GetResourceString(1737404), 0, "", 0, HeScreen)
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1221186), 0, StringTable.GetResourceString(1221186), 0, StringTable.GetResourceString(1221186), 0, StringTable.GetResourceString(1221186), 0, "", 0, HeScreen)
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1453580), 0, StringTable.GetResourceString(1453566), 0, StringTable.GetResourceString(1372880), 0, StringTable.GetResourceString(1372880), 0, StringTable.GetResourceString(1372880), 0, StringTable.GetResourceString(1408355), 0, StringTable.GetResourceString(1408355), 0, StringTable.GetResourceString(1408355), 0, StringTable.GetResourceString(1408355), 0, StringTable.GetResourceString(1737428), 0, HeScreen)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(180515), 0, StringTable.GetResourceString(264510), 0, StringTable.GetResourceString(1372734), 0, StringTable.GetResourceString(1372864), 0, StringTable.GetResourceString(1739307), 0, StringTable.GetResourceString(1739320), 0, StringTable.GetResourceString(1739335), 0, StringTable.GetResourceString(1739350), 0, StringTable.GetResourceString(1739359), 0, StringTable.GetResourceString(1739368), 0, StringTable.GetResourceString(1739377), 0, StringTable.GetResourceString(168453), 0, HeScreen)
                        Select Case ParamClass.SolveFor
                            Case 7
                                ReDim ColNames(2)
                                ColNames(0) = StringTable.GetResourceString(1372734)
                                ColNames(1) = StringTable.GetResourceString(1372864)
                                ColNames(2) = StringTable.GetResourceString(264510)
                                ' Sample-size runs highlight the three expected-event columns.
                                ArgumentBridge.AddHighlightedColumns(ColNames, HeScreen)
                        End Select
                        RealPower = 1
                    End If
                    ' Row line: beta, total and per-group events, overall and per-group event
                    ' probabilities, event and competing rates per group, and the row number.
                    ArgumentBridge.InvokeLateBound(StudyColumns(9, ms0), 2, StudyColumns(15, ms0), 2, StudyColumns(16, ms0), 2, StudyColumns(17, ms0), 2, StudyColumns(18, ms0), 2, StudyColumns(19, ms0), 2, StudyColumns(20, ms0), 2, StudyColumns(21, ms0), 2, StudyColumns(22, ms0), 2, StudyColumns(23, ms0), 2, StudyColumns(24, ms0), 2, ms0, 2, HeScreen, "", 0)
                Next ms0

                ' The definitions list varies with the input kind. Lines are counted as they are
                ' added so the array can be trimmed afterwards.
                If (ParamClass.ShowDefs <> 0) Then
                    ReDim DefLines(20)
                    NumLines = 0
                    DefLines(0) = StringTable.GetResourceString(154765)
                    Select Case ParamClass.Input_type
                        Case InputType.IndependentFirst, InputType.IndependentSecond
                            NumLines = NumLines + 1
                            DefLines(NumLines) = StringTable.GetResourceString(1739386)
                        Case InputType.CompetingFirst, InputType.CompetingSecond
                            NumLines = NumLines + 1
                            DefLines(NumLines) = StringTable.GetResourceString(1739522)
                    End Select
                    NumLines = NumLines + 1
                    DefLines(NumLines) = StringTable.GetResourceString(1739656)
                    NumLines = NumLines + 1
                    DefLines(NumLines) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value0)
                    NumLines = NumLines + 1
                    DefLines(NumLines) = StringTable.GetResourceString(1739814)
                    NumLines = NumLines + 1
                    DefLines(NumLines) = StringTable.GetResourceString(1739911)
                    NumLines = NumLines + 1
                    DefLines(NumLines) = StringTable.GetResourceString(1740069)
                    NumLines = NumLines + 1
                    DefLines(NumLines) = StringTable.GetResourceString(1740241)
                    Select Case ParamClass.Input_type
                        Case InputType.IndependentFirst, InputType.IndependentSecond
                            NumLines = NumLines + 1
                            DefLines(NumLines) = StringTable.GetResourceString(1740515)
                            NumLines = NumLines + 1
                            DefLines(NumLines) = StringTable.GetResourceString(1740771)
                        Case InputType.CompetingFirst, InputType.CompetingSecond
                            NumLines = NumLines + 1
                            DefLines(NumLines) = StringTable.GetResourceString(1741037)
                            NumLines = NumLines + 1
                            DefLines(NumLines) = StringTable.GetResourceString(1741291)
                    End Select
                    NumLines = NumLines + 1
                    DefLines(NumLines) = StringTable.GetResourceString(1741555)
                    NumLines = NumLines + 1
                    DefLines(NumLines) = StringTable.GetResourceString(1741640)
                    NumLines = NumLines + 1
                    DefLines(NumLines) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group1Value10)
                    NumLines = NumLines + 1
                    DefLines(NumLines) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value5)
                    NumLines = NumLines + 1
                    DefLines(NumLines) = StringTable.GetResourceString(1741757)
                    NumLines = NumLines + 1
                    DefLines(NumLines) = StringTable.GetResourceString(1741862)
                    NumLines = NumLines + 1
                    DefLines(NumLines) = StringTable.GetResourceString(1742046)
                    NumLines = NumLines + 1
                    DefLines(NumLines) = StringTable.GetResourceString(1742214)
                    NumLines = NumLines + 1
                    DefLines(NumLines) = StringTable.GetResourceString(1742520)
                    NumLines = NumLines + 1
                    DefLines(NumLines) = StringTable.GetResourceString(1742736)
                    NumLines = NumLines + 1
                    DefLines(NumLines) = StringTable.GetResourceString(1742962)
                    ' Trims DefLines to entries 0 to NumLines, so only the filled lines are handed
                    ' over.
                    ReDim Preserve DefLines(NumLines)
                    ArgumentBridge.AddDefinitionLines(NumLines, DefLines, HeScreen)
                End If

                ' Layout for the details table, matching the main table apart from the title kind.
                ArgumentBridge.SetSingleColumnJustification(12, MatrixPrinter.ReportLayout.Left, HeScreen)
                ArgumentBridge.ApplyReportSettings(HeScreen, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind4, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
            End If

            ' Writes the per-row summaries, rows 1 to Statement, under ruler 1.
            DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, ReportNotes, ParamClass.Statement, RealPower, PRuler(1), SubTitle, HeScreen)

            ' References section, written when the option is set.
            If ParamClass.ShowRef <> 0 Then
                NumLines = 3
                ReDim DefLines(NumLines)
                DefLines(0) = StringTable.GetResourceString(87650)
                DefLines(1) = StringTable.GetResourceString(1743132)
                DefLines(2) = StringTable.GetResourceString(1743444)
                DefLines(3) = StringTable.GetResourceString(1743662)
                DropoutTables.WriteGroupHeader(NumLines, DefLines, HeScreen, False)
            End If

            ' Plots are prepared only when at least one plot type is switched on.
            If (ParamClass.P.ShowPlots = 1) Or (ParamClass.P.Show3VarPlots = 1) Or (ParamClass.P.Show4VarPlots = 1) Then
                ChartTitles.TestName = ParamClass.Hypostr & StringTable.GetResourceString(1743966)
                ParamClass.P.ProcIDNum = MO
                ParamClass.P.PowerDisplay = ChartBuilder.PowerDisplayModes.Power
                ' When events are to be shown, column 7 is overwritten with expected events, along
                ' with its title and decimals, so the plots show events where N would be. Study1
                ' feeds only the plots after this point.
                If ParamClass.P.DisplayEvents <> 0 Then
                    For ms0 = 1 To CInt(groups)
                        Study1(7, ms0) = Study1(12, ms0)
                    Next ms0
                    RealTitles(7) = RealTitles(12)
                    DecimalCols(7) = DecimalCols(12)
                End If
                ' The group-1 proportion becomes a percentage for plotting (0.4 becomes 40).
                For ii = 1 To CInt(groups)
                    Study1(8, ii) = 100.0 * Study1(8, ii)
                Next ii
                ' FinishCurveWork receives every row, the list counts and positions, titles and
                ' decimals before the three plot types are set up.
                ParamClass.P.FinishCurveWork(groups, M0, DecimalCols, IntColumns, Study1, RealTitles, ChartTitles, Beta1, True)

                ' Each plot type sets its own axis, legend, interactivity and visibility cells,
                ' then is applied; the Y axis is the solved column for all three.
                ParamClass.P.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
                ParamClass.P.iYAxisParm = ParamClass.SolveFor
                ParamClass.P.iXAxisParm = M(23).Values2(0)
                ParamClass.P.iLegendParm = M(24).Values2(0)
                ParamClass.P.Interactive = M(25).Values2(0)
                ParamClass.P.ShowWhen = M(70).Values2(0)
                ChartBuilder.ApplyPlotOption(M(17).Values2(0), ParamClass.P, RefHandle)

                ParamClass.P.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
                ParamClass.P.iYAxisParm = ParamClass.SolveFor
                ParamClass.P.iXAxisParm = M(62).Values2(0)
                ParamClass.P.iZAxisParm = M(63).Values2(0)
                ParamClass.P.iLegendParm = M(64).Values2(0)
                ParamClass.P.Interactive = M(53).Values2(0)
                ParamClass.P.ShowWhen = M(71).Values2(0)
                ChartBuilder.ApplyPlotOption(M(52).Values2(0), ParamClass.P, RefHandle)

                ParamClass.P.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
                ParamClass.P.iYAxisParm = ParamClass.SolveFor
                ParamClass.P.iXAxisParm = M(62).Values2(0)
                ParamClass.P.iZAxisParm = M(63).Values2(0)
                ParamClass.P.iLegendParm = M(64).Values2(0)
                ParamClass.P.Interactive = M(76).Values2(0)
                ParamClass.P.ShowWhen = M(72).Values2(0)
                ChartBuilder.ApplyPlotOption(M(75).Values2(0), ParamClass.P, RefHandle)

                RtfFormatting.AppendText(RefHandle.RichTextBox_Notes, ProcText(6))

                HeScreen.PictureSizeFlag = 1
                HeScreen.FirstSectionTitle = 1
                ArgumentBridge.LayoutRulers(ParamClass.P, PRuler, HeScreen, StringTable.GetResourceString(87639))
            End If

            ' Section lists from ProcText and the panel notes finish the report.
            ArgumentBridge.ReadSectionLists(0, NumSections, SectionList, ProcText)
            RefHandle.ShowPanelNotes(M(90).Values2(0), HeScreen)
        End If

' The normal exit and the error path meet here to re-enable editing and restore the cursor.
SD111:
        ArgumentBridge.EnableEditing(True)
        Cursor.Current = Cursors.Default
        Exit Sub

' Unexpected run-time errors show a load error, then resume at SD111.
SD148:
        Cursor.Current = Cursors.Default
        SeriesSpecParser.ShowLoadError()
        Resume SD111

' Parse or row-count failures reset the cursor, show TempErrMsg, and end the sub.
SD60:
        Cursor.Current = Cursors.Default
        MsgBox(TempErrMsg)
    End Sub

    ''' <summary>
    ''' Loads row Index of PUt into the working variables and derives that row's rates, event
    ''' probabilities, expected events and hazard ratio. It also prepares the search state: StopFlag
    ''' and NumIter go to 0, TargetPower becomes 1 - beta, ZAlpha is computed, and PrevValue and
    ''' PrevPower get the missing marker. Every search and CalcRiskBound call in BuildReport follows
    ''' a call to it for the same row.
    ''' </summary>
    Sub CalcCompetingRiskRow(ByRef StopFlag As Integer, ByRef NumIter As Integer, ByRef Index As Integer, ByRef PrevValue As Double, ByRef PrevPower As Double, ByRef ZAlpha As Double, ByRef EventInc1 As Double, ByRef EventInc2 As Double, ByRef CompInc1 As Double, ByRef CompInc2 As Double, ByRef HazardRatio As Double, ByRef AccrualTime As Double, ByRef FollowTime As Double, ByRef TotalN As Double, ByRef TotalEvents As Double, ByRef ProbEvent As Double, ByRef ProbEvent1 As Double, ByRef ProbEvent2 As Double, ByRef PropGrp1 As Double, ByRef PropGrp2 As Double, ByRef N1 As Double, ByRef N2 As Double, ByRef Events1 As Double, ByRef Events2 As Double, ByRef EventRate1 As Double, ByRef EventRate2 As Double, ByRef CompRate1 As Double, ByRef CompRate2 As Double, ByRef TargetPower As Double, ByRef BetaInput As Double, ByRef Alpha As Double, ByRef PUt As Double(,), ByRef I2 As WinRatioTypes.PASSCompetingRisksType)
        StopFlag = 0 ' Stop flag of the search
        NumIter = 0 ' Counter for Iterations
        EventInc1 = PUt(1, Index)
        ' For 'First' types, column 2 is the group-2 incidence and the hazard ratio starts
        ' missing. For 'Second' types, column 2 is the hazard ratio and the group-2 incidence
        ' starts missing, to be derived by ConvertRatesByTime.
        Select Case I2.Input_type
            Case InputType.CompetingFirst, InputType.IndependentFirst
                EventInc2 = PUt(2, Index)
                HazardRatio = -1.7E+308
            Case InputType.CompetingSecond, InputType.IndependentSecond
                HazardRatio = PUt(2, Index)
                EventInc2 = -1.7E+308
        End Select
        CompInc1 = PUt(3, Index)
        CompInc2 = PUt(4, Index)
        AccrualTime = PUt(5, Index)
        FollowTime = PUt(6, Index)
        PropGrp1 = PUt(8, Index)
        PropGrp2 = 1.0 - PUt(8, Index)
        TotalN = PUt(7, Index)
        ' Group 1 is truncated and group 2 gets the rest: N = 75 with proportion 0.5 gives 37 and
        ' 38.
        N1 = Fix(TotalN * PropGrp1)
        N2 = TotalN - N1

        ' Rates come first because CalcCompetingIncidence needs all four of them.
        ConvertRatesByTime(EventInc1, EventInc2, CompInc1, CompInc2, HazardRatio, EventRate1, EventRate2, CompRate1, CompRate2, I2)
        CalcCompetingIncidence(ProbEvent, ProbEvent1, ProbEvent2, EventRate1, EventRate2, CompRate1, CompRate2, AccrualTime, FollowTime, PropGrp1)
        If ProbEvent <> -1.7E+308 Then
            TotalEvents = TotalN * ProbEvent
            Events1 = TotalN * PropGrp1 * ProbEvent1
            Events2 = TotalN * (1.0 - PropGrp1) * ProbEvent2
        Else
            TotalEvents = -1.7E+308
            Events1 = -1.7E+308
            Events2 = -1.7E+308
        End If

        ' For 'First' types this is where the hazard ratio is first obtained, as the ratio of the
        ' two event rates.
        If Not (EventRate1 = -1.7E+308) And Not (EventRate2 = -1.7E+308) Then
            HazardRatio = EventRate2 / EventRate1
        Else
            HazardRatio = -1.7E+308
        End If

        ' The solved column is overwritten only after its value has been read: 0.5 goes into
        ' column 2 and 100 into column 7. Callers write the solved value back afterwards.
        Select Case I2.SolveFor
            Case 2
                PUt(I2.SolveFor, Index) = 0.5
            Case 7
                PUt(I2.SolveFor, Index) = 100.0
        End Select

        ' Alpha and the target beta come from the row, so each row can use its own test level and
        ' power target.
        Alpha = PUt(9, Index)
        BetaInput = PUt(10, Index)
        TargetPower = 1.0 - BetaInput
        CalcRiskThreshold(Alpha, ZAlpha, I2)
        PrevValue = -1.7E+308
        PrevPower = -1.7E+308
    End Sub
    ''' <summary>
    ''' Turns total N (A) and the overall event probability (sigmaN) into power and beta. A × sigmaN
    ''' is the expected number of events, and the ratio of event rates is the hazard ratio. If any
    ''' of the four rates is missing, both outputs are set to the missing marker.
    ''' </summary>
    Sub CalcRiskBound(ByRef A As Double, ByRef sigmaN As Double, ByRef EventRate1 As Double, ByRef EventRate2 As Double, ByRef CompRate1 As Double, ByRef CompRate2 As Double, ByRef A1prop As Double, ByRef ZAlpha As Double, ByRef Beta As Double, ByRef Power As Double, ByRef NK As Integer, ByRef I2 As WinRatioTypes.PASSCompetingRisksType)
        'H = expected number of events, ThetaStar = hazard ratio
        Dim H As Double = A * sigmaN
        ' The ratio is formed before the check, but it is passed on only when all four rates are
        ' available.
        Dim ThetaStar As Double = EventRate2 / EventRate1
        If Not (EventRate1 = -1.7E+308) And Not (CompRate1 = -1.7E+308) And Not (EventRate2 = -1.7E+308) And Not (CompRate2 = -1.7E+308) Then
            CalcNormalTailBound(H, ThetaStar, A1prop, ZAlpha, Beta, Power, NK, I2)
        Else
            Power = -1.7E+308
            Beta = -1.7E+308
        End If
    End Sub
    ''' <summary>
    ''' Computes z = sqrt(D × p × (1 - p)) × |ln θ| - ZAlpha, where D is the expected events, p the
    ''' group-1 proportion and θ the hazard ratio. It returns NormalCdf2(z) as power (prob0) and its
    ''' complement as beta (prob1). For D = 100, p = 0.5, θ = 0.5: sqrt(25) = 5, |ln 0.5| = 0.693,
    ''' product 3.47, and with ZAlpha = 1.96, z = 1.51. The absolute log makes θ and 1/θ give equal
    ''' power.
    ''' </summary>
    Sub CalcNormalTailBound(ByRef lambda1 As Double, ByRef ThetaStar As Double, ByRef A1prop As Double, ByRef ZAlpha As Double, ByRef prob1 As Double, ByRef prob0 As Double, ByRef NK As Integer, ByRef I2 As WinRatioTypes.PASSCompetingRisksType)
        Dim z As Double = Sqrt(lambda1 * A1prop * (1.0 - A1prop)) * Abs(Log(ThetaStar)) - ZAlpha
        prob0 = DistributionFunctions.NormalCdf2(z)
        prob1 = 1.0 - prob0
    End Sub
    ''' <summary>
    ''' Probability of the event of interest by the end of the study when entry is spread evenly
    ''' over AccrualTime, followed by FollowTime. For each group, with r = event rate + competing
    ''' rate, P = (event rate / r) × [1 - (e^(-rF) - e^(-r(A+F))) / (A × r)], and ProbEvent is the
    ''' PropGrp1-weighted average. Rates 0.1 and 0.1 with A = 1 and F = 1 give r = 0.2, (0.8187 -
    ''' 0.6703) / 0.2 = 0.742, so P = 0.5 × 0.258 = 0.129.
    ''' </summary>
    Sub CalcCompetingIncidence(ByRef ProbEvent As Double, ByRef ProbEvent1 As Double, ByRef ProbEvent2 As Double, ByRef EventRate1 As Double, ByRef EventRate2 As Double, ByRef CompRate1 As Double, ByRef CompRate2 As Double, ByRef AccrualTime As Double, ByRef FollowTime As Double, ByRef PropGrp1 As Double)
        Dim r1 As Double
        Dim r2 As Double

        If Not (EventRate1 = -1.7E+308) And Not (CompRate1 = -1.7E+308) Then
            r1 = EventRate1 + CompRate1
            Dim temp1 As Double = Exp(-r1 * FollowTime) - Exp(-r1 * (AccrualTime + FollowTime))
            temp1 = temp1 / (AccrualTime * r1)
            temp1 = 1.0 - temp1
            ProbEvent1 = EventRate1 / r1 * temp1
        Else
            ' A missing rate stops here with ProbEvent missing, while ProbEvent1 and ProbEvent2
            ' keep their earlier contents; the callers test ProbEvent only.
            ProbEvent = -1.7E+308
            Exit Sub
        End If

        If Not (EventRate2 = -1.7E+308) And Not (CompRate2 = -1.7E+308) Then
            r2 = EventRate2 + CompRate2
            Dim temp2 As Double = Exp(-r2 * FollowTime) - Exp(-r2 * (AccrualTime + FollowTime))
            temp2 = temp2 / (AccrualTime * r2)
            temp2 = 1.0 - temp2
            ProbEvent2 = EventRate2 / r2 * temp2
        Else
            ProbEvent = -1.7E+308
            Exit Sub
        End If

        ProbEvent = PropGrp1 * ProbEvent1 + (1.0 - PropGrp1) * ProbEvent2
    End Sub
    ''' <summary>
    ''' Converts between per-period incidences and constant hazard rates over I2.TimePeriod. For
    ''' 'First' types, all four incidences become rates. For 'Second' types, group 1 is converted,
    ''' group 2's event rate is group 1's times HazardRatio, and its competing rate equals group
    ''' 1's. Group 2's incidences are then derived back from those rates, so EventInc2 and CompInc2
    ''' are outputs.
    ''' </summary>
    Sub ConvertRatesByTime(ByRef EventInc1 As Double, ByRef EventInc2 As Double, ByRef CompInc1 As Double, ByRef CompInc2 As Double, ByRef HazardRatio As Double, ByRef EventRate1 As Double, ByRef EventRate2 As Double, ByRef CompRate1 As Double, ByRef CompRate2 As Double, ByRef I2 As WinRatioTypes.PASSCompetingRisksType)

        Select Case I2.Input_type
            Case InputType.CompetingFirst
                ' 'Competing' types use r = -ln(value) / TimePeriod; 0.9 over a period of 1 gives
                ' r = 0.105.
                CalcHazardTime(EventInc1, I2.TimePeriod, EventRate1)
                CalcHazardTime(CompInc1, I2.TimePeriod, CompRate1)
                CalcHazardTime(EventInc2, I2.TimePeriod, EventRate2)
                CalcHazardTime(CompInc2, I2.TimePeriod, CompRate2)
            Case InputType.CompetingSecond
                CalcHazardTime(EventInc1, I2.TimePeriod, EventRate1)
                CalcHazardTime(CompInc1, I2.TimePeriod, CompRate1)
                ' A hazard ratio of 0 leaves group 2's event rate missing.
                If HazardRatio <> 0.0 Then
                    EventRate2 = EventRate1 * HazardRatio
                Else
                    EventRate2 = -1.7E+308
                End If
                CompRate2 = CompRate1
                ' CalcSurvivalExp reverses CalcHazardTime: exp(-r × T) turns 0.105 over a period
                ' of 1 back into 0.9.
                CalcSurvivalExp(EventRate2, I2.TimePeriod, EventInc2)
                CalcSurvivalExp(CompRate2, I2.TimePeriod, CompInc2)
            Case InputType.IndependentFirst
                ' 'Independent' types pass each cause's incidence together with the other cause's,
                ' because each rate depends on both.
                CalcCauseIncidence(EventInc1, CompInc1, I2.TimePeriod, EventRate1)
                CalcCauseIncidence(CompInc1, EventInc1, I2.TimePeriod, CompRate1)
                CalcCauseIncidence(EventInc2, CompInc2, I2.TimePeriod, EventRate2)
                CalcCauseIncidence(CompInc2, EventInc2, I2.TimePeriod, CompRate2)
            Case InputType.IndependentSecond
                CalcCauseIncidence(EventInc1, CompInc1, I2.TimePeriod, EventRate1)
                CalcCauseIncidence(CompInc1, EventInc1, I2.TimePeriod, CompRate1)
                If HazardRatio <> 0.0 Then
                    EventRate2 = EventRate1 * HazardRatio
                Else
                    EventRate2 = -1.7E+308
                End If
                CompRate2 = CompRate1
                ' CalcExponentialShare reverses CalcCauseIncidence, recovering group 2's
                ' incidences from its two rates.
                CalcExponentialShare(EventRate2, CompRate2, I2.TimePeriod, EventInc2)
                CalcExponentialShare(CompRate2, EventRate2, I2.TimePeriod, CompInc2)
        End Select
    End Sub

    ''' <summary>
    ''' Sets ZAlpha from alpha A as the quantile at 1 - A for a one-sided test (AltHypo 1),
    ''' otherwise at 1 - A/2; A = 0.05 two-sided passes 0.975.
    ''' </summary>
    Sub CalcRiskThreshold(ByRef A As Double, ByRef ZAlpha As Double, ByRef I2 As WinRatioTypes.PASSCompetingRisksType)
        Dim CriticalValue As Double
        Select Case I2.AltHypo
            Case 1
                CriticalValue = (1 - A)
            Case Else
                CriticalValue = (1 - A / 2)
        End Select
        ZAlpha = DistributionFunctions.InverseNormalNewtonRefined(CriticalValue)
    End Sub
    ''' <summary>
    ''' Rate of one cause from the cumulative incidences of both causes at time TP, assuming
    ''' constant rates. The total rate is -ln(1 - e11 - E01) / TP, split in proportion e11 / (e11 +
    ''' E01). For e11 = 0.2, E01 = 0.1 and TP = 1: -ln 0.7 = 0.3567, divided by 0.3 gives 1.189,
    ''' times 0.2 gives 0.238.
    ''' </summary>
    Sub CalcCauseIncidence(ByVal e11 As Double, ByVal E01 As Double, ByVal TP As Double, ByRef r1 As Double)
        ' e11 and E01 are the cumulative incidences of the two causes at time TP
        Dim CompRRate1 As Double
        Dim ConvRRate1 As Double
        r1 = -1.7E+308
        If (TP > 0.0) Then
            ' Incidences summing to 1 or more would leave no one free of both causes, where the
            ' logarithm is undefined, so the missing marker is kept.
            If (e11 + E01 < 1) Then
                CompRRate1 = -Log(1.0 - e11 - E01)
                ConvRRate1 = TP * (e11 + E01)
                r1 = e11 * (CompRRate1 / ConvRRate1)
            Else
                r1 = -1.7E+308
            End If
        End If
    End Sub
    ''' <summary>
    ''' Cumulative incidence of one cause at time tP from two constant rates: its share r1 / (r1 +
    ''' r2) of the total probability 1 - exp(-tP × (r1 + r2)). Rates 0.238 and 0.119 at tP = 1 give
    ''' a total of 0.3567, 1 - e^-0.3567 = 0.3, and the share of two thirds gives 0.2, matching the
    ''' CalcCauseIncidence example.
    ''' </summary>
    Sub CalcExponentialShare(ByVal r1 As Double, ByVal r2 As Double, ByVal tP As Double, ByRef rho As Double)
        ' r1 = rate of the cause of interest
        ' r2 = rate of the other cause
        Dim ConvRatio As Double
        Dim DeltaPsi As Double

        If tP >= 0 Then
            ConvRatio = r1 / (r1 + r2)
            DeltaPsi = 1 - Exp(-tP * (r1 + r2))
            rho = ConvRatio * DeltaPsi
        Else
            rho = -1.7E+308
        End If
    End Sub
    ''' <summary>
    ''' Returns exp(-r × tP); tP = 0 gives 1 and a negative tP gives the missing marker.
    ''' </summary>
    Sub CalcSurvivalExp(ByVal r As Double, ByVal tP As Double, ByRef p As Double)
        If tP >= 0 Then
            p = Exp(-r * tP)
        Else
            p = -1.7E+308
        End If
    End Sub
    ''' <summary>
    ''' Rate r = -ln(p) / TimePeriod, so p = 1 gives rate 0. The missing marker set first remains
    ''' when TimePeriod is 0 or less.
    ''' </summary>
    Sub CalcHazardTime(ByVal p As Double, ByVal TimePeriod As Double, ByRef r As Double)

        r = (-1.7E+308)

        If TimePeriod > 0.0 Then
            r = -Math.Log(p) / TimePeriod
        End If

    End Sub
    ''' <summary>
    ''' Enum values differ from the panel's option order; BuildReport maps panel options 0 to 3 onto
    ''' IndependentFirst, IndependentSecond, CompetingFirst and CompetingSecond by name.
    ''' </summary>
    Enum InputType
        CompetingFirst = 0
        CompetingSecond = 1
        IndependentFirst = 2
        IndependentSecond = 3
    End Enum
End Module
