' Builds a group-sequential design report over a grid of inputs. It either evaluates the power
' value for each entered sample size or searches for the sample size that reaches each target.
' Settings and six value lists (two means, SD, alpha, probability, sample size) are read from
' fixed PanelItems positions, parsed, and multiplied out into at most 5000 cases. Each case fills
' a column of CellD and ParamIndex, then runs LoadStageParameters and BuildDesign (repeatedly in
' search mode), leaving formatted cells in ReportCells and optional summaries in DetailText. After
' the loops the stored results feed the table, definitions, detail section, footnotes and up to
' three chart passes through PH, unless the export flag sends only the first result out.
Partial Module BoundaryReport7
    ''' <summary>
    ''' ProcNum is used only as the chart procedure id and as the key for the export call. This
    ''' method only reads PanelItems, always by fixed index. Frm receives progress notes, charts and
    ''' the final panel notes.
    ''' </summary>
    Public Sub BuildSampleSizeReport(ByRef ProcNum As Integer, ByRef PanelItems As PanelObjects.PanelObjType(), ByRef Frm As Pass2023.PanelFrm)
        Dim Alpha As Double
        Dim DF1 As Double
        Dim AchievedAlpha As Double
        Dim AlphaVals() As Double
        Dim Beta As Double
        Dim DF2 As Double
        Dim BetaVal As Double
        Dim ProbVals() As Double
        Dim SkippedLooks() As Integer
        Dim BoundaryMode As Integer
        Dim CmtVal As PanelObjects.PassChartTitlesType
        Dim ExpN0 As Double
        Dim ProbStop0 As Double
        Dim HypoStr As String
        Dim CmtStr1 As String
        Dim CmtStr3 As String
        Dim CmtStr4 As String
        Dim CmtStr5 As String
        Dim CmtStr0 As String
        Dim lCmtStr As String
        Dim sTemp As String
        Dim sTemp2 As String
        Dim iCmtStr1 As String
        Dim ExpN1 As Double
        Dim ProbStop1 As Double
        Dim Counter1 As Integer
        Dim FineSearch As Integer
        Dim CmtStr2 As String
        Dim StageTimes() As Integer
        Dim GSData As DesignModel.GroupSequentialType
        Dim GSMean As DesignModel.GSMeanType
        Dim GSSubjects() As DesignModel.GSSubjectType
        ' Delta is an Integer, so each halved or quartered value assigned to it is rounded to the
        ' nearest whole number, with exact halves going to the even one: 1.5 becomes 2 and 0.5
        ' becomes 0.
        Dim Delta As Integer
        Dim PH As PanelObjects.HeType
        Dim DropRate As Double
        Dim j As Object
        Dim K1 As Object
        Dim K2 As Object
        Dim K3 As Object
        Dim I4 As Object
        Dim Counter2 As Integer
        Dim EffSpending As Integer
        Dim FutSpending As Integer
        Dim FutBoundType As Integer
        Dim EffBoundType As Integer
        Dim Look() As DesignModel.LookType
        Dim TestSide As Integer
        Dim Mean1Vals() As Double
        Dim Mean2Vals() As Double
        Dim M1 As Double
        Dim M2 As Double
        Dim TotalN As Double
        Dim N As Double
        Dim NVals() As Double
        Dim N2 As Double
        Dim RulerPos As Integer
        Dim Iterations As Integer
        Dim RowValues As Object
        Dim LowerLimit As Double
        Dim UpperLimit As Double
        Dim BindingType As Integer
        Dim TargetPower As Double
        Dim Power As Double
        Dim DesignRulers() As PanelObjects.RulerType
        Dim Sigma1 As Double
        Dim SDVals() As Double
        Dim Sigma2 As Double
        Dim SectionCount As Integer
        Dim OK As Boolean
        Dim TableOpt4 As Integer
        Dim TableOpt5 As Integer
        Dim TableOpt3 As Integer
        Dim TableOpt2 As Integer
        Dim TableOpt1 As Integer
        Dim DetailText() As String
        Dim Setup As PanelObjects.SettingsSetQ
        Dim AlphaTarget As Double
        Dim AlphaShown As Double
        ' CellD holds one column per case. Rows 1 to 6 are the case's two means, SD, alpha,
        ' probability (later replaced by 1 minus the computed power) and sample size. Row 7 keeps
        ' the entered probability.
        Dim CellD(,) As Double
        Dim HeadingCol As Integer
        Dim Hi As Integer
        Dim i As Integer
        Dim AHeaderCol() As Integer
        ' ParamIndex records, per case, the 1-based position taken from each of the six parsed
        ' lists, so charts can group cases by input.
        Dim ParamIndex(,) As Integer
        Dim TargetCol As Integer
        Dim Formulas As Pass2023.Enums._YesNo
        Dim Iteration As Integer
        Dim SampleCnt As Integer
        Dim NLower As Double
        ' MaxN is the size beyond which the doubling search stops trying larger sample sizes.
        Dim MaxN As Integer
        Dim NDefs As Integer
        ' NCount(k) is how many values list k parsed to; index 0 is not used.
        Dim NCount() As Integer
        Dim MaxJudged As Double
        ' ReportCells keeps each case's formatted row, in columns 1 to 15, until the table is
        ' written after all cases are computed.
        Dim ReportCells(,) As Object
        Dim LastBeta As Double
        Dim QVal() As Integer
        Dim AHeader() As String
        Dim Q1() As Double
        Dim Q3() As Double
        Dim AlphaValue As Double
        Dim CellText As String
        Dim Defs() As String
        Dim DefLines() As String
        Dim TempStr As String
        Dim Section() As String
        Dim Rulers() As PanelObjects.RulerType
        Dim RulerCmt(1) As PanelObjects.SectionListType
        Dim ProcessCol As Integer
        Dim HeaderWritten As Integer
        Dim NUpper As Double
        ' Bracket is 0 while the doubling search runs. It becomes 1 once a sample size meeting the
        ' target has been found, and 2 when an N above MaxN still fell short.
        Dim Bracket As Integer
        Dim Buttons(1) As String
        Dim Col As Integer
        Dim Row As Integer

        Formulas = Pass2023.Enums._YesNo.No2
        ' The six varied inputs use indices 1 to 6 in NCount, AHeaderCol and CellD, so those
        ' arrays are sized to this count and slot 0 is left unused.
        Setup.Plot.NumParameters = 6
        ReDim NCount(Setup.Plot.NumParameters)
        ReDim AHeaderCol(Setup.Plot.NumParameters)
        Globals.ProgressCount = 0

        ' The cursor is put back to the default on every exit path: L1, L2 and L3.
        Cursor.Current = Cursors.WaitCursor

        Globals.ProgressCount = 0

        RtfFormatting.AppendText(Frm.RichTextBox_Notes, Globals.InfoMessages(53))
        ' From here on any runtime error, including a failed CInt conversion of a setting, jumps
        ' to L2, which reports a load error and resumes at L1.
        On Error GoTo L2

        ' Only Section(1), Section(4) and Section(6) are filled. They are the page title, the
        ' heading used when writing rulers, and the note added to the notes box before the charts.
        ReDim Section(6)
        Section(1) = StringTable.GetResourceString(1948456)
        Section(4) = StringTable.GetResourceString(87639)
        Section(6) = StringTable.GetResourceString(245105)

        ReDim Q3(Setup.Plot.NumParameters)
        ReDim Q1(Setup.Plot.NumParameters)
        ReDim AHeader(Setup.Plot.NumParameters + 1)
        ReDim QVal(Setup.Plot.NumParameters)

        ' AlphaValue is a single setting, separate from the alpha list parsed later. It is passed
        ' to every BuildDesign call and shown in the table header. Any message CheckAlpha writes
        ' to CmtStr2 stops the report at L3 before any list is parsed.
        AlphaValue = MathHelper.ReadDouble(PanelItems(40).Values2(0))
        RandomSource.CheckAlpha(AlphaValue, OK, CmtStr2)
        If CmtStr2 <> "" Then GoTo L3

        ' Math.Round turns stored display switches into whole-number flags that are compared with
        ' 0 or 1 later.
        Setup.ShowFootnotes = Math.Round(PanelItems(196).Values2(0))
        ' These five strings are trimmed and upper-cased before ParseSequence and ParseRangeValues
        ' read them below.
        Setup.Mean1Str = UCase(Trim(PanelItems(2).Values2(0)))
        Setup.Mean2Str = UCase(Trim(PanelItems(3).Values2(0)))
        Setup.AlphaStr = UCase(Trim(PanelItems(8).Values2(0)))
        Setup.ProbStr = UCase(Trim(PanelItems(9).Values2(0)))
        Setup.SDStr = UCase(Trim(PanelItems(10).Values2(0)))
        If PanelItems(23).Values2(0) > 0 Then
            ' The stored selector is a 1-based character position in a resource string. Mid$ takes
            ' that one character and Val turns it into a parameter index, giving 0 for a
            ' non-digit; a stored 3 picks the third character.
            Setup.XAxisParm = Val(Mid$(StringTable.GetResourceString(1948567), PanelItems(23).Values2(0), 1))
        End If
        If PanelItems(24).Values2(0) > 0 Then
            Setup.LegendParm = Val(Mid$(StringTable.GetResourceString(1948567), PanelItems(24).Values2(0), 1))
        End If
        ' MaxN bounds the doubling phase of the sample-size search. Doubling stops once an
        ' evaluated N above it still falls short of the target.
        MaxN = MathHelper.ReadNumber(PanelItems(1045).Values2(0))
        Setup.ShowNumericReport = Math.Round(PanelItems(180).Values2(0))
        Setup.ShowDefinitions = Math.Round(PanelItems(20).Values2(0))

        Setup.Plot.ShowPlots = Math.Round(PanelItems(12).Values2(0))
        Setup.Plot.Show3VarPlots = Math.Round(PanelItems(56).Values2(0))
        Setup.Plot.Show4VarPlots = Math.Round(PanelItems(57).Values2(0))

        ' Sample size and power share the PanelItems(46) decimals setting.
        Setup.DecimalsN = PanelItems(46).Values2(0)
        Setup.DecimalsPower = PanelItems(46).Values2(0)
        Setup.DecimalsAlpha = PanelItems(308).Values2(0)
        Setup.DecimalsMeans = PanelItems(166).Values2(0)
        Setup.DecimalsSD = PanelItems(309).Values2(0)
        Setup.DecimalsRatio = PanelItems(145).Values2(0)
        Setup.DecimalsIR = PanelItems(331).Values2(0)
        Setup.DecimalsTargetPower = PanelItems(342).Values2(0)
        Setup.DecimalsPlotN = PanelItems(47).Values2(0)
        Setup.DecimalsPlotAlpha = PanelItems(343).Values2(0)
        Setup.DecimalsPlotMean = PanelItems(311).Values2(0)
        Setup.DecimalsPlotSD = PanelItems(312).Values2(0)
        Setup.DecimalsBook = PanelItems(339).Values2(0)
        Setup.DecimalsRows = PanelItems(340).Values2(0)
        ' The matching stored choice means 5000, the same value as the case limit. Any other
        ' entry is a count with its sign dropped. PanelItems(28) = 0 turns detail summaries off
        ' whatever count was chosen.
        If PanelItems(179).Values2(0) = StringTable.GetResourceString(246387) Then
            Setup.DetailReportCount = 5000
        Else
            ' CInt rounds a fractional entry to a whole count, and an entry that cannot be
            ' converted raises an error handled at L2.
            Setup.DetailReportCount = Math.Abs(CInt(PanelItems(179).Values2(0)))
        End If
        If Math.Round(PanelItems(28).Values2(0)) = 0 Then Setup.DetailReportCount = 0

        ' Plotted probabilities reuse the PanelItems(47) decimals that also apply to plotted
        ' sample sizes.
        Setup.Plot.DecimalPltProbs = PanelItems(47).Values2(0)

        ' TempStr becomes the table's first page-title line and is also handed to the detail
        ' section writer.
        TempStr = Trim(PanelItems(22).Values2(0))

        ' PanelItems(1) is stored 0-based. A stored 0 gives ProcessCol 1 and the evaluate mode,
        ' and any other value gives the search mode.
        ProcessCol = PanelItems(1).Values2(0) + 1

        ' PanelItems(1) selects the mode. SolveFor 5 evaluates each entered N, and SolveFor 6 searches
        ' for N for each target. The numbers match the CellD columns (5 probability, 6 sample
        ' size), which is why they also serve as the chart Y axis.
        Select Case ProcessCol
            Case 1
                Setup.SolveFor = 5
                Setup.UseRValue = 0
                ' In evaluate mode the sample sizes come from the user's list in PanelItems(317).
                Setup.SampleSizeStr = UCase(Trim(PanelItems(317).Values2(0)))
                Setup.SampleSizeTypeValue = 0
            Case Else
                Setup.SolveFor = 6
                Setup.UseRValue = 1
                ' ARatio is set only in search mode; CmtVal later goes to SetPlotData together
                ' with the case data.
                CmtVal.ARatio = 8
                ' In search mode the sample-size list comes from a resource string, not user
                ' input. Its entries only set NCount(6), because the search writes its own N into
                ' CellD row 6 for each case.
                Setup.SampleSizeStr = StringTable.GetResourceString(2681)
                Setup.SampleSizeTypeValue = 0
        End Select

        PlotHelpers.SetChartDisplayFlags(2, Setup.Chart, Setup.Plot, PanelItems)

        ' HeadingCol is passed unchanged to every BuildDesign call.
        HeadingCol = 2
        ' Rulers is used from index 1. Rulers(1) goes to the detail section writer and the whole
        ' array goes to LayoutRulers.
        ReDim Rulers(4)
        ' Headers 0 to 3 come from consecutive settings, PanelItems(150) to PanelItems(153);
        ' AHeader(0) later becomes the chart's test name.
        For Hi = 0 To 3
            AHeader(Hi) = PanelItems(150 + Hi).Values2(0)
        Next
        AHeader(4) = PanelItems(155).Values2(0)
        AHeader(5) = PanelItems(159).Values2(0)
        AHeader(6) = PanelItems(336).Values2(0)
        ' AHeader(7), at NumParameters + 1, is the extra header copied into the PowerId slot
        ' below.
        AHeader(7) = PanelItems(159).Values2(0)

        ' Decimals for each chart parameter. Sample size is plotted as a whole number, and the
        ' probability column uses the same PanelItems(47) setting as plotted probabilities.
        AHeaderCol(1) = Setup.DecimalsPlotMean
        AHeaderCol(2) = Setup.DecimalsPlotMean
        AHeaderCol(3) = Setup.DecimalsPlotSD
        AHeaderCol(4) = Setup.DecimalsPlotAlpha
        AHeaderCol(5) = Setup.DecimalsPlotN
        AHeaderCol(6) = 0

        ' PowerId 5 matches CellD row 5, which holds 1 minus power once each case is computed.
        Setup.Plot.PowerId = 5
        ' With the assignments above, both slots already come from PanelItems(159).
        AHeader(Setup.Plot.PowerId) = AHeader(Setup.Plot.NumParameters + 1)

        ' PH collects all report output; it is reset and given this report's page title before
        ' anything is added to it.
        ArgumentBridge.ResetDocument(PH)
        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0
        ArgumentBridge.ResetPageTitle(PH.PageTitle)
        PH.PageTitle.Title = Section(1)

        ReDim Buttons(1)

        ' ParseSequence fills Mean1Vals from index 1 and returns how many values it produced. The
        ' two numeric limits differ per list: 1E100 and -1E100 for the means, 1E200 and 0 for SD,
        ' 1 and 0 for alpha, 1E200 and 1 for sample size. Error text in CmtStr2 stops at L3, so a
        ' list is only parsed when all earlier ones succeeded.
        NCount(1) = FormLauncher.ParseSequence(Setup.Mean1Str, 1.0E+100, -1.0E+100, Mean1Vals, 1, Setup.SolveFor, CmtStr2, "", True, 0)
        If CmtStr2 > "" Then GoTo L3

        NCount(2) = FormLauncher.ParseSequence(Setup.Mean2Str, 1.0E+100, -1.0E+100, Mean2Vals, 2, Setup.SolveFor, CmtStr2, "", True, 0)
        If CmtStr2 > "" Then GoTo L3

        NCount(3) = FormLauncher.ParseSequence(Setup.SDStr, 1.0E+200, 0.0, SDVals, 3, Setup.SolveFor, CmtStr2, "", True, 0)
        If CmtStr2 > "" Then GoTo L3

        NCount(4) = FormLauncher.ParseSequence(Setup.AlphaStr, 1.0, 0.0, AlphaVals, 4, Setup.SolveFor, CmtStr2, "", True, 0)
        If CmtStr2 > "" Then GoTo L3

        ' The probability list goes through ParseRangeValues rather than ParseSequence, with the
        ' same 1 and 0 limits as alpha.
        NCount(5) = FormLauncher.ParseRangeValues(Setup.ProbStr, 1.0, 0.0, ProbVals, 5, Setup.SolveFor, CmtStr2, "")
        If CmtStr2 > "" Then GoTo L3

        If Setup.SolveFor = 6 Then
            ' In search mode an empty resource list is replaced by a second resource string, so
            ' ParseSequence never gets an empty list in that mode.
            If Setup.SampleSizeStr = "" Then
                Setup.SampleSizeStr = StringTable.GetResourceString(2696)
            End If
        End If

        NCount(6) = FormLauncher.ParseSequence(Setup.SampleSizeStr, 1.0E+200, 1.0, NVals, 6, Setup.SolveFor, CmtStr2, "", True, 0)
        If CmtStr2 > "" Then GoTo L3

        ' A first sample size of 0 is replaced by 50 before any case copies it into CellD. In
        ' search mode the search overwrites it anyway.
        If NVals(1) = 0 Then NVals(1) = 50

        ' Counts are multiplied as Double so a large product cannot overflow Integer before the
        ' 5000 check. Counts 3, 2, 2, 1, 4 and 5 give 240 cases. A count of 0 in any list makes
        ' MaxJudged 0, and the case loops then do nothing.
        MaxJudged = CDbl(NCount(1)) * NCount(2) * NCount(3) * NCount(4) * NCount(5) * NCount(6)

        ' More than 5000 cases stops with InfoMessages(600) before the per-case arrays are
        ' allocated.
        If MaxJudged > 5000 Then
            CmtStr2 = Globals.InfoMessages(600)
            GoTo L3
        End If

        ' CellD has rows 0 to 7 and one column per case, with column 0 unused. TargetCol 7 keeps
        ' the entered probability after row 5 is replaced by the computed result.
        ReDim CellD(Setup.Plot.NumParameters + 1, MaxJudged)
        TargetCol = 7
        ReDim ParamIndex(Setup.Plot.NumParameters, MaxJudged)
        ' Row 0 and column 0 are unused. Rows follow SampleCnt and columns follow the RowValues
        ' slots.
        ReDim ReportCells(MaxJudged, 15)

        PlotHelpers.AssignTopIndices(Setup.Plot.NumParameters, NCount, Setup.SolveFor, Setup.XAxisParm, Setup.LegendParm, 0)

        ' The detail count is capped at the case count, and DetailText is only allocated when
        ' summaries are wanted. With a count of 0 the SampleCnt check below never passes, so the
        ' unallocated array is never touched.
        If Setup.DetailReportCount <> 0 Then
            If Setup.DetailReportCount > MaxJudged Then
                Setup.DetailReportCount = MaxJudged
            End If
            ReDim DetailText(Setup.DetailReportCount)
        End If

        SampleCnt = 0
        HeaderWritten = 0
        ' The six nested loops enumerate every combination, with the sample-size list varying
        ' fastest and the first mean slowest. With counts 2, 1, 1, 1, 1 and 3, cases 1 to 3 use
        ' the first mean with sample sizes 1 to 3, and cases 4 to 6 use the second mean.
        For i = 1 To NCount(1)
            For j = 1 To NCount(2)
                For K1 = 1 To NCount(3)
                    For K2 = 1 To NCount(4)
                        For K3 = 1 To NCount(5)
                            For I4 = 1 To NCount(6)
                                SampleCnt = SampleCnt + 1

                                ' One progress note per case goes to the notes box.
                                RtfFormatting.AppendText(Frm.RichTextBox_Notes, StringTable.GetResourceString(1881014) & SampleCnt)

                                ' ParamIndex and CellD are both keyed by SampleCnt, so a case's
                                ' list positions and its values stay paired for charting.
                                ParamIndex(1, SampleCnt) = i
                                ParamIndex(2, SampleCnt) = j
                                ParamIndex(3, SampleCnt) = K1
                                ParamIndex(4, SampleCnt) = K2
                                ParamIndex(5, SampleCnt) = K3
                                ParamIndex(6, SampleCnt) = I4

                                CellD(1, SampleCnt) = Mean1Vals(i)
                                CellD(2, SampleCnt) = Mean2Vals(j)
                                CellD(3, SampleCnt) = SDVals(K1)
                                CellD(4, SampleCnt) = AlphaVals(K2)
                                CellD(5, SampleCnt) = ProbVals(K3)
                                CellD(6, SampleCnt) = NVals(I4)
                                ' Row 7 is filled before the solve step overwrites row 5.
                                CellD(TargetCol, SampleCnt) = ProbVals(K3)

                                Select Case Setup.SolveFor
                                    Case 5
                                        ' LoadStageParameters gets this case's CellD column and
                                        ' Setup and supplies the scalar inputs for BuildDesign.
                                        ' TargetPower is not assigned anywhere else in this
                                        ' method, so the value compared with Power in the search
                                        ' comes from this call.
                                        LoadStageParameters(Counter1, Counter2, SampleCnt, LowerLimit, UpperLimit, M1, M2, Sigma1, Sigma2, Alpha, Beta, N, N2, CellD, TargetPower, Setup)
                                        ' The first argument is 0 here and 1 in every search call.
                                        ' BuildDesign returns Power and AchievedAlpha for this
                                        ' case and leaves Look, BoundaryMode, TestSide and
                                        ' Iterations set; the detail text and report header read
                                        ' those later.
                                        BuildDesign(0, TargetPower, FineSearch, SampleCnt, M1, M2, Sigma1, Sigma2, Alpha, N, N2, ExpN0, ExpN1, ProbStop0, ProbStop1, Power, AchievedAlpha, TotalN, HeadingCol, DropRate, Look, EffBoundType, FutBoundType, EffSpending, FutSpending, Iterations, AlphaValue, OK, StageTimes, SkippedLooks, CmtStr2, BindingType, TableOpt1, TableOpt2, TableOpt3, TableOpt4, TableOpt5, PanelItems, RowValues, SectionCount, MaxJudged, RulerCmt, BoundaryMode, TestSide, HypoStr, CmtStr4, iCmtStr1, CmtStr3, CmtStr5, sTemp, CmtStr1, CmtStr0, sTemp2, lCmtStr, DF1, DF2, Section, GSSubjects, GSData, GSMean, DesignRulers, Frm, PH)
                                        ' Any message from BuildDesign stops the whole report at
                                        ' L3, and the cases already computed are not written.
                                        If CmtStr2 > "" Then GoTo L3
                                        ' Row 5 stores 1 minus power, so a power of 0.8 is kept as
                                        ' 0.2 and turned back into 0.8 when formatted.
                                        BetaVal = 1.0 - Power
                                        LastBeta = BetaVal
                                        CellD(5, SampleCnt) = BetaVal
                                    Case 6
                                        ' Each case restarts the search at N = 64 with the fine
                                        ' stage off.
                                        Iteration = 0
                                        N = 64
                                        FineSearch = 0
                                        Bracket = 0
                                        ' In the doubling phase N doubles (64, 128, 256, ...)
                                        ' while power falls short. Once power meets the target, N
                                        ' steps back by half if 64 already sufficed, else by a
                                        ' quarter, landing midway between the last short N and the
                                        ' first sufficient one. After 64 short and 128 enough, N
                                        ' becomes 96 with Delta 32.
                                        Do
                                            Iteration = Iteration + 1
                                            CellD(6, SampleCnt) = N
                                            LoadStageParameters(Counter1, Counter2, SampleCnt, LowerLimit, UpperLimit, M1, M2, Sigma1, Sigma2, Alpha, Beta, N, N2, CellD, TargetPower, Setup)
                                            BuildDesign(1, TargetPower, FineSearch, SampleCnt, M1, M2, Sigma1, Sigma2, Alpha, N, N2, ExpN0, ExpN1, ProbStop0, ProbStop1, Power, AchievedAlpha, TotalN, HeadingCol, DropRate, Look, EffBoundType, FutBoundType, EffSpending, FutSpending, Iterations, AlphaValue, OK, StageTimes, SkippedLooks, CmtStr2, BindingType, TableOpt1, TableOpt2, TableOpt3, TableOpt4, TableOpt5, PanelItems, RowValues, SectionCount, MaxJudged, RulerCmt, BoundaryMode, TestSide, HypoStr, CmtStr4, iCmtStr1, CmtStr3, CmtStr5, sTemp, CmtStr1, CmtStr0, sTemp2, lCmtStr, DF1, DF2, Section, GSSubjects, GSData, GSMean, DesignRulers, Frm, PH)
                                            If CmtStr2 > "" Then GoTo L3

                                            If Power < TargetPower Then
                                                ' The MaxN check runs after N was evaluated. With
                                                ' MaxN 1000, sizes 64 to 1024 are tried and a short
                                                ' result at 1024 ends the search. Bracket 2 skips
                                                ' both later stages, so CellD row 6 keeps 1024 with
                                                ' its short power, while N itself has been doubled
                                                ' once more.
                                                If N > MaxN Then
                                                    Bracket = 2
                                                End If
                                                N = N + N
                                            Else
                                                If Iteration = 1 Then
                                                    Delta = N / 2.0
                                                Else
                                                    Delta = N / 4.0
                                                End If
                                                N = N - Delta
                                                Bracket = 1
                                            End If
                                        Loop Until Bracket > 0

                                        ' In the bisection stage each pass evaluates N and halves
                                        ' Delta. N then moves down after a power above target
                                        ' (recorded in NUpper) or up otherwise (recorded in
                                        ' NLower), so a power exactly equal to the target moves N
                                        ' up.
                                        If Bracket = 1 Then
                                            Do
                                                Iteration = Iteration + 1
                                                ' When Delta has reached 1, the pass runs with
                                                ' FineSearch set to 1, which BuildDesign also
                                                ' receives, and the loop ends after that evaluation.
                                                ' Delta then rounds to 0, so N stays the value just
                                                ' evaluated. A starting Delta of 32 runs passes at
                                                ' 32, 16, 8, 4, 2 and 1.
                                                If Delta = 1 Then
                                                    FineSearch = 1
                                                End If
                                                CellD(6, SampleCnt) = N
                                                LoadStageParameters(Counter1, Counter2, SampleCnt, LowerLimit, UpperLimit, M1, M2, Sigma1, Sigma2, Alpha, Beta, N, N2, CellD, TargetPower, Setup)
                                                BuildDesign(1, TargetPower, FineSearch, SampleCnt, M1, M2, Sigma1, Sigma2, Alpha, N, N2, ExpN0, ExpN1, ProbStop0, ProbStop1, Power, AchievedAlpha, TotalN, HeadingCol, DropRate, Look, EffBoundType, FutBoundType, EffSpending, FutSpending, Iterations, AlphaValue, OK, StageTimes, SkippedLooks, CmtStr2, BindingType, TableOpt1, TableOpt2, TableOpt3, TableOpt4, TableOpt5, PanelItems, RowValues, SectionCount, MaxJudged, RulerCmt, BoundaryMode, TestSide, HypoStr, CmtStr4, iCmtStr1, CmtStr3, CmtStr5, sTemp, CmtStr1, CmtStr0, sTemp2, lCmtStr, DF1, DF2, Section, GSSubjects, GSData, GSMean, DesignRulers, Frm, PH)
                                                If CmtStr2 > "" Then GoTo L3

                                                Delta = Delta / 2.0
                                                If Power > TargetPower Then
                                                    NUpper = N
                                                    N = N - Delta
                                                Else
                                                    NLower = N
                                                    N = N + Delta
                                                End If
                                            Loop Until FineSearch > 0
                                        End If
                                        ' The last bisection N may still fall short, so N climbs
                                        ' by 1 until power is strictly above the target. The
                                        ' result is the first such N above the last bisection
                                        ' point.
                                        If FineSearch = 1 Then
                                            If Power < TargetPower Then
                                                Do
                                                    Iteration = Iteration + 1
                                                    N = N + 1
                                                    CellD(6, SampleCnt) = N
                                                    LoadStageParameters(Counter1, Counter2, SampleCnt, LowerLimit, UpperLimit, M1, M2, Sigma1, Sigma2, Alpha, Beta, N, N2, CellD, TargetPower, Setup)
                                                    BuildDesign(1, TargetPower, FineSearch, SampleCnt, M1, M2, Sigma1, Sigma2, Alpha, N, N2, ExpN0, ExpN1, ProbStop0, ProbStop1, Power, AchievedAlpha, TotalN, HeadingCol, DropRate, Look, EffBoundType, FutBoundType, EffSpending, FutSpending, Iterations, AlphaValue, OK, StageTimes, SkippedLooks, CmtStr2, BindingType, TableOpt1, TableOpt2, TableOpt3, TableOpt4, TableOpt5, PanelItems, RowValues, SectionCount, MaxJudged, RulerCmt, BoundaryMode, TestSide, HypoStr, CmtStr4, iCmtStr1, CmtStr3, CmtStr5, sTemp, CmtStr1, CmtStr0, sTemp2, lCmtStr, DF1, DF2, Section, GSSubjects, GSData, GSMean, DesignRulers, Frm, PH)
                                                    If CmtStr2 > "" Then GoTo L3
                                                Loop Until Power > TargetPower
                                            End If
                                        End If
                                        ' BetaVal holds 1 minus the power of the last N evaluated,
                                        ' whichever stage ended the search.
                                        BetaVal = 1.0 - Power
                                End Select

                                ' AlphaTarget is the case's entered alpha; AlphaShown is the
                                ' achieved alpha from the last BuildDesign call.
                                AlphaTarget = CellD(4, SampleCnt)
                                AlphaShown = AchievedAlpha
                                ' In search mode this is where row 5 first receives the result; in
                                ' evaluate mode it rewrites the value already stored.
                                CellD(5, SampleCnt) = BetaVal

                                ' A fresh 16-slot row is built per case. Only slots 1, 2, 5, 6, 7,
                                ' 8, 10, 15 and, in search mode, 14 are filled; the rest stay
                                ' Nothing.
                                RowValues = New Object(15) {}
                                ' Power is only formatted when the stored 1 minus power is not
                                ' negative.
                                If CellD(5, SampleCnt) >= 0 Then
                                    RowValues(1) = NumberFormatter.FormatValue(1.0 - CellD(5, SampleCnt), Setup.DecimalsPower)
                                End If
                                If Setup.SolveFor > 5 Then
                                    ' Slot 14 shows the target as 1 minus the entered probability
                                    ' kept in row 7.
                                    RowValues(14) = NumberFormatter.FormatValue(1.0 - CellD(TargetCol, SampleCnt), Setup.DecimalsTargetPower)
                                End If
                                ' Sample size is always shown with no decimals.
                                RowValues(2) = NumberFormatter.FormatValue(CellD(6, SampleCnt), 0)
                                RowValues(5) = NumberFormatter.FormatValue(AlphaShown, Setup.DecimalsAlpha)
                                RowValues(15) = NumberFormatter.FormatValue(AlphaTarget, Setup.DecimalsAlpha)
                                RowValues(10) = NumberFormatter.FormatValue(CellD(5, SampleCnt), Setup.DecimalsPower)
                                RowValues(6) = NumberFormatter.FormatValue(CellD(1, SampleCnt), Setup.DecimalsMeans)
                                RowValues(7) = NumberFormatter.FormatValue(CellD(2, SampleCnt), Setup.DecimalsMeans)
                                RowValues(8) = NumberFormatter.FormatValue(CellD(3, SampleCnt), Setup.DecimalsSD)

                                ' The row is copied out because RowValues is replaced by a new
                                ' array for the next case.
                                For Col = 1 To 15
                                    ReportCells(SampleCnt, Col) = RowValues(Col)
                                Next

                                ' Only the first DetailReportCount cases get a summary. It is
                                ' built from resource labels, and each AppendText call adds a
                                ' label, a value and a closing string.
                                If SampleCnt <= Setup.DetailReportCount Then
                                    DetailText(SampleCnt) = StringTable.GetResourceString(1948580)
                                    DetailText(SampleCnt) = DetailText(SampleCnt) & StringTable.GetResourceString(1948824)
                                    DetailText(SampleCnt) = DetailText(SampleCnt) & StringTable.GetResourceString(1934901)
                                    DetailText(SampleCnt) = NumberFormatter.AppendText(DetailText(SampleCnt), StringTable.GetResourceString(250582), RowValues(2), StringTable.GetResourceString(249219))
                                    ' -1.7E+308 marks a missing value. Power is shown as a percent
                                    ' with two fewer decimals, so a stored 0.18766 at four
                                    ' decimals gives 81.234, shown at two decimals as 81.23.
                                    If CellD(5, SampleCnt) <> -1.7E+308 Then
                                        CellText = NumberFormatter.FormatValue((1.0 - CellD(5, SampleCnt)) * 100.0, Setup.DecimalsPower - 2)
                                    Else
                                        CellText = ""
                                    End If
                                    DetailText(SampleCnt) = NumberFormatter.AppendText(DetailText(SampleCnt), StringTable.GetResourceString(250618), CellText, StringTable.GetResourceString(249219))
                                    DetailText(SampleCnt) = NumberFormatter.AppendText(DetailText(SampleCnt), StringTable.GetResourceString(250625), RowValues(15), StringTable.GetResourceString(249219))
                                    DetailText(SampleCnt) = NumberFormatter.AppendText(DetailText(SampleCnt), StringTable.GetResourceString(265242), RowValues(6), StringTable.GetResourceString(249219))
                                    DetailText(SampleCnt) = NumberFormatter.AppendText(DetailText(SampleCnt), StringTable.GetResourceString(265251), RowValues(7), StringTable.GetResourceString(249219))
                                    ' The mean difference is shown only when both means are
                                    ' present; means 10 and 7 give 3.
                                    If Not (CellD(1, SampleCnt) = -1.7E+308) And Not (CellD(2, SampleCnt) = -1.7E+308) Then
                                        CellText = NumberFormatter.FormatValue(CellD(1, SampleCnt) - CellD(2, SampleCnt), Setup.DecimalsMeans)
                                    Else
                                        CellText = ""
                                    End If
                                    DetailText(SampleCnt) = NumberFormatter.AppendText(DetailText(SampleCnt), StringTable.GetResourceString(265128), CellText, StringTable.GetResourceString(249219))
                                    DetailText(SampleCnt) = NumberFormatter.BuildIndexedLabel(0, DetailText(SampleCnt), StringTable.GetResourceString(1437942), RowValues(8))
                                    ' Look(0) comes from the BuildDesign call just made, so the
                                    ' hypothesis wording and stage count describe this case.
                                    If Look(0).AlternativeHypo = 0 Then
                                        CellText = StringTable.GetResourceString(250650)
                                    Else
                                        CellText = StringTable.GetResourceString(250657)
                                    End If
                                    DetailText(SampleCnt) = NumberFormatter.BuildIndexedLabel(0, DetailText(SampleCnt), StringTable.GetResourceString(265336), CellText)
                                    CellText = Look(0).NumStages.ToString()
                                    DetailText(SampleCnt) = NumberFormatter.AppendText(DetailText(SampleCnt), StringTable.GetResourceString(260119), CellText, StringTable.GetResourceString(249219))
                                    ' BoundaryMode from the same call picks one of two labels.
                                    If BoundaryMode = 0 Then
                                        CellText = StringTable.GetResourceString(1935141)
                                    Else
                                        CellText = StringTable.GetResourceString(1935210)
                                    End If
                                    DetailText(SampleCnt) = NumberFormatter.AppendText(DetailText(SampleCnt), StringTable.GetResourceString(1935263), CellText, StringTable.GetResourceString(249219))
                                End If
                            Next
                        Next
                    Next
                Next
            Next
        Next

        ' When the export flag is on, only ProcNum and the first case's power are passed to
        ' ExportPlot. No table, detail section, definitions or charts are written.
        If Globals.Flags.IsEnabled Then
            Globals.Flags.ExportPlot(ProcNum, 1.0 - CellD(5, 1))
        Else
            If Setup.ShowNumericReport = 1 Then
                HeaderWritten = 0
                For Row = 1 To MaxJudged
                    ' The header is written once, before the first row. It reads Look(0),
                    ' BoundaryMode and Iterations, which hold what the last computed case left,
                    ' whichever case the row belongs to.
                    If HeaderWritten = 0 Then
                        PH.PageTitle.Line1a = TempStr
                        ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1935272), 0, PH)
                        ArgumentBridge.WritePanelValue(PanelItems, PH, True, "")
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935331), 0, Look(0).NumStages.ToString(), 0, PH, 3)
                        ' Each GSDesign value uses its own boundary sets (BE, BH, BFE, BFH). A
                        ' skipped-looks line is added only for a set whose NumSkipped is above
                        ' 0, taking the matching entry from PanelItems(1058) to PanelItems(1061).
                        Select Case Look(0).GSDesign
                            Case 1
                                If Look(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, PanelItems(1058).Values2(0), 0, PH, 3)
                                End If
                            Case 2
                                If Look(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, PanelItems(1058).Values2(0), 0, PH, 3)
                                End If
                            Case 3
                                If Look(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, PanelItems(1058).Values2(0), 0, PH, 3)
                                End If
                                If Look(0).BH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, PanelItems(1059).Values2(0), 0, PH, 3)
                                End If
                            Case 4
                                If Look(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, PanelItems(1058).Values2(0), 0, PH, 3)
                                End If
                                If Look(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, PanelItems(1060).Values2(0), 0, PH, 3)
                                End If
                            Case 5
                                If Look(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, PanelItems(1058).Values2(0), 0, PH, 3)
                                End If
                                If Look(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, PanelItems(1060).Values2(0), 0, PH, 3)
                                End If
                            Case 6
                                If Look(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, PanelItems(1058).Values2(0), 0, PH, 3)
                                End If
                                If Look(0).BH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, PanelItems(1059).Values2(0), 0, PH, 3)
                                End If
                                If Look(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, PanelItems(1060).Values2(0), 0, PH, 3)
                                End If
                                If Look(0).BFH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, PanelItems(1061).Values2(0), 0, PH, 3)
                                End If
                            Case 7
                                If Look(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, PanelItems(1060).Values2(0), 0, PH, 3)
                                End If
                            Case 8
                                If Look(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, PanelItems(1060).Values2(0), 0, PH, 3)
                                End If
                            Case 9
                                If Look(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, PanelItems(1060).Values2(0), 0, PH, 3)
                                End If
                                If Look(0).BFH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, PanelItems(1061).Values2(0), 0, PH, 3)
                                End If
                        End Select
                        ' The alternative-hypothesis text follows the skipped-looks lines in the
                        ' header.
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935702), 0, Look(0).AltHypoStr, 0, PH, 3)
                        ' When BoundaryMode is 0, the boundary set names are listed per GSDesign,
                        ' using the same sets as the skipped-looks lines. Any other mode writes
                        ' one fixed pair of resource strings.
                        If BoundaryMode = 0 Then
                            Select Case Look(0).GSDesign
                                Case 1
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, Look(0).BE.Name, 0, PH, 3)
                                Case 2
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, Look(0).BE.Name, 0, PH, 3)
                                Case 3
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, Look(0).BE.Name, 0, PH, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, Look(0).BH.Name, 0, PH, 3)
                                Case 4
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, Look(0).BE.Name, 0, PH, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, Look(0).BFE.Name, 0, PH, 3)
                                Case 5
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, Look(0).BE.Name, 0, PH, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, Look(0).BFE.Name, 0, PH, 3)
                                Case 6
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, Look(0).BE.Name, 0, PH, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, Look(0).BFE.Name, 0, PH, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, Look(0).BH.Name, 0, PH, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, Look(0).BFH.Name, 0, PH, 3)
                                Case 7
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, Look(0).BFE.Name, 0, PH, 3)
                                Case 8
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, Look(0).BFE.Name, 0, PH, 3)
                                Case 9
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, Look(0).BFE.Name, 0, PH, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, Look(0).BFH.Name, 0, PH, 3)
                            End Select
                        Else
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, PH, 3)
                        End If
                        ' Iterations is the count left by the last BuildDesign call.
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936241), 0, NumberFormatter.FormatValue(Iterations, 0), 0, PH, 3)
                        ' FormatAlpha formats the single AlphaValue setting checked at the start,
                        ' not the per-case alphas.
                        ArgumentBridge.AddFirstSubheading(RandomSource.FormatAlpha(AlphaValue, OK, StringTable.GetResourceString(102516)), 2, PH, 3)
                        ' Search mode adds a leading target column to both header rows, keeping
                        ' the headers in the order AppendNumberedValues writes the cells below.
                        If Setup.SolveFor > 5 Then
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, PH)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1140104), 0, StringTable.GetResourceString(1278997), 0, StringTable.GetResourceString(921204), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, PH)
                        Else
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, PH)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1140104), 0, StringTable.GetResourceString(1278997), 0, StringTable.GetResourceString(921204), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, PH)
                        End If
                        ' By header position, the highlighted column is the one the mode computes:
                        ' the power column in evaluate mode and the sample-size column in search
                        ' mode.
                        Select Case Setup.SolveFor
                            Case 5
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), PH)
                            Case Else
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), PH)
                        End Select
                        HeaderWritten = 1
                    End If
                    ' Cells are written as target power (search mode only), power, sample size,
                    ' first mean, second mean, SD, target alpha and achieved alpha, each with the
                    ' same second argument 2.
                    If Setup.SolveFor > 5 Then
                        ArgumentBridge.AppendNumberedValues(ReportCells(Row, 14), 2, ReportCells(Row, 1), 2, ReportCells(Row, 2), 2, ReportCells(Row, 6), 2, ReportCells(Row, 7), 2, ReportCells(Row, 8), 2, ReportCells(Row, 15), 2, ReportCells(Row, 5), 2, PH, "", 0)
                    Else
                        ArgumentBridge.AppendNumberedValues(ReportCells(Row, 1), 2, ReportCells(Row, 2), 2, ReportCells(Row, 6), 2, ReportCells(Row, 7), 2, ReportCells(Row, 8), 2, ReportCells(Row, 15), 2, ReportCells(Row, 5), 2, PH, "", 0)
                    End If
                Next

                ' TestSide 0 or 1 picks the wording of DefLines(1) and DefLines(10); any other
                ' value leaves them Nothing. NDefs is the last index, so search mode passes nine
                ' lines with DefLines(9) second, and evaluate mode passes eight.
                If Setup.ShowDefinitions <> 0 Then
                    ReDim DefLines(14)
                    DefLines(0) = StringTable.GetResourceString(154765)
                    If TestSide = 0 Then
                        DefLines(1) = StringTable.GetResourceString(1936296)
                    ElseIf TestSide = 1 Then
                        DefLines(1) = StringTable.GetResourceString(1936696)
                    End If
                    DefLines(2) = StringTable.GetResourceString(1937218)
                    DefLines(3) = StringTable.GetResourceString(1949044)
                    DefLines(4) = StringTable.GetResourceString(1949188)
                    DefLines(5) = StringTable.GetResourceString(1949412)
                    DefLines(6) = StringTable.GetResourceString(1937782)
                    DefLines(7) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value5)
                    DefLines(9) = StringTable.GetResourceString(1938016)
                    If TestSide = 0 Then
                        DefLines(10) = StringTable.GetResourceString(1938166)
                    ElseIf TestSide = 1 Then
                        DefLines(10) = StringTable.GetResourceString(1938576)
                    End If
                    If Setup.SolveFor > 5 Then
                        NDefs = 8
                        ReDim Defs(NDefs)
                        Defs(0) = DefLines(0)
                        Defs(1) = DefLines(9)
                        Defs(2) = DefLines(1)
                        Defs(3) = DefLines(2)
                        Defs(4) = DefLines(3)
                        Defs(5) = DefLines(4)
                        Defs(6) = DefLines(5)
                        Defs(7) = DefLines(6)
                        Defs(8) = DefLines(10)
                    Else
                        NDefs = 7
                        ReDim Defs(NDefs)
                        Defs(0) = DefLines(0)
                        Defs(1) = DefLines(1)
                        Defs(2) = DefLines(2)
                        Defs(3) = DefLines(3)
                        Defs(4) = DefLines(4)
                        Defs(5) = DefLines(5)
                        Defs(6) = DefLines(6)
                        Defs(7) = DefLines(10)
                    End If
                    ArgumentBridge.AddDefinitionLines(NDefs, Defs, PH)
                End If
                ' Layout settings are applied after the table and definitions have been added to
                ' PH.
                ArgumentBridge.ApplyReportSettings(PH, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
            End If

            ' The detail section is written whether or not the table was, and HeaderWritten is 1
            ' only if the table was written.
            DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, DetailText, Setup.DetailReportCount, HeaderWritten, Rulers(1), TempStr, PH)

            ' The footnotes are four fixed resource lines; NDefs 3 is the last index.
            If Setup.ShowFootnotes <> 0 Then
                NDefs = 3
                ReDim Defs(NDefs)
                Defs(0) = StringTable.GetResourceString(87650)
                Defs(1) = StringTable.GetResourceString(1939108)
                Defs(2) = StringTable.GetResourceString(1939378)
                Defs(3) = StringTable.GetResourceString(1939618)
                DropoutTables.WriteGroupHeader(NDefs, Defs, PH, False)
            End If

            ' Charts run when any of the three switches is 1. The case data are handed over once
            ' through SetPlotData. Three passes (scatter, line, bar) then each set the subtype, Y
            ' axis, selectors, interaction and timing before calling ApplyPlotOption.
            If Setup.Plot.ShowPlots = 1 Or Setup.Plot.Show3VarPlots = 1 Or Setup.Plot.Show4VarPlots = 1 Then
                CmtVal.TestName = AHeader(0)
                Setup.Plot.ProcIDNum = CType(ProcNum, Pass2023.Enums.ProcId)
                Setup.Plot.PowerDisplay = ChartBuilder.PowerDisplayModes.Fixed
                Setup.Plot.PlotDataInputType = Pass2023.Enums._PlotDataInputType.TwoSample
                ' Index 6 matches the sample-size row of CellD.
                Setup.Plot.SampleSize1Index = 6
                Setup.Plot.iN2_R_Perc = 8
                Setup.Plot.SampleSizeType = Setup.SampleSizeTypeValue
                Setup.Plot.DisplayTotalN = Math.Round(PanelItems(101).Values2(0))
                Setup.Plot.TotalNTitle = PanelItems(336).Values2(0)
                Setup.Plot.UseR = Setup.UseRValue
                Setup.Plot.SetPlotData(MaxJudged, NCount, AHeaderCol, ParamIndex, CellD, AHeader, CmtVal, ProbVals, True)

                Setup.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
                Setup.Plot.iYAxisParm = Setup.SolveFor

                ' The start-up selectors are decoded again into the plot fields, this time with 0
                ' when nothing is chosen.
                If PanelItems(23).Values2(0) > 0 Then
                    Setup.Plot.iXAxisParm = Val(Mid$(StringTable.GetResourceString(1948567), PanelItems(23).Values2(0), 1))
                Else
                    Setup.Plot.iXAxisParm = 0
                End If
                If PanelItems(24).Values2(0) > 0 Then
                    Setup.Plot.iLegendParm = Val(Mid$(StringTable.GetResourceString(1948567), PanelItems(24).Values2(0), 1))
                Else
                    Setup.Plot.iLegendParm = 0
                End If

                Setup.Plot.Interactive = PanelItems(25).Values2(0)

                Setup.Plot.ShowWhen = PanelItems(70).Values2(0)

                ChartBuilder.ApplyPlotOption(PanelItems(17).Values2(0), Setup.Plot, Frm)

                Setup.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
                Setup.Plot.iYAxisParm = Setup.SolveFor

                ' The line and bar passes share the selectors PanelItems(62) to PanelItems(64). They differ only
                ' in their interaction, timing and option entries.
                If PanelItems(62).Values2(0) > 0 Then
                    Setup.Plot.iXAxisParm = Val(Mid$(StringTable.GetResourceString(1948567), PanelItems(62).Values2(0), 1))
                Else
                    Setup.Plot.iXAxisParm = 0
                End If
                If PanelItems(63).Values2(0) > 0 Then
                    Setup.Plot.iZAxisParm = Val(Mid$(StringTable.GetResourceString(1948567), PanelItems(63).Values2(0), 1))
                Else
                    Setup.Plot.iZAxisParm = 0
                End If
                If PanelItems(64).Values2(0) > 0 Then
                    Setup.Plot.iLegendParm = Val(Mid$(StringTable.GetResourceString(1948567), PanelItems(64).Values2(0), 1))
                Else
                    Setup.Plot.iLegendParm = 0
                End If

                Setup.Plot.Interactive = PanelItems(53).Values2(0)

                Setup.Plot.ShowWhen = PanelItems(71).Values2(0)

                ChartBuilder.ApplyPlotOption(PanelItems(52).Values2(0), Setup.Plot, Frm)

                Setup.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
                Setup.Plot.iYAxisParm = Setup.SolveFor

                If PanelItems(62).Values2(0) > 0 Then
                    Setup.Plot.iXAxisParm = Val(Mid$(StringTable.GetResourceString(1948567), PanelItems(62).Values2(0), 1))
                Else
                    Setup.Plot.iXAxisParm = 0
                End If
                If PanelItems(63).Values2(0) > 0 Then
                    Setup.Plot.iZAxisParm = Val(Mid$(StringTable.GetResourceString(1948567), PanelItems(63).Values2(0), 1))
                Else
                    Setup.Plot.iZAxisParm = 0
                End If
                If PanelItems(64).Values2(0) > 0 Then
                    Setup.Plot.iLegendParm = Val(Mid$(StringTable.GetResourceString(1948567), PanelItems(64).Values2(0), 1))
                Else
                    Setup.Plot.iLegendParm = 0
                End If

                Setup.Plot.Interactive = PanelItems(55).Values2(0)

                Setup.Plot.ShowWhen = PanelItems(72).Values2(0)

                ChartBuilder.ApplyPlotOption(PanelItems(54).Values2(0), Setup.Plot, Frm)
            End If

            ' The same condition is tested again after the chart passes. This block adds the
            ' Section(6) note and the ruler paragraphs.
            If Setup.Plot.ShowPlots = 1 Or Setup.Plot.Show3VarPlots = 1 Or Setup.Plot.Show4VarPlots = 1 Then
                RtfFormatting.AppendText(Frm.RichTextBox_Notes, Section(6))

                PH.PictureSizeFlag = 1
                PH.FirstSectionTitle = 1

                ' An empty line separates the charts from a numeric table written above them.
                If Setup.ShowNumericReport = 1 Then
                    ArgumentBridge.WriteEmptyLine(PH)
                End If

                ' LayoutRulers gets the plot setup and Rulers before WriteRulerParagraphs writes
                ' under Section(4). SectionCount, RulerCmt and Section then go to
                ' ReadSectionLists.
                ArgumentBridge.LayoutRulers(Setup.Plot, Rulers, PH, StringTable.GetResourceString(87639))
                ArgumentBridge.WriteRulerParagraphs(RulerPos, Section(4), 4, 4, 1, Buttons, SectionCount, Section, Rulers, RulerCmt, PH)
            End If

            ArgumentBridge.ReadSectionLists(0, SectionCount, RulerCmt, Section)

            ' PH is handed to the form, with the PanelItems(90) setting, once every section has
            ' been added.
            Frm.ShowPanelNotes(PanelItems(90).Values2(0), PH)
        End If

' This is the normal end, also reached by Resume from L2. Editing is re-enabled and the cursor
' restored.
L1:
        ArgumentBridge.EnableEditing(True)
        Cursor.Current = Cursors.Default
        Exit Sub

' Runtime errors raised after On Error land here. Resume L1 clears the error state and continues
' at the shared exit.
L2:
        Cursor.Current = Cursors.Default
        SeriesSpecParser.ShowLoadError()
        Resume L1

' Messages from CheckAlpha, the parsers, the case limit or BuildDesign arrive here in CmtStr2. The
' cursor is restored and the text shown, and the method ends without passing through L1.
L3:
        Cursor.Current = Cursors.Default
        MsgBox(CmtStr2)
    End Sub
End Module
